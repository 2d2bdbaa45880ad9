''' <summary>
''' Both constructors take the message from ProcessUICult.GetString(110, ...), and the second keeps e
''' as InnerException.
''' </summary>
<Serializable()> _
Public Class AXLFunParametersNotValidException
	Inherits Exception
	Public Sub New()
		MyBase.New(ProcessUICult.GetString(110, "AXLFunParametersNotValidException"))
	End Sub
	Public Sub New(ByVal e As Exception)
		MyBase.New(ProcessUICult.GetString(110, "AXLFunParametersNotValidException"), e)
	End Sub
End Class
