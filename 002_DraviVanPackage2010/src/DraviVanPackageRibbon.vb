' Sets up the product's Office ribbon and routes its buttons to a manager object. On load, it
' scans culture-named folders beside the assembly, fills the language combo box, picks the entry
' closest to the saved culture and applies it. The handlers that run manager features first copy
' the product group constants onto shared members of the manager class, then call the manager
' instance. That instance is built lazily from the saved language and cached in _dManager.
Imports System.Globalization
Imports System.Reflection.Assembly
Imports Microsoft.Office.Tools.Ribbon
Imports BelriRa.DraviVanManager

Public Class DraviVanPackageRibbon

    Const GroupProduct As Long = 65
    Const GroupNameProduct As String = "DraviVanPro"
    Const TitleProduct As String = "DraviVan Pro"
    Const FileNotFound As String = "File not found : "

    ''' <summary>
    ''' Filled only by the DraviVanManager property, so the culture given to the constructor is
    ''' whatever My.Settings.Language held at first access.
    ''' </summary>
    Private _dManager As BelriRa.DraviVanManager
    Private _selectedLanguageIndex As Integer

    Private Sub DraviVanPackageRibbon_Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs) Handles Me.Load

        LoadLanguages()
        ' The worksheet macros read these too, so they are set once the add-in has loaded.
        BelriRa.DraviVanManager.GroupNameProduct = GroupNameProduct
        BelriRa.DraviVanManager.GroupProduct = GroupProduct
        LoadAllConstantLanguage()

    End Sub

    Public ReadOnly Property DraviVanManager() As BelriRa.DraviVanManager
        Get
            ' After creation the manager is never rebuilt, so a later language change does not
            ' reach it.
            If (_dManager Is Nothing) Then
                _dManager = New BelriRa.DraviVanManager(My.Settings.Language)
            End If
            Return _dManager
        End Get
    End Property


    Private Sub Registration_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Registration.Click
        ' This local shadows the field; reading the property here makes sure the manager exists
        ' before RunRegistration runs.
        Dim _dManager = DraviVanManager
        BelriRa.DraviVanManager.GroupNameProduct = GroupNameProduct
        BelriRa.DraviVanManager.GroupProduct = GroupProduct
        RunRegistration()
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnAbout.Click

        Dim AboutForm As New AboutLibrary.AboutForm()

        AboutForm.AssemblyInfoProgect = My.Application.Info

        AboutForm.ShowDialog()

    End Sub

    Private Sub btnDraviVan_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnDraviVan.Click
        BelriRa.DraviVanManager.GroupNameProduct = GroupNameProduct
        BelriRa.DraviVanManager.GroupProduct = GroupProduct
        ' On a first click this property creates the manager.
        DraviVanManager.RunManager()
    End Sub

    Private Sub btnSettings_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnSettings.Click
        BelriRa.DraviVanManager.GroupNameProduct = GroupNameProduct
        BelriRa.DraviVanManager.GroupProduct = GroupProduct
        DraviVanManager.RunSettings()
    End Sub

    Private Sub ButtonRunGroup_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles ButtonRunGroup.Click
        BelriRa.DraviVanManager.GroupNameProduct = GroupNameProduct
        BelriRa.DraviVanManager.GroupProduct = GroupProduct
        DraviVanManager.RunGroupFunctions()
    End Sub

    Private Sub LoadLanguages()

        ' culturematch holds the best match so far; currentmatch is not reset per folder, but a
        ' stale value can never exceed culturematch, so it causes no reselection.
        Dim culturematch As EnumCultureMatch = EnumCultureMatch.None
        ' CodeBase is a file URI; its local path gives the folder on Windows and elsewhere alike.
        Dim startpath As String = IO.Path.GetDirectoryName(New Uri(GetExecutingAssembly().CodeBase).LocalPath)
        Dim directories As New List(Of String)
        Dim currentmatch As EnumCultureMatch = EnumCultureMatch.None
        Dim curculture As CultureInfo = My.Settings.Language

        ' Neutral two-letter folders are listed before specific ones such as "de-DE", and that
        ' order sets the item indexes.
        directories.AddRange(IO.Directory.GetDirectories(startpath, "??"))
        directories.AddRange(IO.Directory.GetDirectories(startpath, "??-??*"))

        Dim iter As Integer = 0
        For Each directory As String In directories
            Try

                Dim dirname As String = IO.Path.GetFileName(directory)
                ' A folder name that is not a valid culture throws here; the catch skips it
                ' without advancing iter, so the next valid folder takes the same item slot.
                Dim loccul As CultureInfo = New CultureInfo(dirname)
                cboxLanguage.Items.Item(iter).Label = loccul.EnglishName
                cboxLanguage.Items.Item(iter).Tag = loccul

                ' Example with saved culture de-DE: folder "de" scores Neutral, "de-AT" scores
                ' Language and "de-DE" scores Region.
                If curculture.Equals(loccul) Then
                    currentmatch = EnumCultureMatch.Region
                ElseIf loccul.TwoLetterISOLanguageName = curculture.TwoLetterISOLanguageName Then
                    If (loccul.IsNeutralCulture) Then
                        currentmatch = EnumCultureMatch.Neutral
                    Else
                        currentmatch = EnumCultureMatch.Language
                    End If
                End If

                'aktuelle culture ist spezifischer als die, die davor gefunden wurde
                If (currentmatch > culturematch) Then
                    culturematch = currentmatch
                    _selectedLanguageIndex = iter
                End If

                iter = iter + 1
            Catch ex As Exception

            End Try
        Next

        ' The selection is the item that best matches the saved culture (the first item if none
        ' does).
        cboxLanguage.SelectedItemIndex = _selectedLanguageIndex
        ' The chosen culture is applied immediately, and the combo stays hidden until btnLanguage
        ' shows it.
        LanguageManager.ChangeInterfaceLanguage(cboxLanguage.SelectedItem.Tag)
        cboxLanguage.Visible = False

    End Sub

    ''' <summary>
    ''' The order of members is significant, because LoadLanguages ranks matches by comparing their
    ''' underlying values.
    ''' </summary>
    Public Enum EnumCultureMatch
        None
        Language
        Neutral
        Region
    End Enum


    Private Sub cboxLanguage_SelectionChanged(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles cboxLanguage.SelectionChanged

        ' Both the index and the CultureInfo are persisted. The next load reselects by culture,
        ' not by index.
        LanguageManager.ChangeInterfaceLanguage(cboxLanguage.SelectedItem.Tag)
        My.Settings.LanguageIndex = cboxLanguage.SelectedItemIndex
        My.Settings.Language = cboxLanguage.SelectedItem.Tag

        My.Settings.Save()
        cboxLanguage.Visible = False

    End Sub

    Private Sub btnLanguage_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnLanguage.Click

        cboxLanguage.Visible = True

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles ButtonHelp.Click


        Dim filepath As String = PathToFolderAllFiles() + "\" + "DraviVanPro.chm"

        Try
            ' Process.Start opens the file through its shell association. Any failure, not only a
            ' missing file, lands in the catch and is reported as file not found.
            Process.Start(filepath)

        Catch ex As Exception
            MsgBox(FileNotFound + " " + filepath, MsgBoxStyle.Critical, "DraviVan")

        End Try


    End Sub

    ''' <summary>
    ''' Like the other manager actions, this sets the group constants before delegating.
    ''' </summary>
    Private Sub btnNewVersion_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles btnNewVersion.Click
        BelriRa.DraviVanManager.GroupNameProduct = GroupNameProduct
        BelriRa.DraviVanManager.GroupProduct = GroupProduct
        DraviVanManager.RunAutoupdate(True)
    End Sub

End Class
