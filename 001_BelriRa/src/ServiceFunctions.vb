' Converts between Excel worksheet data and the flat numeric arrays used by the indicator code,
' and back again for output to cells. Inputs arrive as a Range, a "Sheet!Address" string or an
' array. ArgumentToArray flattens one row or column into a zero-based Double array, optionally
' reversed, and ArgumentToArrayHLOCV stacks up to five such series into one 5-row matrix. On the
' way out, ArrayToRange turns a one-dimensional result into a single-row or single-column 2-D
' array and blanks leading zeros below a lag count when the CheckBoxNull setting is on. It then
' hands Alert or BillWilliamsProfitunity output to ToBuyToSell or GreenSquatFadeFake, which
' replace numbers with text, while CountMinLagNull gives per-function lag counts.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Imports System.Windows.Forms
Imports System.Environment
Imports System.Runtime.InteropServices
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.CallType


Imports BelriRa.axlEnums
Imports BelriRa.DraviVanManager
Imports BelriRa.MyExcelProperties


Imports TA4Net


''' <summary>
''' Holds only Shared members, so callers use it without an instance; the methods keep no state of
''' their own between calls and read only My.Settings, MyExcel and DraviVanManager.
''' </summary>
Public Class ServiceFunctions


    ''' <summary>
    ''' Âîçâðàùàåò çíà÷åíèå ïðåîáðàçîâàííîé ññûëî÷íîé ïåðåìåííîé ýêñåëÿ â çíà÷åíèå.
    ''' </summary>
    ''' <param name="Argument">Ññûëî÷íàÿ ïåðåìåííàÿ</param>
    ''' <returns>Çíà÷åíèå</returns>
    Public Shared Function ArgumentToValue(ByVal Argument As Object) As Object

        ' Starts as Nothing, so an argument whose TypeName matches none of the branches below,
        ' including Nothing itself, yields Nothing.
        ArgumentToValue = Nothing


        Dim X As Range = Nothing

        ' A Range is read through its Value, so a single cell gives a scalar and a multi-cell
        ' range gives a 2-D Object array; every other accepted type name is passed through
        ' unchanged.
        If TypeName(Argument) = "Range" Then

            X = Argument
            ArgumentToValue = X.Value

        ElseIf TypeName(Argument) = "Double" Then
            ArgumentToValue = Argument

        ElseIf TypeName(Argument) = "Byte" Then
            ArgumentToValue = Argument

        ElseIf TypeName(Argument) = "Integer" Then
            ArgumentToValue = Argument

        ElseIf TypeName(Argument) = "Long" Then
            ArgumentToValue = Argument

        ElseIf TypeName(Argument) = "Single" Then
            ArgumentToValue = Argument

        ElseIf TypeName(Argument) = "String" Then
            ArgumentToValue = Argument

        ElseIf TypeName(Argument) = "Boolean" Then
            ArgumentToValue = Argument

        ElseIf TypeName(Argument) = "Date" Then
            ArgumentToValue = Argument

        ElseIf TypeName(Argument) = "Currency" Then
            ArgumentToValue = Argument

        ElseIf TypeName(Argument) = "Object" Then
            ArgumentToValue = Argument


        End If

    End Function

    ''' <summary>
    ''' Âîçâðàùàåò çíà÷åíèå äàííûõ â îäíîìåðíîì ìàññèâå
    ''' </summary>
    ''' <param name="Argument">Ññûëî÷íàÿ ïåðåìåííàÿ</param>
    ''' <param name="IsHorizontal">Ïðèíàäëåæíîñòü äàííûõ ãîðèçîíòàëüíîé</param>
    Public Shared Function ArgumentToArray(ByVal Argument As Object, Optional ByVal IsHorizontal As Boolean = False, Optional ByVal CalculationOrder As Object = 0) As Object

        ' Stays Nothing when an exception is caught below, for example when a cell holds text that
        ' cannot be stored in a Double.
        ArgumentToArray = Nothing

        Dim X As Range = Nothing
        Dim A As Double()
        Dim n&
        Dim Array1 As Object
        Dim I%
        Dim ArrySheet As String
        Dim ArryParameter As String


        Try
            X = Nothing
            ' A string is taken as an address: text before the first "!" names the worksheet and
            ' the rest the range, so "Data!B2:B20" reads B2:B20 on sheet Data, while text without
            ' "!" is read from the active sheet.
            If TypeName(Argument) = "String" Then
                I = InStr(CType(Argument, String), "!", CompareMethod.Text)
                If I > 0 Then
                    ArrySheet = Mid(CType(Argument, String), 1, I - 1)
                    ArryParameter = Mid(CType(Argument, String), I + 1)
                    Array1 = MyExcel.Worksheets(ArrySheet).Range(ArryParameter).Value()
                Else
                    Array1 = MyExcel.ActiveSheet.Range(Argument).Value()
                End If
            ElseIf TypeName(Argument) = "Range" Then
                X = Argument
                Array1 = X.Value()
                ' A range one row tall and more than one column wide is treated as horizontal
                ' whatever the caller passed, so a row of values is read along its columns.
                If UBound(Array1, 1) = 1 And UBound(Array1, 2) > 1 Then
                    IsHorizontal = True
                End If
            ElseIf IsArray(Argument) Then
                ' An array argument is returned as is, with no reordering or conversion, so
                ' CalculationOrder does not apply to it.
                Return Argument
            End If

            ' Range values are 1-based, so the upper bound of the chosen dimension is the element
            ' count; if the value is not an Object(,), such as the scalar from a one-cell address,
            ' n stays 0 and the result is an empty array.
            If TypeName(Array1) = "Object(,)" Then n = UBound(Array1, IIf(IsHorizontal, 2, 1))

            ' Zero-based target of n elements; empty cells convert to 0 under Option Strict Off.
            ReDim A(n - 1)

            If IsHorizontal Then
                ' Any CalculationOrder other than Order.Ascending reverses the series: source
                ' element i lands at n - i, so for n = 3 the values 10, 20, 30 become 30, 20, 10.
                If CalculationOrder = Order.Ascending Then
                    For i = 1 To n
                        A(i - 1) = Array1(1, i)
                    Next
                Else
                    For i = 1 To n
                        A(n - i) = Array1(1, i)
                    Next
                End If
            Else
                If CalculationOrder = Order.Ascending Then
                    For i = 1 To n
                        A(i - 1) = Array1(i, 1)
                    Next
                Else
                    For i = 1 To n
                        A(n - i) = Array1(i, 1)
                    Next
                End If
            End If
            X = Nothing
            Return A
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Returns Arr unchanged when it is already two-dimensional; otherwise reshapes a
    ''' one-dimensional result into a 2-D array for a worksheet row or column, keeping Arr's own
    ''' indices, so a zero-based input fills from index 0.
    ''' </summary>
    Public Shared Function ArrayToRange(ByVal Arr As Object, Optional ByVal IsHorizontal As Boolean = False, Optional ByVal CalculationOrder As Object = 0, Optional ByVal TypeFunctionsTA As EnumTypeFunctionsTA = EnumTypeFunctionsTA.Values, Optional CountLagNull As Integer = 0, Optional ByVal minAlertFunctions As Double = 0.0#, Optional ByVal maxAlertFunctions As Double = 0.0#) As Object

        ' When this setting is on, zeros in the leading lag part of the series are written as
        ' empty strings instead of 0.
        Dim WithNull As Boolean = My.Settings.CheckBoxNull

        Dim I As Long, LB1 As Integer, NewArr As Object

        ' UBound(Arr, 2) succeeds only on an array with a second dimension; for a one-dimensional
        ' Arr it raises and control jumps to x to do the reshaping.
        On Error GoTo x
        Dim Con As Object = UBound(Arr, 2)
        Return Arr
x:
        Dim UB1% = UBound(Arr, 1)
        LB1 = LBound(Arr, 1)

        ' Horizontal output is one row of UB1 + 1 columns; vertical output, built further down, is
        ' UB1 + 1 rows by one column.
        If IsHorizontal Then
            ReDim NewArr(0, UB1)
            ' A CalculationOrder of 0 keeps the source order here; any other value takes the
            ' reversed path.
            If CalculationOrder = 0 Then
                ' BillWilliamsProfitunity results are copied as they are, with no lag blanking,
                ' because their numbers are flags later turned into text.
                If TypeFunctionsTA = EnumTypeFunctionsTA.BillWilliamsProfitunity Then

                    For I = LB1 To UB1
                        NewArr(0, I) = Arr(I)
                    Next

                Else
                    For I = LB1 To UB1
                        ' A zero at a source index below CountLagNull becomes an empty cell, so
                        ' with CountLagNull = 3 zeros at indices 0 to 2 are blanked while a zero
                        ' at index 5 stays 0.
                        If WithNull = True Then
                            If Arr(I) = 0 Then
                                If I < CountLagNull Then
                                    NewArr(0, I) = String.Empty
                                Else
                                    NewArr(0, I) = Arr(I)
                                End If
                            Else
                                NewArr(0, I) = Arr(I)
                            End If
                        Else
                            NewArr(0, I) = Arr(I)
                        End If
                    Next

                End If
            Else
                If TypeFunctionsTA = EnumTypeFunctionsTA.BillWilliamsProfitunity Then

                    For I = LB1 To UB1
                        NewArr(0, UB1 - I) = Arr(I)
                    Next
                Else
                    For I = LB1 To UB1
                        If WithNull = True Then
                            If Arr(I) = 0 Then
                                ' The lag test uses the source index, so in reversed output the
                                ' blanked cells end up at the far end of the row.
                                If I < CountLagNull Then
                                    NewArr(0, UB1 - I) = String.Empty
                                Else
                                    NewArr(0, UB1 - I) = Arr(I)
                                End If
                            Else
                                NewArr(0, UB1 - I) = Arr(I)
                            End If
                        Else
                            NewArr(0, UB1 - I) = Arr(I)
                        End If

                    Next
                End If


            End If
        Else
            ReDim NewArr(UB1, 0)
            ' Same choices as the row case, but the vertical path tests CalculationOrder against
            ' Order.Ascending to decide between straight and reversed copying.
            If CalculationOrder = Order.Ascending Then
                If TypeFunctionsTA = EnumTypeFunctionsTA.BillWilliamsProfitunity Then
                    For I = LB1 To UB1
                        NewArr(I, 0) = Arr(I)
                    Next

                Else
                    For I = LB1 To UB1
                        If WithNull = True Then
                            If Arr(I) = 0 Then
                                If I < CountLagNull Then
                                    NewArr(I, 0) = String.Empty
                                Else
                                    NewArr(I, 0) = Arr(I)
                                End If
                            Else
                                NewArr(I, 0) = Arr(I)
                            End If

                        Else
                            NewArr(I, 0) = Arr(I)
                        End If

                    Next
                End If

            Else
                If TypeFunctionsTA = EnumTypeFunctionsTA.BillWilliamsProfitunity Then
                    For I = LB1 To UB1
                        NewArr(UB1 - I, 0) = Arr(I)
                    Next

                Else
                    For I = LB1 To UB1
                        If WithNull = True Then
                            If Arr(I) = 0 Then
                                ' As in the row case, blanks follow source indices, so reversed
                                ' output has them at the bottom of the column.
                                If I < CountLagNull Then
                                    NewArr(UB1 - I, 0) = String.Empty
                                Else
                                    NewArr(UB1 - I, 0) = Arr(I)
                                End If

                            Else
                                NewArr(UB1 - I, 0) = Arr(I)
                            End If

                        Else
                            NewArr(UB1 - I, 0) = Arr(I)
                        End If

                    Next
                End If
            End If
        End If

        ' Post-processing runs on the reshaped array after any blanking and swaps numbers for text
        ' in place; both routines skip Nothing and non-numeric entries, so blanks stay empty.
        If TypeFunctionsTA = EnumTypeFunctionsTA.Alert Then
            ' IsHorizontal = True is just the Boolean IsHorizontal, telling the routine whether to
            ' walk row 0 or column 0.
            Call ToBuyToSell(NewArr, minAlertFunctions, maxAlertFunctions, IsHorizontal = True)
            Return NewArr
        ElseIf TypeFunctionsTA = EnumTypeFunctionsTA.BillWilliamsProfitunity Then
            Call GreenSquatFadeFake(NewArr, IsHorizontal = True)
            Return NewArr
        Else
            Return NewArr
        End If

    End Function


    ''' <summary>
    ''' Ïåðåâîäèò â ôóíêöèè ALERT
    ''' </summary>
    Public Shared Sub ToBuyToSell(ByRef NewArr As Object(,), ByRef minAlertFunctions As Double, ByRef maxAlertFunctions As Double, Optional ByVal IsHorizontal As Boolean = False)
        Dim I As Integer, J As Integer
        ' Only row 0 for horizontal or column 0 for vertical is scanned, matching the single-row
        ' or single-column shape ArrayToRange builds.
        If IsHorizontal Then
            For J = LBound(NewArr, 2) To UBound(NewArr, 2)
                ' Nothing entries are skipped, and empty-string blanks fail IsNumeric, so lag
                ' blanking survives the mapping.
                If NewArr(0, J) Is Nothing Then Continue For
                If IsNumeric(NewArr(0, J)) Then
                    ' Numbers strictly between the limits get ArrayAlertFunctions(0), those at or
                    ' below minAlertFunctions get (1), and those at or above maxAlertFunctions get
                    ' (2). With limits 30 and 70, 50 gives (0), 30 gives (1) and 75 gives (2); if
                    ' both limits are 50, a value of 50 takes (1) because that test comes first.
                    If minAlertFunctions < CDbl(NewArr(0, J)) And CDbl(NewArr(0, J)) < maxAlertFunctions Then
                        NewArr(0, J) = DraviVanManager.ArrayAlertFunctions(0)
                    ElseIf CDbl(NewArr(0, J)) <= minAlertFunctions Then
                        NewArr(0, J) = DraviVanManager.ArrayAlertFunctions(1)
                    ElseIf CDbl(NewArr(0, J)) >= maxAlertFunctions Then
                        NewArr(0, J) = DraviVanManager.ArrayAlertFunctions(2)
                    End If
                End If
            Next
        Else
            ' Same three-way mapping applied down column 0 for vertical output.
            For I = LBound(NewArr, 1) To UBound(NewArr, 1)
                If NewArr(I, 0) Is Nothing Then Continue For
                If IsNumeric(NewArr(I, 0)) Then
                    If minAlertFunctions < CDbl(NewArr(I, 0)) And CDbl(NewArr(I, 0)) < maxAlertFunctions Then
                        NewArr(I, 0) = DraviVanManager.ArrayAlertFunctions(0)
                    ElseIf CDbl(NewArr(I, 0)) <= minAlertFunctions Then
                        NewArr(I, 0) = DraviVanManager.ArrayAlertFunctions(1)
                    ElseIf CDbl(NewArr(I, 0)) >= maxAlertFunctions Then
                        NewArr(I, 0) = DraviVanManager.ArrayAlertFunctions(2)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ïåðåâîäèò â çíà÷åíèÿ äëÿ ôóíêöèè BWP (Bill Williams Profitunity) getGreenSquatFade
    ''' </summary>
    Public Shared Sub GreenSquatFadeFake(ByRef NewArr As Object(,), Optional ByVal IsHorizontal As Boolean = False)
        Dim I As Integer, J As Integer
        ' Each numeric cell equal to one of the four CTAFunctions.axltaBillWilliamsProfitunityFlag
        ' values is replaced by the matching DraviVanManager text; numbers matching none of them
        ' stay numeric.
        If IsHorizontal Then
            For J = LBound(NewArr, 2) To UBound(NewArr, 2)
                ' Nothing and non-numeric entries are passed over, so cells already holding text
                ' are not touched.
                If NewArr(0, J) Is Nothing Then Continue For
                If IsNumeric(NewArr(0, J)) Then
                    If NewArr(0, J) = CTAFunctions.axltaBillWilliamsProfitunityFlag.axltaGreenBar Then
                        NewArr(0, J) = DraviVanManager.textBillWilliamsProfitunity_Green
                    ElseIf NewArr(0, J) = CTAFunctions.axltaBillWilliamsProfitunityFlag.axltaFadeBar Then
                        NewArr(0, J) = DraviVanManager.textBillWilliamsProfitunity_Fade
                    ElseIf NewArr(0, J) = CTAFunctions.axltaBillWilliamsProfitunityFlag.axltaFakeBar Then
                        NewArr(0, J) = DraviVanManager.textBillWilliamsProfitunity_Fake
                    ElseIf NewArr(0, J) = CTAFunctions.axltaBillWilliamsProfitunityFlag.axltaSquatBar Then
                        NewArr(0, J) = DraviVanManager.textBillWilliamsProfitunity_Squat
                    End If
                End If
            Next
        Else
            ' Same flag-to-text mapping applied down column 0 for vertical output.
            For I = LBound(NewArr, 1) To UBound(NewArr, 1)
                If NewArr(I, 0) Is Nothing Then Continue For
                If IsNumeric(NewArr(I, 0)) Then
                    If NewArr(I, 0) = CTAFunctions.axltaBillWilliamsProfitunityFlag.axltaGreenBar Then
                        NewArr(I, 0) = DraviVanManager.textBillWilliamsProfitunity_Green
                    ElseIf NewArr(I, 0) = CTAFunctions.axltaBillWilliamsProfitunityFlag.axltaFadeBar Then
                        NewArr(I, 0) = DraviVanManager.textBillWilliamsProfitunity_Fade
                    ElseIf NewArr(I, 0) = CTAFunctions.axltaBillWilliamsProfitunityFlag.axltaFakeBar Then
                        NewArr(I, 0) = DraviVanManager.textBillWilliamsProfitunity_Fake
                    ElseIf NewArr(I, 0) = CTAFunctions.axltaBillWilliamsProfitunityFlag.axltaSquatBar Then
                        NewArr(I, 0) = DraviVanManager.textBillWilliamsProfitunity_Squat
                    End If
                End If
            Next

        End If
    End Sub


    ''' <summary>
    ''' Âîçâðàùàåò çíà÷åíèÿ äëÿ èíäèêàòîðà â ôîðìàòå HLOCV
    ''' </summary>
    Public Shared Function ArgumentToArrayHLOCV( _
                            Optional ByVal AddressOpen As Object = Nothing, _
                            Optional ByVal AddressHigh As Object = Nothing, _
                            Optional ByVal AddressLow As Object = Nothing, _
                            Optional ByVal AddressClose As Object = Nothing, _
                            Optional ByVal AddressVolume As Object = Nothing, _
                            Optional ByVal Order As Order = Order.Ascending) As Object
        ' UBO ends up as the upper bound of the last series read, in the order Open, High, Low,
        ' Close, Volume; the other variables keep each series' own bound for the length check.
        Dim UBO%, UBH%, UBL%, UBC%, UBOpen%, UBV%
        Dim TmpArrO#(), TmpArrH#(), TmpArrL#(), TmpArrC#(), TmpArrV#()

        ArgumentToArrayHLOCV = Nothing

        Dim NewArr As Double(,)
        Dim IC%

        Try

            TmpArrO = Nothing : TmpArrH = Nothing : TmpArrL = Nothing
            TmpArrC = Nothing : TmpArrV = Nothing

            ' Each supplied address is read as a vertical series in the requested Order; a series
            ' that comes back Nothing is skipped and its row stays 0.
            If AddressOpen IsNot Nothing Then
                TmpArrO = ArgumentToArray(AddressOpen, False, Order)
                ' Rasmer massiva 
                If TmpArrO IsNot Nothing Then UBO = UBound(TmpArrO) : UBOpen = UBO
            End If
            If AddressHigh IsNot Nothing Then
                TmpArrH = ArgumentToArray(AddressHigh, False, Order)
                If TmpArrH IsNot Nothing Then UBO = UBound(TmpArrH) : UBH = UBO
            End If
            If AddressLow IsNot Nothing Then
                TmpArrL = ArgumentToArray(AddressLow, False, Order)
                If TmpArrL IsNot Nothing Then UBO = UBound(TmpArrL) : UBL = UBO
            End If
            If AddressClose IsNot Nothing Then
                TmpArrC = ArgumentToArray(AddressClose, False, Order)
                If TmpArrC IsNot Nothing Then UBO = UBound(TmpArrC) : UBC = UBO
            End If
            If AddressVolume IsNot Nothing Then
                TmpArrV = ArgumentToArray(AddressVolume, False, Order)
                If TmpArrV IsNot Nothing Then UBO = UBound(TmpArrV) : UBV = UBO
            End If

            ' And binds tighter than Or, so each line tests one series: any series with a nonzero
            ' upper bound different from UBO ends the function with Nothing. Open and Close with
            ' 10 values each pass, while 10 and 12 fail. A bound of 0 skips the test; if such a
            ' series is shorter than UBO, indexing it below raises and the Catch also yields
            ' Nothing.
            If UBC <> 0 And UBC <> UBO Or _
               UBH <> 0 And UBH <> UBO Or _
               UBL <> 0 And UBL <> UBO Or _
               UBOpen <> 0 And UBOpen <> UBO Or _
               UBV <> 0 And UBV <> UBO Then

                Exit Function

            End If

            ' Rows: 0 = High, 1 = Low, 2 = Open, 3 = Close, 4 = Volume

            ReDim NewArr(4, UBO)

            ' Omitted series leave their rows at 0, so passing only High, Low and Close over 20
            ' values gives a 5 by 20 matrix whose Open and Volume rows are zeros.
            For IC = 0 To UBO

                If TmpArrH IsNot Nothing Then NewArr(0, IC) = TmpArrH(IC)
                If TmpArrL IsNot Nothing Then NewArr(1, IC) = TmpArrL(IC)
                If TmpArrO IsNot Nothing Then NewArr(2, IC) = TmpArrO(IC)
                If TmpArrC IsNot Nothing Then NewArr(3, IC) = TmpArrC(IC)
                If TmpArrV IsNot Nothing Then NewArr(4, IC) = TmpArrV(IC)

            Next

            Return NewArr

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Êîëè÷åñòâî âçÿòûõ äàííûõ íà ìèíèìàëüíîì ëàãå. È êîððåêòèðóåì ôóíêöèè
    ''' ñ ÷èñëîì çíà÷åíèé Lag. Ïîòîìó ÷òî ñíà÷àëà áåðåì ëàã è õâàòàåò, à ãäå òî áåðåì Lag + 1.
    ''' È ðàíüøå ïèñàëè äâåíàäöàòü, òî ñåé÷àñ 26 çíà÷åíèé áåðåì è â ðåçóëüòàòå íó æíûõ 26 çíà÷
    ''' åíèé íåò, à åñòü òîëüêî 12 ïî ôîðìóëå, à ðàíüøå â äëèííûé ñêîëüçÿùèé ïîïàäàåò10 çíà÷åíèé Äåìà è 10 çíà÷åíèé òåìà
    ''' </summary>
    Public Shared Function CountMinLagNull(ByRef IndexFunction As keyFunctions, Optional ByVal Lag As Integer = 0, Optional ByVal Lag2 As Integer = 0) As Integer

        ' Maps IndexFunction to a count built from Lag and Lag2; a key that matches no Case
        ' returns 0.
        Dim We As Integer = 0
        With My.Settings
            Select Case IndexFunction

                Case Is = keyFunctions.keyAcceleration
                    ' Lag = 10 gives 19.
                    We = 2 * Lag - 1
                Case Is = keyFunctions.keyAroonDown, keyFunctions.keyAroonUp
                    We = Lag
                Case Is = keyFunctions.keyAroonOscillator, keyFunctions.keyEaseOfMovement, keyFunctions.keyExpMovAvg, keyFunctions.keyMomentum, keyFunctions.keyOBVOscillator _
                    , keyFunctions.keyVolatility
                    ' One more than the lag, so Lag = 14 gives 15.
                    We = 1 + Lag
                Case Is = keyFunctions.keyAverageChanges, keyFunctions.keyAverageNegativeChanges, keyFunctions.keyAverageTrueRange, keyFunctions.keyBalanceOfPower _
                    , keyFunctions.keyBollingerBand, keyFunctions.KeyBollingerBandPercent, keyFunctions.keyBollingerBandWidth, keyFunctions.keyBreadthAdvanceDecline, keyFunctions.keyCCI _
                    , keyFunctions.keyCCIAlert, keyFunctions.keyChaikinMoneyFlow, keyFunctions.keyChange, keyFunctions.keyCorrelationCoefficient, keyFunctions.keyCovariance _
                    , keyFunctions.keyEnvelope, keyFunctions.keyHighValue, keyFunctions.keyLinearWeightedMovAvg, keyFunctions.keyLowValue, keyFunctions.keyMean _
                    , keyFunctions.keyMorrisDailyPressure, keyFunctions.keyMovAvg, keyFunctions.keyNegativeChanges, keyFunctions.keyNegativeChangesSum, keyFunctions.keyNicoski _
                    , keyFunctions.keyOBVwithAverageVolume, keyFunctions.keyPercentChange, keyFunctions.keyPositiveChanges, keyFunctions.keyPositiveChangesSum, keyFunctions.keyPositiveNegativeChangesDiff _
                    , keyFunctions.keyQstickIndicator, keyFunctions.keyRSI, keyFunctions.keyRSIAlert, keyFunctions.keyStandardDeviation, keyFunctions.keySumLag _
                    , keyFunctions.keyVariance, keyFunctions.keyWilderRSI, keyFunctions.keyWilderRSIAlert, keyFunctions.keyWilliamsR _
                    , keyFunctions.keyWilliamsRAlert
                    We = Lag
                Case Is = keyFunctions.keyAverageOfVolumeROC, keyFunctions.keyAveragePositiveChanges, keyFunctions.keyDEMA
                    ' Lag = 10 gives 20.
                    We = 2 * Lag
                Case Is = keyFunctions.keyChaikinADOscillator, keyFunctions.keyExpMovAvgDiff, keyFunctions.keyLinearWeightedMovAvgDiff, keyFunctions.keyMovAvgDiff _
                    , keyFunctions.keyPriceOscillatorPercentDiff, keyFunctions.keyPriceOscillatorPointsDiff, keyFunctions.keyVolumeOscillatorPercentDiff, keyFunctions.keyVolumeOscillatorPointsDiff
                    ' Takes the larger of Lag2 + 1 and Lag: Lag = 12 with Lag2 = 26 gives 27,
                    ' while Lag = 26 with Lag2 = 12 gives 26.
                    If Lag2 + 1 > Lag Then
                        We = Lag2 + 1
                    Else
                        We = Lag
                    End If
                Case Is = keyFunctions.keyMACD
                    ' A fixed count; Lag and Lag2 are ignored for this key and for the two
                    ' McClellan keys below.
                    We = 26
                Case Is = keyFunctions.keyMcClellanOscillator, keyFunctions.keyMcClellanSumIndex
                    We = 38
                Case Is = keyFunctions.keyStochasticOscillator, keyFunctions.keyStochasticOscillatorAlert, keyFunctions.keyVolatilityChaikin
                    ' Lag = 14 with Lag2 = 3 gives 17.
                    We = Lag + Lag2
                Case Is = keyFunctions.KeyTEMA
                    ' Lag = 10 gives 28.
                    We = 3 * Lag - 2
                Case Is = keyFunctions.keyExpMovAvgFactor, keyFunctions.keyExpMovAvgFactorDiff, keyFunctions.keyOnBalanceVolume, keyFunctions.keyPerformance, keyFunctions.keyTrueRange
                    We = 1
            End Select
        End With

        ' When this result is passed as CountLagNull to ArrayToRange and CheckBoxNull is on, zeros
        ' at source indices below it are written as blanks.
        Return We

    End Function

End Class
