' Runs a settings dialog that copies header captions, number formatting options and user-defined
' function groups from My.Settings into its controls when shown, and writes them back and persists
' them only when Save passes its checks. Groups are held in memory in VariableStructureGroup,
' whose slot i is meant to match grid row i. LoadArrayUserGroups fills it from the stored strings,
' grid edits and deletions update or repack it, and the two function list boxes move names into
' and out of the selected row's slot. SaveArrayUsersGroups turns the slots back into stored
' strings: the name, a double quote, then each function id followed by a bar. Captions come from
' ProcessUICult and are refreshed on Load and on each LanguageChanged event while the handler is
' attached.
Imports BelriRa.axlEnums

Public Class SettingsForm

#Region "Variables"

    ''' <summary>
    ''' One user group: its name as shown in the grid, and the function names listed for it in
    ''' ListBoxUserFunctions. A name of Nothing marks a slot that SettingsForm_CleanArray drops and
    ''' SaveArrayUsersGroups skips.
    ''' </summary>
    Private Structure Structure_Group
        Public DataGridCurrentGroup As String
        Public DataGridCurrentFunctionList As List(Of String)
    End Structure

    ''' <summary>
    ''' Nothing means no groups in memory. The grid, the list boxes and the save code all find a
    ''' group's slot by its grid row index.
    ''' </summary>
    Private VariableStructureGroup() As Structure_Group

#End Region

    Public Sub New()
        InitializeComponent()
        ' The event is shared, so this subscription outlives the form unless SettingsForm_Disposed
        ' removes it.
        AddHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls
    End Sub

#Region "Form Loading"

    ''' <summary>
    ''' Rebuilds VariableStructureGroup from the stored strings. For example "Trend" &amp; Quote
    ''' &amp; "3|5|" splits on the quote into {"Trend", "3|5|"}. The second part splits on the bar
    ''' into {"3", "5", ""}; the trailing empty piece is skipped, and ids 3 and 5 become names
    ''' through DraviVanManager.FindNameFunctions. Ids that give back Nothing are dropped.
    ''' </summary>
    Private Sub LoadArrayUserGroups()
        ' Cleared first, so that an absent stored list leaves no groups from an earlier load, for
        ' example after a reset.
        VariableStructureGroup = Nothing
        If My.Settings.ArrayDataGridUserGroup IsNot Nothing Then
            ' Declare Variable
            Dim CurrentFunction As String = Nothing
            Dim ArrayDataGridUserGroup As ArrayList = My.Settings.ArrayDataGridUserGroup
            Dim L As Integer = ArrayDataGridUserGroup.Count

            ' Initialize Variable
            ReDim VariableStructureGroup(L)

            ' Do Until End Records
            Dim I As Integer = 0
            For Each T As String In ArrayDataGridUserGroup
                ' Initialize Array
                Dim CurrentGroup() As String = Split(T, ControlChars.Quote)
                Dim L2 As Integer = LBound(CurrentGroup), UB2 As Integer = UBound(CurrentGroup)

                ' Load Groups                
                If Len(CurrentGroup(L2)) > 0 Then
                    ' Initialize Function
                    VariableStructureGroup(I).DataGridCurrentGroup = CurrentGroup(L2)
                    ' An entry with no quote, or with nothing after it, keeps its function list as
                    ' Nothing rather than an empty list.
                    If L2 + 1 <= UB2 AndAlso Len(CurrentGroup(L2 + 1)) > 0 Then
                        Dim CurrentFunctionList() As String = Split(CurrentGroup(L2 + 1), "|")
                        Dim ArrayList As New List(Of String)
                        For Each Val As String In CurrentFunctionList
                            If Len(Val) > 0 Then
                                CurrentFunction = DraviVanManager.FindNameFunctions(CInt(Val))
                                If Not CurrentFunction Is Nothing Then
                                    ArrayList.Add(CurrentFunction)
                                End If
                            End If
                        Next
                        VariableStructureGroup(I).DataGridCurrentFunctionList = ArrayList
                    End If

                    ' Upgrade Index
                    I = I + 1
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Inverse of LoadArrayUserGroups. A group holding functions at positions 3 and 5 is written as
    ''' the name, a quote and "3|5|". A group whose list is Nothing is written as the bare name.
    ''' Slots with an empty or Nothing name are skipped, which drops the spare slots left by
    ''' loading.
    ''' </summary>
    Private Sub SaveArrayUsersGroups()
        ' Declare Variables
        Dim ArrayDataGridUserGroup As New ArrayList

        ' Verify Variables
        If VariableStructureGroup Is Nothing Then
            ' No groups in memory (Delete All): the stored list is emptied.
            My.Settings.ArrayDataGridUserGroup = ArrayDataGridUserGroup
            Exit Sub
        End If

        Dim GroupEntry As String = Nothing

        For Each T As Structure_Group In VariableStructureGroup
            ' Initialize Variables
            If Len(T.DataGridCurrentGroup) > 0 Then
                ' An empty but non-Nothing list still gets the quote with nothing after it; on
                ' reload that becomes a Nothing list.
                GroupEntry = T.DataGridCurrentGroup & ControlChars.Quote

                ' Initialize Array
                If T.DataGridCurrentFunctionList IsNot Nothing Then
                    For Each S As String In T.DataGridCurrentFunctionList
                        ' The enum value is turned back into its integer position, so the stored
                        ' id is a plain number that FindNameFunctions can map back to a name.
                        GroupEntry = GroupEntry & CStr(CInt(FindEnumFunctions(S))) & "|"
                    Next

                    ' Save Array
                    ArrayDataGridUserGroup.Add(GroupEntry)
                Else
                    ' Save Array
                    ArrayDataGridUserGroup.Add(T.DataGridCurrentGroup)
                End If
            End If
        Next

        ' Save Variables
        My.Settings.ArrayDataGridUserGroup = ArrayDataGridUserGroup
    End Sub

    ''' <summary>
    ''' Returns the zero-based position of the name in DraviVanManager.ArrayFunctions as a
    ''' keyFunctions value; this is the id written to the settings. A name not in the list falls
    ''' back to keyAcceleration.
    ''' </summary>
    Private Function FindEnumFunctions(ByRef CurrentFunctionName As String) As keyFunctions
        ' Declare Variables
        Dim ReturnKeyFunctions As keyFunctions = keyFunctions.keyAcceleration, I As Integer = 0

        ' Initialize Variables
        For Each X As String In DraviVanManager.ArrayFunctions
            If X = CurrentFunctionName Then
                ReturnKeyFunctions = CType(I, keyFunctions)
                Exit For
            Else
                I = I + 1
            End If
        Next
        Return ReturnKeyFunctions
    End Function

#End Region

#Region "Language"

    ''' <summary>
    ''' Handles both Disposed and FormClosed, so the shared event stops calling ml_UpdateControls on
    ''' a closed form.
    ''' </summary>
    Private Sub SettingsForm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed, Me.FormClosed
        RemoveHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls
    End Sub 'SettingsForm_Disposed

    Private Sub SettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ml_UpdateControls()
    End Sub 'SettingsForm_Load

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
    End Sub 'OnClosing

    ''' <summary>
    ''' Each caption is looked up by a numeric id, with the English text as the fallback. The header
    ''' text boxes are set here too, so a language change while the form is open replaces their
    ''' contents with the localized defaults.
    ''' </summary>
    Protected Overridable Sub ml_UpdateControls()
        Me.Text = ProcessUICult.GetString(16, "Settings")
        Me.btnRestoreDefaultSettings.Text = ProcessUICult.GetString(8, "Reset defaults")
        ButtonCancel.Text = ProcessUICult.GetString(12, "Cancel")
        ButtonDelAll.Text = ProcessUICult.GetString(19, "Delete All")
        ButtonSave.Text = ProcessUICult.GetString(60, "Save...")
        CheckBoxNull.Text = ProcessUICult.GetString(57, "0")
        CheckBoxNumberFormating.Text = ProcessUICult.GetString(36, "Number Formating")
        Column2.HeaderText = ProcessUICult.GetString(18, "Function")
        LabelAdjClose.Text = ProcessUICult.GetString(21, "Adj Close")
        LabelClose.Text = ProcessUICult.GetString(24, "Close")
        LabelHigh.Text = ProcessUICult.GetString(26, "High")
        LabelLow.Text = ProcessUICult.GetString(25, "Low")
        LabelOpen.Text = ProcessUICult.GetString(27, "Open")
        LabelOpenInt.Text = ProcessUICult.GetString(22, "Open Int")
        LabelVolume.Text = ProcessUICult.GetString(23, "Volume")
        lblDecimalPlaces.Text = ProcessUICult.GetString(11, "Decimal Places")
        TabPage1.Text = ProcessUICult.GetString(17, "Groups")
        TabPage2.Text = ProcessUICult.GetString(20, "Headers")
        TabPage3.Text = ProcessUICult.GetString(35, "Predictions")
        TextBoxAdjClose.Text = ProcessUICult.GetString(28, "Adj-Close")
        TextBoxClose.Text = ProcessUICult.GetString(31, "Close")
        TextBoxHigh.Text = ProcessUICult.GetString(33, "High")
        TextBoxLow.Text = ProcessUICult.GetString(32, "Low")
        TextBoxOpen.Text = ProcessUICult.GetString(34, "Open")
        TextBoxOpenInt.Text = ProcessUICult.GetString(30, "Open-Int")
        TextBoxVolume.Text = ProcessUICult.GetString(29, "Volume")
    End Sub 'ml_UpdateControls

#End Region

#Region "SettingsForm"

    ''' <summary>
    ''' Shown comes after Load, so the stored header values loaded here overwrite the default texts
    ''' that ml_UpdateControls put in the text boxes.
    ''' </summary>
    Private Sub SettingsForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim _defaultSettings = My.Settings
        Me.Size = _defaultSettings.SettingsForm
        Me.Location = _defaultSettings.SettingsPosition
        LoadProperties()
    End Sub 'SettingsForm_Shown

    ''' <summary>
    ''' Fills every control from My.Settings and rebuilds the groups. RestoreDefaultSettings reuses
    ''' it, so it must not depend on the form size or position.
    ''' </summary>
    Private Sub LoadProperties()
        Dim _defaultSettings = My.Settings
        ' Header Settings
        TextBoxOpen.Text = _defaultSettings.HeadersOpen
        TextBoxHigh.Text = _defaultSettings.HeadersHigh
        TextBoxLow.Text = _defaultSettings.HeadersLow
        TextBoxClose.Text = _defaultSettings.HeadersClose
        TextBoxVolume.Text = _defaultSettings.HeadersVolume
        TextBoxOpenInt.Text = _defaultSettings.HeadersOpenInterest
        TextBoxAdjClose.Text = _defaultSettings.HeadersAdjClose

        ' General Settings
        ' Load NumericUpDownPredictionDecimalPlaces
        NumericUpDownPredictionDecimalPlaces.Value = _defaultSettings.DownloadDecimalPlaces

        ' Load CheckBoxNumberFormating
        CheckBoxNumberFormating.Checked = _defaultSettings.CheckBoxNumberFormating

        ' Load Null
        CheckBoxNull.Checked = _defaultSettings.CheckBoxNull

        ' Load listBoxAllFunctions
        DraviVanManager.LoadListBox(ListBoxAllFunctions, DraviVanManager.ArrayFunctions, 0)

        ' Emptied first: clearing it raises RowLeave, which would write the old names into the
        ' reloaded groups.
        DataGridUserGroup.Rows.Clear()
        ' The array must be rebuilt before the grid, because LoadDataGridViewUserGroup builds its
        ' rows from it.
        LoadArrayUserGroups()

        LoadDataGridViewUserGroup()

        ' Runs last, because button states depend on the first grid row, which only exists after
        ' the grid is filled.
        SwitchControlFunctionGroup()

    End Sub 'LoadProperties

    ''' <summary>
    ''' Copies the controls into My.Settings and calls Save, which is the only point where changes
    ''' are persisted.
    ''' </summary>
    Private Sub SaveProperties()
        Dim _defaultSettings = My.Settings
        ' Save Form
        _defaultSettings.SettingsForm = Me.Size
        _defaultSettings.SettingsPosition = Me.Location

        ' Save Header
        _defaultSettings.HeadersOpen = TextBoxOpen.Text
        _defaultSettings.HeadersHigh = TextBoxHigh.Text
        _defaultSettings.HeadersLow = TextBoxLow.Text
        _defaultSettings.HeadersClose = TextBoxClose.Text
        _defaultSettings.HeadersVolume = TextBoxVolume.Text
        _defaultSettings.HeadersOpenInterest = TextBoxOpenInt.Text
        _defaultSettings.HeadersAdjClose = TextBoxAdjClose.Text

        ' Save General Settings
        _defaultSettings.DownloadDecimalPlaces = CInt(NumericUpDownPredictionDecimalPlaces.Value)

        ' Save UpDown
        _defaultSettings.CheckBoxNumberFormating = CheckBoxNumberFormating.Checked

        ' Save Null
        _defaultSettings.CheckBoxNull = CheckBoxNull.Checked

        ' Save User Group
        SaveArrayUsersGroups()

        ' Save Variables
        _defaultSettings.Save()

    End Sub 'SaveProperties

    Private Sub RestoreDefaultSettings()
        ' Only a Yes answer resets; any other answer leaves the settings and controls as they are.
        Dim result As MsgBoxResult = MsgBox(ProcessUICult.GetString(70, "Are you sure you want to reset the default settings"), MsgBoxStyle.YesNo, "Restore Defaults")
        If result = MsgBoxResult.Yes Then
            'restore default values
            My.Settings.Reset()

            ' The size and position are not reapplied here; only SettingsForm_Shown sets them.
            LoadProperties() 'call LoadProperties() to reload the controls with the default settings.
        End If
    End Sub

#End Region

#Region "Button User Group"

    ''' <summary>
    ''' Adds one row per slot with a non-empty name, then selects row 0 and shows its functions. Any
    ''' exception ends the load and returns False, with the grid left as far as it got.
    ''' </summary>
    Private Function LoadDataGridViewUserGroup() As Boolean
        Try
            With DataGridUserGroup
                ' Initialization Data Grid
                .Rows.Clear()

                ' Export DataTable
                For Each T As Structure_Group In VariableStructureGroup
                    If Not String.IsNullOrEmpty(T.DataGridCurrentGroup) Then
                        .Rows.Add(New Object() {T.DataGridCurrentGroup})
                    End If
                Next

                ' Second
                If .RowCount > 0 Then
                    .Rows(0).Selected = True

                    ' Upgrade Function
                    SettingsForm_LoadFunction(0)
                End If
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Only the first grid row is checked. If the grid's only row is the blank entry row, its value
    ''' is Nothing and the buttons are disabled.
    ''' </summary>
    Private Sub LoadButton(ByRef DataGridUserGroup As DataGridView, ByRef ButtonDel As Button, ByRef ButtonDelAll As Button, ByRef ButtonLeft As Button, ByRef ButtonRight As Button)
        Try
            Dim EnabledStyles As Boolean = False, CurrentGroup As String = Nothing
            ' Verify Field
            With DataGridUserGroup
                If .Rows.Count >= 1 Then
                    CurrentGroup = CStr(.Item(0, 0).Value)
                    If Not String.IsNullOrEmpty(CurrentGroup) Then
                        EnabledStyles = True
                    Else
                        EnabledStyles = False
                    End If
                End If
            End With

            ' Initialization Button
            ButtonDel.Enabled = EnabledStyles
            ButtonDelAll.Enabled = EnabledStyles
            ButtonRight.Enabled = EnabledStyles

            ' Update Buttons
            UpdateButtonGroups()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateButtonGroups()
        ' Removing is possible only while the selected group shows at least one function.
        ButtonLeft.Enabled = CBool(IIf(ListBoxUserFunctions.Items.Count = 0, False, True))
    End Sub

    ''' <summary>
    ''' The grid's last row is treated as the blank entry row, so a real row exists only when
    ''' RowCount &gt; 1 and R + 1 &lt; RowCount.
    ''' </summary>
    Private Sub DeleteButtonPressed(ByRef DataGridUserGroup As DataGridView)
        Dim R As Integer
        With DataGridUserGroup
            If .RowCount > 1 Then
                R = .CurrentCell.RowIndex
                If R + 1 < .RowCount Then
                    ' Remove Row
                    .Rows.RemoveAt(R)

                    ' Remove to DataStructure
                    If LBound(VariableStructureGroup) <= R And R <= UBound(VariableStructureGroup) Then
                        ' Marking the slot and then packing it keeps slots aligned with the rows.
                        ' For example, with rows A, B, C and the entry row (RowCount 4), deleting
                        ' R = 1 leaves rows A, C and slots {A, C}.
                        VariableStructureGroup(R).DataGridCurrentGroup = Nothing
                        SettingsForm_CleanArray()
                        ListBoxUserFunctions.Items.Clear()
                    End If

                    ' Verify Field
                    If R >= 0 And .RowCount > R + 1 Then
                        ' In that example RowCount is now 3 > 2, so row 1, which is now C, is
                        ' selected and its functions are loaded.
                        .CurrentCell = .Rows(R).Cells(0)
                        .Rows(R).Selected = True

                        ' Upgrade Function
                        SettingsForm_LoadFunction(R)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' After Clear only the entry row is left, so row 0 can still be selected.
    ''' </summary>
    Private Sub DeleteButtonAllPressed(ByRef DataGridUserGroup As DataGridView)
        With DataGridUserGroup
            If .RowCount > 1 Then
                ' Remove Row
                .Rows.Clear()

                ' Seconde Field
                .CurrentCell = .Rows(0).Cells(0)
                .Rows(0).Selected = True

                ' Dati
                VariableStructureGroup = Nothing

                ' Carica Dati                
                ListBoxUserFunctions.Items.Clear()

                ' Upgrade Function
                SettingsForm_LoadFunction(0)
            End If
        End With
    End Sub

    Private Sub SwitchControlFunctionGroup()
        ' This enables ButtonDel, ButtonDelAll and ButtonRight from the first grid row. ButtonLeft
        ' is set only by UpdateButtonGroups.
        LoadButton(DataGridUserGroup, ButtonDel, ButtonDelAll, ButtonLeft, ButtonRight)
    End Sub

    Private Sub ButtonDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDel.Click
        DeleteButtonPressed(DataGridUserGroup)
        SwitchControlFunctionGroup()
    End Sub

    Private Sub ButtonDelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelAll.Click
        DeleteButtonAllPressed(DataGridUserGroup)
        SwitchControlFunctionGroup()
    End Sub

#End Region

#Region "ButtonRight / ButtonLeft"

    Private Sub ButtonRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRight.Click
        AddFunctionsToGroup()
    End Sub

    ''' <summary>
    ''' Adds the selected name from ListBoxAllFunctions to the list box and to the current row's
    ''' slot, creating the slot's list on first use. A name already listed is ignored. If the
    ''' current row has no slot, the name appears only in the list box and is not saved.
    ''' </summary>
    Private Sub AddFunctionsToGroup()
        ' Declare 
        Dim I As Integer = ListBoxAllFunctions.SelectedIndex, CurrentFunction As String = Nothing

        If I > -1 Then
            ' Initialize Variables
            CurrentFunction = ListBoxAllFunctions.Items.Item(I).ToString

            ' Verify Field
            If LoadControlListBoxUserFunctions(CurrentFunction) = False Then
                ' Add Function
                ListBoxUserFunctions.Items.Add(CurrentFunction)

                ' Add Array Function to VariableStructureGroup
                Dim IndiceRows As Integer = DataGridUserGroup.CurrentCell.RowIndex
                If VariableStructureGroup IsNot Nothing Then
                    If LBound(VariableStructureGroup) <= IndiceRows And IndiceRows <= UBound(VariableStructureGroup) Then
                        If VariableStructureGroup(IndiceRows).DataGridCurrentFunctionList Is Nothing Then
                            Dim a As New List(Of String)
                            a.Add(CurrentFunction)
                            VariableStructureGroup(IndiceRows).DataGridCurrentFunctionList = a
                        Else
                            VariableStructureGroup(IndiceRows).DataGridCurrentFunctionList.Add(CurrentFunction)
                        End If
                    End If
                End If
            End If
        End If

        UpdateButtonGroups()
    End Sub

    ''' <summary>
    ''' Linear search over the shown names; AddFunctionsToGroup uses it to keep each function at
    ''' most once per group.
    ''' </summary>
    Private Function LoadControlListBoxUserFunctions(ByRef CurrentFunction As String) As Boolean
        Dim FunctionFound As Boolean = False
        For Each T As String In ListBoxUserFunctions.Items
            If T = CurrentFunction Then
                FunctionFound = True
                Exit For
            End If
        Next
        Return FunctionFound
    End Function

    Private Sub ListBoxAllFunctions_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListBoxAllFunctions.DoubleClick
        AddFunctionsToGroup()
    End Sub

#End Region

#Region "ButtonLeft"

    ''' <summary>
    ''' Removes the selected name from the list box and from the current row's slot. Duplicates are
    ''' never added, so removing by value deletes the selected entry.
    ''' </summary>
    Private Sub RemoveFunctionsToGroup()
        Dim S As Integer, CurrentFunction As String
        With ListBoxUserFunctions
            If .SelectedIndex > -1 Then
                ' Initialize Button                
                CurrentFunction = .Items.Item(.SelectedIndex).ToString

                'Remove
                .Items.Remove(CurrentFunction)

                ' Add Array Function to VariableStructureGroup
                S = DataGridUserGroup.CurrentCell.RowIndex
                ' As in AddFunctionsToGroup, only a row with a slot holds its names there.
                If VariableStructureGroup IsNot Nothing AndAlso S <= UBound(VariableStructureGroup) Then VariableStructureGroup(S).DataGridCurrentFunctionList?.Remove(CurrentFunction)

                ' Verify Records
                If .Items.Count = 0 Then
                    ButtonLeft.Enabled = False
                Else
                    ButtonLeft.Enabled = True
                End If

            End If
        End With
    End Sub

    Private Sub ButtonLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLeft.Click
        RemoveFunctionsToGroup()
    End Sub

    Private Sub ListBoxUserFunctions_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListBoxUserFunctions.DoubleClick
        RemoveFunctionsToGroup()
    End Sub

#End Region

#Region "Button Save / Button Cancel"

    ''' <summary>
    ''' The seven header boxes are checked in this order, and the first empty one stops the save
    ''' with its error shown. Only when all seven are filled are the settings saved and the form
    ''' closed.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        If TextBoxControlError(TextBoxOpen, LabelOpen) = False Then
            Exit Sub
        End If
        If TextBoxControlError(TextBoxHigh, LabelHigh) = False Then
            Exit Sub
        End If
        If TextBoxControlError(TextBoxLow, LabelLow) = False Then
            Exit Sub
        End If
        If TextBoxControlError(TextBoxClose, LabelClose) = False Then
            Exit Sub
        End If
        If TextBoxControlError(TextBoxVolume, LabelVolume) = False Then
            Exit Sub
        End If
        If TextBoxControlError(TextBoxOpenInt, LabelOpenInt) = False Then
            Exit Sub
        End If
        If TextBoxControlError(TextBoxAdjClose, LabelAdjClose) = False Then
            Exit Sub
        End If

        ' Save
        SaveProperties()

        Me.Close()
    End Sub

    ' VERIFY TextBox
    Private Function TextBoxControlError(ByRef TextBoxCurrent As TextBox, ByRef CurrentLabel As Label) As Boolean
        Dim EnableCurrentForm As Boolean = False

        If String.IsNullOrEmpty(TextBoxCurrent.Text) Then
            ' Enable Form Page
            TabControl1.SelectedIndex = 1

            ' Show Error            
            ErrorProvider.SetError(TextBoxCurrent, Replace(DraviVanManager.TextErrorField, ControlChars.CrLf, CurrentLabel.Text))
        Else
            ErrorProvider.SetError(TextBoxCurrent, String.Empty)
            EnableCurrentForm = True
        End If

        Return EnableCurrentForm
    End Function

    ''' <summary>
    ''' Closes without saving; in-memory group changes are lost, since the groups are rebuilt from
    ''' the settings the next time the form is shown.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "CheckBoxNumberFormating"

    ''' <summary>
    ''' sender is read late-bound. The decimal places control can only be edited while number
    ''' formatting is on; setting Checked in LoadProperties also runs this if the value changes.
    ''' </summary>
    Private Sub CheckBoxNumberFormating_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxNumberFormating.CheckedChanged
        Dim CurrentChecked As Boolean = sender.Checked
        lblDecimalPlaces.Enabled = CurrentChecked
        NumericUpDownPredictionDecimalPlaces.Enabled = CurrentChecked
    End Sub

#End Region

#Region "ButtonRestoreDefaultSettings"

    Private Sub btnRestoreDefaultSettings_Click(sender As Object, e As EventArgs) Handles btnRestoreDefaultSettings.Click
        RestoreDefaultSettings()
    End Sub

#End Region

#Region "Gestione Griglia"

    ''' <summary>
    ''' Clicking a real row shows its functions. Clicking the entry row clears the list and disables
    ''' both move buttons. A header click gives RowIndex -1; since 0 &lt; RowCount, it reaches
    ''' SettingsForm_LoadFunction(-1), which fails the bounds test and changes nothing.
    ''' </summary>
    Private Sub DataGridUserGroup_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridUserGroup.CellClick
        Dim R As Integer = e.RowIndex
        If R + 1 < DataGridUserGroup.RowCount Then
            SettingsForm_LoadFunction(R)
        Else
            ListBoxUserFunctions.Items.Clear()
            ButtonRight.Enabled = False
            ButtonLeft.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Also handles RowLeave, so leaving a row writes its current text into the slot with the same
    ''' index through SettingsForm_AddData.
    ''' </summary>
    Private Sub DataGridUserGroup_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridUserGroup.CellEndEdit, DataGridUserGroup.RowLeave
        Dim R As Integer = e.RowIndex, CurrentGroup As String
        With DataGridUserGroup
            If R + 1 < DataGridUserGroup.RowCount Then
                CurrentGroup = .Item(0, R).Value.ToString()
                SettingsForm_AddData(CurrentGroup, R)
            End If
        End With
    End Sub

    Private Sub DataGridUserGroup_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridUserGroup.KeyUp
        ' Declared as Object and read late-bound; after arrow-key moves, this loads the functions
        ' of the newly current row.
        Dim R As Object = sender.CurrentCell.RowIndex
        If R + 1 < DataGridUserGroup.RowCount Then
            SettingsForm_LoadFunction(R)
        End If
    End Sub

    ''' <summary>
    ''' With no groups, both move buttons are disabled. For an index with a slot, the list box is
    ''' filled from the slot, ButtonRight is enabled, and ButtonLeft is enabled only when the slot
    ''' has a list. An index outside the array leaves the list box and buttons as they were.
    ''' </summary>
    Private Sub SettingsForm_LoadFunction(ByRef Index As Integer)
        Dim CurrentFunction As String
        With ListBoxUserFunctions
            If VariableStructureGroup Is Nothing Then
                ButtonRight.Enabled = False
                ButtonLeft.Enabled = False
            ElseIf LBound(VariableStructureGroup) <= Index And Index <= UBound(VariableStructureGroup) Then
                If VariableStructureGroup(Index).DataGridCurrentFunctionList IsNot Nothing Then
                    .Items.Clear()
                    For Each CurrentFunction In VariableStructureGroup(Index).DataGridCurrentFunctionList
                        .Items.Add(CurrentFunction)
                    Next
                    If .Items.Count > 0 Then
                        .SelectedIndex = 0
                    End If
                    ButtonRight.Enabled = True
                    ButtonLeft.Enabled = True
                Else
                    .Items.Clear()
                    ButtonRight.Enabled = True
                    ButtonLeft.Enabled = False
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Drops slots whose name is Nothing and packs the rest, so slots match grid rows again after a
    ''' deletion. For example {A, Nothing, B} becomes {A, B}. If every name is Nothing no group is
    ''' left, and the array becomes Nothing.
    ''' </summary>
    Private Sub SettingsForm_CleanArray()
        If VariableStructureGroup IsNot Nothing Then
            ' Starting at -1 makes L the upper bound of the packed array; for example two
            ' surviving slots give L = 1.
            Dim L As Integer = -1
            For Each T As Structure_Group In VariableStructureGroup
                If T.DataGridCurrentGroup IsNot Nothing Then
                    L = L + 1
                End If
            Next
            If L > -1 Then
                Dim NewStructureGroup(L) As Structure_Group
                Dim I As Integer = 0
                For Each T As Structure_Group In VariableStructureGroup
                    If T.DataGridCurrentGroup IsNot Nothing Then
                        NewStructureGroup(I).DataGridCurrentGroup = T.DataGridCurrentGroup
                        NewStructureGroup(I).DataGridCurrentFunctionList = T.DataGridCurrentFunctionList
                        I = I + 1
                    End If
                Next
                VariableStructureGroup = NewStructureGroup
            Else
                VariableStructureGroup = Nothing
            End If
        End If
        ' Button states are rechecked because packing may have removed the group shown in the
        ' first row.
        SwitchControlFunctionGroup()
    End Sub

    ''' <summary>
    ''' Stores a row's name in the slot with the same index. With no array, a single slot 0 is made
    ''' whatever Index is. Past the end, the array grows: slots 0..2 and Index 4 give slots 0..4,
    ''' and slot 3 is left with a Nothing name, which saving and packing skip.
    ''' </summary>
    Private Sub SettingsForm_AddData(ByRef CurrentGroup As String, ByRef Index As Integer)
        If VariableStructureGroup Is Nothing Then
            ReDim VariableStructureGroup(0)
            VariableStructureGroup(0).DataGridCurrentGroup = CurrentGroup
        ElseIf LBound(VariableStructureGroup) <= Index And Index <= UBound(VariableStructureGroup) Then
            VariableStructureGroup(Index).DataGridCurrentGroup = CurrentGroup
        Else
            ReDim Preserve VariableStructureGroup(Index)
            VariableStructureGroup(Index).DataGridCurrentGroup = CurrentGroup
        End If
        SwitchControlFunctionGroup()
    End Sub

    ''' <summary>
    ''' Runs for each row the user deletes with the Delete key, before the grid removes it. The slot
    ''' at the row's index is marked and packed, so once the row is gone the rows and slots line up
    ''' again.
    ''' </summary>
    Private Sub DataGridUserGroup_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGridUserGroup.UserDeletingRow
        ' Definition Variables
        Dim CurrentInteger As Integer
        Dim CurrentArrayList As List(Of Integer)
        Dim CurrentDataGridView As DataGridView = CType(sender, DataGridView)
        CurrentArrayList = New List(Of Integer)
        Dim CurrentCurrentControl As String = Nothing
        Dim CurrentDataGridViewRow As DataGridViewRow
        With CurrentDataGridView
            ' Select Caso Verify Object
            If .SelectedRows.Count > 0 Then
                ' Runs once for each row the Delete key removes, while the row is still in the grid.
                For Each CurrentDataGridViewRow In {e.Row}
                    ' Initialize Variables
                    CurrentInteger = .Item(0, CurrentDataGridViewRow.Index).RowIndex

                    ' Add List
                    CurrentArrayList.Add(CurrentInteger)
                Next

                ' Delete Record Record
                For Each CurrentInteger In CurrentArrayList
                    ' Initialize Variables
                    VariableStructureGroup(CurrentInteger).DataGridCurrentGroup = Nothing
                Next

                ' Initialize Array
                SettingsForm_CleanArray()
            End If

        End With
        ' Initialize Button
        SwitchControlFunctionGroup()

    End Sub

#End Region

End Class 'SettingsForm
