Imports System.Globalization
Public Class LanguageManager
#Region "Functions"

    ''' <summary>
    '''     Thay đổi ngôn ngữ giao diện
    ''' </summary>
    Public Shared Sub ChangeInterfaceLanguage(language as CultureInfo)

        ' The culture is applied here before the broadcast, so this copy switches before others
        ' are told.
        CultureHelper.ApplyCulture(language)

        ' Sau đó gửi thông điệp thay đổi ngôn ngữ để đồng bộ nhất trên các phiên bản office
        MlRuntime.MlRuntime.BroadcastLanguageChanged()

    End Sub


#End Region

End Class
