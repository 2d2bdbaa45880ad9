' Stand-in for the outside library RegistrationForm (RegistrationForm and RegistrationInfoForm), which
' is not this project's and which no registry serves: plain dialogs built in code with the properties
' DraviVanManager.RunRegistration sets. Keys are checked through EncryptData.cReg, which accepts none.
Imports EncryptData

Namespace RegistrationForm

    ' The properties RunRegistration sets on both forms.
    Public Class RegistrationDialog
        Inherits Form
        Public Property GroupNameProduct As String
        Public Property GroupProduct As Long
        Public Property secredIDstring As String
        Public Property TextErrorField As String
        Public Property TextRegistrationError As String
        Public Property TextRegistrationSuccessfull As String
        Public Property TextTitleProject As String

        Protected Sub AddLabel(name As String, text As String, y As Integer)
            Controls.Add(New Label With {.Name = name, .Text = text, .AutoSize = True, .Location = New Point(12, y)})
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            Text = TextTitleProject
            MyBase.OnLoad(e)
        End Sub
    End Class

    ' Asks for name, e-mail and key (text boxes textName, textEmail, textKey; button buttonRegister).
    Public Class RegistrationForm
        Inherits RegistrationDialog

        Private ReadOnly textName As New TextBox With {.Name = "textName", .Location = New Point(100, 12), .Width = 220}
        Private ReadOnly textEmail As New TextBox With {.Name = "textEmail", .Location = New Point(100, 42), .Width = 220}
        Private ReadOnly textKey As New TextBox With {.Name = "textKey", .Location = New Point(100, 72), .Width = 220}
        Private WithEvents buttonRegister As New Button With {.Name = "buttonRegister", .Text = "Register", .Location = New Point(245, 105)}

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            ClientSize = New Size(335, 140)
            AddLabel("labelName", "Name", 15)
            AddLabel("labelEmail", "E-mail", 45)
            AddLabel("labelKey", "Key", 75)
            Controls.AddRange({textName, textEmail, textKey, buttonRegister})
            AcceptButton = buttonRegister
        End Sub

        Private Sub buttonRegister_Click(sender As Object, e As EventArgs) Handles buttonRegister.Click
            If textName.Text = "" Or textEmail.Text = "" Or textKey.Text = "" Then
                MsgBox(TextErrorField, MsgBoxStyle.Exclamation, TextTitleProject)
                Return
            End If
            Dim reg As New cReg(GroupNameProduct, secredIDstring)
            reg.GroupProduct = GroupProduct
            If reg.CheckKey(textName.Text, textEmail.Text, textKey.Text) Then
                MsgBox(TextRegistrationSuccessfull, MsgBoxStyle.Information, TextTitleProject)
                Close()
            Else
                MsgBox(TextRegistrationError, MsgBoxStyle.Critical, TextTitleProject)
            End If
        End Sub
    End Class

    ' Shows who the copy is registered to (labels labelRegisteredTo, labelEmail, labelIncludedModules).
    Public Class RegistrationInfoForm
        Inherits RegistrationDialog

        Public Property TextRegisteredTo As String
        Public Property TextEmail As String
        Public Property TextIncludedModules As String

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            ClientSize = New Size(335, 140)
            Dim ok As New Button With {.Name = "buttonOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(245, 105)}
            Controls.Add(ok)
            AcceptButton = ok
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            AddLabel("labelRegisteredTo", TextRegisteredTo, 15)
            AddLabel("labelEmail", TextEmail, 45)
            AddLabel("labelIncludedModules", TextIncludedModules, 75)
            MyBase.OnLoad(e)
        End Sub
    End Class

End Namespace
