' Stand-in for the outside localisation runtime MlRuntime, which is not this project's and which no
' registry serves. Only its language-change broadcast is used: every open form attaches its
' parameterless ml_UpdateControls to LanguageChanged, and LanguageManager raises it.
Namespace MlRuntime

    Public Class MlRuntime
        ' Parameterless, so AddHandler and RemoveHandler with AddressOf ml_UpdateControls match the same delegate.
        Public Shared Event LanguageChanged()

        Public Shared Sub BroadcastLanguageChanged()
            RaiseEvent LanguageChanged()
        End Sub
    End Class

End Namespace
