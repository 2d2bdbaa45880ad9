' Fills a list control with the functions of a chosen group and lists every group name, built-in
' and user-defined. LoadListFunction walks ArrayFunctions by index and, for each index the group
' selects, adds the name to the control and appends the matching ArrayComments entry and the index
' itself to two caller-owned lists. Row k of the control, ListComments(k) and
' ListIndexFunctions(k) therefore describe the same function. Fixed groups use hard-coded index
' sets, while user groups come from My.Settings.ArrayDataGridUserGroup, the same rows whose names
' ReturnAllGroups appends after ArrayGroupFunctions. A string of "1" flags, one character per
' function index, decides which rows start checked in a CheckedListBox.
Imports BelriRa.axlEnums
Imports System.Windows.Forms

Partial Public Class DraviVanManager


    'Declare public variables


    'this function load list of function indexsetting data from available functions corresponding given group
    Public Shared Sub LoadListFunction(ByRef ListComments As List(Of String),
                                       ByRef ListIndexFunctions As List(Of Integer),
                                       ByRef ListObject As Object,
                                       ByRef RichTextBoxDescription As RichTextBox,
                                       ByRef indexGroup As TypeFunctions,
                                       Optional ByVal SelectedIndexFunction As Integer = -1,
                                       Optional ByVal NameGroup As String = Nothing,
                                       Optional ByVal strCkeckedAllFunction As String = Nothing)


        ' NameFunctions is the loop variable only for AllFunctions, and NameFunction serves every
        ' other branch, including the user-group branch, where it holds the FindNameFunctions
        ' result.
        Dim NameFunction, NameFunctions As String

        ' The two caller lists and the control's items are all cleared before filling, so they
        ' start empty together and stay parallel row for row.
        ListComments.Clear()
        ListIndexFunctions.Clear()
        ' ListCount is the position in ArrayFunctions, and it is used both as the ArrayComments
        ' index and as the 1-based offset into the checked-flags string.
        Dim ListCount As Integer = 0 'temporary variable

        ' ListObject is late bound, so Items.Add, SetItemChecked and SelectedIndex are resolved at
        ' run time on whatever control is passed.
        With ListObject.Items
            .Clear()
            Select Case indexGroup
                Case TypeFunctions.AllFunctions
                    For Each NameFunctions In ArrayFunctions
                        .Add(NameFunctions)
                        ListComments.Add(ArrayComments(ListCount))
                        ListIndexFunctions.Add(ListCount)
                        ' Mid is 1-based, so index 5 reads the 6th character of the flags string,
                        ' and a string too short for that index yields "" and leaves the row
                        ' unchecked. TypeName must match "CheckedListBox" exactly, so a control of
                        ' any derived type gets no check marks. The flag uses .Count - 1 because
                        ' the row was just added at the end.
                        If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                            ListObject.SetItemChecked(.Count - 1, True)
                        End If
                        ' The counter advances after the lookups so that each name keeps the same
                        ' index into ArrayComments and the flags string.
                        ListCount = ListCount + 1
                    Next
                ' Each fixed group below scans the whole array but adds only the indexes in its
                ' Case list. The eight lists together hold 81 indexes, and each value from 0 to 80
                ' appears in exactly one of them, so an index above 80 is shown only under
                ' AllFunctions.
                Case TypeFunctions.TrendIndicators
                    For Each NameFunction In ArrayFunctions
                        Select Case ListCount
                            Case 2, 3, 4, 5, 12, 25, 28, 29, 30, 31, 35, 36, 38, 46, 47, 50, 58, 61, 68

                                .Add(NameFunction)

                                ListComments.Add(ArrayComments(ListCount))
                                ListIndexFunctions.Add(ListCount)

                                If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                                    ListObject.SetItemChecked(.Count - 1, True)
                                End If
                        End Select
                        ' The increment sits outside the Select Case so skipped names still
                        ' advance the index. Without it, every later name would be paired with the
                        ' wrong comment and the wrong flag.
                        ListCount = ListCount + 1
                    Next
                Case TypeFunctions.VolatilityIndicators
                    For Each NameFunction In ArrayFunctions
                        Select Case ListCount
                            Case 10, 13, 14, 16, 15, 69, 72, 73

                                .Add(NameFunction)

                                ListComments.Add(ArrayComments(ListCount))
                                ListIndexFunctions.Add(ListCount)

                                If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                                    ListObject.SetItemChecked(.Count - 1, True)
                                End If

                        End Select
                        ListCount = ListCount + 1
                    Next
                Case TypeFunctions.MomentumIndicators
                    For Each NameFunction In ArrayFunctions
                        Select Case ListCount
                            Case 0, 1, 11, 17, 32, 34, 40, 41, 44, 45, 51, 52, 53, 55, 59, 60, 62, 65, 76, 77, 79
                                .Add(NameFunction)

                                ListComments.Add(ArrayComments(ListCount))
                                ListIndexFunctions.Add(ListCount)

                                If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                                    ListObject.SetItemChecked(.Count - 1, True)
                                End If


                        End Select
                        ListCount = ListCount + 1
                    Next
                Case TypeFunctions.MarketStrengthIndicators
                    For Each NameFunction In ArrayFunctions
                        Select Case ListCount
                            Case 8, 19, 20, 26, 39, 74, 75

                                .Add(NameFunction)

                                ListComments.Add(ArrayComments(ListCount))
                                ListIndexFunctions.Add(ListCount)

                                If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                                    ListObject.SetItemChecked(.Count - 1, True)
                                End If
                        End Select
                        ListCount = ListCount + 1
                    Next
                Case TypeFunctions.SupportandResistanceIndicators
                    For Each NameFunction In ArrayFunctions
                        Select Case ListCount
                            Case 27
                                .Add(NameFunction)

                                ListComments.Add(ArrayComments(ListCount))
                                ListIndexFunctions.Add(ListCount)

                                If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                                    ListObject.SetItemChecked(.Count - 1, True)
                                End If
                        End Select
                        ListCount = ListCount + 1
                    Next
                Case TypeFunctions.BasicFunctions
                    For Each NameFunction In ArrayFunctions
                        Select Case ListCount
                            Case 6, 7, 9, 21, 24, 33, 37, 42, 43, 48, 49, 54, 56, 57, 67, 70
                                .Add(NameFunction)

                                ListComments.Add(ArrayComments(ListCount))
                                ListIndexFunctions.Add(ListCount)

                                If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                                    ListObject.SetItemChecked(.Count - 1, True)
                                End If
                        End Select
                        ListCount = ListCount + 1
                    Next
                Case TypeFunctions.StatisticalFunctions
                    For Each NameFunction In ArrayFunctions
                        Select Case ListCount
                            Case 22, 23, 64, 71
                                .Add(NameFunction)

                                ListComments.Add(ArrayComments(ListCount))
                                ListIndexFunctions.Add(ListCount)

                                If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                                    ListObject.SetItemChecked(.Count - 1, True)
                                End If

                        End Select
                        ListCount = ListCount + 1
                    Next
                Case TypeFunctions.AlertFunctions
                    For Each NameFunction In ArrayFunctions
                        Select Case ListCount
                            Case 18, 63, 66, 78, 80
                                .Add(NameFunction)

                                ListComments.Add(ArrayComments(ListCount))
                                ListIndexFunctions.Add(ListCount)

                                If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                                    ListObject.SetItemChecked(.Count - 1, True)
                                End If
                        End Select
                        ListCount = ListCount + 1
                    Next
                ' Every other TypeFunctions value is treated as a user group, and it adds rows
                ' only when NameGroup is given. Otherwise the control stays empty and the
                ' description is cleared below.
                Case Else
                    If Not NameGroup Is Nothing Then

                        'Adding user group here

                        Dim UserGroupRows As ArrayList = My.Settings.ArrayDataGridUserGroup

                        Dim GroupDetailItem As String

                        For Each GroupDetailItem In UserGroupRows
                            ' A user-group row is GroupName"i|j|k|. The first field is the name
                            ' and the second is a "|"-separated list of ArrayFunctions indexes.
                            ' Any further fields are ignored.
                            Dim arrGroupDetailItem() As String = Split(GroupDetailItem, ControlChars.Quote)
                            ' LBound of a Split result is 0. A row that holds no quote still
                            ' yields one element, and the arrLBound + 1 <= arrUBound test below
                            ' skips such a row.
                            Dim arrLBound As Integer = LBound(arrGroupDetailItem)
                            Dim arrUBound As Integer = UBound(arrGroupDetailItem)
                            If Len(arrGroupDetailItem(arrLBound)) > 0 Then
                                ' Names match case-insensitively through vbTextCompare. The loop
                                ' keeps scanning after a match, so two rows with the same name
                                ' both add their functions, one after the other.
                                If StrComp(arrGroupDetailItem(arrLBound), NameGroup, vbTextCompare) = 0 AndAlso arrLBound + 1 <= arrUBound AndAlso Len(arrGroupDetailItem(arrLBound + 1)) > 0 Then
                                    Dim arrFunctions() As String = Split(arrGroupDetailItem(arrLBound + 1), "|")
                                    Dim ListFunction As New List(Of String)
                                    Dim IndexText As String
                                    For Each IndexText In arrFunctions
                                        If Len(IndexText) > 0 Then
                                            ' ListCount now comes from the stored index rather
                                            ' than a counter, so functions appear in the order the
                                            ' row lists them, for example "5|2" adds index 5 and
                                            ' then index 2. CInt raises an exception on text that
                                            ' is not a number.
                                            ListCount = CInt(IndexText)
                                            ' An index that FindNameFunctions does not resolve
                                            ' returns Nothing and is skipped, so no entry is added
                                            ' to any of the three lists.
                                            NameFunction = FindNameFunctions(ListCount)
                                            If Not NameFunction Is Nothing Then
                                                .Add(NameFunction)
                                                ListComments.Add(ArrayComments(ListCount))
                                                ListIndexFunctions.Add(ListCount)

                                                ' The stored index, not the row position, picks the
                                                ' flag character, so a function's checked state is
                                                ' the same whichever group shows it.
                                                If TypeName(ListObject) = "CheckedListBox" AndAlso Not strCkeckedAllFunction Is Nothing AndAlso Mid(strCkeckedAllFunction, ListCount + 1, 1) = "1" Then
                                                    ListObject.SetItemChecked(.Count - 1, True)
                                                End If
                                            End If
                                        End If
                                    Next



                                End If
                            End If
                        Next

                    End If

            End Select


            ' Selection is set only when rows exist, because setting SelectedIndex on an empty
            ' list would be out of range.
            If .Count > 0 Then
                If TypeName(ListObject) = "CheckedListBox" Then
                    ' A CheckedListBox always starts on its first row and ignores
                    ' SelectedIndexFunction.
                    ListObject.SelectedIndex = 0
                Else

                    ' -1 is the default meaning "no preference". A requested row that the new list
                    ' is too short to hold falls back to row 0. For example, 7 with 5 rows gives
                    ' 0.
                    If SelectedIndexFunction = -1 Then
                        ListObject.SelectedIndex = 0
                    ElseIf SelectedIndexFunction < .Count Then
                        ListObject.SelectedIndex = SelectedIndexFunction
                    Else
                        ListObject.SelectedIndex = 0
                    End If
                End If
            Else
                ' With no rows there is no function to describe, so the description box is
                ' emptied.
                RichTextBoxDescription.Text = Nothing
            End If
        End With

    End Sub

    'Return all Group Name + Group User 
    Public Shared Function ReturnAllGroups() As String()

        ' When user groups have never been saved, the built-in names are returned unchanged.
        If Not My.Settings.ArrayDataGridUserGroup Is Nothing Then
            Dim ilBound As Integer = UBound(ArrayGroupFunctions)

            Dim strGroup As String = Nothing
            Dim UserGroupRows As ArrayList = My.Settings.ArrayDataGridUserGroup
            Dim NumGroup As Integer = UserGroupRows.Count
            ' VB array bounds are inclusive, so this allocates ilBound + 1 + NumGroup slots. For
            ' example, 8 built-in names (ilBound 7) and 2 user rows give indexes 0 to 9, and the
            ' user names start at 8.
            Dim ArrayAllGroupFunc(ilBound + NumGroup) As String

            ' User names are written right after the last built-in name.
            Dim LastIndex As Integer = ilBound + 1

            For i As Integer = 0 To ilBound
                ArrayAllGroupFunc(i) = ArrayGroupFunctions(i)

            Next


            Dim GroupDetailItem As String

            For Each GroupDetailItem In UserGroupRows
                Dim arrGroupDetailItem() As String = Split(GroupDetailItem, ControlChars.Quote)
                Dim arrLBound As Integer = LBound(arrGroupDetailItem)
                Dim arrUBound As Integer = UBound(arrGroupDetailItem)
                ' Rows with an empty name are skipped without advancing LastIndex. Their reserved
                ' slots stay Nothing at the end of the array, so callers may see trailing Nothing
                ' entries.
                If Len(arrGroupDetailItem(arrLBound)) > 0 Then
                    ArrayAllGroupFunc(LastIndex) = arrGroupDetailItem(arrLBound)
                    LastIndex = LastIndex + 1
                End If
            Next


            Return ArrayAllGroupFunc

        Else
            ' The shared ArrayGroupFunctions array itself is returned, so a caller that writes
            ' into the result changes the built-in group list.
            Return ArrayGroupFunctions

        End If

    End Function

End Class
