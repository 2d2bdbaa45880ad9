Imports Microsoft.Office.Interop

''' <summary>
''' The add-in's start. The host creates it with its Excel Application and calls Startup, which
''' hands that Application to BelriRa and creates the ribbon; the host then asks for the ribbon
''' (CreateRibbonExtensibilityObject) and raises its Load. Excel reaches the worksheet macros
''' through the object RequestComAddInAutomationService hands out.
''' </summary>
Public Class ThisAddIn

    Public ReadOnly Application As Excel.Application

    Public Sub New(ByVal application As Excel.Application)
        Me.Application = application
    End Sub

    Public Sub Startup()
        BelriRa.MyExcelProperties.MyExcel = Application
        Globals.Ribbons = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
    End Sub

    Public Function CreateRibbonExtensibilityObject() As Microsoft.Office.Tools.Ribbon.RibbonBase
        Return Globals.Ribbons.DraviVanPackageRibbon
    End Function

    Public Function RequestComAddInAutomationService() As Object
        Return New AXLPackageMacrosManager
    End Function

End Class

Friend NotInheritable Class Globals
    Friend Shared ReadOnly Factory As New Microsoft.Office.Tools.Factory
    Friend Shared Ribbons As ThisRibbonCollection
End Class
