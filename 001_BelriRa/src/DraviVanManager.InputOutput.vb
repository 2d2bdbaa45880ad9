' Moves numeric series between Excel ranges and Double arrays, and writes results back with a
' title, colours and conditional formats. PrepareData reads one column of the active sheet into a
' zero-based array, reversing it for descending order, and PrepareDataHLOCV calls it for up to
' five columns and packs them into a five-row matrix. ConvertOutputData turns a result array into
' a one-column 2-D array, reversing it unless the order is ascending. PrintOutput writes such an
' array as values and PrintOutputFormulaArray writes an array formula; both style a title cell and
' apply conditional formatting. Both rely on the shared MyExcel object and on My.Settings.
Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Conversion
Imports Microsoft.VisualBasic.Strings
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports MlRuntime

Imports BelriRa.MyExcelProperties

Partial Public Class DraviVanManager

#Region "Declarations"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns True only when Address is non-empty and Order is Ascending or Descending. Only the
    ''' first column of the range is read, one element per row. Any exception, such as a non-numeric
    ''' cell or a bad address, is swallowed and gives False, and by then mData may already be
    ''' resized or partly filled.
    ''' </summary>
    Public Shared Function PrepareData(ByRef mData() As Double, ByRef Address As String, _
                                       ByRef Order As axlEnums.Order) As Boolean

        Dim RetVal As Boolean

        RetVal = False

        Dim rngData As Excel.Range


        Dim i As Integer
        Dim Count As Integer

        Dim ii As Integer

        Dim DataArray

        Try

            ' An empty address skips everything, so mData is left as it was and the result is
            ' False.
            If Len(Address) > 0 Then

                rngData = MyExcel.ActiveSheet.Range(Address)

                Count = rngData.Rows.Count

                ' ReDim without Preserve discards earlier contents, and Count rows give indices 0
                ' to Count-1.
                ReDim mData(Count - 1)

                ' For a multi-cell range Value is a 1-based 2-D array, hence the +1 and column 1
                ' below. A single-cell range yields a scalar instead, so indexing it fails and the
                ' Catch returns False.
                DataArray = rngData.Value

                If Order = axlEnums.Order.Ascending Then
                    For i = 0 To Count - 1
                        mData(i) = Convert.ToDouble(DataArray(i + 1, 1))
                    Next i
                    RetVal = True
                ElseIf Order = axlEnums.Order.Descending Then
                    ' The first element takes the last row: for rows r1, r2, r3 the result is {r3,
                    ' r2, r1}.
                    ii = Count
                    For i = 0 To Count - 1
                        mData(i) = Convert.ToDouble(DataArray(ii, 1))
                        ii = ii - 1
                    Next i
                    RetVal = True
                End If

            End If

        Catch ex As Exception

        End Try

        Return RetVal

    End Function

    ''' <summary>
    ''' Each address that is not Nothing is read through PrepareData with the same Order, and a
    ''' failed read exits at once with False. Row 0 of the result holds High, 1 Low, 2 Open, 3 Close
    ''' and 4 Volume, with one column per bar. Rows for series that were not supplied stay zero.
    ''' </summary>
    Public Shared Function PrepareDataHLOCV(ByRef HLOCV(,) As Double, _
                                               Optional ByVal AddressOpen As String = Nothing, _
                                               Optional ByVal AddressHigh As String = Nothing, _
                                               Optional ByVal AddressLow As String = Nothing, _
                                               Optional ByVal AddressClose As String = Nothing, _
                                               Optional ByVal AddressVolume As String = Nothing, _
                                               Optional ByVal Order As axlEnums.Order = axlEnums.Order.Ascending _
                                               ) As Boolean

        Dim retval As Boolean
        Dim X As Integer
        Dim Count As Integer

        Dim C() As Double = Nothing
        Dim L() As Double = Nothing
        Dim O() As Double = Nothing
        Dim H() As Double = Nothing
        Dim V() As Double = Nothing

        retval = False

        Try

            If AddressOpen IsNot Nothing Then

                If PrepareData(O, AddressOpen, Order) = False Then Exit Function

                ' Count holds the upper bound, not the length, and the last supplied series sets
                ' it. All supplied ranges need the same row count, because a shorter array indexed
                ' past its end throws and the Catch returns False.
                Count = UBound(O)

            End If

            If AddressHigh IsNot Nothing Then

                If PrepareData(H, AddressHigh, Order) = False Then Exit Function

                Count = UBound(H)

            End If

            If AddressLow IsNot Nothing Then

                If PrepareData(L, AddressLow, Order) = False Then Exit Function

                Count = UBound(L)

            End If

            If AddressClose IsNot Nothing Then

                If PrepareData(C, AddressClose, Order) = False Then Exit Function

                Count = UBound(C)

            End If

            If AddressVolume IsNot Nothing Then

                If PrepareData(V, AddressVolume, Order) = False Then Exit Function

                Count = UBound(V)

            End If

            ' With no address supplied, Count stays 0, so the result is a 5 by 1 matrix of zeros
            ' and True is returned.
            ReDim HLOCV(4, Count)

            For X = 0 To Count

                If H IsNot Nothing Then
                    HLOCV(0, X) = H(X)
                End If

                If L IsNot Nothing Then
                    HLOCV(1, X) = L(X)
                End If

                If O IsNot Nothing Then
                    HLOCV(2, X) = O(X)
                End If

                If C IsNot Nothing Then
                    HLOCV(3, X) = C(X)
                End If

                If V IsNot Nothing Then
                    HLOCV(4, X) = V(X)
                End If

            Next X

            retval = True

        Catch ex As Exception

        End Try

        Return retval

    End Function

    ''' <summary>
    ''' Produces an (n, 0) Double array that can be assigned directly to a one-column range, or
    ''' Nothing when mData is Nothing.
    ''' </summary>
    Public Shared Function ConvertOutputData(ByRef mData() As Double, ByRef Order As axlEnums.Order) As Object

        Dim OutData As Object = Nothing
        Dim N As Integer
        Dim Ex(,) As Double
        Dim X, I As Integer

        If mData IsNot Nothing Then

            N = UBound(mData)

            ReDim Ex(UBound(mData), 0)

            ' Any order other than Ascending reverses the series. This undoes the reversal
            ' PrepareData applied for Descending input, so output rows line up with input rows.
            If Order = axlEnums.Order.Ascending Then

                For X = LBound(mData) To UBound(mData)
                    Ex(X, 0) = mData(X)
                Next X

            Else

                For I = LBound(mData) To UBound(mData)
                    ' N starts at the upper bound and counts down: {a, b, c} gives rows c, b, a.
                    Ex(N, 0) = mData(I)
                    N = N - 1
                Next I

            End If

            OutData = Ex

        End If

        Return OutData

    End Function

    ''' <summary>
    ''' Copies Output into an Object array so that chosen zeros can become empty strings. It may
    ''' pass the array through a ServiceFunctions transform, writes it to the range, and then
    ''' applies title styling, a number format, a font colour and conditional formats.
    ''' </summary>
    Public Shared Sub PrintOutput(ByRef Output(,) As Double, ByVal AddressOutput As String, _
                                 ByVal Title As String, ByRef TabStyle As IndexTableStil, _
                                 ByRef BackColor As Integer, Optional ByVal FormatConditions As Boolean = False, _
                                 Optional ByVal TypeFunctionsTA As axlEnums.EnumTypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Values, _
                                 Optional ByVal minAlertFunctions As Double = 0.0, _
                                 Optional ByVal maxAlertFunctions As Double = 0.0, _
                                 Optional ByVal CountLagNull As Integer = 0 _
                                 )

        Dim X, I As Integer

        Dim FormatNumberCell As String

        ' For example, DownloadDecimalPlaces = 3 gives the format "0.000".
        FormatNumberCell = "0." + New String("0", My.Settings.DownloadDecimalPlaces)

        Dim rngOutput As Excel.Range

        rngOutput = MyExcel.Range(AddressOutput)

        Dim Count As Integer

        Count = rngOutput.Rows.Count

        Dim IsCheckBoxNull As Boolean

        IsCheckBoxNull = My.Settings.CheckBoxNull

        Dim Output2(,) As Object = Nothing

        ReDim Output2(UBound(Output), 0)

        For X = LBound(Output) To UBound(Output)

            ' With the CheckBoxNull setting on, a zero in the first CountLagNull rows is written
            ' as blank. For CountLagNull = 2, zeros in rows 0 and 1 become empty while a zero in
            ' row 2 stays 0.
            If IsCheckBoxNull = True Then

                If Output(X, 0) = 0 Then

                    If CountLagNull > X Then
                        Output2(X, 0) = String.Empty
                    Else
                        Output2(X, 0) = Output(X, 0)
                    End If

                Else
                    Output2(X, 0) = Output(X, 0)
                End If

            Else

                Output2(X, 0) = Output(X, 0)

            End If

        Next X

        '--- ToBuyToSell
        If TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Alert Then
            ' The transform runs after the lag blanking and before the write, so it receives the
            ' already blanked cells.
            ServiceFunctions.ToBuyToSell(Output2, minAlertFunctions, maxAlertFunctions, False)

            '--- Bill Williams Profitunity
        ElseIf TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.BillWilliamsProfitunity Then
            ServiceFunctions.GreenSquatFadeFake(Output2, False)

        End If

        ' The title is written only when the range has more than one row. Cells(0) lies just
        ' outside the range itself, so the value write below does not overwrite the title.
        If Count > 1 Then

            With rngOutput.Cells(0)
                .Value = Title
                Select Case TabStyle
                    Case DraviVanManager.IndexTableStil.IndexTableStillBlue
                        .Interior.ColorIndex = 23
                        .Font.ColorIndex = 2
                    Case DraviVanManager.IndexTableStil.IndexTableStillGreen
                        .Interior.ColorIndex = 50
                        .Font.ColorIndex = 2
                    Case DraviVanManager.IndexTableStil.IndexTableStillYellow
                        .Interior.ColorIndex = 16
                        .Font.ColorIndex = 2
                End Select
            End With

        End If

        With rngOutput

            .Value = Output2

            ' The decimal format is applied only to plain values, when Number formatting is on.
            If TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Values And My.Settings.CheckBoxNumberFormating Then
                .NumberFormat = FormatNumberCell
            End If

            ' The caller's BackColor is translated by DecodeFillColorXL into a palette index,
            ' which is applied as the font colour of the output cells.
            I = DraviVanManager.DecodeFillColorXL(BackColor)

            .Font.ColorIndex = I

        End With

        ' For plain values, conditional colouring is applied only on request. Alert and
        ' Profitunity output always gets its own rules.
        If TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Values Then
            If FormatConditions Then
                DraviVanManager.FormatConditionsColorRangeOptions(rngOutput)
            End If
        ElseIf TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Alert Then
            DraviVanManager.FormatConditionsColorRangeOptionsAlert(rngOutput)
        ElseIf TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.BillWilliamsProfitunity Then
            DraviVanManager.FormatConditionsBillWilliamsProfitunity(rngOutput)
        End If

        rngOutput = Nothing

    End Sub

    ''' <summary>
    ''' Uses the same title, number format, font colour and conditional-format steps as PrintOutput,
    ''' but fills the range with an array formula. Unlike PrintOutput, it does no zero blanking and
    ''' no ServiceFunctions transform.
    ''' </summary>
    Public Shared Sub PrintOutputFormulaArray(ByRef FormulaArray As String, _
                                              ByVal AddressOutput As String, _
                                              ByVal Title As String, ByRef TabStyle As IndexTableStil, _
                                              ByRef BackColor As Integer, _
                                              Optional ByVal FormatConditions As Boolean = False, _
                                              Optional ByVal TypeFunctionsTA As axlEnums.EnumTypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Values)

        Dim FormatNumberCell As String

        FormatNumberCell = "0." + New String("0", My.Settings.DownloadDecimalPlaces)

        Dim rngOutput As Excel.Range

        rngOutput = MyExcel.Range(AddressOutput)

        Dim Count As Integer

        Count = rngOutput.Rows.Count

        If Count > 1 Then

            With rngOutput.Cells(0)

                .Value = Title

                Select Case TabStyle

                    Case DraviVanManager.IndexTableStil.IndexTableStillBlue

                        .Interior.ColorIndex = 23
                        .Font.ColorIndex = 2

                    Case DraviVanManager.IndexTableStil.IndexTableStillGreen

                        .Interior.ColorIndex = 50
                        .Font.ColorIndex = 2

                    Case DraviVanManager.IndexTableStil.IndexTableStillYellow

                        .Interior.ColorIndex = 16
                        .Font.ColorIndex = 2

                End Select

            End With

        End If


        Dim I As Integer

        With rngOutput

            .FormulaArray = FormulaArray

            If TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Values And My.Settings.CheckBoxNumberFormating Then
                .NumberFormat = FormatNumberCell
            End If

            I = DraviVanManager.DecodeFillColorXL(BackColor)
            .Font.ColorIndex = I

            ' Recalculating the range makes the formula results present before the conditional
            ' formats are applied, even when workbook calculation is manual.
            .Calculate()


        End With

        If TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Values Then
            If FormatConditions Then
                DraviVanManager.FormatConditionsColorRangeOptions(rngOutput)
            End If
        ElseIf TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Alert Then
            DraviVanManager.FormatConditionsColorRangeOptionsAlert(rngOutput)
        ElseIf TypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.BillWilliamsProfitunity Then
            DraviVanManager.FormatConditionsBillWilliamsProfitunity(rngOutput)
        End If

        rngOutput = Nothing

        ' DoEvents lets the application process pending window messages after the sheet update.
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Replaces the range's conditional formats with four text-contains rules, one for each
    ''' Profitunity marker text, each with its own fill colour. Errors are reported in a message box
    ''' rather than raised.
    ''' </summary>
    Public Shared Sub FormatConditionsBillWilliamsProfitunity(ByRef Rng As Excel.Range)

        Try
            With Rng

                ' Clearing first ensures the four Adds land at indices 1 to 4, which the With
                ' blocks below rely on, and keeps rules from earlier runs from piling up.
                .FormatConditions.Delete()

                .FormatConditions.Add(Excel.XlFormatConditionType.xlTextString, , , , DraviVanManager.textBillWilliamsProfitunity_Squat, Excel.XlContainsOperator.xlContains)

                With .FormatConditions(1).Interior
                    ' The colour index is reset to automatic before the explicit Color is set, so
                    ' only the RGB value decides the fill.
                    .ColorIndex = Excel.Constants.xlAutomatic
                    .Color = 255
                    .TintAndShade = 0
                End With

                .FormatConditions.Add(Excel.XlFormatConditionType.xlTextString, , , , DraviVanManager.textBillWilliamsProfitunity_Green, Excel.XlContainsOperator.xlContains)

                With .FormatConditions(2).Interior
                    .ColorIndex = Excel.Constants.xlAutomatic
                    .Color = 65280
                    .TintAndShade = 0
                End With


                .FormatConditions.Add(Excel.XlFormatConditionType.xlTextString, , , , DraviVanManager.textBillWilliamsProfitunity_Fake, Excel.XlContainsOperator.xlContains)

                With .FormatConditions(3).Interior
                    .ColorIndex = Excel.Constants.xlAutomatic
                    .Color = 15773696
                    .TintAndShade = 0
                End With


                .FormatConditions.Add(Excel.XlFormatConditionType.xlTextString, , , , DraviVanManager.textBillWilliamsProfitunity_Fade, Excel.XlContainsOperator.xlContains)

                With .FormatConditions(4).Interior
                    .ColorIndex = Excel.Constants.xlAutomatic
                    .Color = 49407
                    .TintAndShade = 0
                End With

                ' Rng is passed ByRef, so this also clears the caller's variable; callers must not
                ' use their range reference after this call.
                Rng = Nothing

            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, My.Resources.GeneralErrorTitle)
        End Try

    End Sub

#End Region

End Class
