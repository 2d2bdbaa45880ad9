' Host example: does Excel's part for the add-in, on the Excel stand-in. It opens a CSV file as the
' active worksheet, loads the add-in through its start class (ThisAddIn), then either clicks the
' named ribbon control, so that its dialogs open on screen, or calls the named worksheet macro on
' the add-in's automation object. At the end it prints the sheet's used cells, or the macro's
' result, as CSV.
'   Host <file.csv> click <control name>
'   Host <file.csv> macro <macro name> [range address | number] ...
Imports System.Globalization
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools.Ribbon

Public Module Program

    Sub Main(ByVal args As String())
        Dim app As Excel.Application = OpenCsv(args(0))
        Dim addIn As DraviVanPackage2010.ThisAddIn = StartAddIn(app)

        If args(1) = "click" Then
            Dim control As RibbonControl = FindControl(Ribbon, args(2))
            If TypeOf control Is RibbonDropDown Then
                CType(control, RibbonDropDown).SelectItem(CInt(args(3)))
            Else
                CType(control, RibbonButton).PerformClick()
            End If
            Dim sheet As Excel.Worksheet = app.ActiveSheet
            PrintCsv(sheet.Range("A1", sheet.Cells.SpecialCells(11)).Value)
        Else
            Dim arguments As New List(Of Object)
            For Each text As String In args.Skip(3)
                Dim number As Double
                If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then
                    arguments.Add(If(number = Math.Floor(number), CObj(CInt(number)), number))
                Else
                    arguments.Add(app.Range(text))
                End If
            Next
            PrintCsv(CallByName(addIn.RequestComAddInAutomationService(), args(2), CallType.Method, arguments.ToArray()))
        End If
    End Sub

    ''' <summary>The ribbon of the add-in that StartAddIn loaded.</summary>
    Public Ribbon As RibbonBase

    ''' <summary>A new workbook whose active sheet holds the CSV file, numbers as numbers.</summary>
    Public Function OpenCsv(ByVal path As String) As Excel.Application
        Dim app As New Excel.Application
        app.Workbooks.Add()
        Dim sheet As Excel.Worksheet = app.ActiveSheet
        Dim lines As String() = IO.File.ReadAllLines(path)
        For r As Integer = 0 To lines.Length - 1
            Dim fields As String() = lines(r).Split(","c)
            For c As Integer = 0 To fields.Length - 1
                sheet.Cells(r + 1, c + 1).Value = ToValue(fields(c))
            Next
        Next
        Return app
    End Function

    ''' <summary>Loads the add-in as Excel does: its start, then its ribbon and the ribbon's Load.</summary>
    Public Function StartAddIn(ByVal app As Excel.Application) As DraviVanPackage2010.ThisAddIn
        Dim addIn As New DraviVanPackage2010.ThisAddIn(app)
        addIn.Startup()
        Ribbon = addIn.CreateRibbonExtensibilityObject()
        Ribbon.PerformLoad()
        Return addIn
    End Function

    Private Function ToValue(ByVal text As String) As Object
        Dim number As Double
        If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return number
        Return text
    End Function

    Public Function FindControl(ByVal ribbon As RibbonBase, ByVal name As String) As RibbonControl
        For Each tab As RibbonTab In ribbon.Tabs
            For Each group As RibbonGroup In tab.Groups
                For Each item As RibbonControl In group.Items
                    If item.Name = name Then Return item
                    If TypeOf item Is RibbonMenu Then
                        For Each menuItem As RibbonControl In CType(item, RibbonMenu).Items
                            If menuItem.Name = name Then Return menuItem
                        Next
                    End If
                Next
            Next
        Next
        Throw New ArgumentException("No ribbon control named " & name)
    End Function

    Private Sub PrintCsv(ByVal values As Object(,))
        For r As Integer = values.GetLowerBound(0) To values.GetUpperBound(0)
            Dim fields As New List(Of String)
            For c As Integer = values.GetLowerBound(1) To values.GetUpperBound(1)
                fields.Add(Convert.ToString(values(r, c), CultureInfo.InvariantCulture))
            Next
            Console.WriteLine(String.Join(",", fields))
        Next
    End Sub

End Module
