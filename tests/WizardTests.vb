Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon
Imports TA4Net
Imports BelriRa

''' <summary>
''' The Function Wizard, clicked on the ribbon behind a registered licence: step 1 (WizardForm)
''' picks MovAvg among the trend indicators, the price ranges of the sheet are found, and step 2
''' (DraviVanForm) writes the indicator next to the sample's data (column H, rows 2 to 81).
''' </summary>
Public Class WizardTests
    Implements IDisposable

    Private ReadOnly App As Excel.Application = Host.Program.OpenCsv("sample.csv")
    Private ReadOnly Settings As BelriRa.My.MySettings = BelriRa.My.MySettings.Default

    Public Sub New()
        EncryptData.cReg.RegisterForTest("Test User", "test@example.org")
        Host.Program.StartAddIn(App)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EncryptData.cReg.ResetForTest()
        Settings.Reset()
        Settings.Save()
    End Sub

    ''' <summary>
    ''' Clicks the wizard's button; step 1 goes to onWizard (by default: MovAvg, Next), step 2 to
    ''' onStep2, a range picker's short form to onShortForm; every window is then closed. Asserts
    ''' belong after the click: an exception in a window's handler closes it but never reaches the test.
    ''' </summary>
    Private Shared Function ClickWizard(ByVal onStep2 As Action(Of DraviVanForm), Optional ByVal onWizard As Action(Of WizardForm) = Nothing,
                                        Optional ByVal onShortForm As Action(Of Form) = Nothing) As List(Of String)
        Using shown As New Dialogs
            shown.OnShown = Sub(form)
                                If TypeOf form Is WizardForm Then
                                    If onWizard Is Nothing Then PickTrend(form) Else onWizard(form)
                                ElseIf TypeOf form Is DraviVanForm AndAlso onStep2 IsNot Nothing Then
                                    onStep2(form)
                                ElseIf TypeOf form Is RefEditControl.ShortForm AndAlso onShortForm IsNot Nothing Then
                                    onShortForm(form)
                                End If
                            End Sub
            CType(Host.Program.FindControl(Host.Program.Ribbon, "btnDraviVan"), RibbonButton).PerformClick()
            Return shown.Seen
        End Using
    End Function

    Private Shared Sub PickTrend(ByVal wizard As WizardForm, Optional ByVal name As String = "MovAvg")
        wizard.ListBoxCategory.SelectedIndex = axlEnums.TypeFunctions.TrendIndicators
        wizard.ListBoxFunctions.SelectedItem = name
        wizard.ButtonNext.PerformClick()
    End Sub

    ''' <summary>Step 2's rows: the Close input, the first parameter, the output range and its type.</summary>
    Private Shared Function CloseInput(ByVal form As DraviVanForm) As ComboBox
        Return form.PanelInputs.Controls("Close")
    End Function
    Private Shared Function Lag(ByVal form As DraviVanForm) As NumericUpDown
        Return form.PanelInputs.Controls.OfType(Of NumericUpDown)().First()
    End Function
    Private Shared Sub Finish(ByVal form As DraviVanForm, ByVal typeOutput As axlEnums.typeBuild)
        CType(form.PanelOutput.Controls("ComboListFormat"), ComboBox).SelectedIndex = typeOutput
        form.ButtonFinish.PerformClick()
    End Sub

    Private Shared Function Addresses(ByVal form As DraviVanForm) As String()
        Return {form.AddressOpen, form.AddressHigh, form.AddressLow, form.AddressClose, form.AddressVolume, form.AddressAdjClose, form.AddressEmptyRange}
    End Function

    <Fact>
    Public Sub TrialOverShowsRegistrationAndNoWizard()
        EncryptData.cReg.ResetForTest()
        Dim seen As List(Of String) = ClickWizard(Nothing)
        Assert.Equal({"|" & DraviVanManager.TextTrialExpired, "DraviVan|RegistrationForm"}, seen.ToArray())
    End Sub

    ''' <summary>
    ''' The trend category lists its functions by name; Next opens step 2 on the chosen function with
    ''' the sample's columns and the empty column right of them, and saves the function's key.
    ''' </summary>
    <Fact>
    Public Sub NextHandsTheFunctionAndTheRangesToStep2()
        Dim items As String() = Nothing
        Dim found As String() = Nothing
        Dim title As String = Nothing
        ClickWizard(Sub(form)
                        found = Addresses(form)
                        title = form.Text
                    End Sub,
                    Sub(wizard)
                        wizard.ListBoxCategory.SelectedIndex = axlEnums.TypeFunctions.TrendIndicators
                        items = wizard.ListBoxFunctions.Items.Cast(Of String)().ToArray()
                        PickTrend(wizard)
                    End Sub)
        Assert.Equal(Split("AdvanceDeclineLine AroonDown AroonOscillator AroonUp BillWilliamsProfitunity DEMA ExpMovAvg ExpMovAvgDiff " &
                           "ExpMovAvgFactor ExpMovAvgFactorDiff LinearWeightedMovAvg LinearWeightedMovAvgDiff MACD MovAvg MovAvgDiff " &
                           "Nicoski PositiveNegativeChangesDiff QstickIndicator TEMA"), items)
        Assert.Equal({"B2:B81", "C2:C81", "D2:D81", "E2:E81", "F2:F81", "G2:G81", "H2:H81"}, found)
        Assert.Equal("MovAvg", title)
        Assert.Equal(axlEnums.keyFunctions.keyMovAvg, CType(Settings.indexFunction, axlEnums.keyFunctions))
    End Sub

    ''' <summary>Headers in row 3 under a title, columns in another order: the ranges follow them.</summary>
    <Fact>
    Public Sub RangesAreFoundByHeaderInAnyRowAndOrder()
        Dim order As Integer() = {0, 4, 5, 1, 3, 2, 6}
        Dim lines As IEnumerable(Of String) = IO.File.ReadAllLines("sample.csv").Select(
            Function(line) String.Join(",", order.Select(Function(c) line.Split(","c)(c))))
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(path, {"Prices of XYZ", ""}.Concat(lines))
        Host.Program.StartAddIn(Host.Program.OpenCsv(path))
        IO.File.Delete(path)
        Dim found As String() = Nothing
        ClickWizard(Sub(form) found = Addresses(form))
        Assert.Equal({"D4:D83", "F4:F83", "E4:E83", "B4:B83", "C4:C83", "G4:G83", "H4:H83"}, found)
    End Sub

    ''' <summary>Column H holds the library's MovAvg of the input (41 values, restricted).</summary>
    Private Sub AssertMovAvgOf(ByVal input As String)
        Dim prices As Object(,) = App.Range(input).Value
        Dim expected As Double() = New CTAFunctions().MovAvg(Enumerable.Range(1, 80).Select(Function(i) CDbl(prices(i, 1))).ToArray(), Settings.MovAvg_L)
        Dim written As Object(,) = App.Range("H2:H81").Value
        Assert.Equal(41, expected.Length)
        For i As Integer = 0 To 40
            If written(i + 1, 1) Is Nothing OrElse TypeOf written(i + 1, 1) Is String Then
                Assert.Equal(0.0, expected(i))
            Else
                Assert.Equal(expected(i), CDbl(written(i + 1, 1)), 9)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Values: the library's MovAvg of the Close column under its title, with a data bar put
    ''' before the rule already on the output range.
    ''' </summary>
    <Fact>
    Public Sub FinishWritesTheValuesOfTheLibrary()
        App.Range("H2:H81").FormatConditions.Add(Excel.XlFormatConditionType.xlCellValue, Excel.XlFormatConditionOperator.xlEqual, "0")
        Dim seen As List(Of String) = ClickWizard(Sub(form) Finish(form, axlEnums.typeBuild.BuildValues))
        AssertMovAvgOf("E2:E81")
        Assert.Equal("MovAvg(" & Settings.MovAvg_L & ")", App.Range("H1").Value)
        Assert.Equal("0.00", App.Range("H2:H81").NumberFormat)
        Assert.Equal(2, seen.Count)
        Dim rules As Excel.FormatConditions = App.Range("H2:H81").FormatConditions
        Assert.True(CType(rules(1), Excel.Databar).ShowValue)
        Assert.IsType(Of Excel.FormatCondition)(rules(2))
    End Sub

    ''' <summary>Bill Williams Profitunity: the bars' labels, with a text rule for each label.</summary>
    <Fact>
    Public Sub ProfitunityWritesLabelsWithTextRules()
        Dim seen As List(Of String) = ClickWizard(Sub(form) Finish(form, axlEnums.typeBuild.BuildValues),
                                                  Sub(wizard) PickTrend(wizard, "BillWilliamsProfitunity"))
        Assert.Equal(2, seen.Count)
        Dim labels As String() = {DraviVanManager.textBillWilliamsProfitunity_Squat, DraviVanManager.textBillWilliamsProfitunity_Green,
                                  DraviVanManager.textBillWilliamsProfitunity_Fake, DraviVanManager.textBillWilliamsProfitunity_Fade}
        Dim rules As Excel.FormatConditions = App.Range("H2:H81").FormatConditions
        Assert.Equal(labels, Enumerable.Range(1, rules.Count).Select(Function(i) CType(rules(i), Excel.FormatCondition).Text))
        Assert.Contains(App.Range("H3").Value, labels)
    End Sub

    ''' <summary>
    ''' The Close row's picker hides step 2 behind its short form; the range then selected on the
    ''' sheet comes back to the row on expanding, and Finish computes from it.
    ''' </summary>
    <Fact>
    Public Sub PickerHandsANewRangeBackToStep2()
        Dim step2 As DraviVanForm = Nothing
        Dim whilePicking As Object() = Nothing
        Dim picked As String = Nothing
        ClickWizard(Sub(form)
                        step2 = form
                        Dim picker As RefEditControl.Excel2010RefEdit = form.PanelInputs.Controls.OfType(Of RefEditControl.Excel2010RefEdit)().Single(Function(c) c.Name = "Close")
                        Dialogs.Find(Of Button)(picker, "btnState").PerformClick()
                        picked = CloseInput(form).Text & " " & picker.RefEditValue
                        Finish(form, axlEnums.typeBuild.BuildValues)
                    End Sub,
                    onShortForm:=Sub(shortForm)
                                     Dim address As TextBox = Dialogs.Find(Of TextBox)(shortForm, "txtAddress")
                                     whilePicking = {step2.Visible, step2.IsDisposed, address.Text}
                                     App.Range("C2:C81").Select()
                                     Dialogs.Find(Of Button)(shortForm, "btnState").PerformClick()
                                 End Sub)
        Assert.Equal({False, False, "E2:E81"}, whilePicking)
        Assert.Equal("C2:C81 C2:C81", picked)
        AssertMovAvgOf("C2:C81")
    End Sub

    <Fact>
    Public Sub NumberFormattingOffLeavesTheFormat()
        Settings.CheckBoxNumberFormating = False
        ClickWizard(Sub(form) Finish(form, axlEnums.typeBuild.BuildValues))
        Assert.NotNull(App.Range("H1").Value)
        Assert.Null(App.Range("H2:H81").NumberFormat)
    End Sub

    ''' <summary>A saved function index past the end of a shorter list opens the wizard on the first item.</summary>
    <Fact>
    Public Sub SavedIndexPastTheListSelectsTheFirstItem()
        Settings.ListBoxCategory = axlEnums.TypeFunctions.TrendIndicators
        Settings.SelectedIndexFunction = 40
        Dim selected As Integer = -1
        ClickWizard(Nothing, Sub(wizard) selected = wizard.ListBoxFunctions.SelectedIndex)
        Assert.Equal(0, selected)
    End Sub

    ''' <summary>The array formula under its title; a fractional factor is written with a decimal point in any culture.</summary>
    <Fact>
    Public Sub FinishWritesTheArrayFormula()
        ClickWizard(Sub(form) Finish(form, axlEnums.typeBuild.BuildFormulaArray))
        Assert.Equal("=donMovAvg(E2:E81," & Settings.MovAvg_L & ",0)", App.Range("H2:H81").FormulaArray)
        Assert.Equal("MovAvg(" & Settings.MovAvg_L & ")", App.Range("H1").Value)
        Dialogs.InCulture("de-DE", Sub() ClickWizard(Sub(form) Finish(form, axlEnums.typeBuild.BuildFormulaArray), Sub(wizard) PickTrend(wizard, "ExpMovAvgFactor")))
        Assert.Equal("=donExpMovAvgFactor(E2:E81,0.15,0)", App.Range("I2:I81").FormulaArray)
    End Sub

    ''' <summary>
    ''' An empty input is marked on its box, a column of dates is reported with its first cell, a
    ''' column with an error value (#DIV/0!, an Integer code) with that cell; the form stays open
    ''' and nothing is written.
    ''' </summary>
    <Fact>
    Public Sub EmptyOrTextInputIsRefused()
        Dim errorText As String = Nothing
        Dim openAfter As New List(Of Boolean)
        Dim seen As List(Of String) = ClickWizard(
            Sub(form)
                CloseInput(form).Text = ""
                Finish(form, axlEnums.typeBuild.BuildValues)
                errorText = form.ErrorProvider.GetError(CloseInput(form))
                openAfter.Add(form.Visible)
                CloseInput(form).Text = "A2:A81"
                Finish(form, axlEnums.typeBuild.BuildValues)
                openAfter.Add(form.Visible)
                App.Range("E10").Value = -2146826281
                CloseInput(form).Text = "E2:E81"
                Finish(form, axlEnums.typeBuild.BuildValues)
                openAfter.Add(form.Visible)
            End Sub)
        Assert.Equal(DraviVanManager.TextEmptyAddress, errorText)
        Assert.Equal({True, True, True}, openAfter.ToArray())
        Assert.Contains(seen, Function(s) s.StartsWith(DraviVanManager.TitleProject & "|" & DraviVanManager.TextErrorDataValue) AndAlso s.EndsWith("A2"))
        Assert.Contains(seen, Function(s) s.StartsWith(DraviVanManager.TitleProject & "|" & DraviVanManager.TextErrorDataValue) AndAlso s.EndsWith("E10"))
        Assert.Null(App.Range("H1").Value)
        Assert.Null(App.Range("H2").Value)
    End Sub

    ''' <summary>A lag changed on Finish is saved, and the reopened wizard (same function) shows it.</summary>
    <Fact>
    Public Sub ParametersAreSavedAndRestored()
        ClickWizard(Sub(form)
                        Lag(form).Value = 9
                        Finish(form, axlEnums.typeBuild.BuildFormulaArray)
                    End Sub)
        Assert.Equal(9, Settings.MovAvg_L)
        Dim shownLag As Decimal
        ClickWizard(Sub(form) shownLag = Lag(form).Value, Sub(wizard) wizard.ButtonNext.PerformClick())
        Assert.Equal(9D, shownLag)
    End Sub
End Class
