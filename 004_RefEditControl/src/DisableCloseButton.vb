''' <summary>
''' Removes the last entry of a form's system menu and redraws the menu bar, turning any failed
''' Win32 call into an exception whose text comes from the system message table. The public
''' FormatMessage wrapper fills a padded buffer through the kernel32 declaration of the same name,
''' which overload resolution picks by its seven arguments.
''' </summary>
Public Class DisableCloseButton
    ''' <summary>
    ''' The private constructor stops instances from being created; the members are used through the
    ''' class.
    ''' </summary>
    Private Sub New()

    End Sub
    Public Shared Sub Disable(ByVal form As System.Windows.Forms.Form)
        Dim MenuHandle As Integer
        Dim itemCount As Integer
        MenuHandle = GetSystemMenu(form.Handle.ToInt32, 0)
        itemCount = GetMenuItemCount(MenuHandle)
        ' Position itemCount - 1 addresses the last item, so with 7 items position 6 is removed.
        If RemoveMenu(MenuHandle, itemCount - 1, &H402) = 0 Then
            Throw New Exception(FormatMessage(Err.LastDllError))
        End If

        If DrawMenuBar(form.Handle.ToInt32) = 0 Then
            Throw New Exception(FormatMessage(Err.LastDllError))
        End If
    End Sub
    Private Declare Function GetSystemMenu Lib "user32" (ByVal hWnd As Integer, ByVal revert As Integer) As Integer
    Private Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As Integer) As Integer
    Private Declare Function RemoveMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    Private Declare Function DrawMenuBar Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Shared Function FormatMessage(ByVal [error] As Integer) As String
        Dim FormattedMessage As String
        ' The buffer length equals the nSize passed to the API, so the API does not write past it.
        FormattedMessage = Space(999)
        Const FORMAT_MESSAGE_FROM_SYSTEM = &H1000

        ' Language 0 lets the system choose the language. The return value is ignored, so a failed
        ' lookup leaves only padding, and the function returns an empty string.
        Call FormatMessage(FORMAT_MESSAGE_FROM_SYSTEM, 0, [error], 0, FormattedMessage, 999, 0)
        FormattedMessage = Replace(Replace(FormattedMessage, Chr(13), String.Empty), Chr(10), String.Empty)
        ' Line breaks are removed, and the text is cut at the first NUL written by the API. When
        ' the call writes nothing, only the padding is left, and it is trimmed away.
        Return Split(FormattedMessage, Chr(0))(0).TrimEnd()
    End Function
    Private Declare Function FormatMessage Lib "kernel32" Alias "FormatMessageA" (ByVal dwFlags As Integer, ByRef lpSource As Object, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByRef Arguments As Integer) As Integer
End Class
