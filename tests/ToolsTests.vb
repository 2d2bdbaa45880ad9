Imports Microsoft.Win32

''' <summary>
''' The Tools menu: Registration, Check for new version and Help, clicked on the ribbon.
''' </summary>
Public Class ToolsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh instance, so the add-in is started on the sample sheet before every
    ''' test.
    ''' </summary>
    Public Sub New()
        Host.Program.StartAddIn(Host.Program.OpenCsv("sample.csv"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Undoes what a test may have set: the test registration, then the product's registry
        ' tree; False means an absent key throws nothing.
        EncryptData.cReg.ResetForTest()
        Registry.CurrentUser.DeleteSubKeyTree("Software\DraviVanPro", False)
    End Sub

    Private Shared Sub Fill(ByVal form As Form, ByVal name As String, ByVal text As String)
        ' Searches nested controls too and takes the first match; an unknown name throws because
        ' the found array is empty.
        form.Controls.Find(name, True)(0).Text = text
    End Sub

    <Fact>
    Public Sub RegistrationRefusesEmptyFieldsAndEveryKey()
        Dim seen As List(Of String) = Dialogs.Click("Registration",
            Sub(form)
                ' The handler runs for every window shown during the click, message boxes
                ' included; only the registration form is filled in.
                If Not TypeOf form Is RegistrationForm.RegistrationForm Then Return
                Dim register As Button = form.Controls.Find("buttonRegister", True)(0)
                ' The first click has every field empty and should give the field error; the
                ' second has filled fields with a made-up key and should give the registration
                ' error.
                register.PerformClick()
                Fill(form, "textName", "A User")
                Fill(form, "textEmail", "user@example.org")
                Fill(form, "textKey", "ABCDE-FGHIJ-KLMNO-PQRST-UVWXY")
                register.PerformClick()
            End Sub)
        ' Entries are "title|text": the form itself, then the two messages in click order.
        Assert.Equal({"DraviVan|RegistrationForm", "DraviVan|" & BelriRa.DraviVanManager.TextErrorField,
                      "DraviVan|" & BelriRa.DraviVanManager.TextRegistrationError}, seen.ToArray())
    End Sub

    <Fact>
    Public Sub RegisteredShowsTheInformationForm()
        ' With a registration in place, the same button shows the registered-to label instead.
        EncryptData.cReg.RegisterForTest("A User", "user@example.org")
        Dim registeredTo As String = Nothing
        Dialogs.Click("Registration", Sub(form) registeredTo = form.Controls.Find("labelRegisteredTo", True)(0).Text)
        Assert.Equal(BelriRa.DraviVanManager.TextRegisteredTo & " A User", registeredTo)
    End Sub

    <Fact>
    Public Sub NewVersionCheckSavesTheAutomaticChoice()
        ' Starts from False, so the later assertion shows that answering Yes stored the automatic
        ' choice.
        BelriRa.My.MySettings.Default.CheckBoxAutomatically = False
        Dim seen As List(Of String) = Dialogs.Click("btnNewVersion",
            Sub(form) If form.Text = "DraviVanPro" Then form.DialogResult = DialogResult.Yes)
        Assert.Contains("could not be read", seen(0))
        Assert.True(BelriRa.My.MySettings.Default.CheckBoxAutomatically)
        ' Restores and saves the setting so it does not carry into other tests.
        BelriRa.My.MySettings.Default.CheckBoxAutomatically = False
        BelriRa.My.MySettings.Default.Save()
    End Sub

    <Fact>
    Public Sub HelpReportsTheMissingFileInTheProductFolder()
        Dim documents As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' Without the registry value the path comes from the Documents folder; the two spaces
        ' after the colon belong to the message.
        Assert.Equal("DraviVan|File not found :  " & documents & "\DraviVanPro.chm", Dialogs.Click("ButtonHelp").Single())
        ' A MainDir value under the product key moves the help path; Dispose deletes the key
        ' again.
        Registry.CurrentUser.CreateSubKey("Software\DraviVanPro\DraviVan\AllPrograms").SetValue("MainDir", "/opt/DraviVanPro")
        Assert.Equal("DraviVan|File not found :  /opt/DraviVanPro\DraviVanPro.chm", Dialogs.Click("ButtonHelp").Single())
    End Sub
End Class
