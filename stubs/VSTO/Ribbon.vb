' Stand-in for the VSTO runtime's ribbon API (Microsoft.Office.Tools and Microsoft.Office.Tools.Ribbon).
' Neither Office nor VSTO exists here, so the ribbon designer code of DraviVanPackage2010 builds its
' tab, group, buttons, menu and drop-down on these plain objects instead. Nothing is drawn: a host
' walks Tabs > Groups > Items (and a menu's Items) to find a control by Name, then calls
' PerformClick or SelectItem on it; it calls PerformLoad once the add-in has started.
Imports System.ComponentModel

Namespace Microsoft.Office.Tools

    ' What the add-in's Globals.Factory returns.
    Public Class Factory
        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return New Ribbon.RibbonFactory()
        End Function
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function
        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function
        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function
        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu()
        End Function
        Public Function CreateRibbonDropDown() As RibbonDropDown
            Return New RibbonDropDown()
        End Function
        Public Function CreateRibbonDropDownItem() As RibbonDropDownItem
            Return New RibbonDropDownItem()
        End Function
    End Class

    Public Class RibbonBase
        Inherits Component

        Public Event Load(sender As Object, e As RibbonUIEventArgs)

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
        Public Property Name As String
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New List(Of RibbonTab)

        ' There is no layout here; the designer code's layout calls do nothing.
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub

        ' Office raises Load when it first shows the ribbon; here the add-in's start calls this.
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs())
        End Sub
    End Class

    ' Keeps one ribbon of each type, made on first request.
    Public Class RibbonCollectionBase
        Private ReadOnly ribbons As New List(Of RibbonBase)

        Public Sub New(factory As RibbonFactory)
        End Sub

        Protected Function GetRibbon(Of T As {RibbonBase, New})() As T
            Dim ribbon As T = ribbons.OfType(Of T)().FirstOrDefault()
            If ribbon Is Nothing Then
                ribbon = New T()
                ribbons.Add(ribbon)
            End If
            Return ribbon
        End Function
    End Class

    ' The common type of the items of a group or a menu.
    Public Class RibbonControl
        Public Property Name As String
        Public Property Label As String

        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

    Public Enum RibbonControlIdType
        Custom
        Office
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonTab
        Inherits RibbonControl
        Public ReadOnly Property ControlId As New RibbonControlId
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Event Click(sender As Object, e As RibbonControlEventArgs)

        Public Property Image As Image
        Public Property ShowImage As Boolean

        ' What a user's click on the button does.
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs())
        End Sub
    End Class

    Public Class RibbonDropDown
        Inherits RibbonControl

        Public Event SelectionChanged(sender As Object, e As RibbonControlEventArgs)

        ' Item(i) past the end throws, as the add-in expects.
        Public ReadOnly Property Items As New List(Of RibbonDropDownItem)
        ' Setting it from code raises nothing; only SelectItem (the user's pick) does.
        Public Property SelectedItemIndex As Integer
        Public Property Visible As Boolean = True

        Public ReadOnly Property SelectedItem As RibbonDropDownItem
            Get
                Return Items(SelectedItemIndex)
            End Get
        End Property

        ' What a user's pick of item index does.
        Public Sub SelectItem(index As Integer)
            SelectedItemIndex = index
            RaiseEvent SelectionChanged(Me, New RibbonControlEventArgs())
        End Sub
    End Class

    Public Class RibbonDropDownItem
        Public Property Label As String
        Public Property Tag As Object
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

End Namespace
