' Builds the form's input and output rows at run time and keeps each Excel range selector in step
' with its combobox. The SetAddress procedures fill two pairs of index-aligned lists: addresses
' selected per row with their captions, and header addresses with their display names.
' CreateRowsOption reads those lists, plus the digit and list names, to add labels, comboboxes,
' RefEdit selectors and spinners to PanelInputs, and an origin row, an output-type combobox and a
' colour button to PanelOutput. Controls are linked by a row number at the end of their Tag, which
' every handler parses to index Ma_Combobox and Ma_Selector. SetParameters then applies saved
' settings to those controls, so it must run after CreateRowsOption.
Imports Microsoft.Office.Interop

Partial Public Class DraviVanForm
    Inherits Windows.Forms.Form

#Region "Preliminary operation"
    ''' <summary>
    ''' Attribute with Excel interface
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_Application As Excel.Application
    ''' <summary>
    ''' Attribute containing the header addresses of time series data
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ListHeaders As List(Of String)
    ''' <summary>
    ''' Attribute containing the items selected by the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ListItemSelected As List(Of String)
    ''' <summary>
    ''' Attribute containing the names of the headers of time series data
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ListHeadersInputDataLibrary As List(Of String)
    ''' <summary>
    ''' Attribute containing the names of the items selected by the user
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ListNameWorksheets As List(Of String)
    ''' <summary>
    ''' Attribute containing the values of digits
    ''' (minimum, maximum, increment, value and decimal places)
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ListValueDigits As List(Of String)
    ''' <summary>
    ''' Attribute containing the names of digits
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ListNameDigits As List(Of String)
    ''' <summary>
    ''' Attribute containing the names of Lists
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ListNameLists As List(Of String)
    ''' <summary>
    ''' Comboboxes array
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_Combobox() As Windows.Forms.ComboBox
    ''' <summary>
    ''' Array labels
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_LabelForCombobox() As Windows.Forms.Label
    ''' <summary>
    ''' Array with selectors for ranges in the worksheet data
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_Selector() As RefEditControl.Excel2010RefEdit
    ''' <summary>
    ''' Numerical up down array
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_NumericalUpDown() As Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Array the Labels for numerical up downs
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_LabelForNumericalUpDowns() As Windows.Forms.Label
    ''' <summary>
    ''' Array the types of output
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ComboboxOutputTypeList() As Windows.Forms.ComboBox
    ''' <summary>
    ''' Array the labels for the types of output
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_LabelForComboboxOutputList() As Windows.Forms.Label

    ''' <summary>
    ''' ComboBox output types
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ComboBoxTypeOutput As Windows.Forms.ComboBox
    ''' <summary>
    ''' Label comboBox sort order
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_LabelForComboBoxOrderSort As Windows.Forms.Label
    ''' <summary>
    ''' ComboBox sort order
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ComboBoxOrderSort As Windows.Forms.ComboBox
    ''' <summary>
    ''' Button color selection
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_ButtonColor As Windows.Forms.Button
    ''' <summary>
    ''' Field containing the value to be displayed for an empty field
    ''' </summary>
    ''' <remarks></remarks>
    Private Ma_TextEmptyRange As String

    ''' <summary>
    ''' Each parameterless SetAddress procedure adds the address to Ma_ListItemSelected and its
    ''' resource caption to Ma_ListNameWorksheets in one call, so the two lists stay index-aligned.
    ''' CreateRowsOption reads both by the same index to label each input row. A Nothing address is
    ''' still appended and gives a row whose selector starts blank.
    ''' </summary>
    Private Sub SetAddressOpen()
        Ma_ListItemSelected.Add(AddressOpen)
        Ma_ListNameWorksheets.Add(My.Resources.TextOpen)
    End Sub
    Private Sub SetAddressHigh()
        Ma_ListItemSelected.Add(AddressHigh)
        Ma_ListNameWorksheets.Add(My.Resources.TextHigh)
    End Sub
    Private Sub SetAddressLow()
        Ma_ListItemSelected.Add(AddressLow)
        Ma_ListNameWorksheets.Add(My.Resources.TextLow)
    End Sub
    Private Sub SetAddressClose()
        Ma_ListItemSelected.Add(AddressClose)
        Ma_ListNameWorksheets.Add(My.Resources.TextClose)
    End Sub
    Private Sub SetAddressVolume()
        Ma_ListItemSelected.Add(AddressVolume)
        Ma_ListNameWorksheets.Add(My.Resources.TextVolume)
    End Sub
    ''' <summary>
    ''' Adds the address to Ma_ListHeaders and its caption to Ma_ListHeadersInputDataLibrary as an
    ''' aligned pair. When the address is Nothing, the pair is added only if e is True, and the
    ''' header entry is then Nothing. EliminatedEmptyObject drops that entry from the dropdown, but
    ''' it still takes an index, so ComboboxItemText's lookup by position stays aligned. Every
    ''' overload below repeats this pattern with its own address and caption.
    ''' </summary>
    Private Sub SetAddressOpen(ByVal [e] As Boolean)
        If Not (AddressOpen Is Nothing) Then
            Ma_ListHeaders.Add(AddressOpen)
            Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextOpen)
        Else
            If [e] Then
                Ma_ListHeaders.Add(AddressOpen)
                Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextOpen)
            End If
        End If
    End Sub
    Private Sub SetAddressHigh(ByVal [e] As Boolean)
        If Not (AddressHigh Is Nothing) Then
            Ma_ListHeaders.Add(AddressHigh)
            Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextHigh)
        Else
            If [e] Then
                Ma_ListHeaders.Add(AddressHigh)
                Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextHigh)
            End If
        End If
    End Sub
    Private Sub SetAddressLow(ByVal [e] As Boolean)
        If Not (AddressLow Is Nothing) Then
            Ma_ListHeaders.Add(AddressLow)
            Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextLow)
        Else
            If [e] Then
                Ma_ListHeaders.Add(AddressLow)
                Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextLow)
            End If
        End If
    End Sub
    Private Sub SetAddressClose(ByVal [e] As Boolean)
        If Not (AddressClose Is Nothing) Then
            Ma_ListHeaders.Add(AddressClose)
            Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextClose)
        Else
            If [e] Then
                Ma_ListHeaders.Add(AddressClose)
                Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextClose)
            End If
        End If
    End Sub
    Private Sub SetAddressVolume(ByVal [e] As Boolean)
        If Not (AddressVolume Is Nothing) Then
            Ma_ListHeaders.Add(AddressVolume)
            Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextVolume)
        Else
            If [e] Then
                Ma_ListHeaders.Add(AddressVolume)
                Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextVolume)
            End If
        End If
    End Sub
    Private Sub SetAddressAdjClose(ByVal [e] As Boolean)
        If Not (AddressAdjClose Is Nothing) Then
            Ma_ListHeaders.Add(AddressAdjClose)
            Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextAdjClose)
        Else
            If [e] Then
                Ma_ListHeaders.Add(AddressAdjClose)
                Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextAdjClose)
            End If
        End If
    End Sub
    Private Sub SetAddressOpenInt(ByVal [e] As Boolean)
        If Not (AddressOpenInt Is Nothing) Then
            Ma_ListHeaders.Add(AddressOpenInt)
            Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextOpenInt)
        Else
            If [e] Then
                Ma_ListHeaders.Add(AddressOpenInt)
                Ma_ListHeadersInputDataLibrary.Add(My.Resources.TextOpenInt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the elements on the form
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Comboboxes, RefEdits, Labels</remarks>
    Private Function CreateRowsOption() As Boolean
        ' rowsCreated only becomes True after the last control is added. Any exception on the way
        ' is swallowed by the empty Catch, so the caller sees False and the controls created so
        ' far stay on the panels.
        Dim rowsCreated As Boolean = False
        Try
            ' Set initial settings
            Dim y_location_title, row_height, line_width, comboboxcolumn1, y_location As Integer
            ' Layout is in pixels. Rows start at y 15 and each row adds 30. Labels sit at x 4 and
            ' editors at x 64, 121 wide, and a selector follows 2 px right of its combobox, at x
            ' 187.
            y_location_title = 15
            row_height = 30
            line_width = 2
            comboboxcolumn1 = 4
            y_location = y_location_title
            Dim labelcolumn As Integer = 64
            Dim comboboxcolumn As Integer = 121
            ' Defining labels and comboboxes arrays for customization parameters

            If (Ma_ListHeaders.Count > 0) Then
                ' ReDim takes an upper bound, so Count gives Count + 1 elements. Indexes 0 to
                ' Count - 1 hold the input rows, and index Count is kept for the origin row built
                ' in PanelOutput. The loop below indexes these arrays by Ma_ListItemSelected, so
                ' that list must not be longer than Ma_ListHeaders.
                ReDim Ma_LabelForCombobox(Ma_ListHeaders.Count), Ma_Combobox(Ma_ListHeaders.Count), Ma_Selector(Ma_ListHeaders.Count)
            End If
            If (Ma_ListNameDigits.Count > 0) Then
                ' Here the bound is Count - 1, which gives exactly one element per named digit and
                ' per named list.
                ReDim Ma_NumericalUpDown(Ma_ListNameDigits.Count - 1), Ma_LabelForNumericalUpDowns(Ma_ListNameDigits.Count - 1)
            End If
            If (Ma_ListNameLists.Count > 0) Then
                ReDim Ma_ComboboxOutputTypeList(Ma_ListNameLists.Count - 1), Ma_LabelForComboboxOutputList(Ma_ListNameLists.Count - 1)
            End If
            ' Dynamically create label and combobox 
            If Not (Ma_ListItemSelected Is Nothing) Then
                ' Vertical layout example: with two selected items, one digit and one list, the
                ' rows land at y 15, 45, 75 and 105, and the sort-order row at 135.
                For item As Integer = 1 To Ma_ListItemSelected.Count
                    ' Set names
                    Ma_LabelForCombobox(item - 1) = New Windows.Forms.Label
                    With Ma_LabelForCombobox(item - 1)
                        .Location = New Point(comboboxcolumn1, y_location)
                        .TextAlign = Drawing.ContentAlignment.MiddleLeft
                        .AutoSize = True
                        .Text = Ma_ListNameWorksheets(item - 1) + ":"
                    End With
                    PanelInputs.Controls.Add(Ma_LabelForCombobox(item - 1))
                    ' Create a new combobox list and add the items
                    Ma_Combobox(item - 1) = New Windows.Forms.ComboBox
                    With Ma_Combobox(item - 1)
                        ' The row number is appended to a resource prefix, and handlers read it
                        ' back with Mid(tag, 9), which yields the number only when that prefix is
                        ' eight characters long. Row 1 maps to array element 0.
                        .Tag = My.Resources.TextComboBoxHeadersInputData + CStr(item)
                        .DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
                        .Location = New Point(labelcolumn, y_location)
                        .Size = New Size(comboboxcolumn, 21)
                        .DropDownStyle = Windows.Forms.ComboBoxStyle.DropDown
                        ' Only the last DrawMode assignment stays, so these comboboxes are
                        ' OwnerDrawFixed and every item is painted by DrawComboboxItem.
                        .DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
                        ' Every row gets the same dropdown of all non-Nothing header addresses, so
                        ' any row can pick any header.
                        .Items.AddRange(EliminatedEmptyObject(Ma_ListHeaders) _
                                        .ToArray())
                        .Name = Ma_ListNameWorksheets(item - 1).ToString()
                    End With
                    PanelInputs.Controls.Add(Ma_Combobox(item - 1))
                    Ma_Selector(item - 1) = New RefEditControl.Excel2010RefEdit
                    With Ma_Selector(item - 1)
                        .Tag = My.Resources.TextSelectedColumnInputData + CStr(item)
                        ' The selector sits just right of the combobox and 2 px higher, so the 25
                        ' px selector lines up with the 21 px combobox.
                        .Location = New Point(labelcolumn + comboboxcolumn + line_width, _
                                               Ma_Combobox(item - 1).Location.Y - 2)
                        .Size = New Size(25, 25)
                        .Name = Ma_ListNameWorksheets(item - 1).ToString()
                        .SheetAddRange = False
                        .AddressRangeAbsolute = False
                        .ViewRangeAll = True
                        .Connection = Ma_Application
                        .ParentFormRefEdit = Me
                        ' Preselects the address already registered for this row; a Nothing entry
                        ' leaves the selector empty.
                        If Not (Ma_ListItemSelected(item - 1) Is Nothing) Then
                            .RefEditValue = Ma_ListItemSelected(item - 1)
                        End If
                    End With

                    PanelInputs.Controls.Add(Ma_Selector(item - 1))
                    ' Adding the event handlers
                    AddHandler Ma_Selector(item - 1).RefEditGotFocus, AddressOf Selector_GotFocus
                    AddHandler Ma_Selector(item - 1).RefEditTextChanged, AddressOf SetComboboxSelectedtem
                    AddHandler Ma_Combobox(item - 1).DrawItem, AddressOf DrawComboboxItem
                    AddHandler Ma_Combobox(item - 1).TextChanged, AddressOf SetAddress
                    AddHandler Ma_Combobox(item - 1).GotFocus, AddressOf Combobox_GotFocus
                    AddHandler Ma_Combobox(item - 1).LostFocus, AddressOf Combobox_LostFocus
                    'Add a height to draw the next item in the label and combobox
                    y_location = y_location + row_height
                Next
            End If
            ' Dynamically create label and numeric up down 
            If Not (Ma_ListNameDigits Is Nothing) Then
                For item As Integer = 1 To Ma_ListNameDigits.Count
                    ' Set names
                    Ma_LabelForNumericalUpDowns(item - 1) = New Windows.Forms.Label
                    With Ma_LabelForNumericalUpDowns(item - 1)
                        .Location = New Point(comboboxcolumn1, y_location)
                        .TextAlign = Drawing.ContentAlignment.MiddleLeft
                        .AutoSize = True
                        .Text = Ma_ListNameDigits(item - 1) + ":"
                    End With
                    PanelInputs.Controls.Add(Ma_LabelForNumericalUpDowns(item - 1))
                    Ma_NumericalUpDown(item - 1) = New Windows.Forms.NumericUpDown
                    ' The value string is split on TextDelimiter into five parts: minimum,
                    ' maximum, increment, value and decimal places. For example, parts 0, 10, 0.5,
                    ' 2, 1 give a 0 to 10 spinner stepping by 0.5 that starts at 2.0 with one
                    ' decimal. Ma_ListValueDigits needs an entry for each digit name.
                    Dim text() As String = Split(Ma_ListValueDigits(item - 1), My.Resources.TextDelimiter)
                    With Ma_NumericalUpDown(item - 1)
                        .Tag = My.Resources.TextIndex + CStr(item)
                        ' Each part goes through CDbl, so parsing follows the current culture's
                        ' number format. Minimum and Maximum are set before Value because
                        ' NumericUpDown throws for a Value outside its range. Such a value ends
                        ' the whole build with False.
                        .Minimum = CDec(CDbl(text(0)))
                        .Maximum = CDec(CDbl(text(1)))
                        .Increment = CDec(CDbl(text(2)))
                        .Value = CDec(CDbl(text(3)))
                        .DecimalPlaces = CInt(CDbl(text(4)))
                        .Location = New Point(labelcolumn, y_location)
                        .Size = New Size(comboboxcolumn, 21)
                        .Name = Ma_ListNameDigits(item - 1).ToString()
                    End With
                    PanelInputs.Controls.Add(Ma_NumericalUpDown(item - 1))
                    'Add a height to draw the next item in the label and combobox
                    y_location = y_location + row_height
                Next
            End If
            ' Dynamically create label and combobox for the lists
            If Not (Ma_ListNameLists Is Nothing) Then
                For item As Integer = 1 To Ma_ListNameLists.Count
                    ' Set names
                    Ma_LabelForComboboxOutputList(item - 1) = New Windows.Forms.Label
                    With Ma_LabelForComboboxOutputList(item - 1)
                        .Location = New Point(comboboxcolumn1, y_location)
                        .TextAlign = Drawing.ContentAlignment.MiddleLeft
                        .AutoSize = True
                        .Text = Ma_ListNameLists(item - 1) + ":"
                    End With
                    PanelInputs.Controls.Add(Ma_LabelForComboboxOutputList(item - 1))
                    ' Creating a combobox
                    Ma_ComboboxOutputTypeList(item - 1) = New Windows.Forms.ComboBox
                    With Ma_ComboboxOutputTypeList(item - 1)
                        ' This tag uses TextComboBoxListOutput instead of the header prefix, and
                        ' none of the header handlers are attached to these comboboxes.
                        .Tag = My.Resources.TextComboBoxListOutput + CStr(item)
                        .DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
                        .Location = New Point(labelcolumn, y_location)
                        .Size = New Size(comboboxcolumn, 21)
                        .DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
                        ' The final DrawMode is Normal, so the control paints its own items and
                        ' needs no DrawItem handler. DropDownList blocks free text, so only
                        ' entries of DraviVanManager.ArrayTypeMethod can be chosen.
                        .DrawMode = Windows.Forms.DrawMode.Normal
                        .Items.AddRange(DraviVanManager.ArrayTypeMethod)
                        .Name = Ma_ListNameLists(item - 1).ToString()
                    End With
                    PanelInputs.Controls.Add(Ma_ComboboxOutputTypeList(item - 1))
                    'Add a height to draw the next item in the label and combobox
                    y_location = y_location + row_height
                Next
            End If
            ' Create label and combobox for the sort order of the report
            If Not (Ma_LabelForComboBoxOrderSort Is Nothing) Then
                Ma_LabelForComboBoxOrderSort = Nothing
            End If
            ' The sort-order row follows all the input rows, at the y the loops reached. It is
            ' rebuilt with a new label and combobox on every call.
            Ma_LabelForComboBoxOrderSort = New Windows.Forms.Label
            With Ma_LabelForComboBoxOrderSort
                .Location = New Point(comboboxcolumn1, y_location)
                .TextAlign = Drawing.ContentAlignment.MiddleLeft
                .AutoSize = True
                .Text = My.Resources.TextListOutput
            End With
            PanelInputs.Controls.Add(Ma_LabelForComboBoxOrderSort)
            If Not (Ma_ComboBoxOrderSort Is Nothing) Then
                Ma_ComboBoxOrderSort = Nothing
            End If
            Ma_ComboBoxOrderSort = New Windows.Forms.ComboBox
            With Ma_ComboBoxOrderSort
                .Tag = My.Resources.TextComboBoxListOrder
                .DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
                .Location = New Point(labelcolumn, y_location)
                .Size = New Size(comboboxcolumn, 21)
                .DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
                .DrawMode = Windows.Forms.DrawMode.Normal
                ' The choices come from ArrayOrder; SetParameters later selects the saved index
                ' here.
                .Items.AddRange(DraviVanManager.ArrayOrder)
                .Name = My.Resources.TextComboListOrder
            End With
            PanelInputs.Controls.Add(Ma_ComboBoxOrderSort)

            ' Create label, combobox and selector for the range not selected
            Ma_LabelForCombobox(Ma_ListHeaders.Count) = New Windows.Forms.Label
            With Ma_LabelForCombobox(Ma_ListHeaders.Count)
                .Location = New Point(comboboxcolumn1, y_location_title)
                .TextAlign = Drawing.ContentAlignment.MiddleLeft
                .AutoSize = True
                .Text = My.Resources.TextOrigin
            End With
            PanelOutput.Controls.Add(Ma_LabelForCombobox(Ma_ListHeaders.Count))
            Ma_Combobox(Ma_ListHeaders.Count) = New Windows.Forms.ComboBox
            With Ma_Combobox(Ma_ListHeaders.Count)
                ' Its tag number is Count + 1, so handlers subtract 1 and reach the spare slot,
                ' and ComboboxItemText uses the same number to draw this row differently. For
                ' example, with 7 headers the tag ends in 8 and the controls sit at element 7.
                .Tag = My.Resources.TextComboBoxHeadersInputData + CStr(Ma_ListHeaders.Count + 1)
                .DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
                .Location = New Point(labelcolumn, y_location_title)
                .Size = New Size(comboboxcolumn, 21)
                .DropDownStyle = Windows.Forms.ComboBoxStyle.DropDown
                .DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
                ' The only item is Ma_TextEmptyRange, offered only when AddressEmptyRange is set;
                ' otherwise the dropdown stays empty.
                If Not (AddressEmptyRange Is Nothing) Then
                    .Items.Add(Ma_TextEmptyRange)
                End If
                .Name = My.Resources.TextComboBoxHeadersNoSelected
            End With
            PanelOutput.Controls.Add(Ma_Combobox(Ma_ListHeaders.Count))

            ' Create the selector for the range not selected
            Ma_Selector(Ma_ListHeaders.Count) = New RefEditControl.Excel2010RefEdit
            With Ma_Selector(Ma_ListHeaders.Count)
                .Tag = My.Resources.TextSelectedColumnInputData + CStr(Ma_ListHeaders.Count + 1)
                .Location = New Point(labelcolumn + comboboxcolumn + line_width, _
                                           Ma_Combobox(Ma_ListHeaders.Count).Location.Y - 2)
                .Size = New Size(25, 25)
                .Name = My.Resources.TextComboBoxHeadersNoSelected
                .SheetAddRange = False
                .AddressRangeAbsolute = False
                .ViewRangeAll = True
                .Connection = Ma_Application
                .ParentFormRefEdit = Me
                ' This selector starts with Ma_TextEmptyRange instead of an address from the
                ' lists.
                .RefEditValue = Ma_TextEmptyRange
            End With
            PanelOutput.Controls.Add(Ma_Selector(Ma_ListHeaders.Count))
            ' Adding the event handlers
            AddHandler Ma_Selector(Ma_ListHeaders.Count).RefEditGotFocus, _
                AddressOf Selector_GotFocus
            AddHandler Ma_Selector(Ma_ListHeaders.Count).RefEditTextChanged, _
                AddressOf SetComboboxSelectedtem
            AddHandler Ma_Combobox(Ma_ListHeaders.Count).DrawItem, _
                AddressOf DrawComboboxItem
            AddHandler Ma_Combobox(Ma_ListHeaders.Count).TextChanged, _
                AddressOf SetAddress
            AddHandler Ma_Combobox(Ma_ListHeaders.Count).GotFocus, _
                AddressOf Combobox_GotFocus
            AddHandler Ma_Combobox(Ma_ListHeaders.Count).LostFocus, _
                AddressOf Combobox_LostFocus
            ' PanelOutput has its own vertical layout, so its second row restarts at 15 + 30 = 45
            ' instead of continuing from the input rows.
            y_location = y_location_title + row_height
            Dim labelHeaders As New Windows.Forms.Label
            With labelHeaders
                .Location = New Point(comboboxcolumn1, y_location)
                .TextAlign = Drawing.ContentAlignment.MiddleLeft
                .AutoSize = True
                .Text = My.Resources.TextSetOfHeaders
            End With
            PanelOutput.Controls.Add(labelHeaders)
            If Not (Ma_ComboBoxTypeOutput Is Nothing) Then
                Ma_ComboBoxTypeOutput = Nothing
            End If
            ' The choices come from ArrayTypeOutput with normal drawing, and SetParameters selects
            ' the saved index.
            Ma_ComboBoxTypeOutput = New Windows.Forms.ComboBox
            With Ma_ComboBoxTypeOutput
                .Tag = My.Resources.TextComboBoxListFrm
                .DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
                .Location = New Point(labelcolumn, y_location)
                .Size = New Size(comboboxcolumn, 21)
                .DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
                .DrawMode = Windows.Forms.DrawMode.Normal
                .Items.AddRange(DraviVanManager.ArrayTypeOutput)
                .Name = My.Resources.TextComboListFrm
            End With
            PanelOutput.Controls.Add(Ma_ComboBoxTypeOutput)

            If Not (Ma_ButtonColor Is Nothing) Then
                Ma_ButtonColor = Nothing
            End If
            Ma_ButtonColor = New Windows.Forms.Button
            With Ma_ButtonColor
                .Tag = My.Resources.TextButtonColor
                ' The colour button sits at x 185, flush with the combobox edge and without the 2
                ' px gap the selectors get, and 2 px higher to align with it. Its BackColor holds
                ' the chosen colour, which ChooseColor changes and SetParameters restores.
                .Location = New Point(labelcolumn + comboboxcolumn, Ma_ComboBoxTypeOutput.Location.Y - 2)
                .Size = New Size(25, 25)
                .Name = My.Resources.TextButtonColor
                .Text = Nothing
            End With
            PanelOutput.Controls.Add(Ma_ButtonColor)
            AddHandler Ma_ButtonColor.Click, AddressOf ChooseColor
            rowsCreated = True
        Catch ex As Exception

        End Try
        Return rowsCreated
    End Function
    ''' <summary>
    ''' Remove the empty values of the list
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EliminatedEmptyObject(ByRef [e] As List(Of String)) As List(Of String)
        ' Only Nothing entries are dropped; empty strings and duplicates pass through in their
        ' original order. If nothing remains, one empty string is returned so the combobox still
        ' gets an item. A Nothing list makes the For Each throw. The argument is ByRef but is
        ' never changed.
        Dim listtempSelectEmpty As New List(Of String)
        For Each item As String In [e]
            If item IsNot Nothing Then
                listtempSelectEmpty.Add(item)
            End If
        Next
        If listtempSelectEmpty.Count = 0 Then
            listtempSelectEmpty.Add(String.Empty)
        End If
        Return listtempSelectEmpty
    End Function
    ''' <summary>
    ''' Clear the error of the selector
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Selector_GotFocus(ByVal [e] As TextBox)
        ' e is the text box inside the selector, so the tag is read from its parent, the selector
        ' itself. Mid(tag, 8) expects a seven-character TextSelectedColumnInputData prefix, one
        ' shorter than the combobox prefix read with Mid(tag, 9).
        Dim [as] As Integer = CInt(Mid(e.Parent.Tag.ToString(), 8))
        Me.ErrorProvider.SetError(Ma_Selector([as] - 1), String.Empty)
    End Sub
    ''' <summary>
    ''' Set the selected item in the selector
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SetComboboxSelectedtem(ByVal [e] As TextBox)
        ' The tag is parsed as in Selector_GotFocus. The normalized address is written to the
        ' paired combobox, which raises its TextChanged and runs SetAddress(sender, e).
        Dim [as] As Integer = CInt(Mid(e.Parent.Tag.ToString(), 8))
        Ma_Combobox([as] - 1).Text = SetAddress([e].Text, [as])
    End Sub
    ''' <summary>
    ''' Set the value of the selector in the cell
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Function SetAddress(ByRef [e] As String, ByRef [as] As Integer) As String
        ' The text comes back unchanged unless CheckRangeAddress accepts it.
        Dim strTemp As String = [e]
        Dim combobox As Windows.Forms.ComboBox = Ma_Combobox([as] - 1)
        ' An empty string comes back unchanged and leaves the error mark as it is. An address that
        ' fails CheckRangeAddress also comes back unchanged but marks the combobox with
        ' TextErrorAddress.
        If Len(e) > 0 Then
            If (DraviVanManager.CheckRangeAddress(e)) Then
                ' For a valid address, the result keeps only the range's first column over the
                ' same rows, in relative form without dollar signs. Cells(1, Missing) picks the
                ' range's first cell, and Cells(countRow, Missing) on that single cell steps down
                ' countRow - 1 rows. For example, B2:D10 has 9 rows, top B2 and bottom B10, giving
                ' B2:B10; a single cell C5 gives C5:C5.
                Dim range As Excel.Range = MyExcelProperties.MyExcel.Range(e)
                Dim countRow As Integer = range.Rows.Count
                Dim headertop As String = CStr(range.Cells(1, System.Reflection.Missing.Value).Address(False, False))
                Dim headerbottom As String = CStr(MyExcelProperties.MyExcel.Range(headertop).Cells(countRow, System.Reflection.Missing.Value).Address(False, False))
                strTemp = headertop + ":" + headerbottom
                Me.ErrorProvider.SetError(combobox, String.Empty)
            Else
                Me.ErrorProvider.SetError(combobox, DraviVanManager.TextErrorAddress)
            End If
        End If
        Return strTemp
    End Function
    ''' <summary>
    ''' Dibuja los elementos del Combobox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DrawComboboxItem(ByVal sender As Object, ByVal [e] As System.Windows.Forms.DrawItemEventArgs)
        ' The row number comes from the combobox tag, and the font is taken from that row's array
        ' element.
        Dim index As Integer = CInt(Mid(sender.Tag.ToString(), 9))
        Dim font As Drawing.Font = Ma_Combobox(index - 1).Font
        ' e.Index is the item being painted, and ComboboxItemText turns it into the address joined
        ' to its caption.
        Dim text As String = ComboboxItemText(sender.Tag, [e].Index)
        Dim cmd As String = sender.Name
        ' Set the rectangle background color 
        [e].DrawBackground()
        ' The rectangle has zero width, so the text starts at the item's left edge with no offset
        ' and is laid out within the item bounds.
        Dim rectangle As Rectangle = New Rectangle(0, 0, 0, 0)
        ' Draw the text of the item
        [e].Graphics.DrawString(text, font, Brushes.Black, New RectangleF( _
                                [e].Bounds.X + rectangle.Width, [e].Bounds.Y, _
                                [e].Bounds.Width, [e].Bounds.Height))
        ' Drawn after the text so the focus rectangle stays on top; it appears only when the
        ' item's state includes focus.
        [e].DrawFocusRectangle()
    End Sub
    ''' <summary>
    ''' Builds the text painted for item as of the combobox whose tag is e. For the origin row (tag
    ''' number Count + 1) it returns Ma_TextEmptyRange followed by TextNoAvailable. For header rows
    ''' it returns the item, TextDelimiterColor and the caption at the matching index of
    ''' Ma_ListHeadersInputDataLibrary. With duplicate matches the last one wins, and with no match
    ''' or a Nothing item the result is Nothing.
    ''' </summary>
    Private Function ComboboxItemText(ByRef [e] As String, ByRef [as] As Integer) As String
        Dim CadenaFinal As String = Nothing
        Dim index As Integer = CInt(Mid(e, 9))
        Dim cmd As String = Nothing
        If Not (Ma_Combobox(index - 1).Items([as]) Is Nothing) Then
            If (index = (Ma_ListHeaders.Count + 1)) Then
                CadenaFinal = Ma_TextEmptyRange + My.Resources.TextNoAvailable
            Else
                cmd = Ma_Combobox(index - 1).Items([as]).ToString()
                For item As Integer = 1 To Ma_ListHeaders.Count
                    If Not (Ma_ListHeaders(item - 1) Is Nothing) Then
                        ' CompareMethod.Text ignores case, so an item b2:b10 matches the header
                        ' B2:B10.
                        If (StrComp(cmd, Ma_ListHeaders(item - 1).ToString, CompareMethod.Text) = 0) Then
                            CadenaFinal = cmd + My.Resources.TextDelimiterColor + Ma_ListHeadersInputDataLibrary(item - 1)
                        End If
                    End If
                Next
            End If
        End If
        Return CadenaFinal
    End Function
    Private Sub SetAddress(ByVal sender As Object, ByVal [e] As System.EventArgs)
        ' Runs on combobox TextChanged and copies the typed or picked text to the selector with
        ' the same tag number, without checking it here.
        Dim index As Integer = CInt(Mid(sender.Tag.ToString(), 9))
        Me.Ma_Selector(index - 1).RefEditValue = sender.Text.ToString()
    End Sub
    Private Sub Combobox_GotFocus(ByVal sender As Object, ByVal [e] As System.EventArgs)
        Dim index As Integer = CInt(Mid(sender.Tag.ToString(), 9))
        ' Outlines the range in the sheet; the LostFocus handler puts the old borders back (ClearOutline).
        OutlineRange(CStr(sender.Text))
    End Sub
    Private Sub Combobox_LostFocus(ByVal sender As Object, ByVal [e] As System.EventArgs)
        ClearOutline()
    End Sub
    Private Sub ChooseColor(ByVal sender As Object, ByVal [e] As System.EventArgs)
        ' The dialog opens on the button's current colour with the custom-colour section
        ' collapsed. Cancel leaves the colour unchanged.
        ColorDialog1.Color = Ma_ButtonColor.BackColor
        ColorDialog1.FullOpen = False
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Ma_ButtonColor.BackColor = ColorDialog1.Color
        End If
    End Sub
    Private Sub RestartParameters(ByVal sender As Object, ByVal [e] As System.EventArgs) Handles btnRestoreDefaultSettings.Click
        SetDefaultParameters()
    End Sub
    ''' <summary>
    ''' Confirm if you want to restore the default parameters
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDefaultParameters()
        ' Only a Yes answer acts: My.Settings.Reset() returns every setting to its default, and
        ' SetParameters then applies those defaults to the form. No leaves both settings and
        ' controls untouched.
        Dim boxanswer As MsgBoxResult = MsgBox(My.Resources.TextRestarConfigureParameters, MsgBoxStyle.YesNo, My.Resources.TextTitleWizard)
        If boxanswer = MsgBoxResult.Yes Then
            My.Settings.Reset()
            SetParameters()
        End If
    End Sub
    Private Sub SetParameters()
        Try
            Dim Da_DraviVan As My.MySettings = My.Settings
            ' Size and position come from settings. A saved position of (0, 0) counts as never
            ' saved, so the form is placed 150 px below the saved wizard position; a wizard at
            ' (200, 100) puts the form at (200, 250).
            Size = Da_DraviVan.DraviVanForm
            If (Da_DraviVan.DraviVanPosition.X = 0 And Da_DraviVan.DraviVanPosition.Y = 0) Then
                Me.Location = New Point(Da_DraviVan.WizardFormPosition.X, _
                                   Da_DraviVan.WizardFormPosition.Y + 150)
            Else
                Me.Location = Da_DraviVan.DraviVanPosition
            End If
            ' Load the headers or columns originally selected by the user
            RestartCombobox()
            ' A missing control or an out-of-range saved index throws here or below. The empty
            ' Catch then skips every remaining setting and leaves the form only partly restored.
            Ma_ComboBoxTypeOutput.SelectedIndex = Da_DraviVan.ComboBoxTypeOutput
            CheckBoxFormatConditions.Checked = Da_DraviVan.CheckBoxFormatConditions
            DraviVanManager.LoadComboBox(ComboBoxTableStyle, DraviVanManager.ArrayTableStill, Da_DraviVan.TableStyleIndex)
            NumericUpDownPredictionDecimalPlaces.Value = Da_DraviVan.DownloadDecimalPlaces
            chboxSaveSettings.Checked = Da_DraviVan.SaveSettings
            Ma_ButtonColor.BackColor = Da_DraviVan.BackColor
            Ma_ComboBoxOrderSort.SelectedIndex = Da_DraviVan.ComboBoxOrder
            ' This only clears the local reference; My.Settings itself is not affected.
            Da_DraviVan = Nothing
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
