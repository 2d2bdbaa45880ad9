Imports System.Reflection

' The tests share one licence stand-in, one My.Settings and the modal windows that Dialogs answers,
' so they must not run at the same time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal windows that the code under test opens: each one is recorded (caption and
''' text), handed to OnShown if a test set it, then closed.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Public OnShown As Action(Of Form)
    Private WithEvents Timer As New Timer With {.Interval = 50}

    Public Sub New()
        Timer.Start()
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        For Each shown As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not shown.Modal OrElse shown.Tag Is Me Then Continue For
            shown.Tag = Me
            Dim text As FieldInfo = shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Seen.Add(shown.Text & "|" & If(text Is Nothing, shown.GetType().Name, text.GetValue(shown)))
            ' Run from the window's own message loop, so that the windows it opens are answered too.
            ' A failing OnShown still closes the window, so that the test fails instead of waiting.
            shown.BeginInvoke(Sub()
                                  Try
                                      If OnShown IsNot Nothing Then OnShown(shown)
                                  Finally
                                      shown.Close()
                                  End Try
                              End Sub)
        Next
    End Sub

    ''' <summary>Clicks the add-in's ribbon button; returns the windows it opened.</summary>
    Public Shared Function Click(ByVal name As String, Optional ByVal onShown As Action(Of Form) = Nothing) As List(Of String)
        Using shown As New Dialogs With {.OnShown = onShown}
            CType(Host.Program.FindControl(Host.Program.Ribbon, name), Microsoft.Office.Tools.Ribbon.RibbonButton).PerformClick()
            Return shown.Seen
        End Using
    End Function

    ''' <summary>Runs action with the thread's culture (number formats) set to culture, then sets it back.</summary>
    Public Shared Sub InCulture(ByVal culture As String, ByVal action As Action)
        Dim saved As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(culture)
        Try
            action()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
    End Sub
End Class
