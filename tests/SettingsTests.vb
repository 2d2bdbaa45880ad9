Imports System.Reflection
Imports BelriRa

''' <summary>
''' Tools > Settings, clicked on the ribbon: the form stores the header names, the decimals and the
''' user groups in My.Settings, where the category lists read the groups back.
''' </summary>
Public Class SettingsTests
    Implements IDisposable

    Private ReadOnly Settings As BelriRa.My.MySettings = BelriRa.My.MySettings.Default

    Public Sub New()
        Host.Program.StartAddIn(Host.Program.OpenCsv("sample.csv"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Settings.Reset()
        Settings.Save()
    End Sub

    ''' <summary>Clicks btnSettings; the settings form is handed to onForm, then closed.</summary>
    Private Shared Sub ClickSettings(ByVal onForm As Action(Of Form))
        Assert.Equal({"Settings|SettingsForm"}, Dialogs.Click("btnSettings", onForm))
    End Sub

    <Fact>
    Public Sub SaveStoresHeadersAndDecimals()
        ClickSettings(Sub(form)
                          Dialogs.Find(Of TextBox)(form, "TextBoxClose").Text = "Last"
                          Dialogs.Find(Of NumericUpDown)(form, "NumericUpDownPredictionDecimalPlaces").Value = 4
                          Dialogs.Find(Of Button)(form, "ButtonSave").PerformClick()
                      End Sub)
        Assert.Equal("Last", Settings.HeadersClose)
        Assert.Equal(4, Settings.DownloadDecimalPlaces)
    End Sub

    ''' <summary>Types a group name into the grid's row, which becomes the current row.</summary>
    Private Shared Sub TypeGroup(ByVal grid As DataGridView, ByVal row As Integer, ByVal name As String)
        grid.CurrentCell = grid.Rows(row).Cells(0)
        grid.BeginEdit(True)
        grid.EditingControl.Text = name
        grid.NotifyCurrentCellDirty(True)
        grid.EndEdit()
        grid.CurrentCell = grid.Rows(row).Cells(0)
    End Sub

    ''' <summary>Moves the function with this key into the current group by the right arrow.</summary>
    Private Shared Sub AddFunction(ByVal form As Form, ByVal key As Integer)
        Dialogs.Find(Of ListBox)(form, "ListBoxAllFunctions").SelectedIndex = key
        Dialogs.Find(Of Button)(form, "ButtonRight").PerformClick()
    End Sub

    ''' <summary>The saved group's function keys, as the category lists read them; Nothing if it is not saved.</summary>
    Private Shared Function SavedFunctions(ByVal group As String) As List(Of Integer)
        Dim groups As String() = DraviVanManager.ReturnAllGroups()
        If Array.IndexOf(groups, group) < 0 Then Return Nothing
        Dim comments As New List(Of String), keys As New List(Of Integer)
        DraviVanManager.LoadListFunction(comments, keys, New ListBox, New RichTextBox, Array.IndexOf(groups, group), -1, group)
        Return keys
    End Function

    ''' <summary>Raises a control's event through its protected On... method.</summary>
    Private Shared Sub Raise(ByVal control As Control, ByVal onEvent As String, ByVal e As EventArgs)
        control.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' A group typed in the grid's new row, with two functions moved in by the right arrow, is
    ''' listed among the categories and lists those two functions by their ArrayFunctions keys.
    ''' </summary>
    <Fact>
    Public Sub SavedGroupReachesTheCategoryLists()
        ClickSettings(Sub(form)
                          TypeGroup(Dialogs.Find(Of DataGridView)(form, "DataGridUserGroup"), 0, "Mine")
                          AddFunction(form, 1)
                          AddFunction(form, 4)
                          Dialogs.Find(Of Button)(form, "ButtonSave").PerformClick()
                      End Sub)
        Assert.Equal({1, 4}, SavedFunctions("Mine"))
    End Sub

    ''' <summary>
    ''' A group row deleted with the Delete key; the only group deleted and another typed in its
    ''' place; Delete All, then a function double-clicked in and out again. Each save keeps just
    ''' the groups the grid shows, each with its own functions.
    ''' </summary>
    <Fact>
    Public Sub DeletedGroupsLeaveTheOthersAsShown()
        ClickSettings(Sub(form)
                          Dim grid = Dialogs.Find(Of DataGridView)(form, "DataGridUserGroup")
                          TypeGroup(grid, 0, "A")
                          AddFunction(form, 1)
                          TypeGroup(grid, 1, "B")
                          AddFunction(form, 4)
                          ' Row A selected by its header, then what the Delete key does on Windows
                          ' (Mono's grid raises neither event).
                          Dim row As DataGridViewRow = grid.Rows(0)
                          row.Selected = True
                          Raise(grid, "OnUserDeletingRow", New DataGridViewRowCancelEventArgs(row))
                          grid.Rows.RemoveAt(0)
                          Raise(grid, "OnUserDeletedRow", New DataGridViewRowEventArgs(row))
                          Dialogs.Find(Of Button)(form, "ButtonSave").PerformClick()
                      End Sub)
        Assert.Null(SavedFunctions("A"))
        Assert.Equal({4}, SavedFunctions("B"))

        ClickSettings(Sub(form)
                          Dim grid = Dialogs.Find(Of DataGridView)(form, "DataGridUserGroup")
                          grid.CurrentCell = grid.Rows(0).Cells(0)
                          Dialogs.Find(Of Button)(form, "ButtonDel").PerformClick()
                          TypeGroup(grid, 0, "C")
                          Dialogs.Find(Of Button)(form, "ButtonSave").PerformClick()
                      End Sub)
        Assert.Null(SavedFunctions("B"))
        Assert.Empty(SavedFunctions("C"))

        Dim leftAfterDoubleClicks As Integer = -1
        ClickSettings(Sub(form)
                          Dim all = Dialogs.Find(Of ListBox)(form, "ListBoxAllFunctions")
                          Dim chosen = Dialogs.Find(Of ListBox)(form, "ListBoxUserFunctions")
                          Dialogs.Find(Of Button)(form, "ButtonDelAll").PerformClick()
                          all.SelectedIndex = 2
                          Raise(all, "OnDoubleClick", EventArgs.Empty)
                          chosen.SelectedIndex = 0
                          Raise(chosen, "OnDoubleClick", EventArgs.Empty)
                          leftAfterDoubleClicks = chosen.Items.Count
                          Dialogs.Find(Of Button)(form, "ButtonSave").PerformClick()
                      End Sub)
        Assert.Equal(0, leftAfterDoubleClicks)
        Assert.Null(SavedFunctions("C"))
    End Sub

    <Fact>
    Public Sub EmptyHeaderIsRefused()
        Dim stillOpen As Boolean, errorText As String = Nothing
        ClickSettings(Sub(form)
                          Dialogs.Find(Of TextBox)(form, "TextBoxClose").Text = "Last"
                          Dim high = Dialogs.Find(Of TextBox)(form, "TextBoxHigh")
                          high.Text = ""
                          Dialogs.Find(Of Button)(form, "ButtonSave").PerformClick()
                          stillOpen = form.Visible
                          errorText = CType(form, SettingsForm).ErrorProvider.GetError(high)
                      End Sub)
        Assert.True(stillOpen)
        Assert.NotEmpty(errorText)
        Assert.Equal("High", Settings.HeadersHigh)
        Assert.Equal("Close", Settings.HeadersClose)
    End Sub
End Class
