' Shared helpers for Excel work. Two routines put conditional formats on a caller's range through
' Excel interop. GetMethod turns a zero-based choice into a one-based code, and GetNameMethod
' turns that code into a name. PathToFolderAllFiles finds a working folder in the current user's
' registry and falls back to Documents. ReplaceValueNanToNull overwrites NaN entries of a Double
' array in place. Both formatting routines take the range ByRef and clear the caller's variable on
' success; on any failure they show the message in a box instead of throwing.
Imports Microsoft.Win32
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class DraviVanManager

#Region "Class Enums, Delegates and Events"

    ''' <summary>
    ''' Members are numbered 0 to 3 in declaration order because none sets a value.
    ''' </summary>
    Public Enum IndexTableStil
        IndexTableStillBlue
        IndexTableStillGreen
        IndexTableStillYellow
        IndexTableStillNone
    End Enum

#End Region

#Region "Methods"

    ''' <summary>
    ''' Adds a data bar rule without removing existing rules, so earlier formatting on the range
    ''' stays but is evaluated after the bar.
    ''' </summary>
    Public Shared Sub FormatConditionsColorRangeOptions(ByRef Rng As Excel.Range)
        Dim i As Integer

        Try
            i = 0

            With Rng

                i = 1
                ' Add a rule. It comes last, after any rule already on the range.
                .FormatConditions.AddDatabar()
                ' ShowValue keeps the cell's number visible alongside the bar.
                .FormatConditions(.FormatConditions.Count).ShowValue = True
                ' First priority makes this rule evaluated before any rule already on the range,
                ' and puts it at index i = 1 for the settings below.
                .FormatConditions(.FormatConditions.Count).SetFirstPriority()
                ' Set the minimum and maximum points.
                With .FormatConditions(i)
                    ' Bars scale from the lowest to the highest value currently in the range, so
                    ' the length of every bar changes when any cell changes.
                    .MinPoint.Modify(NewType:=Excel.XlConditionValueTypes.xlConditionValueLowestValue)
                    .MaxPoint.Modify(NewType:=Excel.XlConditionValueTypes.xlConditionValueHighestValue)
                End With
                ' Set the bar's fill color to green.
                With .FormatConditions(i).BarColor
                    .Color = 5287936
                    .TintAndShade = 0
                End With
                ' Set the bar's other attributes.
                With .FormatConditions(i)
                    ' Negative values get their own bar color, set further down, and no border is
                    ' drawn around the bars.
                    .BarFillType = Excel.XlDataBarFillType.xlDataBarFillGradient
                    .Direction = Excel.Constants.xlContext
                    .NegativeBarFormat.ColorType = Excel.XlDataBarNegativeColorType.xlDataBarColor
                    .BarBorder.Type = Excel.XlDataBarBorderType.xlDataBarBorderNone
                    .AxisPosition = Excel.XlDataBarAxisPosition.xlDataBarAxisAutomatic
                    With .AxisColor
                        .Color = 0
                        .TintAndShade = 0
                    End With

                    With .NegativeBarFormat.Color
                        .Color = 255
                        .TintAndShade = 0
                    End With
                End With

            End With

            ' Clearing the ByRef parameter also clears the caller's variable, so the caller cannot
            ' reuse it after this call; when an exception occurs this line is skipped and the
            ' variable keeps its range.
            Rng = Nothing

            Application.DoEvents()
        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so callers cannot tell whether the
            ' formatting was applied.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "MsgBoxModeless")
        End Try

    End Sub

    ''' <summary>
    ''' Replaces all formatting rules on the range with two gradient fills for cells equal to 0, and
    ''' right-aligns the cells.
    ''' </summary>
    Public Shared Sub FormatConditionsColorRangeOptionsAlert(ByRef Rng As Excel.Range)

        Dim i As Integer

        Try

            i = 0

            With Rng

                i = 1

                .HorizontalAlignment = Excel.Constants.xlRight

                ' Deleting first is what makes the two new rules land at indices 1 and 2, which
                ' the code below addresses directly.
                .FormatConditions.Delete()

                ' Fills matching cells with a vertical gradient whose middle stop is colored and
                ' whose edges use the theme's Dark1 color.
                .FormatConditions.Add(Type:=Excel.XlFormatConditionType.xlCellValue, Operator:=Excel.XlFormatConditionOperator.xlEqual, Formula1:="0")
                With .FormatConditions(1).Interior
                    .Pattern = Excel.XlPattern.xlPatternLinearGradient
                    .Gradient.Degree = 90
                    ' Removing the default stops leaves exactly the three stops added below, at
                    ' positions 0, 0.5 and 1.
                    .Gradient.ColorStops.Clear()
                End With
                With .FormatConditions(1).Interior.Gradient.ColorStops.Add(0)
                    .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
                    .TintAndShade = 0
                End With
                With .FormatConditions(1).Interior.Gradient.ColorStops.Add(0.5)
                    .Color = 5287936
                    .TintAndShade = 0
                End With
                With .FormatConditions(1).Interior.Gradient.ColorStops.Add(1)
                    .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
                    .TintAndShade = 0
                End With

                ' This second rule has the same condition as the first; only the color of its
                ' middle stop differs.
                .FormatConditions.Add(Type:=Excel.XlFormatConditionType.xlCellValue, Operator:=Excel.XlFormatConditionOperator.xlEqual, Formula1:="0")
                With .FormatConditions(2).Interior
                    .Pattern = Excel.XlPattern.xlPatternLinearGradient
                    .Gradient.Degree = 90
                    .Gradient.ColorStops.Clear()
                End With
                With .FormatConditions(2).Interior.Gradient.ColorStops.Add(0)
                    .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
                    .TintAndShade = 0
                End With
                With .FormatConditions(2).Interior.Gradient.ColorStops.Add(0.5)
                    .Color = 255
                    .TintAndShade = 0
                End With
                With .FormatConditions(2).Interior.Gradient.ColorStops.Add(1)
                    .ThemeColor = Excel.XlThemeColor.xlThemeColorDark1
                    .TintAndShade = 0
                End With

            End With

            ' As in the data bar routine, the caller's variable is cleared only when no error
            ' occurred.
            Rng = Nothing

            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "MsgBoxModeless")
        End Try

    End Sub

    ''' <summary>
    ''' Maps 1, 2 and 3 to "SMA", "EMA" and "WMA"; any other code returns Nothing. For example,
    ''' GetNameMethod(GetMethod(2)) gives "WMA".
    ''' </summary>
    Public Shared Function GetNameMethod(ByVal TypeMethod As Integer) As String

        Dim objTypeMethod As String = Nothing

        Select Case TypeMethod
            Case 1
                objTypeMethod = "SMA"
            Case 2
                objTypeMethod = "EMA"
            Case 3
                objTypeMethod = "WMA"
        End Select

        Return objTypeMethod

    End Function

    ''' <summary>
    ''' Shifts a zero-based choice to the one-based codes GetNameMethod expects. For example, 0
    ''' gives 1, which names "SMA", TA4Net's simple average. Anything outside 0 to 2 gives 0, which has no name.
    ''' </summary>
    Public Shared Function GetMethod(ByVal TypeMethod As Integer) As Integer
        Dim Method As Integer = 0

        Select Case TypeMethod
            Case 0
                Method = 1
            Case 1
                Method = 2
            Case 2
                Method = 3
        End Select

        Return Method

    End Function

    ''' <summary>
    ''' Reads the MainDir value under HKCU\Software\&lt;GroupNameProduct&gt;\DraviVan\AllPrograms. A
    ''' missing key, a missing value or an empty value all fall back to the user's Documents folder.
    ''' </summary>
    Public Shared Function PathToFolderAllFiles() As String

        Dim regKey As RegistryKey
        regKey = Registry.CurrentUser.OpenSubKey("Software\" & GroupNameProduct & "\DraviVan\AllPrograms")
        Dim strPathToFolderAllFiles As String

        If (regKey IsNot Nothing) Then

            Dim Path As String = CStr(regKey.GetValue("MainDir"))
            ' The key is closed before the value is tested, so both branches release it.
            regKey.Close()
            If (Not String.IsNullOrEmpty(Path)) Then
                strPathToFolderAllFiles = Path
            Else
                strPathToFolderAllFiles = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End If

        Else
            strPathToFolderAllFiles = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If

        Return strPathToFolderAllFiles

    End Function

    ''' <summary>
    ''' Despite the name, NaN entries become 0, not Nothing. For example, {1, NaN, 3} becomes {1, 0,
    ''' 3}. An empty array is left unchanged.
    ''' </summary>
    Public Shared Sub ReplaceValueNanToNull(ByRef Mas() As Double)

        Try
            Dim indx As Integer
            Dim objValue As Double
            ' Starting at LBound keeps indx matched to For Each order even when the array does not
            ' start at 0.
            indx = LBound(Mas)
            For Each objValue In Mas
                If Double.IsNaN(objValue) Then
                    Mas(indx) = 0
                End If
                indx = indx + 1
            Next
        Catch ex As Exception

        End Try


    End Sub

#End Region

End Class
