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

    ''' <summary>
    ''' A group typed in the grid's new row, with two functions moved in by the right arrow, is
    ''' listed among the categories and lists those two functions by their ArrayFunctions keys.
    ''' </summary>
    <Fact>
    Public Sub SavedGroupReachesTheCategoryLists()
        ClickSettings(Sub(form)
                          Dim grid = Dialogs.Find(Of DataGridView)(form, "DataGridUserGroup")
                          grid.CurrentCell = grid.Rows(0).Cells(0)
                          grid.BeginEdit(True)
                          grid.EditingControl.Text = "Mine"
                          grid.NotifyCurrentCellDirty(True)
                          grid.EndEdit()
                          grid.CurrentCell = grid.Rows(0).Cells(0)
                          For Each key In {1, 4}
                              Dialogs.Find(Of ListBox)(form, "ListBoxAllFunctions").SelectedIndex = key
                              Dialogs.Find(Of Button)(form, "ButtonRight").PerformClick()
                          Next
                          Dialogs.Find(Of Button)(form, "ButtonSave").PerformClick()
                      End Sub)
        Dim groups As String() = DraviVanManager.ReturnAllGroips()
        Assert.Contains("Mine", groups)
        Dim comments As New List(Of String), keys As New List(Of Integer)
        DraviVanManager.LoadListFunction(comments, keys, New ListBox, New RichTextBox, Array.IndexOf(groups, "Mine"), -1, "Mine")
        Assert.Equal({1, 4}, keys)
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
