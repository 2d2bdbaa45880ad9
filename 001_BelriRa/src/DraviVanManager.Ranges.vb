' Finds the open, high, low, close, volume, adjusted close and open interest columns on the active
' Excel sheet by their header text, and checks, splits and converts range addresses before they
' are read. FindPriceRanges first asks LastUsedCellAddress for the bottom-right corner of the
' data, then scans the top rows from A1 and turns each matched header into a column range that
' ends at that corner's row. CheckRangeAddress, ErrorRange and CheckNumericData all resolve
' addresses through the shared MyExcelProperties.MyExcel application, and CheckNumericData leaves
' the first offending cell in the shared ErrorNotNumericAddress. The indicator wrappers call
' FreeVersionExpired before passing their data to mTA4Net.
Imports Microsoft.Office.Interop.Excel
Imports RefEditControl
Imports System.Windows.Forms
Imports EncryptData

Partial Public Class DraviVanManager

    ''' <summary>
    ''' FindPriceRanges scans the sheet from this cell; LastUsedCellAddress finds the last used cell
    ''' from it, or by the last cells that HeaderDate (any text) finds when the last cell is blank
    ''' or holds MsgNoRange.
    ''' </summary>
    Private Const AddrTicker As String = "A1"
    Private Const HeaderDate As String = "*"
    Private Const MsgNoRange As String = "#N/A"

    ''' <summary>
    ''' Fills each ByRef header field with a relative range running from the cell below its header
    ''' down to the last used row, and fills FieldTicker from the column just right of the data. A
    ''' field whose header is never found keeps the value the caller passed in.
    ''' </summary>
    Private Function FindPriceRanges(ByRef FieldHeaderOpen As String, ByRef FieldHeaderHigh As String, ByRef FieldHeaderLow As String, _
                                     ByRef FieldHeaderClose As String, ByRef FieldHeaderVolume As String, _
                                     ByRef FieldHeaderAdjClose As String, ByRef FieldHeaderOpenInterest As String, _
                                     ByRef FieldTicker As String) As Boolean
        ' Any exception ends in the empty Catch with False returned, but fields already assigned
        ' before the failure keep their new ranges.
        FindPriceRanges = False
        Dim xlsPrice As Worksheet
        Try
            Dim lastCellAddress As String = Nothing
            Dim lastRow As Integer = -1
            Dim headerRowLimit As Integer = 4
            Dim indexBeginPrice As Integer = -1
            Dim TextValue As String = Nothing
            xlsPrice = MyExcelProperties.MyExcel.ActiveWorkbook.ActiveSheet
            If xlsPrice IsNot Nothing Then
                With xlsPrice
                    lastCellAddress = LastUsedCellAddress(.Name, AddrTicker)
                    lastRow = .Range(lastCellAddress).Row
                    Dim lastColumn As Integer = .Range(lastCellAddress).Column
                    ' Only rows 1 to 5 of the ticker range are scanned for headers, because
                    ' the loop exits once indexRow passes headerRowLimit (4). Columns run from 1
                    ' to the last used column.
                    For indexRow As Integer = 1 To lastRow
                        For indexColumn As Integer = 1 To lastColumn
                            ' Headers match without regard to case because both sides are
                            ' uppercased. If one header text appears twice within the scanned
                            ' rows, the later cell, in row-then-column order, overwrites the
                            ' earlier range.
                            TextValue = UCase(.Range(AddrTicker).Cells(indexRow, indexColumn).Value)
                            Select Case TextValue

                                Case UCase(My.Settings.HeadersOpen)
                                    ' Rows are scanned top-down, so indexBeginPrice holds the
                                    ' topmost row in which any header matched. Its value of -1
                                    ' means that no header has been seen yet.
                                    If indexBeginPrice = -1 Then indexBeginPrice = indexRow
                                    ' Example: "Open" in row 2, column 3, with the last used cell
                                    ' at G100, gives "C3:C100". Cells is relative to A1 here, so
                                    ' it matches sheet coordinates.
                                    FieldHeaderOpen = .Range(AddrTicker).Cells(indexRow + 1, indexColumn).Address(False, False) & ":" & .Range(AddrTicker).Cells(lastRow, indexColumn).Address(False, False)

                                Case UCase(My.Settings.HeadersHigh)
                                    If indexBeginPrice = -1 Then indexBeginPrice = indexRow
                                    FieldHeaderHigh = .Range(AddrTicker).Cells(indexRow + 1, indexColumn).Address(False, False) & ":" & .Range(AddrTicker).Cells(lastRow, indexColumn).Address(False, False)

                                Case UCase(My.Settings.HeadersLow)
                                    If indexBeginPrice = -1 Then indexBeginPrice = indexRow
                                    FieldHeaderLow = .Range(AddrTicker).Cells(indexRow + 1, indexColumn).Address(False, False) & ":" & .Range(AddrTicker).Cells(lastRow, indexColumn).Address(False, False)

                                Case UCase(My.Settings.HeadersClose)
                                    If indexBeginPrice = -1 Then indexBeginPrice = indexRow
                                    FieldHeaderClose = .Range(AddrTicker).Cells(indexRow + 1, indexColumn).Address(False, False) & ":" & .Range(AddrTicker).Cells(lastRow, indexColumn).Address(False, False)

                                Case UCase(My.Settings.HeadersVolume)
                                    If indexBeginPrice = -1 Then indexBeginPrice = indexRow
                                    FieldHeaderVolume = .Range(AddrTicker).Cells(indexRow + 1, indexColumn).Address(False, False) & ":" & .Range(AddrTicker).Cells(lastRow, indexColumn).Address(False, False)

                                Case UCase(My.Settings.HeadersAdjClose)
                                    If indexBeginPrice = -1 Then indexBeginPrice = indexRow
                                    FieldHeaderAdjClose = .Range(AddrTicker).Cells(indexRow + 1, indexColumn).Address(False, False) & ":" & .Range(AddrTicker).Cells(lastRow, indexColumn).Address(False, False)

                                Case UCase(My.Settings.HeadersOpenInterest)
                                    If indexBeginPrice = -1 Then indexBeginPrice = indexRow
                                    FieldHeaderOpenInterest = .Range(AddrTicker).Cells(indexRow + 1, indexColumn).Address(False, False) & ":" & .Range(AddrTicker).Cells(lastRow, indexColumn).Address(False, False)
                            End Select
                        Next indexColumn
                        If indexRow > headerRowLimit Then Exit For
                    Next indexRow
                    ' Rows start at 1, so a value above zero means at least one header was found.
                    ' Only then does the function return True.
                    If indexBeginPrice > 0 Then
                        ' Example: headers in row 2 and last used cell G100 give FieldTicker
                        ' "H3:H100", the column one past the last used column.
                        FieldTicker = .Range(AddrTicker).Cells(indexBeginPrice + 1, lastColumn + 1).Address(False, False) _
                                    & ":" & .Range(AddrTicker).Cells(lastRow, lastColumn + 1).Address(False, False)
                        FindPriceRanges = True
                    End If
                End With
                xlsPrice = Nothing
            End If
        Catch ex As System.Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the relative address of the data's bottom-right cell on the named worksheet of the
    ''' active workbook, falling back to AddrTicker on any error.
    ''' </summary>
    Private Function LastUsedCellAddress(mName As String, AddrTicker As String) As String
        ' These locals carry the numeric values of the Excel constants with the same names, so
        ' that SpecialCells and Find receive plain Integers.
        Dim xlCellTypeLastCell As Integer = 11
        Dim xlByRows As Integer = 1
        Dim xlPrevious As Integer = 2
        Dim xlByColumns As Integer = 2
        Dim LastCell As String = Nothing
        Dim StrOut As String = AddrTicker
        On Error GoTo ExitError
        LastUsedCellAddress = AddrTicker

        Dim xls As Microsoft.Office.Interop.Excel.Worksheet = MyExcelProperties.MyExcel.Worksheets.Item(mName)
        Dim XRange As String
        With xls
            ' SpecialCells(xlCellTypeLastCell) gives the last used cell of the range, which serves as the
            ' bottom-right corner of the data.
            XRange = .Range(AddrTicker).SpecialCells(xlCellTypeLastCell).Address(RowAbsolute:=False, ColumnAbsolute:=False)
            LastCell = CStr(.Range(XRange).Value)
            ' A last cell equal to AddrTicker means the sheet holds nothing beyond that first
            ' cell, so it is returned as is.
            If XRange = AddrTicker Then
                LastUsedCellAddress = XRange
            Else
                ' When the last cell is blank or holds MsgNoRange, the corner is rebuilt
                ' instead. Searching backwards from the sheet's last cell, it takes the row of
                ' the last used cell by rows and the column of the last used cell by columns.
                If LastCell = String.Empty Or LastCell = MsgNoRange Then
                    ' The "*" pattern matches any cell with content. Example: SpecialCells reports
                    ' F120, but that cell is blank; the last filled row is 98 and the last filled
                    ' column is D, giving "D98". On a sheet with no content, Find returns Nothing,
                    ' .Row raises, and control jumps to ExitError.
                    Dim indexRow As Integer = .Cells.Find(What:=HeaderDate, After:=.Cells.SpecialCells(xlCellTypeLastCell),
                                                          SearchOrder:=xlByRows, SearchDirection:=xlPrevious).Row
                    Dim lastColumn As Integer = .Cells.Find(What:=HeaderDate, After:=.Cells.SpecialCells(xlCellTypeLastCell),
                                                          SearchOrder:=xlByColumns, SearchDirection:=xlPrevious).Column
                    LastUsedCellAddress = .Cells(indexRow, lastColumn).Address(False, False)
                Else
                    LastUsedCellAddress = .Range(AddrTicker).SpecialCells(xlCellTypeLastCell).Address(RowAbsolute:=False, ColumnAbsolute:=False)
                End If
            End If
        End With
        xls = Nothing
        Exit Function
' Every runtime error lands here and returns the AddrTicker passed in, which FindPriceRanges then
' treats as both the first and the last cell.
ExitError:
        Err.Clear()
        LastUsedCellAddress = StrOut
    End Function

    ''' <summary>
    ''' True only when ErrorRange reports that Excel can resolve the text as a range. FieldRange
    ''' itself is left unchanged.
    ''' </summary>
    Public Shared Function CheckRangeAddress(ByRef FieldRange As String) As Boolean
        CheckRangeAddress = False
        If ErrorRange(FieldRange) Then Exit Function
        CheckRangeAddress = True
    End Function

    ''' <summary>
    ''' Returns True when every non-blank cell holds a number or numeric text. On the first cell
    ''' that fails, its relative address is stored in ErrorNotNumericAddress, which is cleared at
    ''' the start of each call.
    ''' </summary>
    Public Shared Function CheckNumericData(ByRef InputRange As String) As Boolean
        ErrorNotNumericAddress = Nothing
        CheckNumericData = False
        Try
            Dim CheckData As Object
            Dim xlRange As Microsoft.Office.Interop.Excel.Range = MyExcelProperties.MyExcel.Range(InputRange, Type.Missing)
            CheckData = xlRange.Value
            Dim rij As Integer
            Dim kol As Integer
            ' A single empty cell returns False with no address stored, so a caller cannot tell it
            ' apart from an exception by ErrorNotNumericAddress alone.
            If CheckData Is Nothing Then Exit Function
            If IsArray(CheckData) Then
                ' The Value array of a multi-cell range is 1-based in both dimensions, so rij and
                ' kol index xlRange.Cells directly when the failing address is reported.
                For rij = LBound(CheckData, 1) To UBound(CheckData, 1)
                    For kol = LBound(CheckData, 2) To UBound(CheckData, 2)
                        'check cell For "nothing"
                        If CheckData(rij, kol) Is Nothing Then
                            Continue For
                        Else
                            'check value of cell; an error value (#N/A, #DIV/0!) comes as an Integer code
                            If Not IsNumeric(CheckData(rij, kol)) OrElse TypeOf CheckData(rij, kol) Is Integer Then
                                ErrorNotNumericAddress = xlRange.Cells(rij, kol).Address(False, False)
                                Exit Function
                            End If
                        End If
                    Next
                Next
                ' Blank cells are skipped, so a multi-cell range that is entirely empty still
                ' returns True.
                CheckNumericData = True
            ElseIf Not IsNumeric(CheckData) OrElse TypeOf CheckData Is Integer Then
                ErrorNotNumericAddress = InputRange
                Exit Function
            Else
                CheckNumericData = True
            End If
        Catch ex As System.Exception
            CheckNumericData = False
        End Try
    End Function

    ''' <summary>
    ''' True when Application.Range throws on the address, for example on malformed text or an
    ''' unknown sheet. Otherwise False.
    ''' </summary>
    Public Shared Function ErrorRange(ByRef AddressRange As String) As Boolean
        Try
            ErrorRange = True
            Dim xlRange As Microsoft.Office.Interop.Excel.Range = MyExcelProperties.MyExcel.Range(AddressRange, Type.Missing)
            ErrorRange = False
        Catch ex As System.Exception
            ErrorRange = True
        End Try
    End Function

    ''' <summary>
    ''' Example: "'My Data'!B2:D10" gives SheetName "My Data", FirstCell "B2" and LastCell "D10".
    ''' Without a "!", the active sheet's name is used. A single cell such as "A1" sets both
    ''' FirstCell and LastCell to "A1".
    ''' </summary>
    Public Shared Function SplitRangeReference(ByVal app As Microsoft.Office.Interop.Excel.Application, ByVal Reference As String, _
                                               Optional ByRef SheetName As String = Nothing, _
                                               Optional ByRef FirstCell As String = Nothing, _
                                               Optional ByRef LastCell As String = Nothing) As Boolean
        ' Reference is passed ByVal, so the A1 conversion never changes the caller's string.
        Reference = ConvertR1C1toA1(app, Reference)
        Dim ExclamPos As Long = InStr(Reference, "!", CompareMethod.Text)
        If ExclamPos > 0 Then
            SheetName = Mid(Reference, 1, ExclamPos - 1)
            SheetName = Replace(SheetName, "'", String.Empty)
        Else
            SheetName = app.ActiveWorkbook.ActiveSheet.Name
        End If

        ' An address that cannot be resolved raises from app.Range out of this function, because
        ' it has no error handler.
        Dim xlRange As Microsoft.Office.Interop.Excel.Range = app.Range(Reference, Type.Missing)
        FirstCell = xlRange.Cells(1, 1).Address(False, False)
        Dim NumRowsRange, NumColsRange As Long
        NumRowsRange = xlRange.Rows.Count
        NumColsRange = xlRange.Columns.Count
        LastCell = xlRange.Cells(NumRowsRange, NumColsRange).Address(False, False)

        xlRange = Nothing
        SplitRangeReference = True
    End Function

    ''' <summary>
    ''' Converts a reference written in R1C1 style to A1 style when the workbook uses R1C1. If
    ''' ConvertFormula fails, the input assigned on the first line is returned unchanged.
    ''' </summary>
    Public Shared Function ConvertR1C1toA1(app As Microsoft.Office.Interop.Excel.Application, iAddress As String) As String
        ConvertR1C1toA1 = iAddress
        On Error GoTo ConvertIaddressExit
        ' In A1 style the input is returned untouched.
        If app.ReferenceStyle = XlReferenceStyle.xlR1C1 Then
            ' A sheet prefix is kept, so SplitRangeReference reports and resolves the sheet named.
            ConvertR1C1toA1 = app.ConvertFormula(Formula:=iAddress, FromReferenceStyle:=XlReferenceStyle.xlR1C1, ToReferenceStyle:=XlReferenceStyle.xlA1)
        End If
' The label is also reached on the normal path, so Err.Clear runs on every call.
ConvertIaddressExit:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns True only after showing the expiry message and calling RunRegistration. Every other
    ''' path reaches the final line and returns False.
    ''' </summary>
    Private Shared Function FreeVersionExpired() As Boolean
        FreeVersionExpired = True
        Dim rResult As New EncryptData.cReg(GroupNameProduct, secredIDstring)
        If rResult.IsTrial Then
            If rResult.RestDays <= 0 Then
                MsgBox(TextTrialExpired, MsgBoxStyle.Information, String.Empty)
                RunRegistration()
                Exit Function
            ElseIf rResult.RestDays <= 2 Then
                MsgBox(TextTrialPeriod & rResult.RestDays, MsgBoxStyle.Information, String.Empty)
            End If

        Else
            Select Case rResult.AllowedOptions
                ' AllowedOptions values 1 and 65 skip the remaining-days check entirely, while any
                ' other value runs the same check that trial installs run.
                Case 1, 65

                Case Else
                    If rResult.RestDays <= 0 Then
                        MsgBox(TextTrialExpired, MsgBoxStyle.Information, String.Empty)
                        RunRegistration()
                        Exit Function
                    ElseIf rResult.RestDays <= 2 Then
                        MsgBox(TextTrialPeriod & rResult.RestDays, MsgBoxStyle.Information, String.Empty)
                    End If
            End Select
        End If
        FreeVersionExpired = False
    End Function

    ''' <summary>
    ''' Returns the ArrayFunctions entry at indexKey when the array's lower bound is zero or less
    ''' and indexKey is within the upper bound; otherwise it returns Nothing. Example: with bounds 0
    ''' to 9, indexKey 3 returns the fourth entry and indexKey 10 returns Nothing.
    ''' </summary>
    Public Shared Function FindNameFunctions(ByRef indexKey As Integer) As String
        FindNameFunctions = Nothing
        If LBound(ArrayFunctions) <= 0 And indexKey <= UBound(ArrayFunctions) Then
            FindNameFunctions = ArrayFunctions(indexKey)
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when FreeVersionExpired is True. A failure inside mTA4Net is shown in a
    ''' message box and also yields Nothing, so callers must test the result before using it.
    ''' </summary>
    Public Shared Function Acceleration(ByVal CL() As Double, _
                                        Optional ByVal Lag As Integer = 14) As Double()
        Acceleration = Nothing
        If FreeVersionExpired() Then Exit Function

        Try
            Acceleration = mTA4Net.Acceleration(CL, Lag)
        Catch ex As System.Exception
            MsgBox("Error Run to Acceleration: " & ex.Message, MsgBoxStyle.Critical, "Check libraries TA4net.dll")
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as Acceleration, passing the two-dimensional HLOCV array to mTA4Net
    ''' unchanged.
    ''' </summary>
    Public Shared Function AccumulationDistribution(HLOCV As Double(,)) As Double()
        AccumulationDistribution = Nothing
        If FreeVersionExpired() Then Exit Function

        Try
            AccumulationDistribution = mTA4Net.AccumulationDistribution(HLOCV)

        Catch ex As System.Exception
            MsgBox("Error Run to AccumulationDistribution: " & ex.Message, MsgBoxStyle.Critical, "Check libraries TA4net.dll")
        End Try
    End Function

    ''' <summary>
    ''' Unlike the two wrappers above, it calls mTA4Net without first checking FreeVersionExpired.
    ''' Errors are still reported by message box and return Nothing.
    ''' </summary>
    Public Shared Function AdvanceDeclineLine(CL As Double()) As Double()
        AdvanceDeclineLine = Nothing

        Try
            AdvanceDeclineLine = mTA4Net.AdvanceDeclineLine(CL)
        Catch ex As System.Exception
            MsgBox("Error Run to AdvanceDeclineLine: " & ex.Message, MsgBoxStyle.Critical, "Check libraries TA4net.dll")
        End Try
    End Function

End Class
