Imports System.Globalization
Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' Tools > Language: the ribbon's drop-down lists the culture folders beside the add-in; a pick
''' switches the texts of open and later forms and is applied again on the next start.
''' </summary>
Public Class LanguageTests
    Implements IDisposable

    Public Sub New()
        Host.Program.StartAddIn(Host.Program.OpenCsv("sample.csv"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Pick("en")
    End Sub

    Private Shared Sub Pick(ByVal culture As String)
        CType(Host.Program.FindControl(Host.Program.Ribbon, "btnLanguage"), RibbonButton).PerformClick()
        Dim languages As RibbonDropDown = Host.Program.FindControl(Host.Program.Ribbon, "cboxLanguage")
        languages.SelectItem(languages.Items.FindIndex(Function(item) item.Tag IsNot Nothing AndAlso item.Tag.Name = culture))
    End Sub

    <Fact>
    Public Sub LookupGivesTheCultureTextOrTheDefault()
        BelriRa.CultureHelper.ApplyCulture(New CultureInfo("ru"))
        Assert.Equal("Заполните все поля.", BelriRa.ProcessUICult.GetString(73, "x"))
        Assert.Equal("default", BelriRa.ProcessUICult.GetString(9999, "default"))
        BelriRa.CultureHelper.ApplyCulture(New CultureInfo("en-US"))
        Assert.Equal("Fill in all fields.", BelriRa.ProcessUICult.GetString(73, "x"))
    End Sub

    <Fact>
    Public Sub PickedLanguageReachesOpenFormsAndTheNextStart()
        Dim languages As RibbonDropDown = Host.Program.FindControl(Host.Program.Ribbon, "cboxLanguage")
        Assert.Equal({"English", "Russian"}, languages.Items.Select(Function(item) item.Label).OrderBy(Function(label) label))
        Using settings As New BelriRa.SettingsForm
            settings.Show()
            Pick("ru")
            Assert.False(languages.Visible)
            Assert.Equal(BelriRa.ProcessUICult.GetString(16, ""), settings.Text)
            Assert.NotEqual("Settings", settings.Text)
            Pick("en")
            Assert.Equal("Settings", settings.Text)
        End Using
        Pick("ru")
        Host.Program.StartAddIn(Host.Program.OpenCsv("sample.csv"))
        Assert.Equal("ru", CultureInfo.CurrentUICulture.Name)
        ' The saved culture wins over a saved index that points at another item.
        Dim english As Integer = languages.Items.FindIndex(Function(item) item.Tag.Name = "en")
        CType(Type.GetType("DraviVanPackage2010.My.MySettings, DraviVanPackage2010").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)("LanguageIndex") = english
        Host.Program.StartAddIn(Host.Program.OpenCsv("sample.csv"))
        Assert.Equal("ru", CultureInfo.CurrentUICulture.Name)
    End Sub

    ''' <summary>A pick puts the prompt in that language into the wizard's and Group Run's description box, also an empty one.</summary>
    <Fact>
    Public Sub DescriptionBoxesTakeThePickedLanguage()
        Using wizard As New BelriRa.WizardForm, group As New BelriRa.GroupRunForm
            wizard.Show()
            group.Show()
            wizard.RichTextBoxDescription.Text = ""
            Pick("ru")
            Assert.Equal(BelriRa.ProcessUICult.GetString(38, ""), wizard.RichTextBoxDescription.Text)
            Assert.Equal(BelriRa.ProcessUICult.GetString(38, ""), group.RichTextBoxDescription.Text)
        End Using
    End Sub
End Class
