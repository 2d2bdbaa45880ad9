' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel): Range, a block of cells
' on an in-memory worksheet. Formats are kept per address; there is no calculation engine.
Namespace Microsoft.Office.Interop.Excel

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R1, C1, R2, C2, Unit As Integer   ' Unit: 0 cells, 1 rows, 2 columns (for Count)

        Friend Sub New(Sheet As Worksheet, R1 As Integer, C1 As Integer, R2 As Integer, C2 As Integer, Optional Unit As Integer = 0)
            Me.Sheet = Sheet : Me.R1 = R1 : Me.C1 = C1 : Me.R2 = R2 : Me.C2 = C2 : Me.Unit = Unit
        End Sub

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return Sheet
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, 1)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, 2)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case Unit
                    Case 1 : Return R2 - R1 + 1
                    Case 2 : Return C2 - C1 + 1
                    Case Else : Return (R2 - R1 + 1) * (C2 - C1 + 1)
                End Select
            End Get
        End Property

        ' Cells(r, c) counts from the first cell and may leave the block. Cells(n) counts
        ' row by row across the block's columns, so Cells(0) is the cell just before the first.
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                If Given(ColumnIndex) Then Return Sheet.Block(R1 + CInt(RowIndex) - 1, C1 + CInt(ColumnIndex) - 1, R1 + CInt(RowIndex) - 1, C1 + CInt(ColumnIndex) - 1)
                Dim n = CInt(RowIndex) - 1, w = C2 - C1 + 1, q = CInt(Math.Floor(n / w))
                Return Sheet.Block(R1 + q, C1 + n - q * w, R1 + q, C1 + n - q * w)
            End Get
        End Property

        ' A scalar for one cell, else a 1-based Object(rows, columns). Set with a scalar to fill
        ' every cell, or with a 2-D array of any lower bounds (the overlapping part is written).
        Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                If R1 = R2 And C1 = C2 Then Return Sheet.GetCell(R1, C1)
                Dim a = Array.CreateInstance(GetType(Object), {R2 - R1 + 1, C2 - C1 + 1}, {1, 1})
                For r = R1 To R2
                    For c = C1 To C2
                        a.SetValue(Sheet.GetCell(r, c), r - R1 + 1, c - C1 + 1)
                    Next
                Next
                Return a
            End Get
            Set(v As Object)
                Dim a = TryCast(v, Array)
                For r = R1 To R2
                    For c = C1 To C2
                        If a Is Nothing OrElse a.Rank <> 2 Then
                            Sheet.SetCell(r, c, v)
                        ElseIf r - R1 < a.GetLength(0) And c - C1 < a.GetLength(1) Then
                            Sheet.SetCell(r, c, a.GetValue(a.GetLowerBound(0) + r - R1, a.GetLowerBound(1) + c - C1))
                        End If
                    Next
                Next
            End Set
        End Property

        ' "$A$1" or "$A$1:$B$3"; False makes the row or column part relative (A1).
        Public Function Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True,
                                Optional ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1,
                                Optional External As Object = False, Optional RelativeTo As Object = Nothing) As String
            Dim ra = Not Given(RowAbsolute) OrElse CBool(RowAbsolute), ca = Not Given(ColumnAbsolute) OrElse CBool(ColumnAbsolute)
            Dim one = Function(r As Integer, c As Integer) If(ca, "$", "") & ColumnName(c) & If(ra, "$", "") & r
            Return one(R1, C1) & If(R1 = R2 And C1 = C2, "", ":" & one(R2, C2))
        End Function

        ' Only xlCellTypeLastCell (11): the last used row and column of the sheet.
        Public Function SpecialCells(Type As Integer, Optional Value As Object = Nothing) As Range
            If Type <> 11 Then Throw New NotSupportedException("SpecialCells(" & Type & ")")
            Dim r = 1, c = 1
            For Each k In Sheet.Data.Keys
                r = Math.Max(r, CInt(k \ 100000)) : c = Math.Max(c, CInt(k Mod 100000))
            Next
            Return New Range(Sheet, r, c, r, c)
        End Function

        ' Searches the block's used cells for What (part of the text unless LookAt is xlWhole = 1,
        ' any case unless MatchCase, * for any text and ? for any one character), starting after
        ' After (default: the first cell) by rows (SearchOrder 1) or columns (2), forwards
        ' (SearchDirection 1) or backwards (2), wrapping around. Nothing when no cell matches.
        Public Function Find(What As Object, Optional After As Object = Nothing, Optional LookIn As Object = Nothing, Optional LookAt As Object = Nothing,
                             Optional SearchOrder As Object = Nothing, Optional SearchDirection As Object = Nothing, Optional MatchCase As Object = Nothing) As Range
            Dim byCols = Given(SearchOrder) AndAlso CInt(SearchOrder) = 2, back = Given(SearchDirection) AndAlso CInt(SearchDirection) = 2
            Dim options = Text.RegularExpressions.RegexOptions.Singleline Or If(Given(MatchCase) AndAlso CBool(MatchCase), 0, Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim pattern = Text.RegularExpressions.Regex.Escape(CStr(What)).Replace("\*", ".*").Replace("\?", ".")
            If Given(LookAt) AndAlso CInt(LookAt) = 1 Then pattern = "^" & pattern & "$"
            Dim order = Function(r As Long, c As Long) If(byCols, c * 10000000 + r, r * 100000 + c)
            Dim a As Range = If(Given(After), CType(After, Range), Me)
            Dim start = order(a.R1, a.C1), hits As New SortedList(Of Long, Long)
            For Each kv In Sheet.Data
                Dim r = kv.Key \ 100000, c = kv.Key Mod 100000, t = CStr(kv.Value)
                If r < R1 Or r > R2 Or c < C1 Or c > C2 Then Continue For
                If Text.RegularExpressions.Regex.IsMatch(t, pattern, options) Then hits.Add(order(r, c), kv.Key)
            Next
            If hits.Count = 0 Then Return Nothing
            Dim keys = hits.Keys, pick = If(back, keys.LastOrDefault(Function(k) k < start), keys.FirstOrDefault(Function(k) k > start))
            If pick = 0 Then pick = If(back, keys.Last, keys.First)
            Dim key = hits(pick)
            Return New Range(Sheet, CInt(key \ 100000), CInt(key Mod 100000), CInt(key \ 100000), CInt(key Mod 100000))
        End Function

        ' Selecting raises the sheet's SelectionChange with this range.
        Public Sub [Select]()
            Sheet.OnSelect(Me)
        End Sub

        Public Sub Calculate()
        End Sub

        Public ReadOnly Property Borders As Borders
            Get
                Return Kept("Borders", Function() New Borders)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return Kept("Font", Function() New Font)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return Kept("Interior", Function() New Interior)
            End Get
        End Property

        Public ReadOnly Property FormatConditions As FormatConditions
            Get
                Return Kept("FormatConditions", Function() New FormatConditions)
            End Get
        End Property

        Public Property NumberFormat As Object
            Get
                Return Kept("NumberFormat")
            End Get
            Set(v As Object)
                Sheet.Kept(Address() & "|NumberFormat") = v
            End Set
        End Property

        Public Property FormulaArray As Object
            Get
                Return Kept("FormulaArray")
            End Get
            Set(v As Object)
                Sheet.Kept(Address() & "|FormulaArray") = v
            End Set
        End Property

        Public Property HorizontalAlignment As Object
            Get
                Return Kept("HorizontalAlignment")
            End Get
            Set(v As Object)
                Sheet.Kept(Address() & "|HorizontalAlignment") = v
            End Set
        End Property

        ' What the sheet keeps for this address under Name, made by Make the first time.
        Private Function Kept(Name As String, Optional Make As Func(Of Object) = Nothing) As Object
            Dim k = Address() & "|" & Name, o As Object = Nothing
            If Not Sheet.Kept.TryGetValue(k, o) AndAlso Make IsNot Nothing Then o = Make() : Sheet.Kept(k) = o
            Return o
        End Function
    End Class

End Namespace
