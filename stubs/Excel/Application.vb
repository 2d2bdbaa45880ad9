' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel): the application, its
' workbooks and worksheets, held in memory. Only the members the add-in calls are here.
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    Public Delegate Sub DocEvents_SelectionChangeEventHandler(Target As Range)

    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public Property ActiveWorkbook As Workbook
        Public Property Visible As Boolean
        Public Property ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property ActiveSheet As Object
            Get
                ' With no workbook added, ActiveWorkbook is Nothing and this throws, whereas
                ' Excel's ActiveSheet gives Nothing when no sheet is active.
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        ' An address on the active sheet, or on the sheet it names.
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Return ActiveWorkbook.Active.Range(Cell1, Cell2)
            End Get
        End Property

        ' Converts the absolute R1C1 references in Formula (R2C3) to A1 ones ($C$2), the only
        ' conversion the add-in asks for.
        Public Function ConvertFormula(Formula As Object, FromReferenceStyle As XlReferenceStyle, Optional ToReferenceStyle As Object = Nothing,
                                       Optional ToAbsolute As Object = Nothing, Optional RelativeTo As Object = Nothing) As Object
            ' ToReferenceStyle, ToAbsolute and RelativeTo are ignored, and relative references
            ' such as R[1]C are left as they are. Excel instead converts every reference according
            ' to those arguments.
            Return Regex.Replace(CStr(Formula), "R(\d+)C(\d+)", Function(m) "$" & ColumnName(CInt(m.Groups(2).Value)) & "$" & m.Groups(1).Value, RegexOptions.IgnoreCase)
        End Function
    End Class

    Public Class Workbooks
        Private ReadOnly App As Application

        Friend Sub New(App As Application)
            Me.App = App
        End Sub

        ' A new workbook with one empty sheet "Sheet1", which becomes the active workbook.
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            ' Template is ignored, unlike Excel's Workbooks.Add, which bases the new workbook on
            ' the template it is given.
            App.ActiveWorkbook = New Workbook
            Return App.ActiveWorkbook
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New Sheets
        Friend Active As Worksheet

        Friend Sub New()
            Active = New Worksheet(Me, "Sheet1")
            Worksheets.Items.Add(Active)
        End Sub

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return Active
            End Get
        End Property
    End Class

    Public Class Sheets
        Friend ReadOnly Items As New List(Of Worksheet)

        ' By name (any case, as Excel) or by 1-based position; an unknown name throws.
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If Not TypeOf Index Is String Then Return Items(CInt(Index) - 1)
                Dim s = Items.Find(Function(w) String.Equals(w.Name, Index, StringComparison.OrdinalIgnoreCase))
                If s Is Nothing Then Throw New ArgumentException("No sheet named " & Index)
                Return s
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend Const MaxRow As Integer = 1048576, MaxCol As Integer = 16384
        Public Property Name As String
        Friend ReadOnly Book As Workbook
        ' Cell values by Key(row, column); formats kept by address and property name.
        Friend ReadOnly Data As New Dictionary(Of Long, Object)
        Friend ReadOnly Kept As New Dictionary(Of String, Object)

        Public Event SelectionChange As DocEvents_SelectionChangeEventHandler

        Friend Sub New(Book As Workbook, Name As String)
            Me.Book = Book
            Me.Name = Name
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol)
            End Get
        End Property

        ' "A1", "$A$1:B5", "Sheet1!A1:B5", "'My Sheet'!A1" or a Range; with Cell2, the block
        ' spanning both.
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a = Part(Cell1)
                If Not Given(Cell2) Then Return a
                Dim b = Part(Cell2)
                Return a.Sheet.Block(Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
            End Get
        End Property

        Private Function Part(Cell As Object) As Range
            If TypeOf Cell Is Range Then Return Cell
            Dim m = Regex.Match(CStr(Cell).Trim, "^(?:(?:'((?:[^']|'')+)'|([^'!]+))!)?\$?([A-Z]{1,3})\$?(\d{1,7})(?::\$?([A-Z]{1,3})\$?(\d{1,7}))?$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New ArgumentException("Bad range address: " & CStr(Cell))
            Dim ws As Worksheet = Me
            If m.Groups(1).Success Or m.Groups(2).Success Then ws = Book.Worksheets(m.Groups(1).Value.Replace("''", "'") & m.Groups(2).Value)
            Dim r1 = CInt(m.Groups(4).Value), c1 = ColumnNumber(m.Groups(3).Value), r2 = r1, c2 = c1
            If m.Groups(5).Success Then r2 = CInt(m.Groups(6).Value) : c2 = ColumnNumber(m.Groups(5).Value)
            Return ws.Block(Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
        End Function

        Friend Function Block(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer) As Range
            If r1 < 1 Or c1 < 1 Or r2 > MaxRow Or c2 > MaxCol Then Throw New ArgumentException("Range outside the sheet")
            Return New Range(Me, r1, c1, r2, c2)
        End Function

        Friend Shared Function Key(r As Integer, c As Integer) As Long
            Return CLng(r) * 100000 + c
        End Function

        Friend Function GetCell(r As Integer, c As Integer) As Object
            Dim v As Object = Nothing
            Data.TryGetValue(Key(r, c), v)
            Return v
        End Function

        ' As in Excel, text that reads as a number is stored as a Double, and "" empties the cell.
        Friend Sub SetCell(r As Integer, c As Integer, v As Object)
            Dim d As Double
            If TypeOf v Is String AndAlso Double.TryParse(CStr(v), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then v = d
            If v Is Nothing OrElse "".Equals(v) Then Data.Remove(Key(r, c)) Else Data(Key(r, c)) = v
        End Sub

        Friend Sub OnSelect(Target As Range)
            RaiseEvent SelectionChange(Target)
        End Sub
    End Class

    Friend Module Args
        ' Missing.Value (= Type.Missing) and Nothing stand for an omitted argument.
        Friend Function Given(o As Object) As Boolean
            Return o IsNot Nothing AndAlso Not TypeOf o Is System.Reflection.Missing
        End Function

        Friend Function ColumnName(c As Integer) As String
            ColumnName = ""
            Do While c > 0
                ColumnName = ChrW(AscW("A"c) + (c - 1) Mod 26) & ColumnName
                c = (c - 1) \ 26
            Loop
        End Function

        Friend Function ColumnNumber(s As String) As Integer
            Dim n = 0
            For Each ch In s.ToUpperInvariant
                n = n * 26 + AscW(ch) - AscW("A"c) + 1
            Next
            Return n
        End Function
    End Module

End Namespace
