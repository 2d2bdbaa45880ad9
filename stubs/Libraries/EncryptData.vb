' Stand-in for the outside licence library EncryptData (class cReg), which is not this project's and
' which no registry serves. It answers what an unregistered copy whose trial is over answers: not
' registered, trial, 0 days left, no options. It makes and accepts no key. Only a test's own call to
' RegisterForTest turns it registered; nothing else (no file, setting or date) changes it.
Namespace EncryptData

    Public Class cReg
        ' Set only by RegisterForTest; Nothing means not registered.
        Private Shared testName As String
        Private Shared testEmail As String

        Private ReadOnly groupName As String

        Public Sub New(GroupNameProduct As String, secret As String)
            groupName = GroupNameProduct
        End Sub

        ' For tests only: new instances then answer registered to name and email, options 65.
        Public Shared Sub RegisterForTest(name As String, email As String)
            testName = name
            testEmail = email
        End Sub

        ' For tests only: back to not registered.
        Public Shared Sub ResetForTest()
            testName = Nothing
            testEmail = Nothing
        End Sub

        Public Property GroupProduct As Long

        Public ReadOnly Property IsRegistered As Boolean
            Get
                Return testName IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property IsTrial As Boolean
            Get
                Return Not IsRegistered
            End Get
        End Property

        Public ReadOnly Property RestDays As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property AllowedOptions As Integer
            Get
                Return If(IsRegistered, 65, 0)
            End Get
        End Property

        Public ReadOnly Property RegisteredName As String
            Get
                Return testName
            End Get
        End Property

        Public ReadOnly Property RegisteredEmail As String
            Get
                Return testEmail
            End Get
        End Property

        ' The product group the licence covers, for example "DraviVanPro (65)"; empty when not registered.
        Public ReadOnly Property ShowRegistrationInformationGroupProduct As String
            Get
                Return If(IsRegistered, groupName & " (" & GroupProduct & ")", String.Empty)
            End Get
        End Property

        ' Checks a registration key; this stand-in accepts none.
        Public Function CheckKey(name As String, email As String, key As String) As Boolean
            Return False
        End Function
    End Class

End Namespace
