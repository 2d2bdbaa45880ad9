Imports Microsoft.Office.Tools.Ribbon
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
        Using shown As New Dialogs With {.OnShown = onForm}
            CType(Host.Program.FindControl(Host.Program.Ribbon, "btnSettings"), RibbonButton).PerformClick()
            Assert.Equal({"Settings|SettingsForm"}, shown.Seen)
        End Using
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub SaveStoresHeadersAndDecimals()
        ClickSettings(Sub(form)
                          Find(Of TextBox)(form, "TextBoxClose").Text = "Last"
                          Find(Of NumericUpDown)(form, "NumericUpDownPredictionDecimalPlaces").Value = 4
                          Find(Of Button)(form, "ButtonSave").PerformClick()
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
                          Dim grid = Find(Of DataGridView)(form, "DataGridUserGroup")
                          grid.CurrentCell = grid.Rows(0).Cells(0)
                          grid.BeginEdit(True)
                          grid.EditingControl.Text = "Mine"
                          grid.NotifyCurrentCellDirty(True)
                          grid.EndEdit()
                          grid.CurrentCell = grid.Rows(0).Cells(0)
                          For Each key In {1, 4}
                              Find(Of ListBox)(form, "ListBoxAllFunctions").SelectedIndex = key
                              Find(Of Button)(form, "ButtonRight").PerformClick()
                          Next
                          Find(Of Button)(form, "ButtonSave").PerformClick()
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
                          Find(Of TextBox)(form, "TextBoxClose").Text = "Last"
                          Dim high = Find(Of TextBox)(form, "TextBoxHigh")
                          high.Text = ""
                          Find(Of Button)(form, "ButtonSave").PerformClick()
                          stillOpen = form.Visible
                          errorText = CType(form, SettingsForm).ErrorProvider.GetError(high)
                      End Sub)
        Assert.True(stillOpen)
        Assert.NotEmpty(errorText)
        Assert.Equal("High", Settings.HeadersHigh)
        Assert.Equal("Close", Settings.HeadersClose)
    End Sub
End Class
