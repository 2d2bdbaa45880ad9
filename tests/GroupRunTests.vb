Imports Microsoft.Office.Interop
Imports TA4Net
Imports BelriRa

''' <summary>
''' Group Run, clicked on the ribbon behind a registered licence: the functions ticked in the form
''' are written as columns right of the sample's data (H, I, J..., rows 2 to 81).
''' </summary>
Public Class GroupRunTests
    Implements IDisposable

    Private ReadOnly App As Excel.Application = Host.Program.OpenCsv("sample.csv")
    Private ReadOnly Settings As BelriRa.My.MySettings = BelriRa.My.MySettings.Default

    Public Sub New()
        EncryptData.cReg.RegisterForTest("Test User", "test@example.org")
        Host.Program.StartAddIn(App)
        Settings.CkeckedAllFunction = ""
        Settings.ListBoxCategoryRunGroup = axlEnums.TypeFunctions.AllFunctions
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EncryptData.cReg.ResetForTest()
        Settings.Reset()
        Settings.Save()
    End Sub

    Private Function Series(ByVal column As String) As Double()
        Dim values As Object(,) = App.Range(column & "2:" & column & "81").Value
        Return Enumerable.Range(1, 80).Select(Function(i) CDbl(values(i, 1))).ToArray()
    End Function

    ''' <summary>The column's first 41 rows (TA4Net runs restricted) hold the library's values, warm-up zeros blank.</summary>
    Private Sub AssertColumn(ByVal expected As Double(), ByVal column As String)
        Dim values As Object(,) = App.Range(column & "2:" & column & "81").Value
        For i As Integer = 0 To 40
            If values(i + 1, 1) Is Nothing OrElse TypeOf values(i + 1, 1) Is String Then
                Assert.Equal(0.0, expected(i))
            Else
                Assert.Equal(expected(i), CDbl(values(i + 1, 1)), 9)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The All Functions list holds the keys in order, so an item is ticked by its key; ticking
    ''' updates the preview, and the ticked set is saved on closing.
    ''' </summary>
    <Fact>
    Public Sub TickedFunctionsAreWrittenAsValues()
        Dim keys = {axlEnums.keyFunctions.keyAccumulationDistribution, axlEnums.keyFunctions.keyBollingerBand, axlEnums.keyFunctions.keyChange}
        Dim preview As String = Nothing
        Dim seen As List(Of String) = Dialogs.Click("ButtonRunGroup",
            Sub(form)
                Dim list As CheckedListBox = Dialogs.Find(Of CheckedListBox)(form, "CheckedListBoxFunctions")
                For Each key In keys
                    list.SetItemChecked(key, True)
                Next
                preview = Dialogs.Find(Of TextBox)(form, "TextBoxOutput").Text
                Dialogs.Find(Of ComboBox)(form, "ComboBoxTypeOutput").SelectedIndex = 1
                Dialogs.Find(Of ComboBox)(form, "ComboBoxMethod").SelectedIndex = 1
                Dialogs.Find(Of Button)(form, "ButtonRun").PerformClick()
            End Sub)
        Assert.Equal("GroupRunForm", seen.Single().Split("|"c)(1))
        Assert.Equal("H2:J81", preview)

        Dim ta As New CTAFunctions()
        Dim prices(4, 79) As Double
        For Each row In {({0, "C"}), ({1, "D"}), ({2, "B"}), ({3, "E"}), ({4, "F"})}
            Dim values As Double() = Series(row(1))
            For i As Integer = 0 To 79
                prices(row(0), i) = values(i)
            Next
        Next
        AssertColumn(ta.AccumulationDistribution(prices), "H")
        AssertColumn(ta.BollingerBand(Series("E"), Settings.BollingerBand_L, Settings.BollingerBand_D,
                                      CTAFunctions.axltaMovingAverageType.axltaMovExponential), "I")
        AssertColumn(ta.Change(Series("E"), Settings.Change_L), "J")
        Assert.Equal("010000000000010000000100", Left(Settings.CkeckedAllFunction, 24))
        Assert.Equal(1, Settings.ComboBoxTypeOutputGroup)
    End Sub

    ''' <summary>
    ''' The saved choices (formulas, Change and ExpMovAvgFactor ticked) come back on opening; Run
    ''' writes their array formulas, the factor with a decimal point in any culture.
    ''' </summary>
    <Fact>
    Public Sub SavedChoicesWriteTheFormula()
        Dim ticked As Char() = StrDup(81, "0").ToCharArray()
        ticked(axlEnums.keyFunctions.keyChange) = "1"c
        ticked(axlEnums.keyFunctions.keyExpMovAvgFactor) = "1"c
        Settings.CkeckedAllFunction = ticked
        Settings.ComboBoxTypeOutputGroup = 0
        Dialogs.InCulture("de-DE", Sub() Dialogs.Click("ButtonRunGroup", Sub(form) Dialogs.Find(Of Button)(form, "ButtonRun").PerformClick()))
        Assert.Equal("=donChange(E2:E81," & Settings.Change_L & ",0)", App.Range("H2:H81").FormulaArray)
        Assert.Equal("=donExpMovAvgFactor(E2:E81,0.15,0)", App.Range("I2:I81").FormulaArray)
    End Sub

    ''' <summary>The leading-zeros box unticked before Run writes 0 in the warm-up rows; the next opening shows it unticked.</summary>
    <Fact>
    Public Sub UntickedLeadingZerosBoxWritesZerosAndIsKept()
        Settings.CkeckedAllFunction = StrDup(21, "0") & "1" & StrDup(59, "0")
        Settings.ComboBoxTypeOutputGroup = 1
        Dialogs.Click("ButtonRunGroup", Sub(form)
                                            Dialogs.Find(Of CheckBox)(form, "CheckBoxNull").Checked = False
                                            Dialogs.Find(Of Button)(form, "ButtonRun").PerformClick()
                                        End Sub)
        Assert.Equal(0.0, App.Range("H2").Value)
        Host.Program.StartAddIn(Host.Program.OpenCsv("sample.csv"))
        Dim shown As Boolean = True
        Dialogs.Click("ButtonRunGroup", Sub(form) shown = Dialogs.Find(Of CheckBox)(form, "CheckBoxNull").Checked)
        Assert.False(shown)
    End Sub

    ''' <summary>
    ''' A second run on the same sheet finds the headers past the first run's output, where the
    ''' sheet's last cell is blank, and writes the same values into the next free columns.
    ''' </summary>
    <Fact>
    Public Sub SecondRunWritesTheSameValuesRightOfTheFirst()
        Dim seen As New List(Of String)
        For Each run In {1, 2}
            Dialogs.Click("ButtonRunGroup",
                Sub(form)
                    Dim list As CheckedListBox = Dialogs.Find(Of CheckedListBox)(form, "CheckedListBoxFunctions")
                    For Each key In {axlEnums.keyFunctions.keyMomentum, axlEnums.keyFunctions.keyMovAvg, axlEnums.keyFunctions.keyRSI}
                        list.SetItemChecked(key, True)
                    Next
                    Dialogs.Find(Of ComboBox)(form, "ComboBoxTypeOutput").SelectedIndex = 1
                    For Each box In {"TextBoxOpen", "TextBoxVolume", "TextBoxClose", "TextBoxOutput"}
                        seen.Add(Dialogs.Find(Of TextBox)(form, box).Text)
                    Next
                    Dialogs.Find(Of Button)(form, "ButtonRun").PerformClick()
                End Sub)
        Next
        Assert.Equal({"B2:B81", "F2:F81", "E2:E81", "H2:J81", "B2:B81", "F2:F81", "E2:E81", "K2:M81"}, seen)
        Assert.Equal(App.Range("H1:J81").Value, App.Range("K1:M81").Value)
    End Sub

    ''' <summary>A sheet without a Volume column gets the refusal message, and no form opens.</summary>
    <Fact>
    Public Sub MissingVolumeIsRefused()
        App.Range("F1").Value = ""
        Assert.Equal({"DraviVan|" & DraviVanManager.TextErrorRunGroupFunctions}, Dialogs.Click("ButtonRunGroup").ToArray())
    End Sub
End Class
