''' <summary>
''' Lets a parent form's reference-edit control be edited in a compact window: the caller sets
''' CurrentRefEditControl, then StartRefEdit copies its settings, connection and non-empty address
''' into Excel2010RefEdit1 and takes the parent form's title. Loading moves the window to the parent
''' form's top-left corner, and closing writes the address and connection back, so
''' CurrentRefEditControl must be set before the form loads.
''' </summary>
Public Class ShortForm

    Public Sub New()
        MyBase.New()
        ' Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ' The system menu it edits exists only on Windows; elsewhere the close button stays.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then DisableCloseButton.Disable(Me)
    End Sub

    Private _currentRefEditControl As Excel2010RefEdit
    Property CurrentRefEditControl() As Excel2010RefEdit
        Get
            Return _currentRefEditControl
        End Get
        Set(ByVal value As Excel2010RefEdit)
            _currentRefEditControl = value
        End Set
    End Property

    Sub StartRefEdit()

        Excel2010RefEdit1.ParentFormRefEdit = _currentRefEditControl.ParentFormRefEdit
        Excel2010RefEdit1.ShortFormRefEdit = _currentRefEditControl.ShortFormRefEdit
        Excel2010RefEdit1.ViewRangeAll = _currentRefEditControl.ViewRangeAll
        Excel2010RefEdit1.SheetAddRange = _currentRefEditControl.SheetAddRange
        Excel2010RefEdit1.AddressRangeAbsolute = _currentRefEditControl.AddressRangeAbsolute
        Excel2010RefEdit1.Connection = _currentRefEditControl.Connection
        Excel2010RefEdit1.StateButton.Image = ResourceStrings.ResourceManager.GetObject("BookArrow8")
        Me.Text = CurrentRefEditControl.ParentForm.Text

        ' An empty source address is skipped, so the embedded box keeps its current text.
        If Not String.IsNullOrEmpty(_currentRefEditControl.AddressTextBox.Text) Then
            Excel2010RefEdit1.AddressTextBox.Text = _currentRefEditControl.AddressTextBox.Text
        End If


    End Sub

    Private Sub ShortForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        EndRefEdit()
    End Sub
    Private Sub ShortForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetPosition()
    End Sub
    Private Sub SetPosition()
        Me.Left = _currentRefEditControl.ParentForm.Left
        Me.Top = _currentRefEditControl.ParentForm.Top
    End Sub
    Private Sub EndRefEdit()
        ' Runs on every close, whatever its reason, so the source control always receives the
        ' embedded control's text.
        _currentRefEditControl.AddressTextBox.Text = Excel2010RefEdit1.AddressTextBox.Text
        _currentRefEditControl.Connection = Excel2010RefEdit1.Connection
    End Sub


End Class
