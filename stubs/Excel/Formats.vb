' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel): borders, font, fill and
' conditional formats. They keep what they are given; nothing is drawn or evaluated.
Namespace Microsoft.Office.Interop.Excel

    Public Class Borders
        Private ReadOnly Items As New Dictionary(Of XlBordersIndex, Border)

        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                If Not Items.ContainsKey(Index) Then Items(Index) = New Border
                Return Items(Index)
            End Get
        End Property
    End Class

    ' A new border is Excel's blank one: no line, thin, automatic colour.
    Public Class Border
        Public Property LineStyle As Object = CInt(XlLineStyle.xlLineStyleNone)
        Public Property Weight As Object = CInt(XlBorderWeight.xlThin)
        Public Property ColorIndex As Object = CInt(Constants.xlAutomatic)
    End Class

    ''' <summary>
    ''' Color and ColorIndex read as Nothing until assigned, here and in Interior, whereas Excel
    ''' reports the cells' current formatting.
    ''' </summary>
    Public Class Font
        Public Property Color As Object
        Public Property ColorIndex As Object
    End Class

    Public Class Interior
        Public Property Color As Object
        Public Property ColorIndex As Object
        Public Property TintAndShade As Object
        Public Property Pattern As Object
        Public ReadOnly Property Gradient As New LinearGradient
    End Class

    Public Class LinearGradient
        Public Property Degree As Object
        Public ReadOnly Property ColorStops As New ColorStops
    End Class

    Public Class ColorStops
        Private ReadOnly Items As New List(Of ColorStop)

        Public Function Add(Position As Double) As ColorStop
            Dim s As New ColorStop With {.Position = Position}
            Items.Add(s)
            Return s
        End Function

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
    End Class

    Public Class ColorStop
        Public Property Position As Double
        Public Property Color As Object
        Public Property ThemeColor As Object
        Public Property TintAndShade As Object
    End Class

    Public Class FormatConditions
        Friend ReadOnly Items As New List(Of Object)

        ' Parameters in Excel's order, since callers pass them by position.
        Public Function Add([Type] As XlFormatConditionType, Optional [Operator] As Object = Nothing, Optional Formula1 As Object = Nothing,
                            Optional Formula2 As Object = Nothing, Optional [String] As Object = Nothing, Optional TextOperator As Object = Nothing) As Object
            ' As Excel, an expression rule needs its formula.
            If [Type] = XlFormatConditionType.xlExpression AndAlso Not Given(Formula1) Then Throw New ArgumentException("Formula1 is required")
            ' Formulas are stored without a check; Excel raises an error when Formula1 or Formula2
            ' cannot be parsed as a formula.
            Dim f As New FormatCondition With {.Type = [Type], .Operator = [Operator], .Formula1 = Formula1, .Formula2 = Formula2, .Text = [String], .TextOperator = TextOperator}
            Items.Add(f)
            Return f
        End Function

        Public Function AddDatabar() As Object
            Dim d As New Databar With {.Owner = Items}
            Items.Add(d)
            Return d
        End Function

        Public Sub Delete()
            Items.Clear()
        End Sub

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Return Items(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Excel's FormatCondition also offers Delete, Modify and SetFirstPriority; this stub keeps
    ''' only the properties.
    ''' </summary>
    Public Class FormatCondition
        Public Property Type As Object
        Public Property [Operator] As Object
        Public Property Formula1 As Object
        Public Property Formula2 As Object
        Public Property Text As Object
        Public Property TextOperator As Object
        Public ReadOnly Property Interior As New Interior
    End Class

    Public Class Databar
        Friend Owner As List(Of Object)
        Public Property ShowValue As Object
        Public Property BarFillType As Object
        Public Property Direction As Object
        Public Property AxisPosition As Object
        Public ReadOnly Property MinPoint As New ConditionValue
        Public ReadOnly Property MaxPoint As New ConditionValue
        Public ReadOnly Property BarColor As New FormatColor
        Public ReadOnly Property AxisColor As New FormatColor
        Public ReadOnly Property NegativeBarFormat As New NegativeBarFormat
        Public ReadOnly Property BarBorder As New DataBarBorder

        ' Moves this rule to the front of its range's conditions.
        Public Sub SetFirstPriority()
            ' Excel ranks priority across every rule on the worksheet; this stub only reorders the
            ' list kept for this one address.
            Owner.Remove(Me)
            Owner.Insert(0, Me)
        End Sub
    End Class

    Public Class ConditionValue
        Public Property Type As Object
        Public Property Value As Object

        Public Sub Modify(NewType As XlConditionValueTypes, Optional NewValue As Object = Nothing)
            Type = NewType
            Value = NewValue
        End Sub
    End Class

    Public Class FormatColor
        Public Property Color As Object
        Public Property TintAndShade As Object
    End Class

    Public Class NegativeBarFormat
        Public Property ColorType As Object
        Public ReadOnly Property Color As New FormatColor
    End Class

    Public Class DataBarBorder
        Public Property Type As Object
    End Class

End Namespace
