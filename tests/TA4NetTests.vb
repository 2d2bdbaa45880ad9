Imports TA4Net

Public Class TA4NetTests
    <Fact>
    Public Sub MovAvgComputesOverLag()
        Dim ta As New CTAFunctions()
        Dim r = ta.MovAvg(New Double() {1, 2, 3, 4, 5}, 2)
        Assert.Equal(4.5, r(4), 6)
    End Sub
End Class
