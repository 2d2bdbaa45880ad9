''' <summary>
''' The range picker: collapsed to its short form, it takes the range selected on the sheet and
''' hands it back when expanded again.
''' </summary>
Public Class RefEditTests
    <Fact>
    Public Sub CollapsedPickerTakesTheSelectedRange()
        Dim app As Microsoft.Office.Interop.Excel.Application = Host.Program.OpenCsv("sample.csv")
        Using form As New Form, picker As New RefEditControl.Excel2010RefEdit
            picker.Connection = app
            picker.ParentFormRefEdit = form
            form.Controls.Add(picker)
            form.Show()
            CType(picker.Controls.Find("btnState", True)(0), Button).PerformClick()
            Application.DoEvents()
            Dim shortForm As Form = Application.OpenForms.OfType(Of RefEditControl.ShortForm).Single()
            Assert.False(form.Visible)

            app.Range("C2:C81").Select()
            CType(shortForm.Controls.Find("btnState", True)(0), Button).PerformClick()
            Application.DoEvents()
            Assert.True(form.Visible)
            Assert.Equal("C2:C81", picker.RefEditValue)
        End Using
    End Sub
End Class
