''' <summary>
''' Thrown when an indicator gets parameters that do not fit its data (a lag longer than the
''' series, a non-positive lag, series of different lengths).
''' </summary>
<Serializable()> _
Public Class AXLTAParametersNotValidException
    Inherits Exception
    Public Sub New()
        MyBase.New("AXLTAParametersNotValidException")
    End Sub
End Class

''' <summary>
''' Thrown when an indicator that needs a moving average gets axltaMovNone or an unknown type.
''' </summary>
<Serializable()> _
Public Class AXLTAUnknownMovingAverageTypeException
    Inherits Exception
    Public Sub New()
        MyBase.New("AXLTAUnknownMovingAverageTypeException")
    End Sub
End Class
