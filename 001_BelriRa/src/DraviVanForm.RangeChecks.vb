' Checks, corrects and highlights the Excel range addresses typed into the form's address combo
' boxes before a calculation runs. RefreshFormValues fills the Ma_Combobox slots from
' rangeAddresses, puts outputAddress in the slot after the input ranges, and applies outputTypes
' to outputTypeCombos. The Check functions each return True or False. The per-combo checks mark
' every failing combo through ErrorProvider. The range checks show one message box and stop.
' ShortestRangeRows gives the shortest input range to CheckRangesAligned and CheckRowCount.
' OutlineRange and ClearOutline share outlinedAddress, outlinedSheet and borderSelected, so at
' most one range carries the dashed outline at a time.
Imports System.Math
Imports Microsoft.Office.Interop
Imports BelriRa.DraviVanManager
Imports BelriRa.axlEnums
Imports BelriRa.ServiceFunctions

Partial Public Class DraviVanForm
    Inherits System.Windows.Forms.Form


#Region "Fields"
    ''' <summary>
    ''' Only its Count is read here. When it is zero, RefreshFormValues leaves the address combos
    ''' untouched. Otherwise it decides which Ma_Combobox slot receives outputAddress.
    ''' </summary>
    Private inputRanges As List(Of String) 'Список диапазонов исходных данных
    ''' <summary>
    ''' RefreshFormValues copies entry k into Ma_Combobox(k). A Nothing entry leaves that combo's
    ''' current text unchanged.
    ''' </summary>
    Private rangeAddresses As List(Of String) 'Список адресов выходных диапазонов
    ''' <summary>
    ''' Only its Count is read here; it decides whether outputTypes is applied to outputTypeCombos.
    ''' </summary>
    Private outputNames As List(Of String) 'Список наименований выходных параметров
    ''' <summary>
    ''' Entry k is the selected index for outputTypeCombos(k). Only 0, 1 and 2 are applied.
    ''' </summary>
    Private outputTypes As List(Of Integer) 'Список типов выходного диапазона
    ''' <summary>
    ''' Indexed in parallel with outputTypes, so it needs at least as many elements as outputTypes
    ''' has entries.
    ''' </summary>
    Private outputTypeCombos() As ComboBox  'Массив комбобоксов
    ''' <summary>
    ''' Nothing means no range is currently outlined. ClearOutline checks it and resets it after
    ''' restoring the borders, so a second call does nothing.
    ''' </summary>
    Private outlinedAddress As String 'Последний обрамленный диапазон
    ''' <summary>
    ''' Stored next to the address so ClearOutline restores the borders on the sheet where they were
    ''' drawn, even if another sheet is active by then. It is typed Object, so calling Range on it
    ''' is resolved late bound.
    ''' </summary>
    Private outlinedSheet As Object 'Лист, на котором он обрамлен
    ''' <summary>
    ''' RefreshFormValues writes this into the combo right after the input-range combos.
    ''' </summary>
    Private outputAddress As String 'Адрес выходного диапазона в форме
#End Region

#Region "Subs"
    'Процедура обновляет значения, отображаемые на форме, при изменении функции
    Private Sub RefreshFormValues()
        Dim i As Integer
        Dim j As Integer
        ' The loop runs over rangeAddresses, not inputRanges. So rangeAddresses must not have more
        ' entries than Ma_Combobox has slots, or the index goes out of range.
        If (inputRanges.Count > 0) Then
            For i = 1 To rangeAddresses.Count
                Dim comboBox As ComboBox = Ma_Combobox(i - 1)
                If (rangeAddresses(i - 1) IsNot Nothing) Then
                    comboBox.Text = rangeAddresses(i - 1).ToString
                End If
                ' Clears only the local reference; the combo itself stays on the form.
                comboBox = Nothing
            Next
            ' The combo right after the input-range combos holds the output address, so Ma_Combobox needs
            ' at least inputRanges.Count + 1 elements.
            Ma_Combobox(inputRanges.Count).Text = outputAddress
        End If
        If (outputNames.Count > 0) Then
            For i = 1 To outputTypes.Count
                Dim comboBox As ComboBox = outputTypeCombos(i - 1)
                j = outputTypes(i - 1)
                ' Only indices 0 to 2 are applied. For example, a stored -1 or 5 skips the
                ' assignment and the combo keeps its current selection.
                If (j > -1 And j < 3) Then
                    comboBox.SelectedIndex = j
                End If
                comboBox = Nothing
            Next
        End If
    End Sub


    '-----------------------Обработка диапазонов и адресов--------------------------------------
    'Процедура обновляет адреса исходных диапазонов, растягивая их до максимального числа строк
    Private Sub ButtonLevelRanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim endX As String 'X2
        Dim lb As Integer 'Число строк в диапазоне
        Dim maxRows As Integer = 0 'Максимальное число строк в исходных диапазонах
        Dim beginX As String
        Dim arrayIRows As New List(Of Integer) 'Массив с количеством строк в исходных диапазонах
        ' Stops before any Excel call when an address fails CheckRangeAddress, so no bad text
        ' reaches MyExcel.Range. The failing combos are already marked by ErrorProvider at this
        ' point.
        If (CheckAddressesValid() = False) Then Exit Sub 'Проверка корректности адресов
        ' Collects Rows.Count of each filled combo in slot order. maxRows ends up as the largest
        ' of them.
        For i As Integer = LBound(Ma_Combobox) To UBound(Ma_Combobox)
            If (Ma_Combobox(i) IsNot Nothing) Then
                lb = MyExcelProperties.MyExcel.Range(Ma_Combobox(i).Text).Rows.Count
                arrayIRows.Add(lb)
                If (lb > maxRows) Then maxRows = lb
            End If
        Next
        Dim j As Integer = 1
        ' arrayIRows has one entry per non-empty Ma_Combobox slot, while Ma_Combobox(i - 1) indexes every slot. The
        ' two line up only while no slot before it is Nothing.
        For i As Integer = 1 To arrayIRows.Count
            ' Only ranges shorter than maxRows are rewritten; the longest ones keep their text.
            ' Example with a one-column range A1:A10 and maxRows 15: beginX is A1, and Cells(15)
            ' reaches past the range's own end to A15, so the combo becomes A1 & EXTEND_SYMBOL_1 &
            ' A15.
            If (arrayIRows(i - 1) < maxRows) Then
                If (Ma_Combobox(i - 1) IsNot Nothing) Then
                    ' Address(False, False) returns a relative reference without dollar signs, so
                    ' the rewritten text matches what a user would type.
                    beginX = MyExcelProperties.MyExcel.Range(Ma_Combobox(i - 1).Text).Cells(1).Address(False, False)
                    endX = MyExcelProperties.MyExcel.Range(Ma_Combobox(i - 1).Text).Cells(maxRows).Address(False, False)
                    Ma_Combobox(i - 1).Text = beginX & EXTEND_SYMBOL_1 & endX
                End If
            End If
        Next
    End Sub

    'Функция проверяет соответствие диапазонов исходных данных
    Private Function CheckRangesAligned() As Boolean
        ' Exit Function leaves without setting the return value, so a mismatch returns False. The
        ' message box appears once, for the first range that differs.
        Dim ff As Boolean = False
        Dim first As Integer = -1
        Dim lb As Integer 'Число строк в диапазоне
        For i As Integer = LBound(Ma_Combobox) To UBound(Ma_Combobox)
            If (Ma_Combobox(i) IsNot Nothing) Then
                ' ShortestRangeRows is called again for each combo below, so every iteration
                ' re-reads all ranges from Excel.
                lb = MyExcelProperties.MyExcel.Range(Ma_Combobox(i).Text).Rows.Count
                If (first < 0) Then
                    first = lb
                End If
                ' ShortestRangeRows() is the shortest length. Any range longer than the shortest fails here, so
                ' the check passes only when all ranges have the same number of rows.
                If (ShortestRangeRows() <> lb) Then
                    MsgBox(DraviVanManager.textErrorAlignmentOfRange, MsgBoxStyle.Critical, TitleProject)
                    Exit Function
                End If
            End If
        Next
        ff = True
        Return ff
    End Function
    'Функция проверяет отсутствие буквенных значений в диапазонах, кроме последнего Ma_Combobox
    Private Function CheckRangesNumeric() As Boolean
        ' Returns False after one message box at the first combo whose data fails
        ' CheckNumericData. Returns True only when every checked combo passes.
        Dim ff As Boolean = False
        Dim address As String = Nothing
        ' The last combo is not checked for numbers. RefreshFormValues fills Ma_Combobox(inputRanges.Count) with the output address
        ' outputAddress.
        For i As Integer = LBound(Ma_Combobox) To UBound(Ma_Combobox) - 1
            If (Ma_Combobox(i) IsNot Nothing) Then
                address = Ma_Combobox(i).Text
                If CheckNumericData(address) = False Then
                    ' When ErrorNotNumericAddress is set, the message adds ProcessUICult string 4
                    ' and that address, each on its own line, below the general text.
                    If (DraviVanManager.ErrorNotNumericAddress IsNot Nothing) Then
                        MsgBox(DraviVanManager.TextErrorDataValue & vbCrLf & ProcessUICult.GetString(4, String.Empty) & vbCrLf & DraviVanManager.ErrorNotNumericAddress, MsgBoxStyle.Critical, TitleProject)
                    Else
                        MsgBox(DraviVanManager.TextErrorDataValue, MsgBoxStyle.Critical, TitleProject)
                    End If
                    Exit Function
                End If
            End If
        Next
        ff = True
        Return ff
    End Function

    'Функция проверяет корректность адресов исходных диапазонов
    Private Function CheckAddressesValid() As Boolean
        Dim ff As Boolean = False
        ' first starts at -1 and grows by one for each invalid address, so it stays -1 only when
        ' none fail. For example, two bad combos leave it at 1 and the result is False. The loop
        ' never stops early, so every combo's error marker is set or cleared in one pass.
        Dim first As Integer = -1
        For i As Integer = LBound(Ma_Combobox) To UBound(Ma_Combobox)
            If (Ma_Combobox(i) IsNot Nothing) Then
                If (CheckAddressValid(Ma_Combobox(i)) = False) Then first += 1
            End If
        Next
        If (first = -1) Then
            ff = True
        End If
        Return ff
    End Function

    'Функция проверяет количество наблюдений исходных данных
    Private Function CheckRowCount(ByRef intCount As Integer) As Boolean
        ' Returns True when the shortest input range is long enough for the selected function and
        ' its lag settings. Otherwise it returns False after one message box. intCount returns the
        ' required minimum number of rows and stays 0 for a function not named in the Select Case.
        Dim ff As Boolean = False
        Dim i, ilba, ilbb As Integer 'lookback periods
        Dim periods As Integer 'Число строк в диапазоне
        ' The function choice comes from the application settings, not from a control on this
        ' form.
        Dim iFunction As keyFunctions = CType(My.Settings.indexFunction, keyFunctions)
        ' Every test below uses the shortest range, because each input range must supply that many
        ' rows.
        periods = ShortestRangeRows()
        ilba = 0 : ilbb = 0 : i = 0
        Dim averageLag As Integer = 0
        Dim idiv1, idiv2 As Double
        idiv1 = 0.0# : idiv2 = 0.0#
        Dim error1, error2, error3 As String
        error1 = Nothing : error2 = Nothing : error3 = Nothing
        intCount = 0
        ' Each branch reads its lag values from Ma_NumericalUpDown in order and gets the needed
        ' row count from CountMinLagNull. A branch that finds a problem also selects the first
        ' tab, so the control that receives focus is visible.
        Select Case iFunction
            Case keyFunctions.keyAcceleration 'accel period (2)
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                intCount = CountMinLagNull(iFunction, ilba, 0)
                ' Example: if CountMinLagNull returns 20 and the shortest range has 15 rows, the
                ' test fails. The message then shows Ma_ListNameDigits(0) in place of REPLACE_LAG.
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
            Case keyFunctions.keyAroonUp, keyFunctions.keyAroonDown 'lookBackPeriods(1)
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                intCount = CountMinLagNull(iFunction, ilba, 0)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
            Case keyFunctions.keyAroonOscillator, keyFunctions.keyEaseOfMovement, _
            keyFunctions.keyExpMovAvg, _
            keyFunctions.keyMomentum, keyFunctions.keyOBVOscillator, _
            keyFunctions.keyVolatility 'MA (1)
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                intCount = CountMinLagNull(iFunction, ilba, 0)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
            Case keyFunctions.keyAverageChanges, keyFunctions.keyAverageNegativeChanges, keyFunctions.keyAverageTrueRange, _
            keyFunctions.keyBalanceOfPower, keyFunctions.keyBollingerBand, keyFunctions.KeyBollingerBandPercent, keyFunctions.keyBollingerBandWidth, _
            keyFunctions.keyBreadthAdvanceDecline, keyFunctions.keyCCI, _
            keyFunctions.keyCCIAlert, keyFunctions.keyChaikinMoneyFlow, _
            keyFunctions.keyChange, keyFunctions.keyCorrelationCoefficient, keyFunctions.keyCovariance, keyFunctions.keyEnvelope, _
            keyFunctions.keyHighValue, keyFunctions.keyLinearWeightedMovAvg, keyFunctions.keyLowValue, keyFunctions.keyMean, _
            keyFunctions.keyMorrisDailyPressure, keyFunctions.keyMovAvg, keyFunctions.keyNegativeChanges, keyFunctions.keyNegativeChangesSum, _
            keyFunctions.keyNicoski, keyFunctions.keyOBVwithAverageVolume, keyFunctions.keyPercentChange, keyFunctions.keyPositiveChanges, _
            keyFunctions.keyPositiveChangesSum, keyFunctions.keyPositiveNegativeChangesDiff, keyFunctions.keyQstickIndicator, keyFunctions.keyRSI, _
            keyFunctions.keyStandardDeviation, keyFunctions.keySumLag, keyFunctions.keyVariance, keyFunctions.keyWilderRSI, _
            keyFunctions.keyWilderRSIAlert, keyFunctions.keyWilliamsR 'MA (1)
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                intCount = CountMinLagNull(iFunction, ilba, 0)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
            Case keyFunctions.keyAverageOfVolumeROC, keyFunctions.keyAveragePositiveChanges, keyFunctions.keyDEMA
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                intCount = CountMinLagNull(iFunction, ilba, 0)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
            Case keyFunctions.keyChaikinADOscillator, keyFunctions.keyExpMovAvgDiff, _
            keyFunctions.keyLinearWeightedMovAvgDiff, keyFunctions.keyMovAvgDiff, _
            keyFunctions.keyPriceOscillatorPercentDiff, keyFunctions.keyPriceOscillatorPointsDiff, _
            keyFunctions.keyVolumeOscillatorPercentDiff, keyFunctions.keyVolumeOscillatorPointsDiff 'MA (2)
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                ilbb = Convert.ToInt32(Ma_NumericalUpDown(1).Value)
                ' intCount is still computed for the caller, but this branch tests each lag on its
                ' own: periods below the first lag fails, and so does periods below the second lag
                ' plus one. Example with lags 12 and 26 and 26 rows: 26 < 12 is false and 26 < 27
                ' is true, so the second lag is named and focused.
                intCount = CountMinLagNull(iFunction, ilba, ilbb)
                If (periods < ilba) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                ElseIf (periods < ilbb + 1) Then
                    error2 = Ma_ListNameDigits(1).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(1).Focus()
                End If
            Case keyFunctions.keyMACD
                ' MACD uses a fixed minimum of 26 rows. No lag control is read, so no control is
                ' given focus.
                intCount = 26
                If (periods < intCount) Then
                    error2 = "26"
                    error1 = Replace(textErrorOutputArrayMin, REPLACE_MIN, error2)
                    TabStep.SelectedIndex = 0
                End If
            Case keyFunctions.keyMcClellanOscillator, keyFunctions.keyMcClellanSumIndex
                ' Both McClellan functions use a fixed minimum of 38 rows, with the same
                ' fixed-minimum message as MACD.
                intCount = 38
                If (periods < intCount) Then
                    error2 = "38"
                    error1 = Replace(textErrorOutputArrayMin, REPLACE_MIN, error2)
                    TabStep.SelectedIndex = 0
                End If
            Case keyFunctions.keyOnBalanceVolume, keyFunctions.keyPerformance, keyFunctions.keyTrueRange
                ' intCount is 1, so this test fails only when periods is below 1.
                intCount = 1
                If (periods < intCount) Then
                    error2 = "02" 'т.к. изменения прироста и на balance 0. Чтобы значение не 0, а как в xls.
                    error1 = Replace(textErrorOutputArrayMin, REPLACE_MIN, error2)
                    TabStep.SelectedIndex = 0
                End If
            Case keyFunctions.keyStochasticOscillator, keyFunctions.keyVolatilityChaikin
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                ilbb = Convert.ToInt32(Ma_NumericalUpDown(1).Value)
                ' Both lags go into CountMinLagNull. The message fills REPLACE_LAG2 with the
                ' second name before REPLACE_LAG with the first.
                intCount = CountMinLagNull(iFunction, ilba, ilbb)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error3 = Ma_ListNameDigits(1).ToString
                    error1 = Replace(textErrorOutputArrayLagLag2, REPLACE_LAG2, error3)
                    error1 = Replace(error1, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
            Case keyFunctions.KeyTEMA
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                intCount = CountMinLagNull(iFunction, ilba, 0)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    ' Same row test as the one-lag branches, but with the message text kept for
                    ' TEMA.
                    error1 = Replace(textErrorOutputArrayTEMA, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
            Case keyFunctions.keyRSIAlert 'RSI (1 2 3)
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                intCount = CountMinLagNull(iFunction, ilba, 0)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
                ' Second test for this alert function: the value in control 1 must not exceed the
                ' value in control 2. It runs even after a lag error and overwrites error1, so
                ' when both fail only this message is shown, and focus ends on control 1.
                If (Convert.ToDouble(Ma_NumericalUpDown(1).Value) > Convert.ToDouble(Ma_NumericalUpDown(2).Value)) Then
                    error1 = DraviVanManager.TextErrorMinMaxValues
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(1).Focus()
                End If
            Case keyFunctions.keyStochasticOscillatorAlert 'STOCH (1 2 3 4)
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                ilbb = Convert.ToInt32(Ma_NumericalUpDown(1).Value)
                intCount = CountMinLagNull(iFunction, ilba, ilbb)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error3 = Ma_ListNameDigits(1).ToString
                    error1 = Replace(textErrorOutputArrayLagLag2, REPLACE_LAG2, error3)
                    error1 = Replace(error1, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
                ' Same bound test as the other alert branches, applied to controls 2 and 3, which
                ' come after the two lag controls.
                If (Convert.ToDouble(Ma_NumericalUpDown(2).Value) > Convert.ToDouble(Ma_NumericalUpDown(3).Value)) Then
                    error1 = DraviVanManager.TextErrorMinMaxValues
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(2).Focus()
                End If
            Case keyFunctions.keyWilliamsRAlert 'WILLR (1 2 3)
                ilba = Convert.ToInt32(Ma_NumericalUpDown(0).Value)
                intCount = CountMinLagNull(iFunction, ilba, 0)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(0).Focus()
                End If
                If (Convert.ToDouble(Ma_NumericalUpDown(1).Value) > Convert.ToDouble(Ma_NumericalUpDown(2).Value)) Then
                    error1 = DraviVanManager.TextErrorMinMaxValues
                    TabStep.SelectedIndex = 0
                    Ma_NumericalUpDown(1).Focus()
                End If
            Case keyFunctions.keyExpMovAvgFactor, keyFunctions.keyExpMovAvgFactorDiff 'ema, emaDiff (1,0,0)
                ' No lag control is read; CountMinLagNull gets zero for both lags.
                intCount = CountMinLagNull(iFunction, 0, 0)
                If (periods < intCount) Then
                    error2 = Ma_ListNameDigits(0).ToString
                    error1 = Replace(textErrorOutputArrayLessLag, REPLACE_LAG, error2)
                    TabStep.SelectedIndex = 0
                End If
        End Select
        ' Only one message is shown: error1 holds the last error set by the chosen branch.
        If (error1 IsNot Nothing) Then
            MsgBox(error1, MsgBoxStyle.Critical, TitleProject)
        Else
            ff = True
        End If
        Return ff
    End Function
    'Функция возвращает минимальную длину исходных диапазонов
    Private Function ShortestRangeRows() As Integer
        Dim ff As Integer
        ' Sentinel larger than any sheet's row count. If every Ma_Combobox slot is Nothing, this value is
        ' returned unchanged.
        Dim lB As Integer = 999999999 'Число строк в диапазоне
        ' Reads Rows.Count for each filled combo's range from Excel on every call. For example,
        ' ranges of 10, 15 and 12 rows give 10.
        Dim rangeStr As String
        Dim inputRange As Excel.Range
        For i As Integer = LBound(Ma_Combobox) To UBound(Ma_Combobox)
            If (Ma_Combobox(i) IsNot Nothing) Then
                rangeStr = Ma_Combobox(i).Text
                ' The text must resolve as an Excel range; this method does no address check of
                ' its own.
                inputRange = MyExcelProperties.MyExcel.Range(rangeStr)
                If (inputRange.Rows.Count < lB) Then
                    lB = inputRange.Rows.Count
                End If
            End If
        Next
        ff = lB
        Return ff
    End Function

    'Проверка заполнения адресов исходных диапазонов
    Private Function CheckAddressesFilled() As Boolean
        Dim ff As Boolean = False
        Dim first As Integer = -1
        For i As Integer = LBound(Ma_Combobox) To UBound(Ma_Combobox)
            If (Ma_Combobox(i) IsNot Nothing) Then
                ' Same counting as in CheckAddressesValid: all combos are marked, and True means every address is
                ' filled in.
                If (CheckAddressFilled(Ma_Combobox(i)) = False) Then first += 1
            End If
        Next
        If (first = -1) Then
            ff = True
        End If
        Return ff
    End Function
    'Функция проверки адресов исходных диапазонов
    Private Function CheckAddressFilled(ByRef addressCombo As ComboBox) As Boolean
        ' Null or empty text fails, but text made only of spaces passes, because
        ' String.IsNullOrEmpty does not trim. On success any earlier error marker on the combo is
        ' cleared.
        Dim ff As Boolean = False
        Dim strAddress As String = addressCombo.Text
        If (String.IsNullOrEmpty(strAddress)) Then
            ErrorProvider.SetError(addressCombo, TextEmptyAddress)
        Else
            ErrorProvider.SetError(addressCombo, String.Empty)
            ff = True
        End If
        Return ff
    End Function
    ''' <summary>
    ''' Same pattern as CheckAddressFilled, but the text must pass CheckRangeAddress. On failure the
    ''' combo gets TextErrorAddress as its error marker; on success the marker is cleared.
    ''' </summary>
    Private Function CheckAddressValid(ByRef addressCombo As ComboBox) As Boolean
        Dim ff As Boolean = False
        Dim strAddress As String = addressCombo.Text
        If (CheckRangeAddress(strAddress) = False) Then
            ErrorProvider.SetError(addressCombo, TextErrorAddress)
        Else
            ErrorProvider.SetError(addressCombo, String.Empty)
            ff = True
        End If
        Return ff
    End Function

    'Обводка диапазона данных
    Private Sub OutlineRange(ByVal rangeStr As String)
        ' borderSelected holds the original outer edges of the range currently outlined, and
        ' outlinedAddress and outlinedSheet record where that range is.
        Dim iRange As Excel.Range
        Try
            ' Restore the previous outline first. The saved styles in borderSelected are overwritten just
            ' below, and restoring later would bring back the wrong borders.
            ClearOutline()
            ' A range text containing EXTEND_SYMBOL_S is not outlined. The previous outline has
            ' already been removed by ClearOutline, so no range stays marked.
            If (InStr(1, rangeStr, EXTEND_SYMBOL_S) > 0) Then
                Exit Sub
            End If
            ' The address is looked up on whichever sheet is active now. That sheet is saved below
            ' so ClearOutline can find the cells later.
            iRange = MyExcelProperties.MyExcel.ActiveSheet.Range(rangeStr)
            With iRange
                With CType(.Borders(Excel.XlBordersIndex.xlEdgeLeft), Excel.Border)
                    ' Save all four edge styles before changing them; ClearOutline puts these values back
                    ' when the outline is cleared.
                    borderSelected(0).LineStyle = (.LineStyle)
                    borderSelected(0).Weight = (.Weight)
                    borderSelected(0).ColorIndex = (.ColorIndex)
                End With
                With CType(.Borders(Excel.XlBordersIndex.xlEdgeTop), Excel.Border)
                    borderSelected(1).LineStyle = (.LineStyle)
                    borderSelected(1).Weight = (.Weight)
                    borderSelected(1).ColorIndex = (.ColorIndex)
                End With
                With CType(.Borders(Excel.XlBordersIndex.xlEdgeBottom), Excel.Border)
                    borderSelected(2).LineStyle = (.LineStyle)
                    borderSelected(2).Weight = (.Weight)
                    borderSelected(2).ColorIndex = (.ColorIndex)
                End With
                With CType(.Borders(Excel.XlBordersIndex.xlEdgeRight), Excel.Border)
                    borderSelected(3).LineStyle = (.LineStyle)
                    borderSelected(3).Weight = (.Weight)
                    borderSelected(3).ColorIndex = (.ColorIndex)
                End With

                ' Each of the four outer edges becomes a thin dashed line with color index 3.
                ' Inside borders between cells are left as they were.
                With CType(.Borders(Excel.XlBordersIndex.xlEdgeLeft), Excel.Border)
                    .LineStyle = Excel.XlLineStyle.xlDash
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = 3
                End With
                With CType(.Borders(Excel.XlBordersIndex.xlEdgeTop), Excel.Border)
                    .LineStyle = Excel.XlLineStyle.xlDash
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = 3
                End With
                With CType(.Borders(Excel.XlBordersIndex.xlEdgeBottom), Excel.Border)
                    .LineStyle = Excel.XlLineStyle.xlDash
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = 3
                End With
                With CType(.Borders(Excel.XlBordersIndex.xlEdgeRight), Excel.Border)
                    .LineStyle = Excel.XlLineStyle.xlDash
                    .Weight = Excel.XlBorderWeight.xlThin
                    .ColorIndex = 3
                End With
            End With
            ' The range and its sheet are recorded only after every edge has been set. An
            ' exception skips these lines and is swallowed without a message.
            outlinedAddress = rangeStr
            outlinedSheet = MyExcelProperties.MyExcel.ActiveSheet
        Catch exc As Exception
        End Try
    End Sub
    'Удаление обрамления с ранее выделенного диапазона
    Private Sub ClearOutline()
        Dim iRange As Excel.Range
        Try
            ' Edges are restored in the same index order that OutlineRange saved them: 0 left, 1
            ' top, 2 bottom, 3 right.
            If outlinedAddress IsNot Nothing Then
                ' Uses the saved sheet, not the active one, so the right cells are restored after
                ' the user switches sheets.
                iRange = outlinedSheet.Range(outlinedAddress)
                With iRange
                    With CType(.Borders(Excel.XlBordersIndex.xlEdgeLeft), Excel.Border)
                        .LineStyle = borderSelected(0).LineStyle
                        .Weight = borderSelected(0).Weight
                        .ColorIndex = borderSelected(0).ColorIndex
                    End With
                    With CType(.Borders(Excel.XlBordersIndex.xlEdgeTop), Excel.Border)
                        .LineStyle = borderSelected(1).LineStyle
                        .Weight = borderSelected(1).Weight
                        .ColorIndex = borderSelected(1).ColorIndex
                    End With
                    With CType(.Borders(Excel.XlBordersIndex.xlEdgeBottom), Excel.Border)
                        .LineStyle = borderSelected(2).LineStyle
                        .Weight = borderSelected(2).Weight
                        .ColorIndex = borderSelected(2).ColorIndex
                    End With
                    With CType(.Borders(Excel.XlBordersIndex.xlEdgeRight), Excel.Border)
                        .LineStyle = borderSelected(3).LineStyle
                        .Weight = borderSelected(3).Weight
                        .ColorIndex = borderSelected(3).ColorIndex
                    End With
                End With
                ' Reset only after all four edges are restored. If restoring throws,
                ' outlinedAddress stays set, and the next call tries again with the same saved
                ' styles.
                outlinedAddress = Nothing
            End If
        Catch exc As Exception
        End Try
    End Sub

#End Region

End Class
