Imports System.Globalization
Imports System.Resources

''' <summary>
''' The text lookup of the interface: a number and a default text in, the text of the current UI
''' culture out. The tables are the satellite resources BelriRa.Strings (one culture folder each
''' beside the add-in); a number that the table of the culture lacks gives the default text.
''' </summary>
Public Class ProcessUICult
    Private Shared ReadOnly Tables As New ResourceManager("BelriRa.Strings", GetType(ProcessUICult).Assembly)

    Public Shared Function GetString(ByVal id As Integer, ByVal defaultText As String) As String
        Dim text As String = Nothing
        Try
            text = Tables.GetString(CStr(id))
        Catch ex As MissingManifestResourceException
        End Try
        If String.IsNullOrEmpty(text) Then Return defaultText
        Return text
    End Function
End Class

''' <summary>
''' Makes the chosen language the UI culture of the thread, which the text lookup reads.
''' </summary>
Public Class CultureHelper
    Public Shared Sub ApplyCulture(ByVal language As CultureInfo)
        Threading.Thread.CurrentThread.CurrentUICulture = language
    End Sub
End Class

''' <summary>
''' The project's encoded message texts are not part of this source: no number is decoded here.
''' </summary>
Public Class Errors_Messages
    Public Shared Function errMessage(ByVal id As Integer) As String
        Return String.Empty
    End Function
    Public Shared Function errTitle(ByVal id As Integer) As String
        Return String.Empty
    End Function
End Class

Public Class EncodedStrings
    Public Shared Function Decode(ByVal code As Integer) As String
        Return String.Empty
    End Function
End Class
