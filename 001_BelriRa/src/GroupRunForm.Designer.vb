<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GroupRunForm
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GroupRunForm))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ProgressBarProcess = New System.Windows.Forms.ProgressBar()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.LabelCategory = New System.Windows.Forms.Label()
        Me.ListBoxCategory = New System.Windows.Forms.ListBox()
        Me.ButtonCheckUncheck = New System.Windows.Forms.Button()
        Me.LabelCountOf = New System.Windows.Forms.Label()
        Me.CheckedListBoxFunctions = New System.Windows.Forms.CheckedListBox()
        Me.LabelFunction = New System.Windows.Forms.Label()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.RichTextBoxDescription = New System.Windows.Forms.RichTextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ComboBoxMethod = New System.Windows.Forms.ComboBox()
        Me.LabelMethod = New System.Windows.Forms.Label()
        Me.CheckBoxFormatConditions = New System.Windows.Forms.CheckBox()
        Me.TextBoxOutput = New System.Windows.Forms.TextBox()
        Me.GroupBoxInputRange = New System.Windows.Forms.GroupBox()
        Me.TextBoxVolume = New System.Windows.Forms.TextBox()
        Me.LabelVolume = New System.Windows.Forms.Label()
        Me.TextBoxClose = New System.Windows.Forms.TextBox()
        Me.LabelClose = New System.Windows.Forms.Label()
        Me.LabelLow = New System.Windows.Forms.Label()
        Me.TextBoxLow = New System.Windows.Forms.TextBox()
        Me.TextBoxHigh = New System.Windows.Forms.TextBox()
        Me.LabelHigh = New System.Windows.Forms.Label()
        Me.LabelOpen = New System.Windows.Forms.Label()
        Me.TextBoxOpen = New System.Windows.Forms.TextBox()
        Me.CheckBoxNull = New System.Windows.Forms.CheckBox()
        Me.LabelOrder = New System.Windows.Forms.Label()
        Me.ComboBoxOrder = New System.Windows.Forms.ComboBox()
        Me.LabelTypeOutput = New System.Windows.Forms.Label()
        Me.ComboBoxTypeOutput = New System.Windows.Forms.ComboBox()
        Me.ButtonRun = New System.Windows.Forms.Button()
        Me.lblOutputRange = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBoxInputRange.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ProgressBarProcess)
        Me.TabPage1.Controls.Add(Me.SplitContainer1)
        Me.TabPage1.Controls.Add(Me.LabelDescription)
        Me.TabPage1.Controls.Add(Me.RichTextBoxDescription)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ProgressBarProcess
        '
        resources.ApplyResources(Me.ProgressBarProcess, "ProgressBarProcess")
        Me.ProgressBarProcess.Name = "ProgressBarProcess"
        Me.ProgressBarProcess.Step = 1
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelCategory)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListBoxCategory)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ButtonCheckUncheck)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelCountOf)
        Me.SplitContainer1.Panel2.Controls.Add(Me.CheckedListBoxFunctions)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelFunction)
        '
        'LabelCategory
        '
        resources.ApplyResources(Me.LabelCategory, "LabelCategory")
        Me.LabelCategory.Name = "LabelCategory"
        '
        'ListBoxCategory
        '
        resources.ApplyResources(Me.ListBoxCategory, "ListBoxCategory")
        Me.ListBoxCategory.FormattingEnabled = True
        Me.ListBoxCategory.Name = "ListBoxCategory"
        '
        'ButtonCheckUncheck
        '
        resources.ApplyResources(Me.ButtonCheckUncheck, "ButtonCheckUncheck")
        Me.ButtonCheckUncheck.Name = "ButtonCheckUncheck"
        Me.ButtonCheckUncheck.UseVisualStyleBackColor = True
        '
        'LabelCountOf
        '
        resources.ApplyResources(Me.LabelCountOf, "LabelCountOf")
        Me.LabelCountOf.Name = "LabelCountOf"
        '
        'CheckedListBoxFunctions
        '
        resources.ApplyResources(Me.CheckedListBoxFunctions, "CheckedListBoxFunctions")
        Me.CheckedListBoxFunctions.FormattingEnabled = True
        Me.CheckedListBoxFunctions.Name = "CheckedListBoxFunctions"
        '
        'LabelFunction
        '
        resources.ApplyResources(Me.LabelFunction, "LabelFunction")
        Me.LabelFunction.Name = "LabelFunction"
        '
        'LabelDescription
        '
        resources.ApplyResources(Me.LabelDescription, "LabelDescription")
        Me.LabelDescription.Name = "LabelDescription"
        '
        'RichTextBoxDescription
        '
        resources.ApplyResources(Me.RichTextBoxDescription, "RichTextBoxDescription")
        Me.RichTextBoxDescription.Name = "RichTextBoxDescription"
        Me.RichTextBoxDescription.ReadOnly = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lblOutputRange)
        Me.TabPage2.Controls.Add(Me.TextBoxOutput)
        Me.TabPage2.Controls.Add(Me.ComboBoxMethod)
        Me.TabPage2.Controls.Add(Me.LabelMethod)
        Me.TabPage2.Controls.Add(Me.CheckBoxFormatConditions)
        Me.TabPage2.Controls.Add(Me.GroupBoxInputRange)
        Me.TabPage2.Controls.Add(Me.CheckBoxNull)
        Me.TabPage2.Controls.Add(Me.LabelOrder)
        Me.TabPage2.Controls.Add(Me.ComboBoxOrder)
        Me.TabPage2.Controls.Add(Me.LabelTypeOutput)
        Me.TabPage2.Controls.Add(Me.ComboBoxTypeOutput)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ComboBoxMethod
        '
        Me.ComboBoxMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMethod.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxMethod, "ComboBoxMethod")
        Me.ComboBoxMethod.Name = "ComboBoxMethod"
        '
        'LabelMethod
        '
        resources.ApplyResources(Me.LabelMethod, "LabelMethod")
        Me.LabelMethod.Name = "LabelMethod"
        '
        'CheckBoxFormatConditions
        '
        resources.ApplyResources(Me.CheckBoxFormatConditions, "CheckBoxFormatConditions")
        Me.CheckBoxFormatConditions.Checked = True
        Me.CheckBoxFormatConditions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxFormatConditions.Name = "CheckBoxFormatConditions"
        Me.CheckBoxFormatConditions.UseVisualStyleBackColor = True
        '
        'TextBoxOutput
        '
        resources.ApplyResources(Me.TextBoxOutput, "TextBoxOutput")
        Me.TextBoxOutput.Name = "TextBoxOutput"
        Me.TextBoxOutput.ReadOnly = True
        '
        'GroupBoxInputRange
        '
        resources.ApplyResources(Me.GroupBoxInputRange, "GroupBoxInputRange")
        Me.GroupBoxInputRange.Controls.Add(Me.TextBoxVolume)
        Me.GroupBoxInputRange.Controls.Add(Me.LabelVolume)
        Me.GroupBoxInputRange.Controls.Add(Me.TextBoxClose)
        Me.GroupBoxInputRange.Controls.Add(Me.LabelClose)
        Me.GroupBoxInputRange.Controls.Add(Me.LabelLow)
        Me.GroupBoxInputRange.Controls.Add(Me.TextBoxLow)
        Me.GroupBoxInputRange.Controls.Add(Me.TextBoxHigh)
        Me.GroupBoxInputRange.Controls.Add(Me.LabelHigh)
        Me.GroupBoxInputRange.Controls.Add(Me.LabelOpen)
        Me.GroupBoxInputRange.Controls.Add(Me.TextBoxOpen)
        Me.GroupBoxInputRange.Name = "GroupBoxInputRange"
        Me.GroupBoxInputRange.TabStop = False
        '
        'TextBoxVolume
        '
        resources.ApplyResources(Me.TextBoxVolume, "TextBoxVolume")
        Me.TextBoxVolume.Name = "TextBoxVolume"
        Me.TextBoxVolume.ReadOnly = True
        '
        'LabelVolume
        '
        resources.ApplyResources(Me.LabelVolume, "LabelVolume")
        Me.LabelVolume.Name = "LabelVolume"
        '
        'TextBoxClose
        '
        resources.ApplyResources(Me.TextBoxClose, "TextBoxClose")
        Me.TextBoxClose.Name = "TextBoxClose"
        Me.TextBoxClose.ReadOnly = True
        '
        'LabelClose
        '
        resources.ApplyResources(Me.LabelClose, "LabelClose")
        Me.LabelClose.Name = "LabelClose"
        '
        'LabelLow
        '
        resources.ApplyResources(Me.LabelLow, "LabelLow")
        Me.LabelLow.Name = "LabelLow"
        '
        'TextBoxLow
        '
        resources.ApplyResources(Me.TextBoxLow, "TextBoxLow")
        Me.TextBoxLow.Name = "TextBoxLow"
        Me.TextBoxLow.ReadOnly = True
        '
        'TextBoxHigh
        '
        resources.ApplyResources(Me.TextBoxHigh, "TextBoxHigh")
        Me.TextBoxHigh.Name = "TextBoxHigh"
        Me.TextBoxHigh.ReadOnly = True
        '
        'LabelHigh
        '
        resources.ApplyResources(Me.LabelHigh, "LabelHigh")
        Me.LabelHigh.Name = "LabelHigh"
        '
        'LabelOpen
        '
        resources.ApplyResources(Me.LabelOpen, "LabelOpen")
        Me.LabelOpen.Name = "LabelOpen"
        '
        'TextBoxOpen
        '
        resources.ApplyResources(Me.TextBoxOpen, "TextBoxOpen")
        Me.TextBoxOpen.Name = "TextBoxOpen"
        Me.TextBoxOpen.ReadOnly = True
        '
        'CheckBoxNull
        '
        resources.ApplyResources(Me.CheckBoxNull, "CheckBoxNull")
        Me.CheckBoxNull.Checked = True
        Me.CheckBoxNull.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxNull.Name = "CheckBoxNull"
        Me.CheckBoxNull.UseVisualStyleBackColor = True
        '
        'LabelOrder
        '
        resources.ApplyResources(Me.LabelOrder, "LabelOrder")
        Me.LabelOrder.Name = "LabelOrder"
        '
        'ComboBoxOrder
        '
        Me.ComboBoxOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOrder.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxOrder, "ComboBoxOrder")
        Me.ComboBoxOrder.Name = "ComboBoxOrder"
        '
        'LabelTypeOutput
        '
        resources.ApplyResources(Me.LabelTypeOutput, "LabelTypeOutput")
        Me.LabelTypeOutput.Name = "LabelTypeOutput"
        '
        'ComboBoxTypeOutput
        '
        Me.ComboBoxTypeOutput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTypeOutput.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxTypeOutput, "ComboBoxTypeOutput")
        Me.ComboBoxTypeOutput.Name = "ComboBoxTypeOutput"
        '
        'ButtonRun
        '
        resources.ApplyResources(Me.ButtonRun, "ButtonRun")
        Me.ButtonRun.Name = "ButtonRun"
        Me.ButtonRun.UseVisualStyleBackColor = True
        '
        'lblOutputRange
        '
        resources.ApplyResources(Me.lblOutputRange, "lblOutputRange")
        Me.lblOutputRange.Name = "lblOutputRange"
        '
        'GroupRunForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonRun)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "GroupRunForm"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBoxInputRange.ResumeLayout(False)
        Me.GroupBoxInputRange.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ProgressBarProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents LabelCategory As System.Windows.Forms.Label
    Friend WithEvents ListBoxCategory As System.Windows.Forms.ListBox
    Friend WithEvents CheckedListBoxFunctions As System.Windows.Forms.CheckedListBox
    Friend WithEvents LabelFunction As System.Windows.Forms.Label
    Friend WithEvents LabelDescription As System.Windows.Forms.Label
    Friend WithEvents RichTextBoxDescription As System.Windows.Forms.RichTextBox
    Friend WithEvents LabelCountOf As System.Windows.Forms.Label
    Friend WithEvents ButtonCheckUncheck As System.Windows.Forms.Button
    Friend WithEvents ButtonRun As System.Windows.Forms.Button
    Friend WithEvents ComboBoxTypeOutput As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTypeOutput As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOrder As System.Windows.Forms.ComboBox
    Friend WithEvents LabelOrder As System.Windows.Forms.Label
    Friend WithEvents CheckBoxNull As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxInputRange As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxVolume As System.Windows.Forms.TextBox
    Friend WithEvents LabelVolume As System.Windows.Forms.Label
    Friend WithEvents TextBoxClose As System.Windows.Forms.TextBox
    Friend WithEvents LabelClose As System.Windows.Forms.Label
    Friend WithEvents LabelLow As System.Windows.Forms.Label
    Friend WithEvents TextBoxLow As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHigh As System.Windows.Forms.TextBox
    Friend WithEvents LabelHigh As System.Windows.Forms.Label
    Friend WithEvents LabelOpen As System.Windows.Forms.Label
    Friend WithEvents TextBoxOpen As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOutput As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxFormatConditions As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxMethod As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMethod As System.Windows.Forms.Label
    Friend WithEvents lblOutputRange As System.Windows.Forms.Label
End Class
