' Stand-in for the outside library AboutLibrary (AboutForm and AutoUpdate), which is not this
' project's and which no registry serves. AboutForm shows the add-in's assembly information;
' AutoUpdate compares the version named on the product's version page with the caller's version.
Imports System.Net
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.ApplicationServices

Namespace AboutLibrary

    ' Shows Title, Version, Copyright and Description (labels labelTitle, labelVersion, labelCopyright, labelDescription).
    Public Class AboutForm
        Inherits Form

        Public Property AssemblyInfoProgect As AssemblyInfo

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            ClientSize = New Size(360, 150)
            Dim ok As New Button With {.Name = "buttonOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(270, 115)}
            Controls.Add(ok)
            AcceptButton = ok
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            With AssemblyInfoProgect
                Text = .Title
                AddLabel("labelTitle", .Title, 12)
                AddLabel("labelVersion", "Version " & .Version.ToString(), 36)
                AddLabel("labelCopyright", .Copyright, 60)
                AddLabel("labelDescription", .Description, 84)
            End With
            MyBase.OnLoad(e)
        End Sub

        Private Sub AddLabel(name As String, text As String, y As Integer)
            Controls.Add(New Label With {.Name = name, .Text = text, .AutoSize = True, .Location = New Point(12, y)})
        End Sub
    End Class

    Public Class AutoUpdate
        Public Property URLHomeVersion As String
        Public Property URLHomeDownload As String
        Public Property URLHomeNews As String
        Public Property NameProduct As String
        Public Property HKEYCU As String
        Public Property KeyReestr As String

        ' update is the user's choice of automatic checks: without it a check that is not Shown does
        ' nothing, and when Shown the user is asked for it again.
        Public Sub RunAutoupdate(ByRef update As Boolean, ByVal Shown As Boolean)
            If Not Shown And Not update Then Return
            Dim current As Version = Assembly.GetCallingAssembly().GetName().Version
            Dim latest As Version = Nothing
            Try
                ' The page names the latest version, for example "2.1.0".
                latest = New Version(Regex.Match(New WebClient().DownloadString(URLHomeVersion), "\d+(\.\d+)+").Value)
            Catch ex As Exception
                If Shown Then MsgBox("The version page " & URLHomeVersion & " could not be read.", MsgBoxStyle.Exclamation, NameProduct)
            End Try
            If latest IsNot Nothing AndAlso latest > current Then
                If MsgBox(NameProduct & " " & latest.ToString() & " is available (this is " & current.ToString() & ")." & vbCrLf &
                          "Open " & URLHomeDownload & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, NameProduct) = MsgBoxResult.Yes Then
                    Process.Start(URLHomeDownload)
                End If
            ElseIf latest IsNot Nothing And Shown Then
                MsgBox(NameProduct & " " & current.ToString() & " is the latest version.", MsgBoxStyle.Information, NameProduct)
            End If
            If Shown Then
                update = MsgBox("Check for a new version automatically?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, NameProduct) = MsgBoxResult.Yes
            End If
        End Sub
    End Class

End Namespace
