' Keeps one Excel Application object in a shared field so any code can read or replace it through
' one static property.
Option Strict On
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel


Public Class MyExcelProperties

    ''' <summary>
    ''' Shared by all callers and Nothing until the setter assigns it; the getter never creates an
    ''' instance.
    ''' </summary>
    Private Shared excelApplication As Microsoft.Office.Interop.Excel.Application

    Public Shared Property MyExcel() As Microsoft.Office.Interop.Excel.Application
        Get
            Return MyExcelProperties.excelApplication
        End Get
        Set(ByVal Value As Microsoft.Office.Interop.Excel.Application)
            MyExcelProperties.excelApplication = Value
        End Set
    End Property

End Class
