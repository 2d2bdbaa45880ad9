Imports System.Reflection
Imports Microsoft.Office.Interop

Public Class Excel2010RefEdit

    '---- define delegate ----------------------------------------------------------------------------------------
    Delegate Sub WriteData(ByVal value As String)

    ''' <summary>
    ''' This is raised from the text box Click handler. Tabbing into the box does not raise it.
    ''' </summary>
    Public Delegate Sub OnRefEditGotFocus(ByVal RefEditTextBox As TextBox)
    Public Delegate Sub OnRefEditTextChanged(ByVal RefEditTextBox As TextBox)
    Public Event RefEditGotFocus As OnRefEditGotFocus
    Public Event RefEditTextChanged As OnRefEditTextChanged

    Private xlAppSheet As Excel.Application                        '  Anwendungsvariable, die Instanz von EXCEL wird hier abgelegt
    Private xlWorkSheet As Excel.Worksheet                         '  Variable für das Blatt, welches beobachtet wird
    ''' <summary>
    ''' The same delegate instance is kept here, because RemoveHandler detaches only the instance
    ''' that was added.
    ''' </summary>
    Private ChangeRangeEventHandler As Excel.DocEvents_SelectionChangeEventHandler
    Private frmParent As System.Windows.Forms.Form                 ' Objekt für das Formular, auf welchem die TextBox des RefEditControl abgelegt wird
    Private ShortFormRef As System.Windows.Forms.Form              ' Objekt für das kurze Formular
    Private bSheetAddRange As Boolean                              '  Flag zur Steuerung der auszuwertenden Informationen
    Private bViewRangeAll As Boolean
    Private bAddressRangeAbsolute As Boolean
    Private TargetRange As Excel.Range = Nothing
    Private frmDyn As System.Windows.Forms.Form
    ''' <summary>
    ''' This holds the short form while compact mode is open, and it is Nothing after switching
    ''' back.
    ''' </summary>
    Private frmShortForm As ShortForm


    Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        SheetAddRange = False
        ' The defaults leave out the sheet name, write the full range and use relative addresses.
        ViewRangeAll = True
        bAddressRangeAbsolute = False

    End Sub

#Region "  Properties"

    Public Property RefEditValue() As String                        'Wert, welcher in die TextBox geschrieben wird
        Get
            ' The text box is read and written directly, so this property must be used from the UI
            ' thread.
            RefEditValue = Me.AddressTextBox.Text
        End Get
        Set(ByVal value As String)
            Me.AddressTextBox.Text = value
        End Set
    End Property


    Public Property ParentFormRefEdit() As System.Windows.Forms.Form       'Eigenschaft, welches Formular aktuell ist und gesteuert werden soll
        Get
            Return frmParent
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            frmParent = value
        End Set
    End Property


    Public Property ShortFormRefEdit() As System.Windows.Forms.Form       'Aktueller Status, welches Formular sichtbar ist
        Get
            Return ShortFormRef
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            ShortFormRef = value
        End Set
    End Property


    Public Property SheetAddRange() As Boolean                      ' Eigenschaft, ob Name des Blattes beim Bereich dabei ist
        Get
            Return bSheetAddRange
        End Get
        Set(ByVal value As Boolean)
            bSheetAddRange = value
        End Set
    End Property


    ''' <summary>
    ''' This flag chooses between the full range in A1 style and only its top-left cell.
    ''' </summary>
    Public Property ViewRangeAll() As Boolean                       'Ausgabe des ganzen Bereichs oder nur der ersten Zelle
        Get
            ViewRangeAll = bViewRangeAll
        End Get
        Set(ByVal value As Boolean)
            bViewRangeAll = value
        End Set
    End Property


    ''' <summary>
    ''' The value is passed as both the row and the column absolute flag when the address is built.
    ''' </summary>
    Public Property AddressRangeAbsolute() As Boolean                       'Adresse des Bereichs als absoluter oder relativer Bereich
        Get
            Return bAddressRangeAbsolute
        End Get
        Set(ByVal value As Boolean)
            bAddressRangeAbsolute = value
        End Set
    End Property


    ''' <summary>
    ''' This application is used to resolve addresses, and it is released and cleared when the
    ''' control is disposed.
    ''' </summary>
    Public Property Connection() As Excel.Application
        Get
            Return xlAppSheet
        End Get
        Set(ByVal value As Excel.Application)
            xlAppSheet = value          ' Instanz der Applikation
        End Set
    End Property


#End Region


#Region "   Funktionen"


    '=======================================================================================================================
    '   Funktion   :    void SetAddressText
    '       Beschreibung : Schreibt den Wert in das TextBox Feld
    '       Parameter
    '           value           : String welcher empfangen wird
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  delegate void WriteData(string value)
    '       Ändeurngshistoire :  20.10.2010
    '=======================================================================================================================
    Private Sub SetAddressText(ByVal value As String)
        '---------------------------------------------------------------------------------------------
        'Wenn der Aufrufring aus einen anderen Thread kommt, ist, muss ein Delegat aufgerufen werden,
        ' sodass die Methode SetAddressText mit derselben Signatur auf der UI-Thread
        ' Des aufrufenden Steuerelements aufrufen ist.
        '----------------------------------------------------------------------------------------------
        If Me.InvokeRequired Then
            ' Controls may only be touched on the thread that owns their handle. Invoke blocks
            ' until the UI thread has run this same method with the value.
            Dim d As New WriteData(AddressOf SetAddressText)
            Me.Invoke(d, New Object() {value})
        Else
            AddressTextBox.Text = value
        End If
    End Sub


    '=======================================================================================================================
    '   Funktion   :    Sub btnState_Click
    '       Beschreibung : Aktion beim Klick auf den Button des Controls
    '       Parameter
    '           sneder  : Objektverweis auf das Objeft
    '           e       : Ereignis-Parameter
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  : -
    '       Ändeurngshistoire :  20.10.2010
    '=======================================================================================================================
    Private Sub btnState_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StateButton.Click
        '-----------------------------------------------------------------------------------
        'Field With the Button and the TextBox establishing
        '-----------------------------------------------------------------------------------
        ResizeViewState()
    End Sub

    '=======================================================================================================================
    '   Funktion   :    void ResizeViewState
    '       Beschreibung : Nach oben oder unten bringen des Unteformulars des Formulars Hauptformulars
    '
    '       Parameter
    '           -
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  20.10.2010
    '=======================================================================================================================
    Public Sub ResizeViewState()
        '---------------------------------------------------------------------------------------------
        ' Schieben des Formulars,das Oberformular oder das Unterformular
        '----------------------------------------------------------------------------------------------
        'Wenn sich der FOkus in der TextBox beim MainForm befindet,
        'dann wird an dieser Stelle das Short Form geöffnet und das Main Form
        '  wird ausgeblendet, bzw umgekehrt
        'am Ende wird der Wert aus den Short Form in die TextBox des MainForm übertragen

        AddressTextBox.Focus()
        If frmDyn Is Nothing Then
            ' The parent form is captured on the first toggle only, so later changes to
            ' ParentFormRefEdit are not seen here. The property must be set before the first toggle,
            ' or reading Visible throws.
            frmDyn = frmParent
        End If
        If frmDyn.Visible Then
            ' Hiding a modal parent ends its ShowDialog, unless the short form runs modally in
            ' its place and the parent is shown again before the short form closes.
            Dim parentModal As Boolean = frmDyn.Modal
            frmDyn.Visible = False
            ' A new short form is created on every toggle into compact mode, and it is linked back
            ' to this control before StartRefEdit runs.
            frmShortForm = New ShortForm
            ShortFormRefEdit = frmShortForm
            frmShortForm.CurrentRefEditControl = Me
            frmShortForm.StartRefEdit()
            ' The short form's box follows the sheet's selection once it has the focus, which a
            ' modal short form can only take when it is shown.
            If parentModal Then
                AddHandler frmShortForm.Shown, Sub() frmShortForm.Excel2010RefEdit1.AddressTextBox.Focus()
                frmShortForm.ShowDialog()
            Else
                frmShortForm.Show()
            End If
            frmShortForm.Excel2010RefEdit1.AddressTextBox.Focus()
        Else
            frmDyn.Visible = True
            If frmShortForm Is Nothing Then
                ' This fallback covers a control whose own toggle did not open the short form.
                ' ShortFormRef must then hold a ShortForm, otherwise the cast or the next line
                ' throws.
                frmShortForm = CType(ShortFormRef, ShortForm)
            End If
            ' The text is read before Close, because closing a form opened with Show disposes it
            ' together with its embedded control.
            Dim RefEditValueState As String = frmShortForm.Excel2010RefEdit1.AddressTextBox.Text     'Den Stringwert des aktuellen Short Formes übertragen
            frmShortForm.Close()                                                                    'Short Form beenden
            frmShortForm = Nothing
            AddressTextBox.Text = RefEditValueState
            AddressTextBox.Focus()
        End If

    End Sub

    '=======================================================================================================================
    '   Funktion   :    void RestoreViewState
    '       Beschreibung : Nach oben oder unten bringen des Unteformulars des Formulars Hauptformulars
    '
    '       Parameter
    '           -
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  31.10.2010
    '=======================================================================================================================
    Public Sub RestoreViewState()
        '---------------------------------------------------------------------------------------------
        ' Schieben des Formulars,das Oberformular oder das Unterformular
        '----------------------------------------------------------------------------------------------
        'Wenn sich der FOkus in der TextBox beim MainForm befindet,
        'dann wird an dieser Stelle das Short Form geöffnet und das Main Form
        '  wird ausgeblendet, bzw umgekehrt
        'am Ende wird der Wert aus den Short Form in die TextBox des MainForm übertragen

        AddressTextBox.Focus()
        If frmDyn Is Nothing Then
            frmDyn = frmParent
        End If
        If frmDyn.Visible Then
            frmDyn.Visible = False
            frmShortForm = New ShortForm
            ShortFormRefEdit = frmShortForm
            frmShortForm.CurrentRefEditControl = Me
            frmShortForm.StartRefEdit()
            frmShortForm.Show()
            frmShortForm.Excel2010RefEdit1.AddressTextBox.Focus()
        Else
            frmDyn.Visible = True
            If frmShortForm Is Nothing Then
                frmShortForm = CType(ShortFormRef, ShortForm)
            End If
            Dim RefEditValueState As String = frmShortForm.Excel2010RefEdit1.AddressTextBox.Text     'Den Stringwert des aktuellen Short Formes übertragen
            ' Unlike ResizeViewState, the short form is not closed here. Only this control's
            ' reference to it is dropped, and the text is still copied back.
            frmShortForm = Nothing
            AddressTextBox.Text = RefEditValueState
            AddressTextBox.Focus()
        End If

    End Sub

    '=======================================================================================================================
    '   Funktion   :    void Kill_EventHandler
    '       Beschreibung : Löschen des oBjektes "ChangeRangeEventHandler" aus dem STring
    '
    '       Parameter
    '           -
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  20.10.2010
    '=======================================================================================================================
    Private Sub Add_EventHandler()
        '-------------------------------------------------------------------------------------
        xlWorkSheet = xlAppSheet.ActiveSheet
        ChangeRangeEventHandler = New Excel.DocEvents_SelectionChangeEventHandler(AddressOf AddSelectionChange)
        AddHandler xlWorkSheet.SelectionChange, ChangeRangeEventHandler
        '-------------------------------------------------------------------------------------

    End Sub

    Private Sub Kill_EventHandler()
        '-------------------------------------------------------------------------------------
        RemoveHandler xlWorkSheet.SelectionChange, ChangeRangeEventHandler
        '-------------------------------------------------------------------------------------

    End Sub

    '=======================================================================================================================
    '   Funktion   :    void AddSelectionChange
    '       Beschreibung : Anhängen des Auswahlbereiches in die TextBox
    '
    '       Parameter
    '           ByVal Bereich As excel.Range          Der Bereich welcher ausgewählt wurde
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  20.10.2010
    '=======================================================================================================================
    Private Sub AddSelectionChange(ByVal Bereich As Excel.Range)
        '-------------------------------------------------------------------------------------
        Dim zeigeBereich As String                  'String mit dem ausgewählten Bereich

        '----------------------------------------------------------------------------------------------------------------
        '   in diesem Fall wird die Addresse in folgends Formate aufgeteilt.
        '   Bsp: ('Tabelle1'!AA& : BB33)
        If Me.Visible Then
            ' Nothing is written while the control is hidden, so a hidden instance ignores
            ' selection changes.
            If SheetAddRange Then
                ' zeigeBereich starts as Nothing, and the & operator treats Nothing as an empty
                ' string. Without the sheet name the result is just the address. With it, B2:D5 on
                ' sheet Tabelle1 gives "'Tabelle1'!B2:D5".
                zeigeBereich = "'" & Bereich.Worksheet.Name & "'!"
            End If
            '----------------------------------------------------------------------------------------------------------------
            '   in diesem Fall wird die Addresse in folgends Formate aufgeteilt.
            '   Bsp: (R2C2:AA45)
            If Not ViewRangeAll Then

                ' With ViewRangeAll False only the top-left cell of the selection is written, not
                ' the whole range. Example: selecting B2:D5 with relative addresses gives "B2".
                zeigeBereich = zeigeBereich & Bereich.Cells(1, 1).Address(bAddressRangeAbsolute, bAddressRangeAbsolute)
            Else
                '----------------------------------------------------------------------------------------------------------------
                '           Adresse als adbdoluter wert ausgeben
                zeigeBereich = zeigeBereich & Bereich.Address(bAddressRangeAbsolute, bAddressRangeAbsolute, Excel.XlReferenceStyle.xlA1, Missing.Value, Missing.Value)
                '----------------------------------------------------------------------------------------------------------------
            End If

            SetAddressText(zeigeBereich)

            Release(Bereich)           'Marshals für das Workbook setzen

        End If
    End Sub

    '=======================================================================================================================
    '   Funktion   :    void ReleaseMarshals
    '       Beschreibung : Freigeben der Objeften
    '
    '       Parameter
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  Namespace System.Runtime.InteropServices
    '       Ändeurngshistoire :  20.10.2010
    '========================================================================================================================
    Private Sub Release(ByVal ReleaseObject As Object)
        '-------------------------------------------------------------------------------------
        'Objekte Excel-Anwendung und Arbeitsmappe auf NULL setzen
        Try
            ' This clears only the local parameter, and the caller's reference is untouched.
            ' Forcing a collection and waiting for finalizers lets runtime wrappers that are no
            ' longer referenced give up their COM references.
            ReleaseObject = Nothing
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As System.Runtime.InteropServices.COMException
            ' Only COMException is caught here; any other exception reaches the caller.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    '=======================================================================================================================
    '   Funktion   :    void txtAddress_Click
    '       Beschreibung : Aktivieren des Hauptformulscr
    '
    '       Parameter
    '           sender  : Objektverwies
    '           e       : Events collection
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  20.10.2010
    '=======================================================================================================================
    Private Sub txtAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddressTextBox.Click
        '------------------------------------------------------------------------------------------
        'Durchführung bei erfolgter einlagerung der Hauotformulars
        '------------------------------------------------------------------------------------------

        RaiseEvent RefEditGotFocus(CType(sender, TextBox))



    End Sub

    Private Sub txtAddress_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddressTextBox.Enter
        ' Entering the box pairs with Kill_EventHandler on Leave.
        Add_EventHandler()
    End Sub

    '=======================================================================================================================
    '   Funktion   :    void txtAddress_KeyDown
    '       Beschreibung : Setzten des View State des Short Form beim drükcer er Funktionstatste F4
    '
    '       Parameter
    '           sender  : Objektverwies
    '           e       : Events collection
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  20.10.2010
    '=======================================================================================================================
    Private Sub txtAddress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AddressTextBox.KeyDown
        'Wenn die Funktionstaste F4 betätigüt wird dann schieben der Fenster, sprich Short Form nach oben oder unten
        If e.KeyCode = Keys.F4 Then
            ' F4 toggles the compact form just like the button.
            ResizeViewState()
        End If
    End Sub

    '=======================================================================================================================
    '   Funktion   :    void txtAddress_Leave
    '       Beschreibung : Beim verlassen es Hauptformulars
    '
    '       Parameter
    '           sender  : Objektverwies
    '           e       : Events collection
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  20.10.2010
    '=======================================================================================================================
    Private Sub txtAddress_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddressTextBox.Leave
        ' Leaving the box detaches the selection listener. The box therefore follows sheet
        ' selections only between Enter and Leave.
        Kill_EventHandler()
    End Sub


    '=======================================================================================================================
    '   Funktion   :    void Excel2010RefEdit_Disposed
    '       Beschreibung : Beim leeren der Apliofation / WorkBook
    '
    '       Parameter
    '           sender  : Objektverwies
    '           e       : Events collection
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  20.10.2010
    '=======================================================================================================================
    Private Sub Excel2010RefEdit_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        '-------------------------------------------------------------------------------------------------
        ' Release or Destroy all Marshal Application Connection
        ' Aufheben, alle Excel Verbindungen löschen.
        '--------------------------------------------------------------------------------------------------
        Try
            ' All failures are swallowed so disposal always completes.
            If Not (xlWorkSheet Is Nothing) Then
                ' The handler is detached before the worksheet reference is released, so no
                ' selection event reaches a disposing control.
                RemoveHandler xlWorkSheet.SelectionChange, ChangeRangeEventHandler
                ChangeRangeEventHandler = Nothing
                Release(xlWorkSheet)                                'Release des Objektes xlWorkSheet
                xlWorkSheet = Nothing
            End If
            If Not (xlAppSheet Is Nothing) Then
                Release(xlAppSheet)                                 'Release des Objektes xlAppSheet
                xlAppSheet = Nothing
            End If
            If Not (Me.Connection Is Nothing) Then
                Release(Me.Connection)                                 'Release des Objektes xlAppSheet
                Me.Connection = Nothing
            End If

        Catch ex As Exception
        End Try
    End Sub


    '=======================================================================================================================
    '   Funktion   :    void SetBorder
    '       Beschreibung : Setzen des Markierungsrahmens für den Bereich nach der Auswahl
    '
    '       Parameter
    '           Bereich     : Bereich welcher Aktiv ist und markiert wird
    '           eBorder     : Enumwert für die Marktiertung
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  19.11.2010
    '=======================================================================================================================
    Private Sub SetBorder(ByVal Bereich As Excel.Range, ByVal eBorder As Excel.XlLineStyle)
        '-------------------------------------------------------------------------------------------------

        Try
            ' The diagonal and inner lines are always cleared. Only the four outer edges take
            ' eBorder, so a multi-cell range gets a single frame. Passing xlLineStyleNone removes
            ' that frame.
            With Bereich
                ' Schattierung farbig setzen
                ' oberen und unteren Rand festlegen
                '----------------------------------------------------------------------------------------------------
                .Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                .Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                '----------------------------------------------------------------------------------------------------
                '   Wenn die Randkante u.s.w nicht löschen, dann markiere alle Kanten mit der gewählten Farbe
                If eBorder <> Excel.XlLineStyle.xlLineStyleNone Then
                    ' linken Rand festlegen
                    With .Borders(Excel.XlBordersIndex.xlEdgeLeft)
                        .LineStyle = eBorder
                        .ColorIndex = Excel.Constants.xlAutomatic
                    End With
                    ' oberen Rand festlegen
                    With .Borders(Excel.XlBordersIndex.xlEdgeTop)
                        .LineStyle = eBorder
                        .ColorIndex = Excel.Constants.xlAutomatic
                    End With
                    ' unteren Rand festlegen
                    With .Borders(Excel.XlBordersIndex.xlEdgeBottom)
                        .LineStyle = eBorder
                        .ColorIndex = Excel.Constants.xlAutomatic
                    End With
                    ' rechten Rand festlegen
                    With .Borders(Excel.XlBordersIndex.xlEdgeRight)
                        .LineStyle = eBorder
                        .ColorIndex = Excel.Constants.xlAutomatic
                    End With
                Else
                    '----------------------------------------------------------------------------------------------------
                    '   Wenn the Randkanten löschen
                    .Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                    .Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                    .Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                    .Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                End If

                ' gesamte Schattierung festlegen
                .Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlLineStyleNone
                .Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlLineStyleNone
            End With
            ' Errors while formatting are ignored, so a failed border change leaves the range
            ' partly formatted.
            Release(Bereich)
        Catch exp As Exception

        End Try
    End Sub

    '=======================================================================================================================
    '   Funktion   :    void txtAddress_TextChanged
    '       Beschreibung : Setzen des Text wenn der Abflug in der Textbox ist
    '
    '       Parameter
    '           sender  :   Objektverweis
    '           e       :   Ereignis collection
    '
    '       Austzesogener Wert : -
    '
    '       Hinzugedchte Klassen bzw Variablen  :  
    '       Ändeurngshistoire :  19.11.2010
    '=======================================================================================================================
    Private Sub txtAddress_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddressTextBox.TextChanged
        ' This is raised for every text change, including text written by SetAddressText and by
        ' the view toggles, not only user typing.
        RaiseEvent RefEditTextChanged(CType(sender, TextBox))
    End Sub



    ' Überprüfung der Bereichsadresse, ob diese fon einen aktuellen Excel Dokument benutzt wird.
    ' Wenn die die Eingabedresse RangeAdress wird in dem aktiven Dokument gefunden, dann wurde
    ' funktion false übergeben, anderenfalls true

    '=======================================================================================================================
    '   Funktion   :    bool VerificationRangeAddress
    '       Beschreibung : Überprüfung der Bereichsadresse, ob diese fon einen aktuellen Excel Dokument benutzt wird.
    '                      Wenn die Eingabedresse RangeAdress wird in dem aktiven Dokument gefunden, dann wurde
    '                            funktion false übergeben, anderenfalls true
    '
    '       Parameter
    '           ByVal RangeAdress       : Bereichsadresse als String siehe auch Spalte und Zeilen im Intellisense
    '
    '       Austzesogener Wert : false oder True
    '
    '       Hinzugedchte Klassen bzw Variablen  :  Namesapce System.Runtime.InteropServices
    '       Ändeurngshistoire :  19.11.2010
    '========================================================================================================================
    Private Function VerificationRangeAddress(ByRef RangeAdress As String) As Boolean
        Dim zRng As Excel.Range
        '------------------------------------------------------------------------------------------------------------------------------
        Try
            ' The result is inverted. It is True when the address cannot be resolved and False
            ' when Excel accepts it. Any exception also gives True, including the one thrown when
            ' no application is connected. Example: "A1:B2" gives False.
            VerificationRangeAddress = True
            ' The ByRef argument is never modified.
            zRng = xlAppSheet.Range(RangeAdress)
            VerificationRangeAddress = False
        Catch exp As Exception
            VerificationRangeAddress = True
        End Try
    End Function

#End Region

    Private Sub Excel2010RefEdit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus

    End Sub


End Class
