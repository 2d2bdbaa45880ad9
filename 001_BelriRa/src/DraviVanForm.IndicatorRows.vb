Partial Public Class DraviVanForm
    Inherits System.Windows.Forms.Form

#Region "Result names and messages"

    Private currentFunction As String
    Private strFunctionDescription, strMethodName, str_ElementName, str_Method As String

    ' Result names read "MovAvg(14)" or "BollingerBand(20,2,EMA)".
    Private Const kBy As String = "("
    Private Const kSep3 As String = ","
    Private Const kClosingRound As String = ")"
    Private Const EXTEND_SYMBOL_1 As String = ":"
    ' A list of several ranges, as Finish joins them, is not outlined.
    Private Const EXTEND_SYMBOL_S As String = ";"
    ' Places in a message text that take a parameter's name.
    Private Const REPLACE_LAG As String = "%LAG%"
    Private Const REPLACE_LAG2 As String = "%LAG2%"
    Private Const REPLACE_MIN As String = "%MIN%"

    ' The indicator's name: its keyFunctions member without "key", e.g. "MovAvg".
    Private Function strFunctionName() As String
        Return Mid(CType(My.Settings.indexFunction, axlEnums.keyFunctions).ToString(), 4)
    End Function

#End Region

#Region "Building the rows of the chosen indicator"

    ' ConfigFunction fills these per indicator; RefreshSheet turns them into rows.
    Private paramDictionary, paramTextDictionary, paramValueDescriptionsdict, paramTextValueDescriptionsdict As New List(Of String)
    Private constValuesDict, constTextValuesDict, constValueDescriptionsdict, constTextValueDescriptionsdict As New List(Of String)

    ''' <summary>
    ''' Runs on Load: builds the rows of the indicator in My.Settings.indexFunction and restores the
    ''' saved choices.
    ''' </summary>
    Private Sub setResetSettings()
        Ma_Application = _app
        Ma_TextEmptyRange = AddressEmptyRange
        _btnLevelRanges = ButtonLevelRanges
        AddHandler _btnLevelRanges.Click, AddressOf ButtonLevelRanges_Click
        ConfigFunction()
        SetParameters()
    End Sub

    ' Every found series is offered in each input combo; Nothing keeps its slot, so there are as
    ' many slots as any indicator has input rows.
    Private Sub ClearRangeXY()
        Ma_ListHeaders = New List(Of String) : Ma_ListHeadersInputDataLibrary = New List(Of String)
        Ma_ListItemSelected = New List(Of String) : Ma_ListNameWorksheets = New List(Of String)
        Ma_ListNameDigits = New List(Of String) : Ma_ListValueDigits = New List(Of String)
        Ma_ListNameLists = New List(Of String)
        SetAddressOpen(True) : SetAddressHigh(True) : SetAddressLow(True) : SetAddressClose(True)
        SetAddressVolume(True) : SetAddressAdjClose(True) : SetAddressOpenInt(True)
    End Sub

    ' One input row per series, in the order the indicator reads them.
    Private Sub SetNupdownDefault()
        SetAddressOpen()
    End Sub
    Private Sub SetNhighDefault()
        SetAddressHigh()
    End Sub
    Private Sub SetNlowDefault()
        SetAddressLow()
    End Sub
    Private Sub SetNokDefault()
        SetAddressClose()
    End Sub
    Private Sub SetNclosevolDefault()
        SetAddressVolume()
    End Sub

    ' Rows exist only for the series added above, so there is no row to switch on or off.
    Private Sub EnableNok(ByVal e As Boolean) : End Sub
    Private Sub EnableFast_Series(ByVal e As Boolean) : End Sub
    Private Sub EnableSlow_Series(ByVal e As Boolean) : End Sub
    Private Sub EnableStatistical(ByVal e As Boolean) : End Sub
    Private Sub EnablenbDev(ByVal e As Boolean) : End Sub
    Private Sub EnableStep(ByVal e As Boolean) : End Sub
    Private Sub Enablev(ByVal e As Boolean) : End Sub

    ''' <summary>
    ''' One spin box per saved parameter ("min|max|step|value|decimals" split by TextDelimiter) and
    ''' one method list per saved _M, then the rows are built and the saved methods selected.
    ''' </summary>
    Private Sub RefreshSheet()
        For i As Integer = 0 To paramDictionary.Count - 1
            Dim v As Double = CDbl(paramDictionary(i))
            Dim dec As Integer = If(v = Fix(v), 0, 3)
            Ma_ListNameDigits.Add(paramTextDictionary(i) & "Value " & CStr(i + 1))
            Ma_ListValueDigits.Add(Join(New String() {CStr(If(v < 0, -100, 0)), "1000", CStr(If(dec = 0, 1, 0.01)), paramDictionary(i), CStr(dec)}, My.Resources.TextDelimiter))
        Next
        For i As Integer = 0 To paramTextValueDescriptionsdict.Count - 1
            Ma_ListNameLists.Add(paramValueDescriptionsdict(i) & "Method")
        Next
        CreateRowsOption()
        For i As Integer = 0 To paramTextValueDescriptionsdict.Count - 1
            Ma_ComboboxOutputTypeList(i).SelectedIndex = CInt(paramTextValueDescriptionsdict(i))
        Next
    End Sub

    ' Puts each row's address into its combo, whose TextChanged passes it on to the selector.
    Private Sub RestartCombobox()
        For i As Integer = 0 To Ma_ListItemSelected.Count - 1
            Ma_Combobox(i).Text = Ma_ListItemSelected(i)
        Next
        Ma_Combobox(Ma_ListHeaders.Count).Text = Ma_TextEmptyRange
    End Sub

#End Region

End Class
