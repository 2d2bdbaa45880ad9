' A two-tab dialog that drives Excel through interop. The first tab lays out an input panel and an
' output panel side by side, and the second holds output settings: table style, conditional
' formatting, decimal places and saving settings. The constructor builds the controls, takes the
' shared Excel application and subscribes to language changes so ml_UpdateControls can recaption
' them. Finish runs a fixed chain of checks and then, depending on the output-type combo, writes
' either a formula array or computed values through DraviVanManager. Closing releases the Excel
' reference, and disposal unhooks the handlers on the per-range combos and selectors.
Option Explicit On
Option Infer Off

Imports Microsoft.Office.Interop

Imports TA4Net
Imports axl = BelriRa

Imports RefEditControl

Imports MlRuntime

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DraviVanForm
  Inherits System.Windows.Forms.Form

#Region " DraviVan panel Form variables"

  ''' <summary>
  ''' Container for designer components; ErrorProvider is created with it, so disposing cp in
  ''' Dispose also disposes the ErrorProvider.
  ''' </summary>
  Dim cp As System.ComponentModel.IContainer
  Friend WithEvents TabStep As System.Windows.Forms.TabControl
  Friend WithEvents TabPageDraviVan As System.Windows.Forms.TabPage
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
  Friend WithEvents ButtonCancel As System.Windows.Forms.Button
  Friend WithEvents ButtonFinish As System.Windows.Forms.Button
  Friend WithEvents ButtonBack As System.Windows.Forms.Button
  Friend WithEvents ComboBoxTableStyle As System.Windows.Forms.ComboBox
  Friend WithEvents btnRestoreDefaultSettings As System.Windows.Forms.Button
  Friend WithEvents chboxSaveSettings As System.Windows.Forms.CheckBox
  Friend WithEvents lblDecimalPlaces As System.Windows.Forms.Label
  Friend WithEvents NumericUpDownPredictionDecimalPlaces As System.Windows.Forms.NumericUpDown
  Friend WithEvents PanelInputs As System.Windows.Forms.Panel
  Friend WithEvents PanelOutput As System.Windows.Forms.Panel
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents ButtonLevelRanges As System.Windows.Forms.Button
  Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
  Friend WithEvents CheckBoxFormatConditions As System.Windows.Forms.CheckBox
  Friend WithEvents btnHelp As System.Windows.Forms.Button
  Friend LabelTableStyle As System.Windows.Forms.Label

#End Region

#Region " Constructor/Destructor"

  ''' <summary>
  ''' InitializeComponent must run first, because both Init and any LanguageChanged notification
  ''' touch controls that only exist after it. Initial captions come from the resources applied
  ''' there, since ml_UpdateControls is not called here.
  ''' </summary>
  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    Init()

    ' A static event holds a reference to this form until the handler is removed.
    ' AXL_ePANEL_Disposed removes it; without that, a disposed form would stay reachable and still
    ' be called on language changes.
    AddHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls
  End Sub

  ''' <summary>
  ''' Clean up any resources being used.
  ''' </summary>
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Finally guarantees the base disposal runs even if disposing cp throws. The base Dispose
    ' raises the Disposed event handled by AXL_ePANEL_Disposed.
    Try
      If disposing AndAlso Not cp Is Nothing Then
        cp.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()

#Region " Code inserted by MlFormsEditor "

    'Beginning of code inserted by MlFormsEditor
cp = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DraviVanForm))
Me.TabStep = New System.Windows.Forms.TabControl
Me.TabPageDraviVan = New System.Windows.Forms.TabPage
Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
Me.PanelInputs = New System.Windows.Forms.Panel
Me.PanelOutput = New System.Windows.Forms.Panel
Me.ButtonLevelRanges = New System.Windows.Forms.Button
Me.TabPage2 = New System.Windows.Forms.TabPage
Me.LabelTableStyle = New System.Windows.Forms.Label
Me.CheckBoxFormatConditions = New System.Windows.Forms.CheckBox
Me.ComboBoxTableStyle = New System.Windows.Forms.ComboBox
Me.btnRestoreDefaultSettings = New System.Windows.Forms.Button
Me.chboxSaveSettings = New System.Windows.Forms.CheckBox
Me.lblDecimalPlaces = New System.Windows.Forms.Label
Me.NumericUpDownPredictionDecimalPlaces = New System.Windows.Forms.NumericUpDown
Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.cp)
Me.ButtonCancel = New System.Windows.Forms.Button
Me.ButtonFinish = New System.Windows.Forms.Button
Me.ButtonBack = New System.Windows.Forms.Button
Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
Me.btnHelp = New System.Windows.Forms.Button
Me.TabStep.SuspendLayout()
Me.TabPageDraviVan.SuspendLayout()
Me.TableLayoutPanel1.SuspendLayout()
Me.PanelOutput.SuspendLayout()
Me.TabPage2.SuspendLayout()
CType(Me.NumericUpDownPredictionDecimalPlaces, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'TabStep
'
resources.ApplyResources(Me.TabStep, "TabStep")
Me.TabStep.Controls.Add(Me.TabPageDraviVan)
Me.TabStep.Controls.Add(Me.TabPage2)
Me.TabStep.Name = "TabStep"
Me.TabStep.SelectedIndex = 0
'
'TabPageDraviVan
'
Me.TabPageDraviVan.Controls.Add(Me.TableLayoutPanel1)
resources.ApplyResources(Me.TabPageDraviVan, "TabPageDraviVan")
Me.TabPageDraviVan.Name = "TabPageDraviVan"
Me.TabPageDraviVan.UseVisualStyleBackColor = True
'
'TableLayoutPanel1
'
resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
Me.TableLayoutPanel1.Controls.Add(Me.PanelInputs, 0, 0)
Me.TableLayoutPanel1.Controls.Add(Me.PanelOutput, 1, 0)
Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
'
'PanelInputs
'
resources.ApplyResources(Me.PanelInputs, "PanelInputs")
Me.PanelInputs.Name = "PanelInputs"
'
'PanelOutput
'
resources.ApplyResources(Me.PanelOutput, "PanelOutput")
Me.PanelOutput.Controls.Add(Me.ButtonLevelRanges)
Me.PanelOutput.Name = "PanelOutput"
'
'ButtonLevelRanges
'
resources.ApplyResources(Me.ButtonLevelRanges, "ButtonLevelRanges")
Me.ButtonLevelRanges.Name = "ButtonLevelRanges"
Me.ButtonLevelRanges.UseVisualStyleBackColor = True
'
'TabPage2
'
Me.TabPage2.Controls.Add(Me.LabelTableStyle)
Me.TabPage2.Controls.Add(Me.CheckBoxFormatConditions)
Me.TabPage2.Controls.Add(Me.ComboBoxTableStyle)
Me.TabPage2.Controls.Add(Me.btnRestoreDefaultSettings)
Me.TabPage2.Controls.Add(Me.chboxSaveSettings)
Me.TabPage2.Controls.Add(Me.lblDecimalPlaces)
Me.TabPage2.Controls.Add(Me.NumericUpDownPredictionDecimalPlaces)
resources.ApplyResources(Me.TabPage2, "TabPage2")
Me.TabPage2.Name = "TabPage2"
Me.TabPage2.UseVisualStyleBackColor = True
'
'LabelTableStyle
'
resources.ApplyResources(Me.LabelTableStyle, "LabelTableStyle")
Me.LabelTableStyle.Name = "LabelTableStyle"
'
'CheckBoxFormatConditions
'
resources.ApplyResources(Me.CheckBoxFormatConditions, "CheckBoxFormatConditions")
Me.CheckBoxFormatConditions.Checked = True
Me.CheckBoxFormatConditions.CheckState = System.Windows.Forms.CheckState.Checked
Me.CheckBoxFormatConditions.Name = "CheckBoxFormatConditions"
Me.CheckBoxFormatConditions.UseVisualStyleBackColor = True
'
'ComboBoxTableStyle
'
Me.ComboBoxTableStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.ComboBoxTableStyle.FormattingEnabled = True
resources.ApplyResources(Me.ComboBoxTableStyle, "ComboBoxTableStyle")
Me.ComboBoxTableStyle.Name = "ComboBoxTableStyle"
'
'btnRestoreDefaultSettings
'
resources.ApplyResources(Me.btnRestoreDefaultSettings, "btnRestoreDefaultSettings")
Me.btnRestoreDefaultSettings.Name = "btnRestoreDefaultSettings"
Me.btnRestoreDefaultSettings.UseVisualStyleBackColor = True
'
'chboxSaveSettings
'
resources.ApplyResources(Me.chboxSaveSettings, "chboxSaveSettings")
Me.chboxSaveSettings.Name = "chboxSaveSettings"
Me.chboxSaveSettings.UseVisualStyleBackColor = True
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
'
'ErrorProvider
'
Me.ErrorProvider.ContainerControl = Me
resources.ApplyResources(Me.ErrorProvider, "ErrorProvider")
'
'ButtonCancel
'
resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.ButtonCancel.Name = "ButtonCancel"
Me.ButtonCancel.UseVisualStyleBackColor = True
'
'ButtonFinish
'
resources.ApplyResources(Me.ButtonFinish, "ButtonFinish")
Me.ButtonFinish.Name = "ButtonFinish"
Me.ButtonFinish.UseVisualStyleBackColor = True
'
'ButtonBack
'
resources.ApplyResources(Me.ButtonBack, "ButtonBack")
Me.ButtonBack.Name = "ButtonBack"
Me.ButtonBack.UseVisualStyleBackColor = True
'
'btnHelp
'
resources.ApplyResources(Me.btnHelp, "btnHelp")
Me.btnHelp.FlatAppearance.BorderSize = 0
Me.btnHelp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
Me.btnHelp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
Me.btnHelp.Image = Global.BelriRa.My.Resources.Resources.kgr_23
Me.btnHelp.Name = "btnHelp"
Me.btnHelp.UseVisualStyleBackColor = True
'
'DraviVanForm
'
Me.AcceptButton = Me.ButtonFinish
resources.ApplyResources(Me, "$this")
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.CancelButton = Me.ButtonCancel
Me.Controls.Add(Me.btnHelp)
Me.Controls.Add(Me.ButtonCancel)
Me.Controls.Add(Me.ButtonFinish)
Me.Controls.Add(Me.ButtonBack)
Me.Controls.Add(Me.TabStep)
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
Me.Name = "DraviVanForm"
Me.TabStep.ResumeLayout(False)
Me.TabPageDraviVan.ResumeLayout(False)
Me.TableLayoutPanel1.ResumeLayout(False)
Me.PanelOutput.ResumeLayout(False)
Me.TabPage2.ResumeLayout(False)
Me.TabPage2.PerformLayout()
CType(Me.NumericUpDownPredictionDecimalPlaces, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

#End Region

    'End of code inserted by MlFormsEditor

  End Sub

#End Region

#Region "Form Properties"

  ''' <summary>
  ''' The Address properties are plain holders for the range addresses of each price series, volume,
  ''' open interest and an empty range. They do no validation, and each starts as Nothing until a
  ''' caller assigns it.
  ''' </summary>
  Public Property AddressOpen() As String
    Get
      Return _addressOpen
    End Get
    Set(ByVal Value As String)
      Me._addressOpen = Value
    End Set
  End Property
  Public Property AddressHigh() As String
    Get
      Return _addressHigh
    End Get
    Set(ByVal Value As String)
      Me._addressHigh = Value
    End Set
  End Property
  Public Property AddressLow() As String
    Get
      Return _addressLow
    End Get
    Set(ByVal Value As String)
      Me._addressLow = Value
    End Set
  End Property
  Public Property AddressClose() As String
    Get
      Return _addressClose
    End Get
    Set(ByVal Value As String)
      Me._addressClose = Value
    End Set
  End Property
  Public Property AddressVolume() As String
    Get
      Return _addressVolume
    End Get
    Set(ByVal Value As String)
      Me._addressVolume = Value
    End Set
  End Property
  Public Property AddressAdjClose() As String
    Get
      Return _addressAdjClose
    End Get
    Set(ByVal Value As String)
      Me._addressAdjClose = Value
    End Set
  End Property
  Public Property AddressOpenInt() As String
    Get
      Return _addressOpenInt
    End Get
    Set(ByVal Value As String)
      Me._addressOpenInt = Value
    End Set
  End Property
  Public Property AddressEmptyRange() As String
    Get
      Return _addressEmptyRange
    End Get
    Set(ByVal Value As String)
      Me._addressEmptyRange = Value
    End Set
  End Property

#End Region

#Region " Private Variables"

  ' Pointer to the Application object.
  '
  Private _app As Excel.Application

  Private _AutoFunction As String
  Private _typeOfAnalysis As Type
  ''' <summary>
  ''' These lists are created empty together with the form, so code that reads them sees zero items
  ''' rather than Nothing before they are filled.
  ''' </summary>
  Private _AddinIDsList As New List(Of String)
  Private _AddinDescriptorsList As New List(Of String)
  Private _ToolTipControlsName As New List(Of String)
  Private _ToolTipDescriptors As New List(Of String)
  Private _DefaultRangeInputsList As New List(Of String)
  Private _DescriptorByIndex As New List(Of String)
  Private _LevelDescriptorsList As New List(Of String)
  Private _DescriptorIDByIndex As New List(Of Integer)

  ''' <summary>
  ''' These control arrays stay Nothing until assigned, so any loop over them must test for Nothing
  ''' first, as HandlerDisposeMainAndPanelForm does for its own arrays.
  ''' </summary>
  Private _inputParamControls As ComboBox()
  Private _inputParamLabels As Label()
  Private _rangeControls As RefEditControl.Excel2010RefEdit()
  Private _lengthControls As NumericUpDown()
  Private _sublevelLengthLabels As Label()
  Private _sublevelLengthControls As ComboBox()
  Private _levelDescriptorSecondLabels As Label()
  Private _ComboBoxAutoFunctions As ComboBox
  Private _LabelAutoFunctions As Label
  Private _LabelTableStyle As ComboBox

  Private _btnLevelRanges As Button
  ''' <summary>
  ''' VB array bounds are inclusive, so borderSelected(3) has four slots, indexed 0 to 3.
  ''' </summary>
  Private borderSelected(3) As axlEnums.selBorders
  Private _AddressInputs As String = Nothing
  Private _AddressOpenHighLowClose As String = Nothing
  Private _AddressOutput As String = Nothing
  Private _AddressVolumeRange As String = Nothing
  Private _addressOpen As String = Nothing
  Private _addressHigh As String = Nothing
  Private _addressLow As String = Nothing
  Private _addressClose As String
  Private _addressVolume As String
  Private _addressAdjClose As String
  Private _addressOpenInt As String
  Private _addressEmptyRange As String

#End Region

#Region " Initializations "

  ''' <summary>
  ''' Drops the Excel reference, then forces a collection and waits for finalizers so that COM
  ''' wrappers no longer referenced can be released. Any exception is shown in a message box titled
  ''' with the project title instead of escaping the closing handler.
  ''' </summary>
  Private Sub Cleanup()
    Try
      _app = Nothing
      GC.Collect()
      GC.WaitForPendingFinalizers()
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.OkOnly, DraviVanManager.TitleProject)
    End Try
  End Sub

  ''' <summary>
  ''' Uses the shared Excel instance from MyExcelProperties and makes it visible, so the workbook is
  ''' on screen while ranges are picked from this form.
  ''' </summary>
  Private Sub Init()
    _app = MyExcelProperties.MyExcel
    _app.Visible = True
  End Sub

#End Region

#Region " Private Methods "

  ''' <summary>
  ''' Runs on every LanguageChanged notification. Each caption is fetched from ProcessUICult by a
  ''' numeric key with an empty string as second argument, and overriding classes can extend the set
  ''' of recaptioned controls.
  ''' </summary>
  Protected Overridable Sub ml_UpdateControls()
    Me.btnRestoreDefaultSettings.Text = axl.ProcessUICult.GetString(8, "")
    Me.ButtonBack.Text = axl.ProcessUICult.GetString(14, "")
    Me.ButtonCancel.Text = axl.ProcessUICult.GetString(12, "")           ' Cancel
    Me.ButtonFinish.Text = axl.ProcessUICult.GetString(13, "")
    Me.ButtonLevelRanges.Text = axl.ProcessUICult.GetString(6, "")       ' ADD INPUT RANGE ...
    Me.chboxSaveSettings.Text = axl.ProcessUICult.GetString(10, "")
    Me.CheckBoxFormatConditions.Text = axl.ProcessUICult.GetString(43, "")
    Me.lblDecimalPlaces.Text = axl.ProcessUICult.GetString(11, "")       ' Minimum decimal places for prediction at 1 day in the future
    Me.TabPage2.Text = axl.ProcessUICult.GetString(3, "")                ' Settings
    Me.TabPageDraviVan.Text = axl.ProcessUICult.GetString(5, "")       ' &DraviVan

  End Sub

  ''' <summary>
  ''' Runs when the form is disposed. It undoes the static subscription made in the constructor,
  ''' then unhooks the per-control handlers.
  ''' </summary>
  Private Sub AXL_ePANEL_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
    ' De-register the MlRuntime notification handler before to destroy the Form
    RemoveHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls

    HandlerDisposeMainAndPanelForm()
  End Sub

  ''' <summary>
  ''' Each array slot is tested for Nothing before RemoveHandler, so partly built arrays are
  ''' tolerated. The whole loop is skipped when Ma_ListHeaders was never set.
  ''' </summary>
  Private Sub HandlerDisposeMainAndPanelForm()
    If Ma_ListHeaders IsNot Nothing Then
      ' Runs index - 1 from 0 to Ma_ListHeaders.Count, one slot past the range inputs, so
      ' the extra combo at the end, which holds the output symbol, is unhooked too.
      For index As Integer = 1 To Ma_ListHeaders.Count + 1
        If Not Ma_Combobox Is Nothing AndAlso Not Ma_Combobox(index - 1) Is Nothing Then
          RemoveHandler Ma_Combobox(index - 1).DrawItem, AddressOf DrawComboboxItem
          RemoveHandler Ma_Combobox(index - 1).TextChanged, AddressOf SetAddress
          RemoveHandler Ma_Combobox(index - 1).GotFocus, AddressOf Combobox_GotFocus
          RemoveHandler Ma_Combobox(index - 1).LostFocus, AddressOf Combobox_LostFocus
        End If
        If Not Ma_Selector Is Nothing AndAlso Ma_Selector(index - 1) IsNot Nothing Then
          RemoveHandler Ma_Selector(index - 1).RefEditGotFocus, AddressOf Selector_GotFocus
        End If
      Next
    End If

    ' The level-ranges click handler is removed only if _btnLevelRanges was assigned.
    If Not _btnLevelRanges Is Nothing Then
      RemoveHandler _btnLevelRanges.Click, AddressOf ButtonLevelRanges_Click
    End If

  End Sub

  ''' <summary>
  ''' The button also has DialogResult Cancel and is the form's CancelButton, so Escape ends up here
  ''' too.
  ''' </summary>
  Private Sub HandlerCommandButtonCancel(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

    Me.Close()

  End Sub

  Private Sub HandlerCommandButtonBack(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonBack.Click

    HandlerCommandButtonBack()

  End Sub

  ''' <summary>
  ''' Records in DraviVanManager that the first step is the next view, then closes; Cleanup still
  ''' runs through FormClosing.
  ''' </summary>
  Private Sub HandlerCommandButtonBack()

    DraviVanManager.NumberShowView = axlEnums.EnumFormMatch.ShowStep1

    Me.Close()

  End Sub

  ''' <summary>
  ''' Each check exits early on failure, leaving the form open so the user can correct the input.
  ''' SaveFunctionParameters runs only after all five checks pass, and functionValue, starting at 0,
  ''' is handed to CheckRowCount and later to PrintOutput.
  ''' </summary>
  Private Sub HandlerCommandButtonNext(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFinish.Click

    Dim functionValue As Integer = 0        ' contains the Excel worksheet formula of the selected Prediction Addin

    ' Validates the input controls of the user control UserControl1
    ' If one of the input address is empty, the selected range is highlighted
    ' and the execution terminated.

    If Not CheckAddressesFilled() Then Exit Sub
    If Not CheckAddressesValid() Then Exit Sub
    If Not CheckRowCount(functionValue) Then Exit Sub
    If Not CheckRangesAligned() Then Exit Sub
    If Not CheckRangesNumeric() Then Exit Sub
    SaveFunctionParameters()

    Dim targetAddress As String = Nothing        ' contains the address where the results and indicators will be written

    Dim writeBackMatrix As Double(,) = Nothing     ' Matrix with the results calculated by instant evaluations of the indicator
    ' funcType starts as Values and is passed to GetBodyBuildingFunction or CheckSelectionData
    ' before printing.
    Dim funcType As axlEnums.EnumTypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Values

    Dim pf_opt As Double = 0
    Dim ps_opt As Double = 0

    ' the ranges and the parameters of the indicator have been successfully validated

    Select Case Ma_ComboBoxTypeOutput.SelectedIndex

      ' Formula path: GetBodyBuildingFunction supplies the target address, and the result is
      ' written as a formula array with strFunctionDescription. Any index other than 0 or 1, such
      ' as -1 when nothing is selected, matches no case, so Finish then does nothing further.
      Case 0

        If Not GetBodyBuildingFunction(targetAddress, funcType) Then Exit Sub

        ' The output combo sits right after the input-range combos, at index Ma_ListHeaders.Count.
        Dim outputSymbol As String = Ma_Combobox(Ma_ListHeaders.Count).Text

        Dim tableStyle As ComboBox = ComboBoxTableStyle
        ' The selected index is cast straight to IndexTableStil, so the combo's item order must
        ' match the enum's order; index 2 becomes the member whose value is 2.
        Dim TableStyleStyle As DraviVanManager.IndexTableStil = _
          CType(tableStyle.SelectedIndex, DraviVanManager.IndexTableStil)
        ' The colour is the one picked with the colour button of the output row.
        Dim tabColor As Color = Ma_ButtonColor.BackColor
        ' ToArgb packs alpha, red, green and blue into one Integer; opaque white, for example,
        ' gives &HFFFFFFFF, which is -1.
        Dim tabColorARGB As Integer = tabColor.ToArgb

        DraviVanManager.PrintOutputFormulaArray(targetAddress, _
                                                  outputSymbol, _
                                                  strFunctionDescription, _
                                                  TableStyleStyle, _
                                                  tabColorARGB, _
                                                  CheckBoxFormatConditions.Checked, _
                                                  funcType)

        tableStyle.SelectedIndex = CType(TableStyleStyle, Integer)

        Me.Close()

      ' Values path: CheckSelectionData validates the selection and fills writeBackMatrix with
      ' pf_opt and ps_opt. PrintOutput writes these together with functionValue from the row-count
      ' check.
      Case 1

        If Not CheckSelectionData(writeBackMatrix, funcType, pf_opt, ps_opt) Then Exit Sub

        Dim outputSymbol As String = Ma_Combobox(Ma_ListHeaders.Count).Text

        Dim tableStyle As ComboBox = ComboBoxTableStyle
        Dim TableStyleStyle As DraviVanManager.IndexTableStil = _
          CType(tableStyle.SelectedIndex, DraviVanManager.IndexTableStil)
        Dim tabColor As Color = Ma_ButtonColor.BackColor
        Dim tabColorARGB As Integer = tabColor.ToArgb

        DraviVanManager.PrintOutput(writeBackMatrix, _
                                      outputSymbol, _
                                      str_ElementName, _
                                      TableStyleStyle, _
                                      tabColorARGB, _
                                      CheckBoxFormatConditions.Checked, _
                                      funcType, _
                                      pf_opt, _
                                      ps_opt, _
                                      functionValue)

        tableStyle.SelectedIndex = CType(TableStyleStyle, Integer)

        Me.Close()

    End Select

  End Sub

  ''' <summary>
  ''' Cleanup is skipped when another FormClosing handler has set e.Cancel, so the Excel reference
  ''' survives a cancelled close.
  ''' </summary>
  Private Sub DraviVanForm_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    If Not e.Cancel Then Cleanup()

  End Sub

#End Region

End Class
