Partial Class DraviVanPackageRibbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows.Forms 类撰写设计器所必需的
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'InitializeComponent 调用是 Windows.Forms 类撰写设计器所必需的。
        Me.InitializeComponent()

    End Sub

    '组件重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows.Forms 类撰写设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意:  以下过程是 Windows.Forms 类撰写设计器所必需的
    '可以使用 Windows.Forms 设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim RibbonDropDownItemImpl1 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl2 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Me.Tab1 = Me.Factory.CreateRibbonTab()
        Me.DraviVanPackage = Me.Factory.CreateRibbonGroup()
        Me.btnDraviVan = Me.Factory.CreateRibbonButton()
        Me.ButtonRunGroup = Me.Factory.CreateRibbonButton()
        Me.MenuTools = Me.Factory.CreateRibbonMenu()
        Me.btnSettings = Me.Factory.CreateRibbonButton()
        Me.btnLanguage = Me.Factory.CreateRibbonButton()
        Me.Registration = Me.Factory.CreateRibbonButton()
        Me.btnNewVersion = Me.Factory.CreateRibbonButton()
        Me.btnAbout = Me.Factory.CreateRibbonButton()
        Me.ButtonHelp = Me.Factory.CreateRibbonButton()
        Me.cboxLanguage = Me.Factory.CreateRibbonDropDown()
        Me.Tab1.SuspendLayout()
        Me.DraviVanPackage.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.Tab1.Groups.Add(Me.DraviVanPackage)
        Me.Tab1.Label = "TabAddIns"
        Me.Tab1.Name = "Tab1"
        '
        'DraviVanPackage
        '
        Me.DraviVanPackage.Items.Add(Me.btnDraviVan)
        Me.DraviVanPackage.Items.Add(Me.ButtonRunGroup)
        Me.DraviVanPackage.Items.Add(Me.MenuTools)
        Me.DraviVanPackage.Items.Add(Me.cboxLanguage)
        Me.DraviVanPackage.Label = "DraviVan Pro"
        Me.DraviVanPackage.Name = "DraviVanPackage"
        '
        'btnDraviVan
        '
        Me.btnDraviVan.Label = "Function Wizard"
        Me.btnDraviVan.Name = "btnDraviVan"
        '
        'ButtonRunGroup
        '
        Me.ButtonRunGroup.Label = "Group Run"
        Me.ButtonRunGroup.Name = "ButtonRunGroup"
        '
        'MenuTools
        '
        Me.MenuTools.Items.Add(Me.btnSettings)
        Me.MenuTools.Items.Add(Me.btnLanguage)
        Me.MenuTools.Items.Add(Me.Registration)
        Me.MenuTools.Items.Add(Me.btnNewVersion)
        Me.MenuTools.Items.Add(Me.btnAbout)
        Me.MenuTools.Items.Add(Me.ButtonHelp)
        Me.MenuTools.Label = "Tools"
        Me.MenuTools.Name = "MenuTools"
        '
        'btnSettings
        '
        Me.btnSettings.Image = My.Resources.Resources.ico7474
        Me.btnSettings.Label = "Settings"
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.ShowImage = True
        '
        'btnLanguage
        '
        Me.btnLanguage.Label = "Language"
        Me.btnLanguage.Name = "btnLanguage"
        Me.btnLanguage.ShowImage = True
        '
        'Registration
        '
        Me.Registration.Image = My.Resources.Resources.Reg
        Me.Registration.Label = "Registration"
        Me.Registration.Name = "Registration"
        Me.Registration.ShowImage = True
        '
        'btnNewVersion
        '
        Me.btnNewVersion.Image = My.Resources.Resources.NewVersion
        Me.btnNewVersion.Label = "Check for new version"
        Me.btnNewVersion.Name = "btnNewVersion"
        Me.btnNewVersion.ShowImage = True
        '
        'btnAbout
        '
        Me.btnAbout.Image = My.Resources.Resources.ico859
        Me.btnAbout.Label = "About"
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.ShowImage = True
        '
        'ButtonHelp
        '
        Me.ButtonHelp.Image = My.Resources.Resources.help
        Me.ButtonHelp.Label = "Help"
        Me.ButtonHelp.Name = "ButtonHelp"
        Me.ButtonHelp.ShowImage = True
        '
        'cboxLanguage
        '
        RibbonDropDownItemImpl1.Label = "Item0"
        RibbonDropDownItemImpl2.Label = "Item1"
        Me.cboxLanguage.Items.Add(RibbonDropDownItemImpl1)
        Me.cboxLanguage.Items.Add(RibbonDropDownItemImpl2)
        Me.cboxLanguage.Label = "Language"
        Me.cboxLanguage.Name = "cboxLanguage"
        '
        'DraviVanPackageRibbon
        '
        Me.Name = "DraviVanPackageRibbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.DraviVanPackage.ResumeLayout(False)
        Me.DraviVanPackage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents DraviVanPackage As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnAbout As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Registration As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnDraviVan As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cboxLanguage As Microsoft.Office.Tools.Ribbon.RibbonDropDown
    Friend WithEvents btnSettings As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonRunGroup As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents MenuTools As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnLanguage As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonHelp As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnNewVersion As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class

<System.Diagnostics.DebuggerNonUserCode()>
<System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "16.0.0.0")>
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Friend ReadOnly Property DraviVanPackageRibbon() As DraviVanPackageRibbon
        Get
            Return Me.GetRibbon(Of DraviVanPackageRibbon)()
        End Get
    End Property

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
End Class
