Imports Microsoft.Office.Interop
Imports TA4Net

''' <summary>
''' The worksheet macros, called on the add-in's automation object with ranges of the sample sheet
''' (A Date, B Open, C High, D Low, E Close, F Volume; rows 2 to 81), behind a registered licence.
''' </summary>
Public Class MacroTests
    Implements IDisposable

    Private ReadOnly App As Excel.Application = Host.Program.OpenCsv("sample.csv")
    Private ReadOnly Ta As New CTAFunctions()
    ''' <summary>
    ''' Typed Object so that calls such as Macros.RSI bind late, by name, on the add-in's automation
    ''' object; each result is a 2-D array indexed from 0.
    ''' </summary>
    Private ReadOnly Macros As Object

    Public Sub New()
        EncryptData.cReg.RegisterForTest("Test User", "test@example.org")
        ' The licence is registered before the add-in starts, and the automation object the add-in
        ' returns serves every macro call in the test.
        Macros = Host.Program.StartAddIn(App).RequestComAddInAutomationService()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EncryptData.cReg.ResetForTest()
    End Sub

    ''' <summary>
    ''' Turns a one-column range's 1-based 2-D Value into a 0-based array; with descending set, the
    ''' bottom row comes first, e.g. for E2:E81 (n = 80) row 2 lands at index 79 and row 81 at index
    ''' 0.
    ''' </summary>
    Private Function Series(ByVal address As String, Optional ByVal descending As Boolean = False) As Double()
        Dim values As Object(,) = App.Range(address).Value
        Dim n As Integer = values.GetUpperBound(0)
        Dim result(n - 1) As Double
        For i As Integer = 1 To n
            result(If(descending, n - i, i - 1)) = values(i, 1)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The column holds the library's values, with the zeros of the warm-up rows left blank.
    ''' </summary>
    Private Shared Sub AssertColumn(ByVal expected As Double(), ByVal column As Object, Optional ByVal descending As Boolean = False)
        ' Warm-up rows come back as strings and must match a library zero; with descending,
        ' expected(i) is compared with row n - 1 - i, because the expected series was computed on
        ' reversed data.
        Dim n As Integer = expected.Length
        Assert.Equal(n, column.GetLength(0))
        For i As Integer = 0 To n - 1
            Dim cell As Object = column(If(descending, n - 1 - i, i), 0)
            If TypeOf cell Is String Then
                Assert.Equal(0.0, expected(i))
            Else
                Assert.Equal(expected(i), CDbl(cell), 9)
            End If
        Next
        ' The first row in reading order (the top, or the bottom when descending) must be the
        ' empty string.
        Assert.Equal("", column(If(descending, n - 1, 0), 0))
    End Sub

    <Fact>
    Public Sub SeriesMacrosMatchTheLibrary()
        Dim close As Double() = Series("E2:E81")
        AssertColumn(Ta.RSI(close, 14), Macros.RSI(App.Range("E2:E81"), 14))
        ' The same range given as an address string must give the same column.
        AssertColumn(Ta.RSI(close, 14), Macros.RSI("Sheet1!E2:E81", 14))
        AssertColumn(Ta.ExpMovAvgDiff(close, 5, 10), Macros.ExpMovAvgDiff(App.Range("E2:E81"), 5, 10))
        ' The macro's last argument, 2, is expected to give the library's exponential average.
        AssertColumn(Ta.BollingerBand(close, 10, 2, CTAFunctions.axltaMovingAverageType.axltaMovExponential),
                     Macros.BollingerBand(App.Range("E2:E81"), 10, 2, 2))
        AssertColumn(Ta.Covariance(Series("B2:B81"), close, 5), Macros.Covariance(App.Range("B2:B81"), App.Range("E2:E81"), 5))
    End Sub

    <Fact>
    Public Sub PriceArrayMacroMatchesTheLibrary()
        Dim prices(4, 79) As Double
        ' Only High (0), Low (1) and Close (3) are filled; rows 2 and 4 of the price array stay
        ' zero.
        For Each row In {({0, "C"}), ({1, "D"}), ({3, "E"})}
            Dim values As Double() = Series(row(1) & "2:" & row(1) & "81")
            For i As Integer = 0 To 79
                prices(row(0), i) = values(i)
            Next
        Next
        Dim column As Object = Macros.TypicalPrice(App.Range("C2:C81"), App.Range("D2:D81"), App.Range("E2:E81"))
        Dim expected As Double() = Ta.TypicalPrice(prices)
        Assert.Equal(expected.Length, column.GetLength(0))
        ' TypicalPrice is checked only by its length and its row 40.
        Assert.Equal(expected(40), CDbl(column(40, 0)), 9)
        ' CCI's default method is the simple average.
        AssertColumn(Ta.CCI(prices, CTAFunctions.axltaMovingAverageType.axltaMovSimple, 14), Macros.CCI(App.Range("C2:C81"), App.Range("D2:D81"), App.Range("E2:E81")))
    End Sub

    <Fact>
    Public Sub DescendingOrderReadsFromTheBottom()
        ' Order flag 1 makes the macro read from the bottom, which matches the reversed library
        ' series.
        AssertColumn(Ta.MovAvg(Series("E2:E81", True), 5), Macros.MovAvg(App.Range("E2:E81"), 5, 1), True)
    End Sub

    <Fact>
    Public Sub AlertMacroLabelsTheBands()
        Dim rsi As Double() = Ta.RSI(Series("E2:E81"), 14)
        Dim column As Object = Macros.RSIAlert(App.Range("E2:E81"), 14, 0, 40, 60)
        ' From index 14, past RSI's warm-up, each value at or below 40 gets label 1, each at or
        ' above 60 gets label 2, and values between get label 0.
        For i As Integer = 14 To rsi.Length - 1
            Dim label As String = If(rsi(i) <= 40, BelriRa.DraviVanManager.ArrayAlertFunctions(1),
                                  If(rsi(i) >= 60, BelriRa.DraviVanManager.ArrayAlertFunctions(2), BelriRa.DraviVanManager.ArrayAlertFunctions(0)))
            Assert.Equal(label, column(i, 0))
        Next
    End Sub

    <Fact>
    Public Sub WithoutLicenceTheMacroShowsTheTrialAndRefuses()
        ' Without a licence the call throws after two windows: first a message with an empty
        ' caption and the trial text, then the registration form.
        EncryptData.cReg.ResetForTest()
        Using shown As New Dialogs
            Assert.Throws(Of BelriRa.AXLFunParametersNotValidException)(Sub() Macros.RSI(App.Range("E2:E81"), 14))
            Assert.Equal("|" & BelriRa.DraviVanManager.TextTrialExpired, shown.Seen(0))
            Assert.Equal("RegistrationForm", shown.Seen(1).Split("|"c)(1))
        End Using
    End Sub

    <Fact>
    Public Sub TextRangeIsRefused()
        ' Column A holds the dates and counts as a text range, which is refused with the same
        ' exception.
        Assert.Throws(Of BelriRa.AXLFunParametersNotValidException)(Sub() Macros.RSI(App.Range("A2:A81"), 14))
    End Sub
End Class
