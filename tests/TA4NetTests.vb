Imports TA4Net
Imports MAType = TA4Net.CTAFunctions.axltaMovingAverageType

''' <summary>
''' TA4Net indicators checked against values worked out here from the textbook formulas. Every
''' instance is restricted (no key is made), so inputs stay within 41 values unless a test is about
''' the cap.
''' </summary>
Public Class TA4NetTests

    Private Shared Function Series(ByVal Count As Integer) As Double()
        Dim S(Count - 1) As Double
        For I = 0 To Count - 1
            S(I) = I + 1
        Next
        Return S
    End Function

    <Fact>
    Public Sub MovAvgAveragesLagValuesAndMarksWarmUpUndefined()
        Dim ta As New CTAFunctions()
        Assert.Equal(0.0, ta.UndefinedValue)
        ta.UndefinedValue = -1
        Dim r = ta.MovAvg(New Double() {1, 2, 4, 8, 16}, 3)
        Assert.Equal(New Double() {-1, -1, (1 + 2 + 4) / 3, (2 + 4 + 8) / 3, (4 + 8 + 16) / 3}, r)
    End Sub

    <Fact>
    Public Sub ExpMovAvgDiffIsFastMinusSlowEmaFromTheLongerLag()
        Dim x = New Double() {1, 2, 4, 8, 16}
        Dim r = New CTAFunctions().ExpMovAvgDiff(x, 2, 3)
        ' EMA seeded with the first input, factor 2/(Lag+1).
        Dim fast = x(0), slow = x(0)
        For i = 1 To 4
            fast = x(i) * 2 / 3 + fast * (1 - 2 / 3)
            slow = x(i) * 2 / 4 + slow * (1 - 2 / 4)
            If i >= 2 Then Assert.Equal(fast - slow, r(i), 9)
        Next
        Assert.Equal(0.0, r(0))
        Assert.Equal(0.0, r(1))
    End Sub

    <Fact>
    Public Sub AccumulationDistributionReadsHighLowOpenCloseVolumeRows()
        ' Rows: 0 high, 1 low, 2 open, 3 close, 4 volume; one column per bar. Bar 1 is flat.
        Dim hlocv(4, 2) As Double
        hlocv(0, 0) = 10 : hlocv(1, 0) = 6 : hlocv(2, 0) = 999 : hlocv(3, 0) = 9 : hlocv(4, 0) = 100
        hlocv(0, 1) = 7 : hlocv(1, 1) = 7 : hlocv(2, 1) = 999 : hlocv(3, 1) = 7 : hlocv(4, 1) = 50
        hlocv(0, 2) = 12 : hlocv(1, 2) = 8 : hlocv(2, 2) = 999 : hlocv(3, 2) = 8 : hlocv(4, 2) = 10
        Dim ta As New CTAFunctions()
        ' Close-location value ((C-L)-(H-C))/(H-L) times volume, accumulated; a flat bar adds nothing.
        Dim first = ((9 - 6) - (10 - 9)) / (10 - 6) * 100
        Dim third = first + ((8 - 8) - (12 - 8)) / (12 - 8) * 10
        Assert.Equal(New Double() {first, first, third}, ta.AccumulationDistribution(hlocv))
        Assert.Equal(New Double() {(10 + 6 + 9) / 3, 7, (12 + 8 + 8) / 3}, ta.TypicalPrice(hlocv))
    End Sub

    <Fact>
    Public Sub MovingAverageMethodChoosesTheMiddleLine()
        Dim ta As New CTAFunctions()
        ' Simple average of 4, 6, 8 plus two population standard deviations.
        Dim band = ta.BollingerBand(New Double() {2, 4, 6, 8}, 3, 2, MAType.axltaMovSimple)
        Assert.Equal(6 + 2 * Math.Sqrt((4 + 0 + 4) / 3), band(3), 9)
        ' Weights 1, 2, 3 over 1, 2, 3, scaled up by 10 percent.
        Dim env = ta.Envelope(New Double() {1, 2, 3}, 3, 10, MAType.axltaMovLinearWeighted)
        Assert.Equal((1 * 1 + 2 * 2 + 3 * 3) / 6 * 1.1, env(2), 9)
    End Sub

    <Fact>
    Public Sub RestrictedModeCutsInputTo41Values()
        Dim ta As New CTAFunctions()
        Dim x = Series(100)
        Dim r = ta.MovAvg(x, 5)
        Assert.Equal(40, UBound(r))
        Assert.Equal((37 + 38 + 39 + 40 + 41) / 5, r(40))
        Assert.Equal(40, UBound(ta.DEMA(x, 5)))
        Assert.Equal(40, UBound(ta.TEMA(x, 5)))
        ' 100 values would be enough for Lag 21 (42 needed), the 41 kept are not.
        Assert.Throws(Of AXLTAParametersNotValidException)(Function() ta.DEMA(x, 21))
    End Sub

    <Fact>
    Public Sub WrongLicenceKeyLeavesInstanceRestricted()
        Dim x = Series(100)
        Dim product As New CTAFunctions("grDraviVan", "grDraviVan")
        Assert.Equal(40, UBound(product.MovAvg(x, 2)))
        Dim madeUp As New CTAFunctions("K7F6JKV89ALGH5MP0N1UB2DQ3", "someone@example.com")
        Assert.Equal(40, UBound(madeUp.MovAvg(x, 2)))
    End Sub

    <Fact>
    Public Sub BadParametersAndUnknownMovingAverageTypeThrow()
        Dim ta As New CTAFunctions()
        Dim x = Series(5)
        Assert.Throws(Of AXLTAParametersNotValidException)(Function() ta.MovAvg(x, 6))
        Assert.Throws(Of AXLTAParametersNotValidException)(Function() ta.MovAvg(x, 0))
        Dim fourRows(3, 1) As Double
        Assert.Throws(Of AXLTAParametersNotValidException)(Function() ta.TypicalPrice(fourRows))
        Assert.Throws(Of AXLTAUnknownMovingAverageTypeException)(Function() ta.BollingerBand(x, 3, 2, MAType.axltaMovNone))
    End Sub

End Class
