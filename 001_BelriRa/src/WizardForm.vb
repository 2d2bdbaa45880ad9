Imports Microsoft.Office.Interop
Imports BelriRa.axlEnums
Imports System.ComponentModel
Imports MlRuntime

Public Class WizardForm

#Region "Attributes"

    ''' <summary>
    ''' Holds the syntax text for each entry in ListBoxFunctions, by the same index. The next list
    ''' holds each entry's function id. LoadListFunction refills both lists together.
    ''' </summary>
    Private functionDescriptions As New List(Of String)
    Private functionIds As New List(Of Integer)
    ''' <summary>
    ''' The help workbook, in the product's folder.
    ''' </summary>
    Private Const cstFileWorkbookHelp As String = "DraviVanHelp.xlsx"
#End Region

    Public Sub New()
        InitializeComponent()

        ' LanguageChanged is a shared event, so the handler is removed again when the form is
        ' disposed. Without that, the event would keep this form alive.
        AddHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls
    End Sub

#Region "Events"

    Private Sub WizardForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ml_UpdateControls()
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)

        With My.Settings
            ' Size and position are restored from these settings in WizardForm_Shown.
            .WizardForm = MyBase.Size
            .WizardFormPosition = MyBase.Location
            .ListBoxCategory = ListBoxCategory.SelectedIndex

            ' With no function selected, the previously saved function settings are left as they
            ' were.
            If (ListBoxFunctions.SelectedIndex > -1) Then
                ' Saves the function id as well as the list position, because positions depend on
                ' which category is loaded.
                .indexFunction = functionIds(ListBoxFunctions.SelectedIndex)
                .SelectedIndexFunction = ListBoxFunctions.SelectedIndex
            End If

            .Save()
        End With
    End Sub

    Protected Overridable Sub ml_UpdateControls()
        Me.Text = ProcessUICult.GetString(37, "DraviVan Functions Wizard")
        ButtonBack.Text = ProcessUICult.GetString(14, "Back")
        ButtonCancel.Text = ProcessUICult.GetString(12, "Cancel")
        ButtonNext.Text = ProcessUICult.GetString(42, "Next >>")

        LabelCategory.Text = ProcessUICult.GetString(41, "Category :")
        LabelDescription.Text = ProcessUICult.GetString(40, "Function :")
        LabelFunction.Text = ProcessUICult.GetString(39, "This wizard can help you to find excel formulas")

        RichTextBoxDescription.Text = ProcessUICult.GetString(38, "Please choose which category of function you are searching :")
    End Sub

    Private Sub WizardForm_Dispose(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        RemoveHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls
    End Sub

#Region "Click"

    ''' <summary>
    ''' Go to Step 2. This function display all function
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        Next_Click()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Get Groups, Load Listbox, and View Description
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeControls()
        Dim q = My.Settings
        ' The functions list is filled only by a category selection, so it may still be empty
        ' here, or shorter than when the index was saved: a saved index past the end selects the
        ' first item, as LoadListBox does.
        DraviVanManager.LoadListBox(ListBoxCategory, DraviVanManager.ReturnAllGroups(), q.ListBoxCategory)
        If (ListBoxFunctions.Items.Count > 0) Then
            ListBoxFunctions.SelectedIndex = If(q.SelectedIndexFunction < ListBoxFunctions.Items.Count, q.SelectedIndexFunction, 0)
        End If
        RichTextBoxDescription.Update()
        CheckbuttonOK()
        q = Nothing
    End Sub

    ''' <summary>
    ''' Load Wizard
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub WizardForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim q = My.Settings
        MyBase.Size = q.WizardForm
        MyBase.Location = q.WizardFormPosition
        InitializeControls()
        q = Nothing
    End Sub

    ''' <summary>
    ''' Get Search Text And View Function Return By Search
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadFunction(ByRef TypeSearch As TypeFunctions,
                             ByVal indexGroups As Integer,
                             ByVal SearchText As String)

        ' ListBoxFunctions is refilled here, and functionDescriptions and functionIds with
        ' it. Their indices must stay aligned with the list items.
        DraviVanManager.LoadListFunction(functionDescriptions,
                                           functionIds,
                                           ListBoxFunctions,
                                           RichTextBoxDescription,
                                           TypeSearch,
                                           indexGroups,
                                           SearchText,
                                           Nothing)
        CheckbuttonOK()
    End Sub

#End Region

    ''' <summary>
    ''' Post double click on Items ListBoxFunctions And Go to Step 2
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListBoxFunctions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxFunctions.DoubleClick
        ' A double-click on empty space leaves no selection. Next_Click would then index
        ' functionIds with -1.
        If ListBoxFunctions.SelectedIndex = -1 Then Exit Sub
        Next_Click()
    End Sub

    ''' <summary>
    ''' Get Syntax Function and view in Rich text box Description 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListBoxFunctions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxFunctions.SelectedIndexChanged
        ' The index is -1 while the list is cleared or reloaded, so the description is left alone
        ' then.
        If ListBoxFunctions.SelectedIndex > -1 Then
            RichTextBoxDescription.Text = functionDescriptions(ListBoxFunctions.SelectedIndex)
            CheckbuttonOK()
        End If
    End Sub
    ''' <summary>
    ''' Go to step 2 : Select, Add Parameters
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Next_Click()
        ' Needs a selected function. Next stays disabled otherwise, and the double-click handler
        ' checks first.
        DraviVanManager.NumberShowView = EnumFormMatch.ShowStep2
        DraviVanManager.CurrentFunction = functionIds(ListBoxFunctions.SelectedIndex)
        ' Closing runs OnClosing, which saves the current selections.
        MyBase.Close()
    End Sub
    ''' <summary>
    ''' Change Function By Selectin Group Function
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListBoxCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxCategory.SelectedIndexChanged
        LoadFunction(ListBoxCategory.SelectedIndex, -1, ListBoxCategory.Text)
    End Sub
    ''' <summary>
    ''' Enable ButtonNext, If a function selected
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckbuttonOK()
        Dim ev_OK As Boolean = False
        If ListBoxFunctions.SelectedIndex > -1 Then ev_OK = True
        ButtonNext.Enabled = ev_OK
    End Sub

#End Region

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        Dim pathhelp As String = DraviVanManager.PathToFolderAllFiles() & "\" & cstFileWorkbookHelp
        Try
            ' Opens the workbook with the program associated with its file type. Any failure, such
            ' as a missing file, shows the path instead.
            System.Diagnostics.Process.Start(pathhelp)
        Catch ex As Exception
            MsgBox(DraviVanManager.TextFileNotFound & vbCrLf & pathhelp, MsgBoxStyle.Critical, "DraviVan")
        End Try
    End Sub

End Class
