<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsForm))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainerGeneral = New System.Windows.Forms.SplitContainer()
        Me.ListBoxAllFunctions = New System.Windows.Forms.ListBox()
        Me.TableLayoutPanelGroups = New System.Windows.Forms.TableLayoutPanel()
        Me.DataGridUserGroup = New System.Windows.Forms.DataGridView()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SplitContainerButton = New System.Windows.Forms.SplitContainer()
        Me.ButtonDel = New System.Windows.Forms.Button()
        Me.ButtonDelAll = New System.Windows.Forms.Button()
        Me.TableLayoutPanelButtonMove = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonLeft = New System.Windows.Forms.Button()
        Me.ButtonRight = New System.Windows.Forms.Button()
        Me.ListBoxUserFunctions = New System.Windows.Forms.ListBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainerHeaders = New System.Windows.Forms.SplitContainer()
        Me.PanelLabel = New System.Windows.Forms.Panel()
        Me.LabelAdjClose = New System.Windows.Forms.Label()
        Me.LabelOpenInt = New System.Windows.Forms.Label()
        Me.LabelVolume = New System.Windows.Forms.Label()
        Me.LabelClose = New System.Windows.Forms.Label()
        Me.LabelLow = New System.Windows.Forms.Label()
        Me.LabelHigh = New System.Windows.Forms.Label()
        Me.LabelOpen = New System.Windows.Forms.Label()
        Me.PanelText = New System.Windows.Forms.Panel()
        Me.TextBoxAdjClose = New System.Windows.Forms.TextBox()
        Me.TextBoxVolume = New System.Windows.Forms.TextBox()
        Me.TextBoxOpenInt = New System.Windows.Forms.TextBox()
        Me.TextBoxClose = New System.Windows.Forms.TextBox()
        Me.TextBoxLow = New System.Windows.Forms.TextBox()
        Me.TextBoxHigh = New System.Windows.Forms.TextBox()
        Me.TextBoxOpen = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.btnRestoreDefaultSettings = New System.Windows.Forms.Button()
        Me.CheckBoxNull = New System.Windows.Forms.CheckBox()
        Me.lblDecimalPlaces = New System.Windows.Forms.Label()
        Me.NumericUpDownPredictionDecimalPlaces = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxNumberFormating = New System.Windows.Forms.CheckBox()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SplitContainerGeneral.Panel1.SuspendLayout()
        Me.SplitContainerGeneral.Panel2.SuspendLayout()
        Me.SplitContainerGeneral.SuspendLayout()
        Me.TableLayoutPanelGroups.SuspendLayout()
        CType(Me.DataGridUserGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerButton.Panel1.SuspendLayout()
        Me.SplitContainerButton.Panel2.SuspendLayout()
        Me.SplitContainerButton.SuspendLayout()
        Me.TableLayoutPanelButtonMove.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SplitContainerHeaders.Panel1.SuspendLayout()
        Me.SplitContainerHeaders.Panel2.SuspendLayout()
        Me.SplitContainerHeaders.SuspendLayout()
        Me.PanelLabel.SuspendLayout()
        Me.PanelText.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.NumericUpDownPredictionDecimalPlaces, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainerGeneral)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SplitContainerGeneral
        '
        resources.ApplyResources(Me.SplitContainerGeneral, "SplitContainerGeneral")
        Me.SplitContainerGeneral.Name = "SplitContainerGeneral"
        '
        'SplitContainerGeneral.Panel1
        '
        Me.SplitContainerGeneral.Panel1.Controls.Add(Me.ListBoxAllFunctions)
        '
        'SplitContainerGeneral.Panel2
        '
        Me.SplitContainerGeneral.Panel2.Controls.Add(Me.TableLayoutPanelGroups)
        '
        'ListBoxAllFunctions
        '
        resources.ApplyResources(Me.ListBoxAllFunctions, "ListBoxAllFunctions")
        Me.ListBoxAllFunctions.FormattingEnabled = True
        Me.ListBoxAllFunctions.Name = "ListBoxAllFunctions"
        '
        'TableLayoutPanelGroups
        '
        resources.ApplyResources(Me.TableLayoutPanelGroups, "TableLayoutPanelGroups")
        Me.TableLayoutPanelGroups.Controls.Add(Me.DataGridUserGroup, 1, 0)
        Me.TableLayoutPanelGroups.Controls.Add(Me.SplitContainerButton, 1, 1)
        Me.TableLayoutPanelGroups.Controls.Add(Me.TableLayoutPanelButtonMove, 0, 2)
        Me.TableLayoutPanelGroups.Controls.Add(Me.ListBoxUserFunctions, 1, 2)
        Me.TableLayoutPanelGroups.Name = "TableLayoutPanelGroups"
        '
        'DataGridUserGroup
        '
        resources.ApplyResources(Me.DataGridUserGroup, "DataGridUserGroup")
        Me.DataGridUserGroup.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridUserGroup.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridUserGroup.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column2})
        Me.DataGridUserGroup.Name = "DataGridUserGroup"
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Column2, "Column2")
        Me.Column2.Name = "Column2"
        '
        'SplitContainerButton
        '
        resources.ApplyResources(Me.SplitContainerButton, "SplitContainerButton")
        Me.SplitContainerButton.Name = "SplitContainerButton"
        '
        'SplitContainerButton.Panel1
        '
        Me.SplitContainerButton.Panel1.Controls.Add(Me.ButtonDel)
        '
        'SplitContainerButton.Panel2
        '
        Me.SplitContainerButton.Panel2.Controls.Add(Me.ButtonDelAll)
        '
        'ButtonDel
        '
        resources.ApplyResources(Me.ButtonDel, "ButtonDel")
        Me.ButtonDel.Image = Global.BelriRa.My.Resources.Resources.LeftArrow
        Me.ButtonDel.Name = "ButtonDel"
        Me.ButtonDel.UseVisualStyleBackColor = True
        '
        'ButtonDelAll
        '
        resources.ApplyResources(Me.ButtonDelAll, "ButtonDelAll")
        Me.ButtonDelAll.Image = Global.BelriRa.My.Resources.Resources.LeftArrow
        Me.ButtonDelAll.Name = "ButtonDelAll"
        Me.ButtonDelAll.UseVisualStyleBackColor = True
        '
        'TableLayoutPanelButtonMove
        '
        resources.ApplyResources(Me.TableLayoutPanelButtonMove, "TableLayoutPanelButtonMove")
        Me.TableLayoutPanelButtonMove.Controls.Add(Me.ButtonLeft, 0, 1)
        Me.TableLayoutPanelButtonMove.Controls.Add(Me.ButtonRight, 0, 0)
        Me.TableLayoutPanelButtonMove.Name = "TableLayoutPanelButtonMove"
        '
        'ButtonLeft
        '
        Me.ButtonLeft.Image = Global.BelriRa.My.Resources.Resources.UpArrow1
        resources.ApplyResources(Me.ButtonLeft, "ButtonLeft")
        Me.ButtonLeft.Name = "ButtonLeft"
        Me.ButtonLeft.UseVisualStyleBackColor = True
        '
        'ButtonRight
        '
        Me.ButtonRight.Image = Global.BelriRa.My.Resources.Resources.RightArrow
        resources.ApplyResources(Me.ButtonRight, "ButtonRight")
        Me.ButtonRight.Name = "ButtonRight"
        Me.ButtonRight.UseVisualStyleBackColor = True
        '
        'ListBoxUserFunctions
        '
        resources.ApplyResources(Me.ListBoxUserFunctions, "ListBoxUserFunctions")
        Me.ListBoxUserFunctions.FormattingEnabled = True
        Me.ListBoxUserFunctions.Name = "ListBoxUserFunctions"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainerHeaders)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainerHeaders
        '
        resources.ApplyResources(Me.SplitContainerHeaders, "SplitContainerHeaders")
        Me.SplitContainerHeaders.Name = "SplitContainerHeaders"
        '
        'SplitContainerHeaders.Panel1
        '
        Me.SplitContainerHeaders.Panel1.Controls.Add(Me.PanelLabel)
        '
        'SplitContainerHeaders.Panel2
        '
        Me.SplitContainerHeaders.Panel2.Controls.Add(Me.PanelText)
        '
        'PanelLabel
        '
        Me.PanelLabel.Controls.Add(Me.LabelAdjClose)
        Me.PanelLabel.Controls.Add(Me.LabelOpenInt)
        Me.PanelLabel.Controls.Add(Me.LabelVolume)
        Me.PanelLabel.Controls.Add(Me.LabelClose)
        Me.PanelLabel.Controls.Add(Me.LabelLow)
        Me.PanelLabel.Controls.Add(Me.LabelHigh)
        Me.PanelLabel.Controls.Add(Me.LabelOpen)
        resources.ApplyResources(Me.PanelLabel, "PanelLabel")
        Me.PanelLabel.Name = "PanelLabel"
        '
        'LabelAdjClose
        '
        resources.ApplyResources(Me.LabelAdjClose, "LabelAdjClose")
        Me.LabelAdjClose.Name = "LabelAdjClose"
        '
        'LabelOpenInt
        '
        resources.ApplyResources(Me.LabelOpenInt, "LabelOpenInt")
        Me.LabelOpenInt.Name = "LabelOpenInt"
        '
        'LabelVolume
        '
        resources.ApplyResources(Me.LabelVolume, "LabelVolume")
        Me.LabelVolume.Name = "LabelVolume"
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
        'PanelText
        '
        Me.PanelText.Controls.Add(Me.TextBoxAdjClose)
        Me.PanelText.Controls.Add(Me.TextBoxVolume)
        Me.PanelText.Controls.Add(Me.TextBoxOpenInt)
        Me.PanelText.Controls.Add(Me.TextBoxClose)
        Me.PanelText.Controls.Add(Me.TextBoxLow)
        Me.PanelText.Controls.Add(Me.TextBoxHigh)
        Me.PanelText.Controls.Add(Me.TextBoxOpen)
        resources.ApplyResources(Me.PanelText, "PanelText")
        Me.PanelText.Name = "PanelText"
        '
        'TextBoxAdjClose
        '
        resources.ApplyResources(Me.TextBoxAdjClose, "TextBoxAdjClose")
        Me.TextBoxAdjClose.Name = "TextBoxAdjClose"
        '
        'TextBoxVolume
        '
        resources.ApplyResources(Me.TextBoxVolume, "TextBoxVolume")
        Me.TextBoxVolume.Name = "TextBoxVolume"
        '
        'TextBoxOpenInt
        '
        resources.ApplyResources(Me.TextBoxOpenInt, "TextBoxOpenInt")
        Me.TextBoxOpenInt.Name = "TextBoxOpenInt"
        '
        'TextBoxClose
        '
        resources.ApplyResources(Me.TextBoxClose, "TextBoxClose")
        Me.TextBoxClose.Name = "TextBoxClose"
        '
        'TextBoxLow
        '
        resources.ApplyResources(Me.TextBoxLow, "TextBoxLow")
        Me.TextBoxLow.Name = "TextBoxLow"
        '
        'TextBoxHigh
        '
        resources.ApplyResources(Me.TextBoxHigh, "TextBoxHigh")
        Me.TextBoxHigh.Name = "TextBoxHigh"
        '
        'TextBoxOpen
        '
        resources.ApplyResources(Me.TextBoxOpen, "TextBoxOpen")
        Me.TextBoxOpen.Name = "TextBoxOpen"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.btnRestoreDefaultSettings)
        Me.TabPage3.Controls.Add(Me.CheckBoxNull)
        Me.TabPage3.Controls.Add(Me.lblDecimalPlaces)
        Me.TabPage3.Controls.Add(Me.NumericUpDownPredictionDecimalPlaces)
        Me.TabPage3.Controls.Add(Me.CheckBoxNumberFormating)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'btnRestoreDefaultSettings
        '
        resources.ApplyResources(Me.btnRestoreDefaultSettings, "btnRestoreDefaultSettings")
        Me.btnRestoreDefaultSettings.Name = "btnRestoreDefaultSettings"
        Me.btnRestoreDefaultSettings.UseVisualStyleBackColor = True
        '
        'CheckBoxNull
        '
        resources.ApplyResources(Me.CheckBoxNull, "CheckBoxNull")
        Me.CheckBoxNull.Checked = True
        Me.CheckBoxNull.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxNull.Name = "CheckBoxNull"
        Me.CheckBoxNull.UseVisualStyleBackColor = True
        '
        'lblDecimalPlaces
        '
        resources.ApplyResources(Me.lblDecimalPlaces, "lblDecimalPlaces")
        Me.lblDecimalPlaces.Name = "lblDecimalPlaces"
        '
        'NumericUpDownPredictionDecimalPlaces
        '
        resources.ApplyResources(Me.NumericUpDownPredictionDecimalPlaces, "NumericUpDownPredictionDecimalPlaces")
        Me.NumericUpDownPredictionDecimalPlaces.Name = "NumericUpDownPredictionDecimalPlaces"
        Me.NumericUpDownPredictionDecimalPlaces.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'CheckBoxNumberFormating
        '
        resources.ApplyResources(Me.CheckBoxNumberFormating, "CheckBoxNumberFormating")
        Me.CheckBoxNumberFormating.Checked = True
        Me.CheckBoxNumberFormating.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxNumberFormating.Name = "CheckBoxNumberFormating"
        Me.CheckBoxNumberFormating.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        resources.ApplyResources(Me.ButtonSave, "ButtonSave")
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        resources.ApplyResources(Me.ErrorProvider, "ErrorProvider")
        '
        'SettingsForm
        '
        Me.AcceptButton = Me.ButtonSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "SettingsForm"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SplitContainerGeneral.Panel1.ResumeLayout(False)
        Me.SplitContainerGeneral.Panel2.ResumeLayout(False)
        Me.SplitContainerGeneral.ResumeLayout(False)
        Me.TableLayoutPanelGroups.ResumeLayout(False)
        CType(Me.DataGridUserGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerButton.Panel1.ResumeLayout(False)
        Me.SplitContainerButton.Panel2.ResumeLayout(False)
        Me.SplitContainerButton.ResumeLayout(False)
        Me.TableLayoutPanelButtonMove.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainerHeaders.Panel1.ResumeLayout(False)
        Me.SplitContainerHeaders.Panel2.ResumeLayout(False)
        Me.SplitContainerHeaders.ResumeLayout(False)
        Me.PanelLabel.ResumeLayout(False)
        Me.PanelLabel.PerformLayout()
        Me.PanelText.ResumeLayout(False)
        Me.PanelText.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.NumericUpDownPredictionDecimalPlaces, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainerHeaders As System.Windows.Forms.SplitContainer
    Friend WithEvents PanelLabel As System.Windows.Forms.Panel
    Friend WithEvents LabelAdjClose As System.Windows.Forms.Label
    Friend WithEvents LabelOpenInt As System.Windows.Forms.Label
    Friend WithEvents LabelVolume As System.Windows.Forms.Label
    Friend WithEvents LabelClose As System.Windows.Forms.Label
    Friend WithEvents LabelLow As System.Windows.Forms.Label
    Friend WithEvents LabelHigh As System.Windows.Forms.Label
    Friend WithEvents LabelOpen As System.Windows.Forms.Label
    Friend WithEvents PanelText As System.Windows.Forms.Panel
    Friend WithEvents TextBoxAdjClose As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxVolume As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOpenInt As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxClose As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLow As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxHigh As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOpen As System.Windows.Forms.TextBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxNumberFormating As System.Windows.Forms.CheckBox
    Friend WithEvents lblDecimalPlaces As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownPredictionDecimalPlaces As System.Windows.Forms.NumericUpDown
    Friend WithEvents DataGridUserGroup As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonDelAll As System.Windows.Forms.Button
    Friend WithEvents ButtonDel As System.Windows.Forms.Button
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SplitContainerButton As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanelButtonMove As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButtonLeft As System.Windows.Forms.Button
    Friend WithEvents SplitContainerGeneral As System.Windows.Forms.SplitContainer
    Friend WithEvents ListBoxAllFunctions As System.Windows.Forms.ListBox
    Friend WithEvents TableLayoutPanelGroups As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButtonRight As System.Windows.Forms.Button
    Friend WithEvents ListBoxUserFunctions As System.Windows.Forms.ListBox
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents CheckBoxNull As System.Windows.Forms.CheckBox
    Friend WithEvents btnRestoreDefaultSettings As Button
End Class
