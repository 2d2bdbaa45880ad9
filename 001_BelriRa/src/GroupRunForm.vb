''' <summary>
''' Lets the user tick technical-analysis functions by category and writes one Excel column per
''' ticked function, either as worksheet formulas or as computed values. The caller sets the input
''' addresses and the first empty output range through properties, and Shown restores the saved
''' geometry, lists and ticks from My.Settings. Ticks live in strCkeckedAllFunction, one character
''' per function, and are kept in step with the visible list by enum index. Run validates the ranges
''' and each function's settings. It then walks the ticked items, builds a formula or array plus a
''' header comment, prints it and moves AddressEmptyRange past the block. Closing saves the choices.
''' </summary>
Public Class GroupRunForm

    Public Sub New()
        ' The base constructor and InitializeComponent run before the handler is attached, so the
        ' controls exist by the time a language change can call ml_UpdateControls.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The event is reached through the type name, so its delegate list keeps a reference to
        ' this form until GroupRunForm_Disposed removes the same handler. Without that removal, a
        ' disposed form would stay reachable and keep receiving language changes.
        AddHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls

    End Sub

#Region "Public & Shared Properties and Variables"

    ''' <summary>
    ''' The parts of the formula and comment texts: arguments are joined with AdressSeparator,
    ''' the settings in a comment follow Prequel, and a function without settings gets NameTimeCycles.
    ''' </summary>
    Private Const AdressSeparator As String = ","
    ''' <summary>
    ''' Sits between the function title and its settings. With a title T and a period of 14, a
    ''' one-setting header reads T('14'). Further settings are appended with AdressSeparator before
    ''' the closing "')", as in T('20,2') for a period of 20 and a deviation of 2.
    ''' </summary>
    Private Const Prequel As String = "('"
    ''' <summary>
    ''' Appended straight after the title, so the MACD header reads T() and shows no settings; the
    ''' values path uses fixed periods for it.
    ''' </summary>
    Private Const NameTimeCycles As String = "()"

    ''' <summary>
    ''' Holds the description text for each item of CheckedListBoxFunctions, in item order.
    ''' DraviVanManager.LoadListFunction fills it, and it is read by the selected index when an
    ''' item is selected.
    ''' </summary>
    Private _ListComments As New List(Of String)
    ''' <summary>
    ''' Holds the enum index (axlEnums.keyFunctions) of each visible item and is filled together
    ''' with _ListComments. Loops that map an item to its function read it by the same zero-based
    ''' item index, so the list items, _ListComments and _ListFunctions must keep the same length
    ''' and order. Adding or removing a list item anywhere else would misalign them.
    ''' </summary>
    Private _ListFunctions As New List(Of Integer)
    ''' <summary>
    ''' Holds one character per entry of DraviVanManager.ArrayFunctions: "1" means checked and "0"
    ''' means not. The character for a function sits at its enum index plus one. It keeps choices
    ''' across category changes, because the visible list holds only one category at a time. It is
    ''' saved to settings on close.
    ''' </summary>
    Private _strCkeckedAllFunction As String = Nothing

    ''' <summary>
    ''' The input addresses are A1-style strings set by the caller before the form is shown. They
    ''' are pasted verbatim into formulas, given to Excel's Range for row counts, and read by
    ''' PrepareData on the values path, so each must be one that Range accepts.
    ''' </summary>
    Private _AddressOpen As String = Nothing
    Private _AddressHigh As String = Nothing
    Private _AddressLow As String = Nothing
    Private _AddressClose As String
    Private _AddressVolume As String
    Private _AddressAdjClose As String
    Private _AddressOpenInt As String
    ''' <summary>
    ''' Anchor of the output block. Its row count fixes how many rows each column gets, and output
    ''' columns are counted from its first cell. After a run it is replaced with the one-column
    ''' range just past the written block, so a second run appends to the right instead of
    ''' overwriting.
    ''' </summary>
    Private _AddressEmptyRange As String

    ''' <summary>
    ''' Sort order of the input series, taken from ComboBoxOrder's index at run time. CStr on this
    ''' enum yields its number, which becomes the last ordinary argument of each formula. The values
    ''' path passes it to PrepareData and ConvertOutputData instead.
    ''' </summary>
    Private _Order As axlEnums.Order
    ''' <summary>
    ''' Moving-average method code: GetMethod's result for the combo choice, or -1 when the combo is
    ''' disabled. Only the averaging Cases in BuildFunctionFormula and CalculateFunctionValues read
    ''' it.
    ''' </summary>
    Private _MethodGroup As Integer

    ''' <summary>
    ''' Title of the function being output. Each loop pass sets it from
    ''' DraviVanManager.ArrayFunctions before the build or calculate call, and that call starts
    ''' _Comment from it. Calling either builder without setting it first would carry the previous
    ''' function's title into the header.
    ''' </summary>
    Private _Function As String = Nothing
    ''' <summary>
    ''' Bound ByRef as the NameTypeMovAvg argument of both builders, so it holds whatever the last
    ''' Case wrote: a method name, the header fragment written for ExpMovAvg, or Nothing.
    ''' </summary>
    Private _NameTypeMovAvg As String = Nothing
    ''' <summary>
    ''' Header text for the current output column. The builders write it and the PrintOutput call
    ''' that follows reads it, so it is only meaningful between those two calls.
    ''' </summary>
    Private _Comment As String = Nothing

    ''' <summary>
    ''' DraviVanManager.PrepareData fills these series in the chosen order, and only the values
    ''' path reads them.
    ''' </summary>
    Private _Open() As Double = Nothing
    ''' <summary>
    ''' Single series, one-dimensional, read in the chosen order. Single-series Cases pass one of
    ''' them directly, and the correlation and covariance Cases pass two.
    ''' </summary>
    Private _High() As Double = Nothing
    Private _Low() As Double = Nothing
    Private _Close() As Double = Nothing
    Private _Volume() As Double = Nothing

    ''' <summary>
    ''' Open, high, low, close and volume combined by PrepareDataHLOCV into one two-dimensional
    ''' array. Many Cases that need several series take this instead of the single arrays.
    ''' </summary>
    Private _DataHLOCV(,) As Double = Nothing

    ''' <summary>
    ''' The setter does no length check. InitialFormManagerForm rebuilds the string when its length
    ''' does not match ArrayFunctions.
    ''' </summary>
    Public Property strCkeckedAllFunction As String
        Get
            Return _strCkeckedAllFunction
        End Get
        Set(ByVal value As String)
            _strCkeckedAllFunction = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given. CheckInputRanges validates the address only when Run is pressed, and
    ''' InitialFormManagerForm copies it into TextBoxOpen.
    ''' </summary>
    Public Property AddressOpen As String
        Get
            Return _AddressOpen
        End Get
        Set(ByVal Value As String)
            _AddressOpen = Value
        End Set
    End Property

    Public Property AddressHigh As String
        Get
            Return _AddressHigh
        End Get
        Set(ByVal Value As String)
            _AddressHigh = Value
        End Set
    End Property

    Public Property AddressLow As String
        Get
            Return _AddressLow
        End Get
        Set(ByVal Value As String)
            _AddressLow = Value
        End Set
    End Property

    Public Property AddressClose As String
        Get
            Return _AddressClose
        End Get
        Set(ByVal Value As String)
            _AddressClose = Value
        End Set
    End Property

    Public Property AddressVolume As String
        Get
            Return _AddressVolume
        End Get
        Set(ByVal Value As String)
            _AddressVolume = Value
        End Set
    End Property

    Public Property AddressAdjClose As String
        Get
            Return _AddressAdjClose
        End Get
        Set(ByVal Value As String)
            _AddressAdjClose = Value
        End Set
    End Property

    Public Property AddressOpenInt As String
        Get
            Return _AddressOpenInt
        End Get
        Set(ByVal Value As String)
            _AddressOpenInt = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by the caller before the form is shown and rewritten by both output methods after a run,
    ''' so reading it afterwards gives the next free column.
    ''' </summary>
    Public Property AddressEmptyRange As String
        Get
            Return _AddressEmptyRange
        End Get
        Set(ByVal Value As String)
            _AddressEmptyRange = Value
        End Set
    End Property

    ''' <summary>
    ''' Read as Order inside the builders and passed to ConvertOutputData. The run handler assigns
    ''' the field behind it directly before building.
    ''' </summary>
    Public Property Order As axlEnums.Order
        Get
            Return _Order
        End Get
        Set(ByVal Value As axlEnums.Order)
            _Order = Value
        End Set
    End Property


    ''' <summary>
    ''' Set by the run handler before either output method runs. The builders read the field behind
    ''' it, so a value set here takes effect on the next build.
    ''' </summary>
    Public Property MethodGroup As Integer
        Get
            Return _MethodGroup
        End Get
        Set(ByVal Value As Integer)
            _MethodGroup = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Initializing form is carried out here.
    ''' </summary>
    Private Sub GroupRunForm_FormLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Load only sets the localized texts. The lists, ticks and addresses are filled in Shown,
        ' after the saved size and position are applied.
        ml_UpdateControls()
    End Sub

    ''' <summary>
    ''' сохраняет размеры и полодение формы при закрытии
    ''' </summary>
    Protected Overrides Sub OnClosing(e As System.ComponentModel.CancelEventArgs)
        ' The base handler runs first, so the Closing event fires before the settings are written.
        ' The values saved here are the ones the Shown handler and InitialFormManagerForm read
        ' back on the next start.
        MyBase.OnClosing(e)
        '
        With My.Settings
            ' Size and location are restored by the Shown handler before the lists are loaded.
            .GroupRun = Me.Size
            .GroupRunPosition = Me.Location
            ' Saved as list positions. On the next start LoadListBox and LoadComboBox receive
            ' these indexes, so they restore the same choice only while the lists keep the same
            ' order and length.
            .ListBoxCategoryRunGroup = Me.ListBoxCategory.SelectedIndex
            .ComboBoxTypeOutputGroup = ComboBoxTypeOutput.SelectedIndex
            .ComboBoxOrderGroup = ComboBoxOrder.SelectedIndex
            .ComboBoxTypeMethodGroup = ComboBoxMethod.SelectedIndex
            .CheckBoxFormatConditions = CheckBoxFormatConditions.Checked
            .CheckBoxNull = CheckBoxNull.Checked
            ' The tick string is carried over to the next session here. A saved string of the
            ' wrong length is discarded on the next start.
            .CkeckedAllFunction = strCkeckedAllFunction

            ' Without Save, the assignments above stay in memory and are lost when the application
            ' ends.
            .Save()
        End With
    End Sub

    ''' <summary>
    ''' Обновление текстов элементов управления при смене языка.
    ''' </summary>
    Protected Overridable Sub ml_UpdateControls()
        ' Each caption is looked up by a numeric resource id, so this method can run again
        ' whenever the language changes. That is why the constructor attaches it to
        ' LanguageChanged.
        Me.Text = ProcessUICult.GetString(44, "")
        ButtonCheckUncheck.Text = ProcessUICult.GetString(46, "")
        ButtonRun.Text = ProcessUICult.GetString(13, "")
        CheckBoxFormatConditions.Text = ProcessUICult.GetString(43, "")
        CheckBoxNull.Text = ProcessUICult.GetString(62, "")
        GroupBoxInputRange.Text = ProcessUICult.GetString(51, "")
        LabelCategory.Text = ProcessUICult.GetString(41, "")
        ' CountCheckedFunctions later overwrites this label with the tick counts. After a language
        ' change it therefore shows the plain text until the next recount.
        LabelCountOf.Text = ProcessUICult.GetString(47, "")
        LabelDescription.Text = ProcessUICult.GetString(40, "")
        LabelFunction.Text = ProcessUICult.GetString(39, "")
        LabelMethod.Text = ProcessUICult.GetString(48, "")
        LabelOrder.Text = ProcessUICult.GetString(58, "")
        LabelTypeOutput.Text = ProcessUICult.GetString(59, "")
        ' A default description. Selecting an item replaces it with that item's entry from
        ' _ListComments.
        RichTextBoxDescription.Text = ProcessUICult.GetString(38, "")
        TabPage1.Text = ProcessUICult.GetString(45, "")
        TabPage2.Text = ProcessUICult.GetString(61, "")
    End Sub

    Private Sub GroupRunForm_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        ' Must name the same method as the AddHandler in the constructor for the removal to match
        ' that subscription.
        RemoveHandler MlRuntime.MlRuntime.LanguageChanged, AddressOf ml_UpdateControls
    End Sub

    ''' <summary>
    ''' Начальная инициализация формы
    ''' </summary>
    Private Sub InitialFormManagerForm()

        ' The tick string must have one character per ArrayFunctions entry, UBound + 1. For
        ' example, with UBound 59 the string needs 60 characters, and a saved string of 58 is
        ' replaced by 60 zeros. Earlier ticks are dropped rather than shifted onto other
        ' functions. The string is set before the category list is loaded because loading a
        ' category reads it.
        With My.Settings
            ' чтение стартового значения отмеченных в списке функций
            strCkeckedAllFunction = .CkeckedAllFunction
            ' если значение не соответсвует - надо пересоздать строку
            If Len(strCkeckedAllFunction) <> (UBound(DraviVanManager.ArrayFunctions) + 1) Then _
                strCkeckedAllFunction = StrDup(UBound(DraviVanManager.ArrayFunctions) + 1, "0")

            ' Each list is refilled with the index saved at the last close, so these calls restore
            ' the previous choices.
            Call DraviVanManager.LoadComboBox(ComboBoxMethod, DraviVanManager.ArrayTypeMethod, _
               .ComboBoxTypeMethodGroup)

            ' If this selects a category, ListBoxCategory_SelectedIndexChanged fires and loads
            ' that category's functions with ticks taken from strCkeckedAllFunction. That is why
            ' the string is prepared before this call.
            Call DraviVanManager.LoadListBox(ListBoxCategory, _
                                                DraviVanManager.ReturnAllGroups, _
                                                .ListBoxCategoryRunGroup)
            ' Repaints the description box at once, before the remaining lists load.
            RichTextBoxDescription.Update()

            ' Загрузка ComboBoxTypeOutput
            Call DraviVanManager.LoadComboBox(ComboBoxTypeOutput, _
                                                DraviVanManager.ArrayTypeOutput, _
                                                .ComboBoxTypeOutputGroup)

            ' Загрузка ComboBoxOrder
            DraviVanManager.LoadComboBox(ComboBoxOrder, _
                                           DraviVanManager.ArrayOrder, _
                                           .ComboBoxOrderGroup)


            ' The two check boxes get their saved state. The text boxes below show the addresses
            ' the caller set through the properties, and only these five inputs have boxes here.
            CheckBoxFormatConditions.Checked = .CheckBoxFormatConditions
            CheckBoxNull.Checked = .CheckBoxNull
            TextBoxOpen.Text = _AddressOpen
            TextBoxHigh.Text = _AddressHigh
            TextBoxLow.Text = _AddressLow
            TextBoxClose.Text = _AddressClose
            TextBoxVolume.Text = _AddressVolume
        End With

    End Sub


    ''' <summary>
    '''   Отобразить размер и полодение формы.
    ''' </summary>
    Private Sub GroupRunForm_Shown(sender As System.Object, _
                                      e As System.EventArgs) _
                               Handles MyBase.Shown
        ' Shown fires after the form is first displayed, so the saved geometry and the filled
        ' lists are applied to a visible form, after the texts set in Load.
        With My.Settings
            ' Восстановить ширину и высоту формы
            Me.Size = .GroupRun
            ' Перенести левый верхний угол окна в свое положение
            Me.Location = .GroupRunPosition

            ' инициализация переменных формы значениями по умолчанию из .Settings
            InitialFormManagerForm()
        End With

    End Sub


#Region "CheckBoxFunctions.CheckListBox"

    Private Sub ListBoxCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxCategory.SelectedIndexChanged
        ' The list position is passed as the category enum value, so the order returned by
        ' ReturnAllGroups must match axlEnums.TypeFunctions. The -1 index and the category text go
        ' on to DraviVanManager.LoadListFunction together with the lists and the tick string.
        Call LoadListFunction(ListBoxCategory.SelectedIndex, -1, ListBoxCategory.Text)
    End Sub

    ''' <summary>
    ''' Загрузка списка функций выбранной категории.
    ''' </summary>
    Private Sub LoadListFunction(ByRef TypeFunction As axlEnums.TypeFunctions, _
                                 ByVal iIndex As Integer, _
                                 ByVal NameCategory As String)
        ' The manager refills the function list, _ListComments and _ListFunctions together, and it
        ' is given the container string. The count label and the toggle are refreshed afterwards
        ' because the item count changes with the category.
        Call DraviVanManager.LoadListFunction(_ListComments, _ListFunctions, CheckedListBoxFunctions, RichTextBoxDescription, _
                                                TypeFunction, iIndex, NameCategory, strCkeckedAllFunction)

        ' количество отмеченных функций
        CountCheckedFunctions()
        ' доступ к кнопке проверки всех функций
        ControlButtonCheckUncheck()
    End Sub

    ' CheckedListBoxFunctions ItemCheck
    Private Sub CheckedListBoxFunctions_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles CheckedListBoxFunctions.ItemCheck

        ' ItemCheck comes before the list stores the new state. The state is stored here first,
        ' with this handler held off meanwhile, so that the container character of the ticked
        ' item, the count and the method combo read it.
        RemoveHandler CheckedListBoxFunctions.ItemCheck, AddressOf CheckedListBoxFunctions_ItemCheck
        CheckedListBoxFunctions.SetItemCheckState(e.Index, e.NewValue)
        AddHandler CheckedListBoxFunctions.ItemCheck, AddressOf CheckedListBoxFunctions_ItemCheck
        ' The character position is the enum index plus one. For example, a visible item at index
        ' 2 whose _ListFunctions entry is 7 sets character 8 of the string to "1" when ticked or
        ' "0" when cleared, whatever category is showing.
        strCkeckedAllFunction = ChangeCheckedFunction(strCkeckedAllFunction, _ListFunctions(e.Index) + 1, e.NewValue = CheckState.Checked)
        ' Both refreshes read the list's stored states, so they come after SetItemCheckState
        ' above. Before it, the list would still report the old state of this item.
        CountCheckedFunctions()
        CheckEnabledChangeMethod()

    End Sub

    ''' <summary>
    ''' Double-click and selection change share one handler, which shows the description and
    ''' re-syncs the tick of the selected item.
    ''' </summary>
    Private Sub CheckedListBoxFunctions_DoubleClick(sender As Object, e As System.EventArgs) Handles CheckedListBoxFunctions.DoubleClick, CheckedListBoxFunctions.SelectedIndexChanged

        Call CheckedListBoxFunctions_SelectedIndexChanged()

    End Sub

    ''' <summary>
    ''' Copies the selected item's current tick into the string, so plain selection also writes that
    ''' character. It writes the value the list already holds, so the string stays in step with the
    ''' list.
    ''' </summary>
    Private Sub CheckedListBoxFunctions_SelectedIndexChanged()

        ' выбранная функция
        Dim i As Integer, FunctionChecked As Boolean

        With CheckedListBoxFunctions
            ' SelectedIndex is -1 when nothing is selected, for example just after a category
            ' reload. In that case only the count and the method combo are refreshed.
            If .SelectedIndex > -1 Then
                ' _ListComments holds one description per visible item, so the selected index
                ' addresses it directly. The container position below is the enum index plus one
                ' because Mid positions start at 1.
                RichTextBoxDescription.Text = _ListComments.Item(.SelectedIndex)
                ' индекс функции в списке Enum
                i = (_ListFunctions.Item(.SelectedIndex) + 1)
                ' проверяем выбрана или нет функция на расчет  
                FunctionChecked = .GetItemChecked(.SelectedIndex)
                ' меняем состояние признака выбора в строке-переключателе
                strCkeckedAllFunction = ChangeCheckedFunction(strCkeckedAllFunction, i, FunctionChecked)
            End If

        End With

        ' количество отмеченных функций
        CountCheckedFunctions()
        ' доступ к расчету массива функций
        CheckEnabledChangeMethod()
    End Sub


    ''' <summary>
    '''  Изменяет признак выбора усреднения в строке-контейнере определяющем выбор
    ''' усреднения на листе Excel ub-ом SetCheckedAllFunctions()
    ''' при перемещении формы на новый лист.
    ''' </summary>
    ''' <param name="strFunctionCk">Строка контейнер хранения выбора методов усреднения
    ''' </param>
    ''' <param name="j">Позиция в строке-контейнере</param>
    ''' <param name="FunctionChecked">Статус метода</param>
    Private Function ChangeCheckedFunction(ByVal strFunctionCk As String, _
                                          ByRef j As Integer, _
                                          ByRef FunctionChecked As Boolean) As Object
        ' Replaces the character at 1-based position j with "1" or "0". For example, "0000" with j
        ' = 3 and FunctionChecked True gives "0010". A j outside 1..length returns the string
        ' unchanged. The result is typed Object, and callers assign it back to a String.
        Dim iLen As Integer = Len(strFunctionCk)
        ' IIf returns Object, so the chosen text is converted to String on assignment. Both
        ' branches are single characters, so the string keeps its length.
        Dim Sign As String = IIf(FunctionChecked, "1", "0")

        ' Starts with the input, so that a j of 0, a negative j or a j past the end leaves the
        ' string unchanged.
        ChangeCheckedFunction = strFunctionCk

        ' Tested before the j = iLen case. A one-character string with j = 1 therefore becomes
        ' just Sign, because Mid from position 2 of it is empty.
        If j = 1 Then
            ChangeCheckedFunction = Sign & Mid(strFunctionCk, 2)
        ElseIf j = iLen Then
            ' Last position: keep the first iLen - 1 characters and append Sign. For "0110", j = 4
            ' and FunctionChecked True, "011" & "1" gives "0111".
            ChangeCheckedFunction = Mid(strFunctionCk, 1, iLen - 1) & Sign
        ElseIf (1 < j And j < iLen) Then
            ' Middle position: the part before j, then Sign, then the part after j. For "1111", j
            ' = 2 and False, "1" & "0" & "11" gives "1011".
            ChangeCheckedFunction = Mid(strFunctionCk, 1, (j - 1)) & Sign & Mid(strFunctionCk, j + 1)
        End If
    End Function

    ''' <summary>
    ''' Количество отмеченных функций и доступ к кнопке запуска.
    ''' </summary>
    Private Sub CountCheckedFunctions()
        ' Becomes True at the first ticked item found, and that value decides whether Run is
        ' enabled.
        Dim blnChecked As Boolean = False
        Dim i As Integer

        With CheckedListBoxFunctions
            ' Positions run from 1 to Count and are shifted down by one, because GetItemChecked
            ' takes zero-based indexes. Exit For stops at the first ticked item.
            For i = 1 To .Items.Count
                If .GetItemChecked(i - 1) Then
                    blnChecked = True
                    Exit For
                End If
            Next

            ' The ticked count and the total are placed between the texts for ids 103 and 104.
            ' With three of twelve ticked, the numbers shown are 3 and 12.
            LabelCountOf.Text = ProcessUICult.GetString(103, "") & CStr(.CheckedItems.Count) & _
                                ProcessUICult.GetString(104, "") & CStr(.Items.Count)

            ' With nothing ticked, the toggle caption returns to the check-all text that
            ' ButtonCheckUncheck_Click compares against, so the next click ticks all.
            If .CheckedItems.Count = 0 Then
                ButtonCheckUncheck.Text = ProcessUICult.GetString(105, "")
            End If

            ' The output preview widens to one column per ticked function, or shows the bare
            ' anchor when none is ticked.
            PrintAddressEmptyRange(.CheckedItems.Count)
        End With

        'кнопка запуска
        ButtonRun.Enabled = blnChecked
    End Sub

    ''' <summary>
    ''' Доступ к расчету массива функций.
    ''' </summary>
    Private Sub CheckEnabledChangeMethod()
        Dim iCount As Integer
        Dim iIndexListFunction As axlEnums.keyFunctions
        Dim blnCheckMetod As Boolean = False

        ' Items.Count - 1 makes the loop cover every zero-based item. An empty list gives -1, the
        ' loop does not run and the combo stays disabled.
        iCount = CheckedListBoxFunctions.Items.Count - 1

        For i As Integer = 0 To iCount
            ' проверяем выбрана или нет функция на расчет 
            If CheckedListBoxFunctions.GetItemChecked(i) Then
                ' индекс функции в списке Enum
                iIndexListFunction = _ListFunctions(i)
                ' проверяем на наличие усреднения в парметрах функции
                If iIndexListFunction = axlEnums.keyFunctions.keyBalanceOfPower _
                Or iIndexListFunction = axlEnums.keyFunctions.keyBollingerBand _
                Or iIndexListFunction = axlEnums.keyFunctions.keyCCI _
                Or iIndexListFunction = axlEnums.keyFunctions.keyCCIAlert _
                Or iIndexListFunction = axlEnums.keyFunctions.keyEaseOfMovement _
                Or iIndexListFunction = axlEnums.keyFunctions.keyEnvelope _
                Or iIndexListFunction = axlEnums.keyFunctions.keyPriceOscillatorPercentDiff _
                Or iIndexListFunction = axlEnums.keyFunctions.keyPriceOscillatorPointsDiff _
                Or iIndexListFunction = axlEnums.keyFunctions.keyQstickIndicator _
                Or iIndexListFunction = axlEnums.keyFunctions.keyVolumeOscillatorPercentDiff _
                Or iIndexListFunction = axlEnums.keyFunctions.keyVolumeOscillatorPointsDiff Then
                    ' The eleven keys listed are exactly those whose Cases in BuildFunctionFormula
                    ' and CalculateFunctionValues read _MethodGroup. A new averaging function must
                    ' be added here as well, or the combo stays disabled and MethodGroup is -1 for
                    ' it.
                    blnCheckMetod = True
                    ' проверка на наличие усреднения нашли , поэтому можно прекратить  цикл
                    Exit For
                End If
            End If
        Next

        ' Label and combo are enabled together, so the method choice is offered only while a
        ' ticked function uses it. CommandButtonRun_Click reads the combo's Enabled state to pick
        ' the method code.
        LabelMethod.Enabled = blnCheckMetod
        ComboBoxMethod.Enabled = blnCheckMetod

    End Sub

    ''' <summary>
    ''' Отображает адрес диапазона вывода для заданного количества столбцов.
    ''' </summary>
    ''' <param name="Count">Количество отмеченных функций</param>
    Private Sub PrintAddressEmptyRange(ByVal Count As Integer)

        ' With nothing ticked, the stored anchor is shown as it is.
        If Count = 0 Then
            TextBoxOutput.Text = _AddressEmptyRange
        Else
            Dim totRow As Integer
            ' The anchor's row count gives the height and Count gives the width, counted from its
            ' first cell. For example, anchor "H2:H81" with three ticked shows "H2:J81";
            ' Address(False, False) drops the $ signs.
            With MyExcelProperties.MyExcel.Range(_AddressEmptyRange)
                totRow = .Rows.Count
                TextBoxOutput.Text = .Cells(1, 1).Address(False, False) & ":" & .Cells(totRow, Count).Address(False, False)
            End With
        End If
    End Sub

    Private Sub ControlButtonCheckUncheck()
        ' The toggle is usable whenever the current category lists at least one function.
        Dim blnEnabled As Boolean = False
        With CheckedListBoxFunctions
            If .Items.Count > 0 Then blnEnabled = True
        End With

        '
        ButtonCheckUncheck.Enabled = blnEnabled

    End Sub

    ''' <summary>
    ''' Проверка или снятие проверки всех функций усреднений.
    ''' И перевод проверки из строки-контейнера 
    ''' функций усреднений на листе Excel.
    ''' </summary>
    Private Sub ButtonCheckUncheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCheckUncheck.Click

        ' The caption holds the toggle's state. If it equals the check-all text, every item is
        ' ticked and the caption changes to the clear-all text; any other caption clears them all.
        If ButtonCheckUncheck.Text = ProcessUICult.GetString(105, "") Then
            SetCheckedAllFunctions(True)
            ButtonCheckUncheck.Text = ProcessUICult.GetString(108, "")  '"Сбросить все функции";
        Else
            SetCheckedAllFunctions(False)
            ButtonCheckUncheck.Text = ProcessUICult.GetString(105, "")  '"Проверить все функции";
        End If
    End Sub


    ''' <summary>
    ''' Проверка или снятие проверки всех функций усреднений.
    ''' И перевод проверки из строки-контейнера 
    ''' функций усреднений на листе Excel.
    ''' </summary>
    ''' <param name="blnCheckedAll">Статус проверки(снятия))</param>
    ''' <remarks>Необходим чтобы изменения сохранялись при перемешении по листам</remarks>
    Private Sub SetCheckedAllFunctions(ByRef blnCheckedAll As Boolean)
        Dim j, i As Integer
        With CheckedListBoxFunctions
            For i = 1 To .Items.Count
                ' SetItemChecked raises ItemCheck for an item whose state changes, and that
                ' handler already writes its character and recounts. The explicit write below also
                ' covers items that were already in the requested state.
                .SetItemChecked((i - 1), blnCheckedAll)
                ' The item's enum index plus one is its character position in the string.
                j = _ListFunctions(i - 1) + 1
                strCkeckedAllFunction = ChangeCheckedFunction(strCkeckedAllFunction, j, blnCheckedAll)
            Next
        End With

        ' количество отмеченных функций
        CountCheckedFunctions()
        ' доступ к расчету массива методов усреднений
        CheckEnabledChangeMethod()
    End Sub

#End Region

#End Region

#Region "Command Buttons"

#Region "CommandButtonRun"

    ''' <summary>
    ''' Запуск расчета методов анализа.
    ''' </summary>
    Private Sub CommandButtonRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRun.Click

        ' The range checks come first, and each shows its own message before stopping the run.
        ' CheckParamFunctionsManager then reads the row counts of these same ranges through
        ' CountArrayOutput.
        If CheckInputRanges() = False Then Exit Sub

        ' проверка на ошибки в параметрах
        If CheckParamFunctionsManager() = False Then Exit Sub

        ' Определяем порядок сортировки
        _Order = ComboBoxOrder.SelectedIndex
        ' PrintOutput reads the leading-zeros choice from the settings.
        My.Settings.CheckBoxNull = CheckBoxNull.Checked

        '  назначаем тип расчета метода усреднения 
        If ComboBoxMethod.Enabled = True Then
            ' GetMethod maps the combo index to the method code that the formulas and calculations
            ' receive.
            MethodGroup = DraviVanManager.GetMethod(ComboBoxMethod.SelectedIndex)
        Else
            ' -1 is used when no ticked function takes a method, so no averaging Case reads it.
            MethodGroup = -1
        End If

        ' Типы вывода результатов усреднений
        Select Case ComboBoxTypeOutput.SelectedIndex
            ' The output-type index is compared with the typeBuild values. An index matching
            ' neither value does nothing.
            Case axlEnums.typeBuild.BuildFormulaArray ' Формулами
                CalculateAndOutputFormulas()
            Case axlEnums.typeBuild.BuildValues ' Значениями
                CalculateAndOutputValues()
        End Select
    End Sub


    ''' <summary>
    ''' Формирует формулы расчитываемых методов и передает 
    ''' в Excel посредством PrintOutputFormulaArray()
    ''' </summary>
    Private Sub CalculateAndOutputFormulas()

        ' Writes one formula column per ticked function, starting at the anchor's first column,
        ' and then moves the anchor past the block.
        Dim AddressEmptyRange As String
        Dim iColumnEnd, iItemEnd As Integer
        Dim iFunction As axlEnums.keyFunctions
        Dim Formula As String
        ' z counts the columns actually written. It advances only when BuildFunctionFormula
        ' succeeds, so a failed function leaves no empty column inside the block.
        Dim z, iRowEnd As Integer
        Dim iKeyCategories As axlEnums.EnumTypeFunctionsTA = _
                                                   axlEnums.EnumTypeFunctionsTA.Values

        ' Formula is passed ByRef to each build, and every handled Case overwrites it.
        Formula = Nothing
        AddressEmptyRange = Nothing

        ' определяем размер выводимого массива
        iRowEnd = MyExcelProperties.MyExcel.Range(_AddressEmptyRange).Rows.Count

        ' iColumnEnd is the last zero-based index among checked items and sets the progress
        ' maximum. iItemEnd is the last index of all items and bounds the loop.
        ' CountCheckedFunctions disables Run when nothing is checked.
        iColumnEnd = (CheckedListBoxFunctions.CheckedIndices.Count - 1)
        iItemEnd = (CheckedListBoxFunctions.Items.Count - 1)

        z = 0

        Dim iCount As Integer

        ' управляем ProgressBar
        With ProgressBarProcess
            .Minimum = 0
            ' Maximum is the ticked count minus one, and z is assigned before it is incremented,
            ' so Value stays within 0 to Maximum. With four ticked it takes 0, 1, 2 and 3.
            .Maximum = iColumnEnd
            .Visible = True
        End With

        ' обрабатываем все элементы списка
        For iCount = 0 To iItemEnd
            ' проверяем отмечен элемент списка или нет
            If CheckedListBoxFunctions.GetItemChecked(iCount) Then

                ' Изменяем ProgressBar
                ProgressBarProcess.Value = z

                ' индекс функции в списке Enum
                iFunction = _ListFunctions(iCount)
                ' Reset before each build. BuildFunctionFormula also resets it and then sets Alert
                ' or BillWilliamsProfitunity where needed, so one function's category does not
                ' carry over to the next.
                iKeyCategories = axlEnums.EnumTypeFunctionsTA.Values
                ' Заголовок выходного блока 
                _Function = DraviVanManager.ArrayFunctions(iFunction)

                ' проверяем правильность ввода параметров расчетов методов анализа
                If BuildFunctionFormula(iFunction, Formula, iKeyCategories, _NameTypeMovAvg) Then

                    ' адрес для вывода выходного блока c формулой
                    With MyExcelProperties.MyExcel.Range(_AddressEmptyRange)
                        ' Column z + 1 of the anchor, at full anchor height. For anchor "H2:H81"
                        ' and z = 2 this gives "J2:J81".
                        AddressEmptyRange = .Cells(1, (z + 1)).Address(False, False) & ":" & _
                                            .Cells(iRowEnd, (z + 1)).Address(False, False)
                    End With

                    'вывод формулы в выделенный диапазон
                    Call DraviVanManager.PrintOutputFormulaArray(Formula, _
                                       AddressEmptyRange, _Comment, _
                                       My.Settings.TableStyleIndex, _
                                       My.Settings.BackColor.ToArgb, _
                                       CheckBoxFormatConditions.Checked, _
                                       iKeyCategories)

                    ' счетчик по всем отмеченным функциям
                    z = z + 1

                End If

            End If
        Next

        ' чтобы метод работал и при уже выведенных значениях на лист Excel
        ' проставим пустую последнюю строку в вставляемом диапазоне 
        ' (чтобы не было повтора и наложения вставляемых данных  на предыдущие). 
        With MyExcelProperties.MyExcel.Range(_AddressEmptyRange)
            ' The next anchor is column iColumnEnd + 2, one past the ticked count, counted from
            ' the ticks rather than from z. With three ticked and anchor H2:H81 it becomes K2:K81.
            AddressEmptyRange = .Cells(1, (iColumnEnd + 2)).Address(False, False) & ":" & _
                                .Cells(iRowEnd, (iColumnEnd + 2)).Address(False, False)
        End With

        ' переменная класса для следующего вывода
        Me.AddressEmptyRange = AddressEmptyRange

        ' The bar is hidden once the block is written and the new anchor is set.
        With ProgressBarProcess
            .Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Назначает входные параметры методов анализа и формирует формулу и комментарий
    ''' </summary>
    ''' <param name="Method">Тип метода анализа</param>
    ''' <param name="Formula">формула</param>
    ''' <param name="iKeyCategories">категория методов</param>
    ''' <param name="NameTypeMovAvg">название метода усреднения</param>
    '''
    ''' <returns>Возвращает признак успешного расчета формулы и комментария</returns>
    Private Function BuildFunctionFormula(ByRef Method As axlEnums.keyFunctions, _
                                            ByRef Formula As String, _
                                            ByRef iKeyCategories As axlEnums.EnumTypeFunctionsTA, _
                                            ByRef NameTypeMovAvg As String) As Boolean

        ' Stays False until the last step. The Catch below leaves it False on any exception, and
        ' the caller then skips the function without using a column.
        BuildFunctionFormula = False

        ' The category is reset here and changed only by the Cases for the alerts and
        ' BillWilliamsProfitunity.
        iKeyCategories = axlEnums.EnumTypeFunctionsTA.Values

        ' Переменные для параметров с входных данных 
        Dim L2 As Integer
        Dim KF1 As Double, KF2 As Double
        Dim L1 As Integer, L3 As Integer, L_Bound_Max As Integer, iTypeMaerods As Integer
        Dim L_Bound_Min As Integer, iPercent As Integer, iSlowing As Integer

        Try
            ' The parameter variables are cleared on each call. A Case then sets from My.Settings
            ' only the ones it reads.
            L3 = 0
            L2 = 0
            iPercent = 0
            iSlowing = 0
            KF1 = 0
            KF2 = 0
            iTypeMaerods = 0
            L_Bound_Min = 0
            L_Bound_Max = 0
            ' Cleared so that functions without a method return Nothing to the caller's
            ' _NameTypeMovAvg.
            NameTypeMovAvg = Nothing

            With My.Settings
                ' Each Case builds the arguments in the worksheet function's order and ends them
                ' with a closing "')". After the Select, Mid(Formula, 1, Len - 2) cuts that tail
                ' and ")" replaces it. Mid(Method.ToString, 4) drops the three-letter key prefix
                ' from the enum name, so keyAcceleration becomes donAcceleration.
                Select Case Method

                    ' Close at E2:E81, Acceleration_L 5 and Order 0 give "E2:E81,5,0')" and the
                    ' header T('5'), where T is the title. CStr(Order) gives the enum's number,
                    ' while Method.ToString below gives the enum's name.
                    Case axlEnums.keyFunctions.keyAcceleration
                        L1 = .Acceleration_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyAccumulationDistribution
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(Order) & "')"
                        ' Functions without settings use the bare title as their header.
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyAdvanceDeclineLine
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyAroonDown
                        L1 = .AroonDown_L
                        Formula = "" & _
                                  _AddressLow & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyAroonOscillator
                        L1 = .AroonOscillator_L
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyAroonUp
                        L1 = .AroonUp_L
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyAverageChanges
                        L1 = .AverageChanges_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyAverageNegativeChanges
                        L1 = .AverageNegativeChanges_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyAverageOfVolumeROC
                        L1 = .AverageOfVolumeROC_L
                        Formula = "" & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyAveragePositiveChanges
                        L1 = .AveragePositiveChanges_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyAverageTrueRange
                        L1 = .AverageTrueRange_L
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    ' Averaging functions put the method code between the settings and Order. Here
                    ' the header shows the method name before the period, while BollingerBand and
                    ' CCI show it after.
                    Case axlEnums.keyFunctions.keyBalanceOfPower
                        L1 = .BalanceOfPower_L
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressOpen & AdressSeparator & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        '
                        _Comment = _Function & Prequel & NameTypeMovAvg & AdressSeparator & _
                                   L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyBillWilliamsProfitunity
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(Order) & "')"
                        ' Switches the output category, which the print routine receives with the
                        ' formula.
                        iKeyCategories = axlEnums.EnumTypeFunctionsTA.BillWilliamsProfitunity

                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyBollingerBand
                        L1 = .BollingerBand_L
                        L2 = .BollingerBand_D
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L2) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L2.ToString & AdressSeparator & _
                                   NameTypeMovAvg & "')"

                    Case axlEnums.keyFunctions.KeyBollingerBandPercent
                        L1 = .BollingerBandPercent_L
                        L2 = .BollingerBandPercent_D
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L2) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L2.ToString & "')"

                    Case axlEnums.keyFunctions.keyBollingerBandWidth
                        L1 = .BollingerBandWidth_L
                        L2 = .BollingerBandWidth_D
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L2) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L2.ToString & "')"

                    Case axlEnums.keyFunctions.keyBreadthAdvanceDecline
                        L1 = .BreadthAdvanceDecline_L
                        Formula = "" & _
                                  _AddressOpen & AdressSeparator & _
                                  _AddressHigh & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyCCI
                        L1 = .CCI_L
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   NameTypeMovAvg & "')"

                    Case axlEnums.keyFunctions.keyCCIAlert
                        ' The alert variant reads CCI_L, so it has the same period as plain CCI.
                        L1 = .CCI_L
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        ' Marks the column as an alert. The values path gives this function fixed
                        ' bounds, while the formula carries none.
                        iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert

                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   NameTypeMovAvg & "')"

                    ' Two-period functions keep their second period in L3, as do the Diff and
                    ' oscillator Cases below. L2 is used for the Bollinger deviation settings.
                    Case axlEnums.keyFunctions.keyChaikinADOscillator
                        L1 = .ChaikinADOscillator_L
                        L3 = .ChaikinADOscillator_L2
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L3) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L3.ToString & "')"

                    Case axlEnums.keyFunctions.keyChaikinMoneyFlow
                        L1 = .ChaikinMoneyFlow_L
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyChange
                        L1 = .Change_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyCorrelationCoefficient
                        L1 = .CorrelationCoefficient_L
                        Formula = "" & _
                                  _AddressOpen & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyCovariance
                        L1 = .Covariance_L
                        Formula = "" & _
                                  _AddressOpen & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyCumulativeSum
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyDEMA
                        L1 = .DEMA_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyEaseOfMovement
                        L1 = .EaseOfMovement_L
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & NameTypeMovAvg & AdressSeparator & _
                                   L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyEnvelope
                        L1 = .Envelope_L
                        iPercent = .Envelope_P
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)

                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(iPercent) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   iPercent.ToString & AdressSeparator & _
                                   NameTypeMovAvg & "')"

                    Case axlEnums.keyFunctions.keyExpMovAvg
                        L1 = .ExpMovAvg_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyExpMovAvgDiff
                        L1 = .ExpMovAvgDiff_L
                        L3 = .ExpMovAvgDiff_L2
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L3) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L3.ToString & "')"

                    Case axlEnums.keyFunctions.keyExpMovAvgFactor
                        ' The factor settings are converted with CDbl, and written with a decimal
                        ' point whatever the culture, as the formula needs.
                        KF1 = CDbl(.ExpMovAvgFactor_F)
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  KF1.ToString(Globalization.CultureInfo.InvariantCulture) & AdressSeparator & _
                                  CStr(Order) & "')"
                        ' The header uses the current culture. Under a comma-decimal culture a
                        ' factor of 0.2 shows as 0,2 here, while the formula gets 0.2.
                        _Comment = _Function & Prequel & KF1.ToString & "')"

                    Case axlEnums.keyFunctions.keyExpMovAvgFactorDiff
                        KF1 = CDbl(.ExpMovAvgFactorDiff_F)
                        KF2 = CDbl(.ExpMovAvgFactorDiff_F2)
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  KF1.ToString(Globalization.CultureInfo.InvariantCulture) & AdressSeparator & _
                                  KF2.ToString(Globalization.CultureInfo.InvariantCulture) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & KF1.ToString & AdressSeparator & _
                                   KF2.ToString & "')"

                    Case axlEnums.keyFunctions.keyFosbackUnchangedIssues
                        Formula = "" & _
                                  _AddressOpen & AdressSeparator & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyHighValue
                        L1 = .HighValue_L
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyHughesBreadthIndex
                        Formula = "" & _
                                  _AddressOpen & AdressSeparator & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyLinearWeightedMovAvg
                        L1 = .LinearWeightedMovAvg_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyLinearWeightedMovAvgDiff
                        L1 = .LinearWeightedMovAvgDiff_L
                        L3 = .LinearWeightedMovAvgDiff_L2
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L3) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L3.ToString & "')"

                    Case axlEnums.keyFunctions.keyLowValue
                        L1 = .LowValue_L
                        Formula = "" & _
                                  _AddressLow & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    ' MACD
                    Case axlEnums.keyFunctions.keyMACD
                        ' The formula passes no periods. The values path calls MACD with 12 and 26
                        ' instead.
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & NameTimeCycles

                    Case axlEnums.keyFunctions.keyMarketFacilitationIndex
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyMcClellanOscillator
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyMcClellanSumIndex
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyMean
                        L1 = .Mean_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyMedianPrice
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    '   Momentum
                    Case axlEnums.keyFunctions.keyMomentum
                        L1 = .Momentum_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyMorrisDailyPressure
                        L1 = .MorrisDailyPressure_L
                        Formula = "" & _
                                  _AddressOpen & AdressSeparator & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyMovAvg
                        L1 = .MovAvg_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyMovAvgDiff
                        L1 = .MovAvgDiff_L
                        L3 = .MovAvgDiff_L2
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L3) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L3.ToString & "')"

                    Case axlEnums.keyFunctions.keyNegativeChanges
                        L1 = .NegativeChanges_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyNegativeChangesSum
                        L1 = .NegativeChangesSum_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyNicoski
                        L1 = .Nicoski_L
                        Formula = "" & _
                                  _AddressOpen & AdressSeparator & _
                                  _AddressHigh & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyOBVOscillator
                        L1 = .OBVOscillator_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyOBVwithAverageVolume
                        L1 = .OBVwithAverageVolume_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyOnBalanceVolume
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyPercentChange
                        L1 = .PercentChange_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyPerformance
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyPositiveChanges
                        L1 = .PositiveChanges_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyPositiveChangesSum
                        L1 = .PositiveChangesSum_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyPositiveNegativeChangesDiff
                        L1 = .PositiveNegativeChangesDiff_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyPriceOscillatorPercentDiff
                        L1 = .PriceOscillatorPercentDiff_L
                        L3 = .PriceOscillatorPercentDiff_L2
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L3) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L3.ToString & AdressSeparator & NameTypeMovAvg & "')"

                    Case axlEnums.keyFunctions.keyPriceOscillatorPointsDiff
                        L1 = .PriceOscillatorPointsDiff_L
                        L3 = .PriceOscillatorPointsDiff_L2
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L3) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L3.ToString & AdressSeparator & NameTypeMovAvg & "')"

                    Case axlEnums.keyFunctions.keyQstickIndicator
                        L1 = .QstickIndicator_L
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressOpen & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & NameTypeMovAvg & _
                                   L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyRSI
                        L1 = .RSI_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyRSIAlert
                        ' RSIAlert reads RSI_L and adds its own minimum and maximum alert
                        ' settings.
                        L1 = .RSI_L
                        L_Bound_Min = .RSI_Min_Alert
                        L_Bound_Max = .RSI_Max_Alert

                        ' Alert formulas put the minimum and maximum bounds after Order, so here
                        ' Order is not the last argument. With Close E2:E81, period 14, Order 0
                        ' and bounds 30 and 70, the text before trimming is "E2:E81,14,0,30,70')".
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & AdressSeparator & _
                                  CStr(L_Bound_Min) & AdressSeparator & _
                                  CStr(L_Bound_Max) & "')"

                        ' Alert category, which the print routine takes from iKeyCategories.
                        iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert

                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L_Bound_Min.ToString & AdressSeparator & _
                                   L_Bound_Max.ToString & "')"

                    Case axlEnums.keyFunctions.keyStandardDeviation
                        L1 = .StandardDeviation_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyStochasticOscillator
                        L1 = .StochasticOscillator_L
                        iSlowing = .StochasticOscillator_S
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(iSlowing) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   iSlowing.ToString & "')"

                    Case axlEnums.keyFunctions.keyStochasticOscillatorAlert
                        ' Reuses the plain oscillator's period and slowing, and adds the alert
                        ' bounds after Order as in the RSI alert.
                        L1 = .StochasticOscillator_L
                        iSlowing = .StochasticOscillator_S
                        L_Bound_Min = .StochasticOscillator_Min_Alert
                        L_Bound_Max = .StochasticOscillator_Max_Alert

                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(iSlowing) & AdressSeparator & _
                                  CStr(Order) & AdressSeparator & _
                                  CStr(L_Bound_Min) & AdressSeparator & _
                                  CStr(L_Bound_Max) & "')"

                        iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert

                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   iSlowing.ToString & AdressSeparator & _
                                   L_Bound_Min.ToString & AdressSeparator & _
                                   L_Bound_Max.ToString & "')"

                    Case axlEnums.keyFunctions.keySumLag
                        L1 = .SumLag_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.KeyTEMA
                        L1 = .TEMA_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyTrueRange
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyTypicalPrice
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyVariance
                        L1 = .Variance_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyVolatility
                        L1 = .Volatility_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyVolatilityChaikin
                        L1 = .VolatilityChaikin_L
                        L3 = .VolatilityChaikin_R
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L3) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L3.ToString & "')"

                    Case axlEnums.keyFunctions.keyVolumeOscillatorPercentDiff
                        L1 = .VolumeOscillatorPercentDiff_L
                        L3 = .VolumeOscillatorPercentDiff_L2
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L3) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L3.ToString & AdressSeparator & NameTypeMovAvg & "')"

                    Case axlEnums.keyFunctions.keyVolumeOscillatorPointsDiff
                        L1 = .VolumeOscillatorPointsDiff_L
                        L3 = .VolumeOscillatorPointsDiff_L2
                        iTypeMaerods = _MethodGroup
                        NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                        Formula = "" & _
                                  _AddressVolume & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(L3) & AdressSeparator & _
                                  CStr(iTypeMaerods) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L3.ToString & AdressSeparator & NameTypeMovAvg & "')"

                    Case axlEnums.keyFunctions.keyWeightedClose
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function

                    Case axlEnums.keyFunctions.keyWilderRSI
                        L1 = .WilderRSI_L
                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyWilderRSIAlert
                        ' Same layout as the RSI alert, reading WilderRSI_L and its own bound
                        ' settings.
                        L1 = .WilderRSI_L
                        L_Bound_Min = .WilderRSI_Min_Alert
                        L_Bound_Max = .WilderRSI_Max_Alert

                        Formula = "" & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & AdressSeparator & _
                                  CStr(L_Bound_Min) & AdressSeparator & _
                                  CStr(L_Bound_Max) & "')"

                        iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert

                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L_Bound_Min.ToString & AdressSeparator & _
                                   L_Bound_Max.ToString & "')"

                    Case axlEnums.keyFunctions.keyWilliamsR
                        L1 = .WilliamsR_L
                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & "')"
                        _Comment = _Function & Prequel & L1.ToString & "')"

                    Case axlEnums.keyFunctions.keyWilliamsRAlert
                        ' Same alert layout, with high, low and close before the period and the
                        ' bounds after Order.
                        L1 = .WilliamsR_L
                        L_Bound_Min = .WilliamsR_Min_Alert
                        L_Bound_Max = .WilliamsR_Max_Alert

                        Formula = "" & _
                                  _AddressHigh & AdressSeparator & _
                                  _AddressLow & AdressSeparator & _
                                  _AddressClose & AdressSeparator & _
                                  CStr(L1) & AdressSeparator & _
                                  CStr(Order) & AdressSeparator & _
                                  CStr(L_Bound_Min) & AdressSeparator & _
                                  CStr(L_Bound_Max) & "')"
                        iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert

                        _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                                   L_Bound_Min.ToString & AdressSeparator & _
                                   L_Bound_Max.ToString & "')"

                End Select

            End With

            ' The worksheet function is named as in the wizard's GetBodyBuildingFunction, "don" and
            ' the key's name, and the text closes with ")": e.g. "=donRSI(E2:E81,14,0)".
            Formula = "=don" & Replace(Mid(Method.ToString, 4), "SumIndex", "SummationIndex") & "(" & Mid(Formula, 1, Len(Formula) - 2) & ")"
            ' Set only after the wrap above succeeds. An error anywhere in the Try skips this
            ' line, and the function returns False.
            BuildFunctionFormula = True

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Рассчитывает методы анализа и передает значения 
    ''' в Excel посредством PrintOutput()
    ''' </summary>
    Private Sub CalculateAndOutputValues()

        ' Follows the formula path, but reads the ranges into arrays first and prints computed
        ' values together with the alert bounds and each function's minimum row count.
        Dim AddressEmptyRange As String
        Dim iColumnEnd, iItemEnd, iField As Integer
        Dim iFunction As axlEnums.keyFunctions
        Dim z As Integer
        ' Alert bounds, filled by CalculateFunctionValues for alert Cases and left at zero for the
        ' others.
        Dim Val2 As Double, Val1 As Double
        Dim iCountArrayOutput As Integer

        ' массия выходных данных
        Dim KeyMassDouble(,) As Double = Nothing

        Dim iRowEnd As Integer
        Dim Msg As String
        Dim iKeyCategories As axlEnums.EnumTypeFunctionsTA = axlEnums.EnumTypeFunctionsTA.Values

        Val1 = 0.0
        Val2 = 0.0

        ' подготовка входных данных
        If Not DraviVanManager.PrepareData(_Open, AddressOpen, _Order) Then Exit Sub
        ' Each PrepareData call reads one range in the chosen order, and a failure ends the run
        ' before anything is written. All five series and the combined array are read, whatever
        ' functions are ticked.
        If Not DraviVanManager.PrepareData(_High, AddressHigh, _Order) Then Exit Sub
        If Not DraviVanManager.PrepareData(_Low, AddressLow, _Order) Then Exit Sub
        If Not DraviVanManager.PrepareData(_Close, AddressClose, _Order) Then Exit Sub
        If Not DraviVanManager.PrepareData(_Volume, AddressVolume, _Order) Then Exit Sub
        ' The combined array is built from the same five addresses for the Cases that take several
        ' series.
        If Not DraviVanManager.PrepareDataHLOCV(_DataHLOCV, AddressOpen, AddressHigh, AddressLow, _
                                                  AddressClose, AddressVolume, _Order) Then Exit Sub

        AddressEmptyRange = Nothing

        ' определяем размер выводимого массива
        iRowEnd = MyExcelProperties.MyExcel.Range(_AddressEmptyRange).Rows.Count

        ' As in the formula path, the ticked count sets the progress maximum and the next anchor,
        ' and the item count bounds the loop.
        iColumnEnd = (CheckedListBoxFunctions.CheckedIndices.Count - 1)
        iItemEnd = (CheckedListBoxFunctions.Items.Count - 1)

        z = 0
        iField = 0
        ' The longest input range is the row count given to CheckFunctionParameters inside
        ' the loop. That call returns each function's minimum row count through iField, and
        ' PrintOutput receives it. Its Boolean result is not checked here, because
        ' CheckParamFunctionsManager ran before output started.
        iCountArrayOutput = CountArrayOutput()
        ' Receives CheckFunctionParameters' text inside the loop, but this method does not show
        ' it.
        Msg = Nothing

        Dim iCount As Integer

        ' управляем ProgressBar
        With ProgressBarProcess
            .Minimum = 0
            .Maximum = iColumnEnd
            .Visible = True
        End With

        ' обрабатываем все элементы списка
        For iCount = 0 To iItemEnd
            ' проверяем отмечен элемент списка или нет
            If CheckedListBoxFunctions.GetItemChecked(iCount) Then

                ' Изменяем ProgressBar
                ProgressBarProcess.Value = z

                ' индекс функции в списке Enum
                iFunction = _ListFunctions(iCount)
                iKeyCategories = axlEnums.EnumTypeFunctionsTA.Values
                ' The bounds are cleared for each item because only alert Cases set them. Without
                ' this, a plain function printed after an alert would carry the alert's bounds to
                ' PrintOutput.
                Val1 = 0.0 : Val2 = 0.0
                ' Заголовок выходного блока 
                _Function = DraviVanManager.ArrayFunctions(iFunction)

                ' расчет методов анализа
                If CalculateFunctionValues(iFunction, KeyMassDouble, iKeyCategories, _
                                               Val1, Val2, _NameTypeMovAvg) Then

                    ' адрес для вывода выходного блока
                    With MyExcelProperties.MyExcel.Range(_AddressEmptyRange)
                        ' Same column rule as the formula path: column z + 1 of the anchor, at
                        ' full height.
                        AddressEmptyRange = .Cells(1, (z + 1)).Address(False, False) & ":" & _
                                            .Cells(iRowEnd, (z + 1)).Address(False, False)
                    End With

                    ' минимальное количество строк для расчета метода
                    Call CheckFunctionParameters(iFunction, iCountArrayOutput, iField, Msg)

                    ' вывод массива в выделенный диапазон
                    Call DraviVanManager.PrintOutput(KeyMassDouble, _
                                       AddressEmptyRange, _Comment, _
                                       My.Settings.TableStyleIndex, _
                                       My.Settings.BackColor.ToArgb, _
                                       CheckBoxFormatConditions.Checked, _
                                       iKeyCategories, _
                                       Val1, Val2, iField)

                    ' счетчик по всем отмеченным функциям
                    z = z + 1

                End If

            End If
        Next

        ' чтобы метод работал и при уже выведенных значениях на лист Excel
        ' проставим пустую последнюю строку в вставляемом диапазоне 
        ' (чтобы не было повтора и наложения вставляемых данных  на предыдущие). 
        With MyExcelProperties.MyExcel.Range(_AddressEmptyRange)
            ' As in the formula path, the next anchor lies one column past the ticked count.
            AddressEmptyRange = .Cells(1, (iColumnEnd + 2)).Address(False, False) & ":" & _
                                .Cells(iRowEnd, (iColumnEnd + 2)).Address(False, False)
        End With

        ' переменная класса для следующего вывода
        Me.AddressEmptyRange = AddressEmptyRange

        ' The bar is hidden once the values are printed and the anchor has moved.
        With ProgressBarProcess
            .Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Рассчитывает методы анализа по входным данным и формирует комментарий
    ''' </summary>
    ''' <param name="Method">Тип метода анализа</param>
    ''' <param name="KeyMassDouble">выходной массив</param>
    ''' <param name="iKeyCategories">категория методов</param>
    ''' <param name="Val1">ключевое число (нижняя граница).</param>
    ''' <param name="Val2">ключевое число (верхняя граница).</param>
    ''' <param name="NameTypeMovAvg">название метода усреднения</param>
    '''
    ''' <returns>Возвращает признак успешного расчета</returns>
    Private Function CalculateFunctionValues(ByRef Method As axlEnums.keyFunctions, _
                                                 ByRef KeyMassDouble(,) As Double, _
                                                 ByRef iKeyCategories As axlEnums.EnumTypeFunctionsTA, _
                                                 ByRef Val1 As Double, _
                                                 ByRef Val2 As Double, _
                                                 ByRef NameTypeMovAvg As String) As Boolean

        ' Переменные для параметров с входных данных 
        Dim L2 As Integer
        Dim KF1 As Double, KF2 As Double
        Dim L1 As Integer, L3 As Integer, iTypeMaerods As Integer
        Dim ResultArray() As Double
        Dim iPercent As Integer

        ' Becomes True only when a Case yields an array. A key without a Case leaves ResultArray
        ' as Nothing, and the caller then skips it.
        CalculateFunctionValues = False

        ResultArray = Nothing
        L1 = 0
        L3 = 0
        L2 = 0
        iPercent = 0
        Dim iSlowing As Integer = 0
        KF1 = 0
        KF2 = 0
        iTypeMaerods = 0
        ' Cleared so that functions without a method leave _NameTypeMovAvg empty.
        NameTypeMovAvg = Nothing

        With My.Settings
            Select Case Method

                Case axlEnums.keyFunctions.keyAcceleration
                    L1 = .Acceleration_L
                    ' Single-series Cases pass the matching array, here _Close, with the period
                    ' from settings. The header matches the formula path's, for example T('5') for
                    ' a period of 5.
                    ResultArray = DraviVanManager.Acceleration(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyAccumulationDistribution
                    ' Functions that need several series take the combined array from
                    ' PrepareDataHLOCV.
                    ResultArray = DraviVanManager.AccumulationDistribution(_DataHLOCV)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyAdvanceDeclineLine
                    ResultArray = DraviVanManager.AdvanceDeclineLine(_Close)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyAroonDown
                    L1 = .AroonDown_L
                    ResultArray = DraviVanManager.AroonDown(_Low, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyAroonOscillator
                    L1 = .AroonOscillator_L
                    ResultArray = DraviVanManager.AroonOscillator(_DataHLOCV, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyAroonUp
                    L1 = .AroonUp_L
                    ResultArray = DraviVanManager.AroonUp(_High, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyAverageChanges
                    L1 = .AverageChanges_L
                    ResultArray = DraviVanManager.AverageChanges(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyAverageNegativeChanges
                    L1 = .AverageNegativeChanges_L
                    ResultArray = DraviVanManager.AverageNegativeChanges(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyAverageOfVolumeROC
                    L1 = .AverageOfVolumeROC_L
                    ResultArray = DraviVanManager.AverageOfVolumeROC(_Volume, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyAveragePositiveChanges
                    L1 = .AveragePositiveChanges_L
                    ResultArray = DraviVanManager.AveragePositiveChanges(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyAverageTrueRange
                    L1 = .AverageTrueRange_L
                    ResultArray = DraviVanManager.AverageTrueRange(_DataHLOCV, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyBalanceOfPower
                    L1 = .BalanceOfPower_L
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ' The method code is cast to the library's moving-average type. When one of
                    ' these functions is ticked, CheckEnabledChangeMethod has enabled the combo,
                    ' so _MethodGroup comes from GetMethod rather than being -1.
                    ResultArray = DraviVanManager.BalanceOfPower(_DataHLOCV, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType), L1)
                    _Comment = _Function & Prequel & NameTypeMovAvg & AdressSeparator & _
                               L1.ToString & "')"

                Case axlEnums.keyFunctions.keyBillWilliamsProfitunity
                    ResultArray = DraviVanManager.BillWilliamsProfitunity(_DataHLOCV)
                    ' The same category switch as in the formula path.
                    iKeyCategories = axlEnums.EnumTypeFunctionsTA.BillWilliamsProfitunity
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyBollingerBand
                    L1 = .BollingerBand_L
                    L2 = .BollingerBand_D
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.BollingerBand(_Close, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType), L1, L2)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L2.ToString & AdressSeparator & _
                               NameTypeMovAvg & "')"

                Case axlEnums.keyFunctions.KeyBollingerBandPercent
                    L1 = .BollingerBandPercent_L
                    L2 = .BollingerBandPercent_D
                    ResultArray = DraviVanManager.BollingerBandPercent(_Close, L1, L2)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L2.ToString & "')"

                Case axlEnums.keyFunctions.keyBollingerBandWidth
                    L1 = .BollingerBandWidth_L
                    L2 = .BollingerBandWidth_D
                    ResultArray = DraviVanManager.BollingerBandWidth(_Close, L1, L2)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L2.ToString & "')"

                Case axlEnums.keyFunctions.keyBreadthAdvanceDecline
                    L1 = .BreadthAdvanceDecline_L
                    ResultArray = DraviVanManager.BreadthAdvanceDecline(_DataHLOCV, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyCCI
                    L1 = .CCI_L
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.CCI(_DataHLOCV, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType), L1)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               NameTypeMovAvg & "')"

                Case axlEnums.keyFunctions.keyCCIAlert
                    L1 = .CCI_L
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.CCI(_DataHLOCV, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType), L1)
                    iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               NameTypeMovAvg & "')"
                    ' CCI alert bounds are fixed at -100 and 100 rather than read from settings.
                    ' CheckFunctionParameters therefore has no bounds to compare for this
                    ' function.
                    Val1 = -100.0
                    Val2 = 100.0

                Case axlEnums.keyFunctions.keyChaikinADOscillator
                    L1 = .ChaikinADOscillator_L
                    L3 = .ChaikinADOscillator_L2
                    ResultArray = DraviVanManager.ChaikinADOscillator(_DataHLOCV, L1, L3)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L3.ToString & "')"

                Case axlEnums.keyFunctions.keyChaikinMoneyFlow
                    L1 = .ChaikinMoneyFlow_L
                    ResultArray = DraviVanManager.ChaikinMoneyFlow(_DataHLOCV, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyChange
                    L1 = .Change_L
                    ResultArray = DraviVanManager.Change(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyCorrelationCoefficient
                    L1 = .CorrelationCoefficient_L
                    ' Correlation and covariance take open and close as two separate series.
                    ResultArray = DraviVanManager.CorrelationCoefficient(_Open, _Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyCovariance
                    L1 = .Covariance_L
                    ResultArray = DraviVanManager.Covariance(_Open, _Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyCumulativeSum
                    ResultArray = DraviVanManager.CumulativeSum(_Close)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyDEMA
                    L1 = .DEMA_L
                    ResultArray = DraviVanManager.DEMA(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyEaseOfMovement
                    L1 = .EaseOfMovement_L
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.EaseOfMovement(_DataHLOCV, L1, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType))
                    _Comment = _Function & Prequel & NameTypeMovAvg & AdressSeparator & _
                               L1.ToString & "')"

                Case axlEnums.keyFunctions.keyEnvelope
                    L1 = .Envelope_L
                    iPercent = .Envelope_P
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.Envelope(_Close, L1, iPercent, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType))
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               iPercent.ToString & AdressSeparator & _
                               NameTypeMovAvg & "')"

                Case axlEnums.keyFunctions.keyExpMovAvg
                    L1 = .ExpMovAvg_L
                    ' For ExpMovAvg, the caller's NameTypeMovAvg receives a comment fragment
                    ' instead of a method name. The caller binds that parameter to _NameTypeMovAvg.
                    ResultArray = DraviVanManager.ExpMovAvg(_Close, L1)
                    ' Комментарий для вывода по горизонтали
                    NameTypeMovAvg = Prequel & L1.ToString & "')"
                    ' Комментарий для вывода по вертикали
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyExpMovAvgDiff
                    L1 = .ExpMovAvgDiff_L
                    L3 = .ExpMovAvgDiff_L2
                    ResultArray = DraviVanManager.ExpMovAvgDiff(_Close, L1, L3)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L3.ToString & "')"

                Case axlEnums.keyFunctions.keyExpMovAvgFactor
                    ' The factor is converted with CDbl as in the formula path. No period is
                    ' involved, and CheckFunctionParameters checks these keys with 0 periods.
                    KF1 = CDbl(.ExpMovAvgFactor_F)
                    ResultArray = DraviVanManager.ExpMovAvgFactor(_Close, KF1)
                    _Comment = _Function & Prequel & KF1.ToString & "')"

                Case axlEnums.keyFunctions.keyExpMovAvgFactorDiff
                    KF1 = CDbl(.ExpMovAvgFactorDiff_F)
                    KF2 = CDbl(.ExpMovAvgFactorDiff_F2)
                    ResultArray = DraviVanManager.ExpMovAvgFactorDiff(_Close, KF1, KF2)
                    _Comment = _Function & Prequel & KF1.ToString & AdressSeparator & _
                               KF2.ToString & "')"

                Case axlEnums.keyFunctions.keyFosbackUnchangedIssues
                    ResultArray = DraviVanManager.FosbackUnchangedIssues(_DataHLOCV)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyHighValue
                    L1 = .HighValue_L
                    ResultArray = DraviVanManager.HighValue(_High, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyHughesBreadthIndex
                    ResultArray = DraviVanManager.HughesBreadthIndex(_DataHLOCV)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyLinearWeightedMovAvg
                    L1 = .LinearWeightedMovAvg_L
                    ResultArray = DraviVanManager.LinearWeightedMovAvg(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyLinearWeightedMovAvgDiff
                    L1 = .LinearWeightedMovAvgDiff_L
                    L3 = .LinearWeightedMovAvgDiff_L2
                    ResultArray = DraviVanManager.LinearWeightedMovAvgDiff(_Close, L1, L3)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L3.ToString & "')"

                Case axlEnums.keyFunctions.keyLowValue
                    L1 = .LowValue_L
                    ResultArray = DraviVanManager.LowValue(_Low, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                ' MACD
                Case axlEnums.keyFunctions.keyMACD
                    ' MACD uses fixed periods 12 and 26. CheckFunctionParameters requires
                    ' 26 rows, which is the longer of the two.
                    ResultArray = DraviVanManager.MACD(_Close, 12, 26)
                    ' The same bare header as the formula path.
                    _Comment = _Function & NameTimeCycles

                Case axlEnums.keyFunctions.keyMarketFacilitationIndex
                    ResultArray = DraviVanManager.MarketFacilitationIndex(_DataHLOCV)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyMcClellanOscillator
                    ResultArray = DraviVanManager.McClellanOscillator(_Close)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyMcClellanSumIndex
                    ResultArray = DraviVanManager.McClellanSumIndex(_Close)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyMean
                    L1 = .Mean_L
                    ResultArray = DraviVanManager.Mean(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyMedianPrice
                    ResultArray = DraviVanManager.MedianPrice(_DataHLOCV)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyMomentum
                    L1 = .Momentum_L
                    ResultArray = DraviVanManager.Momentum(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyMorrisDailyPressure
                    L1 = .MorrisDailyPressure_L
                    ResultArray = DraviVanManager.MorrisDailyPressure(_DataHLOCV, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyMovAvg
                    L1 = .MovAvg_L
                    ResultArray = DraviVanManager.MovAvg(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyMovAvgDiff
                    L1 = .MovAvgDiff_L
                    L3 = .MovAvgDiff_L2
                    ResultArray = DraviVanManager.MovAvgDiff(_Close, L1, L3)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L3.ToString & "')"

                Case axlEnums.keyFunctions.keyNegativeChanges
                    L1 = .NegativeChanges_L
                    ResultArray = DraviVanManager.NegativeChanges(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyNegativeChangesSum
                    L1 = .NegativeChangesSum_L
                    ResultArray = DraviVanManager.NegativeChangesSum(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyNicoski
                    L1 = .Nicoski_L
                    ResultArray = DraviVanManager.Nicoski(_DataHLOCV, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyOBVOscillator
                    L1 = .OBVOscillator_L
                    ResultArray = DraviVanManager.OBVOscillator(_DataHLOCV, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyOBVwithAverageVolume
                    L1 = .OBVwithAverageVolume_L
                    ResultArray = DraviVanManager.OBVwithAverageVolume(_DataHLOCV, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyOnBalanceVolume
                    ResultArray = DraviVanManager.OnBalanceVolume(_DataHLOCV)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyPercentChange
                    L1 = .PercentChange_L
                    ResultArray = DraviVanManager.PercentChange(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyPerformance
                    ResultArray = DraviVanManager.Performance(_Close)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyPositiveChanges
                    L1 = .PositiveChanges_L
                    ResultArray = DraviVanManager.PositiveChanges(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyPositiveChangesSum
                    L1 = .PositiveChangesSum_L
                    ResultArray = DraviVanManager.PositiveChangesSum(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyPositiveNegativeChangesDiff
                    L1 = .PositiveNegativeChangesDiff_L
                    ResultArray = DraviVanManager.PositiveNegativeChangesDiff(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyPriceOscillatorPercentDiff
                    L1 = .PriceOscillatorPercentDiff_L
                    L3 = .PriceOscillatorPercentDiff_L2
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.PriceOscillatorPercentDiff(_Close, L1, L3, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType))
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L3.ToString & AdressSeparator & NameTypeMovAvg & "')"

                Case axlEnums.keyFunctions.keyPriceOscillatorPointsDiff
                    L1 = .PriceOscillatorPointsDiff_L
                    L3 = .PriceOscillatorPointsDiff_L2
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.PriceOscillatorPointsDiff(_Close, L1, L3, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType))
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L3.ToString & AdressSeparator & NameTypeMovAvg & "')"

                Case axlEnums.keyFunctions.keyQstickIndicator
                    L1 = .QstickIndicator_L
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.QstickIndicator(_DataHLOCV, L1, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType))
                    _Comment = _Function & Prequel & NameTypeMovAvg & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyRSI
                    L1 = .RSI_L
                    ResultArray = DraviVanManager.RSI(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyRSIAlert
                    L1 = .RSI_L
                    ResultArray = DraviVanManager.RSI(_Close, L1)
                    iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert
                    ' Alert bounds come from settings. Before this point,
                    ' CheckFunctionParameters has rejected a run in which the minimum
                    ' exceeds the maximum.
                    Val1 = .RSI_Min_Alert
                    ' The bounds go to PrintOutput as Val1 and Val2 and also appear in the header.
                    ' For period 14 and bounds 30 and 70 the header reads T('14,30,70').
                    Val2 = .RSI_Max_Alert
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               Val1.ToString & AdressSeparator & _
                               Val2.ToString & "')"

                Case axlEnums.keyFunctions.keyStandardDeviation
                    L1 = .StandardDeviation_L
                    ResultArray = DraviVanManager.StandardDeviation(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyStochasticOscillator
                    L1 = .StochasticOscillator_L
                    iSlowing = .StochasticOscillator_S
                    ResultArray = DraviVanManager.StochasticOscillator(_DataHLOCV, L1, iSlowing)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               iSlowing.ToString & "')"

                Case axlEnums.keyFunctions.keyStochasticOscillatorAlert
                    L1 = .StochasticOscillator_L
                    iSlowing = .StochasticOscillator_S
                    ResultArray = DraviVanManager.StochasticOscillator(_DataHLOCV, L1, iSlowing)
                    iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert
                    Val1 = .StochasticOscillator_Min_Alert
                    ' The stochastic alert header lists period and slowing, then the two bounds.
                    Val2 = .StochasticOscillator_Max_Alert
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               iSlowing.ToString & AdressSeparator & _
                               Val1.ToString & AdressSeparator & _
                               Val2.ToString & "')"

                Case axlEnums.keyFunctions.keySumLag
                    L1 = .SumLag_L
                    ResultArray = DraviVanManager.SumLag(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.KeyTEMA
                    L1 = .TEMA_L
                    ResultArray = DraviVanManager.TEMA(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyTrueRange
                    ResultArray = DraviVanManager.TrueRange(_DataHLOCV)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyTypicalPrice
                    ResultArray = DraviVanManager.TypicalPrice(_DataHLOCV)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyVariance
                    L1 = .Variance_L
                    ResultArray = DraviVanManager.Variance(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyVolatility
                    L1 = .Volatility_L
                    ResultArray = DraviVanManager.Volatility(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyVolatilityChaikin
                    L1 = .VolatilityChaikin_L
                    L3 = .VolatilityChaikin_R
                    ResultArray = DraviVanManager.VolatilityChaikin(_DataHLOCV, L1, L3)
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L3.ToString & "')"

                Case axlEnums.keyFunctions.keyVolumeOscillatorPercentDiff
                    L1 = .VolumeOscillatorPercentDiff_L
                    L3 = .VolumeOscillatorPercentDiff_L2
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.VolumeOscillatorPercentDiff(_Volume, L1, L3, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType))
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L3.ToString & AdressSeparator & NameTypeMovAvg & "')"

                Case axlEnums.keyFunctions.keyVolumeOscillatorPointsDiff
                    L1 = .VolumeOscillatorPointsDiff_L
                    L3 = .VolumeOscillatorPointsDiff_L2
                    iTypeMaerods = _MethodGroup
                    NameTypeMovAvg = DraviVanManager.GetNameMethod(iTypeMaerods)
                    ResultArray = DraviVanManager.VolumeOscillatorPointsDiff(_Volume, L1, L3, _
                                  CType(iTypeMaerods, TA4Net.CTAFunctions.axltaMovingAverageType))
                    _Comment = _Function & Prequel & L1.ToString & AdressSeparator & _
                               L3.ToString & AdressSeparator & NameTypeMovAvg & "')"

                Case axlEnums.keyFunctions.keyWeightedClose
                    ResultArray = DraviVanManager.WeightedClose(_DataHLOCV)
                    _Comment = _Function

                Case axlEnums.keyFunctions.keyWilderRSI
                    L1 = .WilderRSI_L
                    ResultArray = DraviVanManager.WilderRSI(_Close, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyWilderRSIAlert
                    L1 = .WilderRSI_L
                    ResultArray = DraviVanManager.WilderRSI(_Close, L1)
                    iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert
                    Val1 = .WilderRSI_Min_Alert
                    Val2 = .WilderRSI_Max_Alert
                    _Comment = _Function & Prequel & L1.ToString & "" & _
                               Val1.ToString & AdressSeparator & _
                               Val2.ToString & "')"

                Case axlEnums.keyFunctions.keyWilliamsR
                    L1 = .WilliamsR_L
                    ResultArray = DraviVanManager.WilliamsR(_DataHLOCV, L1)
                    _Comment = _Function & Prequel & L1.ToString & "')"

                Case axlEnums.keyFunctions.keyWilliamsRAlert
                    L1 = .WilliamsR_L
                    ResultArray = DraviVanManager.WilliamsR(_DataHLOCV, L1)
                    iKeyCategories = axlEnums.EnumTypeFunctionsTA.Alert
                    Val1 = .WilliamsR_Min_Alert
                    Val2 = .WilliamsR_Max_Alert
                    _Comment = _Function & Prequel & L1.ToString & "" & _
                               Val1.ToString & AdressSeparator & _
                               Val2.ToString & "')"

            End Select

        End With

        ' The result first goes through ReplaceValueNanToNull. ConvertOutputData then turns the
        ' one-dimensional result into the two-dimensional array that is printed, using the chosen
        ' order. KeyMassDouble is ByRef, so the caller's array is replaced on each success.
        If ResultArray IsNot Nothing Then
            DraviVanManager.ReplaceValueNanToNull(ResultArray)
            KeyMassDouble = DraviVanManager.ConvertOutputData(ResultArray, Order)
            CalculateFunctionValues = True
        End If

    End Function


#End Region

#Region "CommandButtonInputRange"
    ''' <summary>
    ''' Проверка правильности ввода адресов вводных данных
    ''' </summary>
    Private Function CheckInputRanges() As Boolean
        ' Checks the five input addresses in turn and stops at the first one CheckInputRange
        ' rejects. That call shows the message itself, so the caller only needs the Boolean. The
        ' AdjClose and OpenInt addresses are not checked.
        CheckInputRanges = False

        ' Проверяем Open
        If Not (CheckInputRange(_AddressOpen)) Then Exit Function

        ' Проверяем High
        If Not (CheckInputRange(_AddressHigh)) Then Exit Function

        ' Проверяем Low
        If Not (CheckInputRange(_AddressLow)) Then Exit Function

        ' Проверяем Close
        If Not (CheckInputRange(_AddressClose)) Then Exit Function

        ' Проверяем Volume
        If Not (CheckInputRange(_AddressVolume)) Then Exit Function


        ' Reached only when all five addresses pass.
        CheckInputRanges = True


    End Function

    ''' <summary>
    ''' Проверка правильности ввода адресов вводных данных одной строки
    ''' </summary>
    ''' <param name="NameRange">Адрес с вводными данными</param>
    ''' <remarks>Диапазон должен быть одномерным</remarks>
    Private Function CheckInputRange(ByRef NameRange As String) As Boolean
        '
        CheckInputRange = False
        '
        ' Проверка на правильность формата ввода
        If Not (DraviVanManager.CheckNumericData(NameRange)) Then
            ' Оповещение об ошибках в задании входных параметров
            If DraviVanManager.ErrorNotNumericAddress Is Nothing = False Then
                ' Сообщение с кодом ошибки в адресе
                MsgBox(DraviVanManager.TextErrorDataValue & vbCrLf & ProcessUICult.GetString(71, "") & _
                       DraviVanManager.ErrorNotNumericAddress, _
                        MsgBoxStyle.Critical, DraviVanManager.TitleProject)

            Else
                ' Сообщение без кода ошибки в адресе
                MsgBox(DraviVanManager.TextErrorDataValue, MsgBoxStyle.Critical, DraviVanManager.TitleProject)
            End If

        Else
            '
            CheckInputRange = True

        End If

    End Function

#End Region

    ''' <summary>
    ''' Определяет количество строк выходного массива
    ''' </summary>
    Private Function CountArrayOutput() As Integer
        ' Starts at -1 so that any real row count replaces it, and returns the largest row count
        ' of the five inputs. For 80, 80, 80, 79 and 80 rows it returns 80.
        CountArrayOutput = -1
        '
        Dim z As Integer
        With MyExcelProperties.MyExcel
            ' размер выводимого массива
            z = .Range(_AddressOpen).Rows.Count
            If CountArrayOutput < z Then CountArrayOutput = z
            z = .Range(_AddressHigh).Rows.Count
            If CountArrayOutput < z Then CountArrayOutput = z
            z = .Range(_AddressLow).Rows.Count
            If CountArrayOutput < z Then CountArrayOutput = z
            z = .Range(_AddressClose).Rows.Count
            If CountArrayOutput < z Then CountArrayOutput = z
            z = .Range(_AddressVolume).Rows.Count
            If CountArrayOutput < z Then CountArrayOutput = z
        End With

    End Function

    ''' <summary>
    ''' Проверка правильности ввода адресов выходных данных и проверка их на наличие 
    ''' в выходном массиве 
    ''' </summary>
    Private Function CheckParamFunctionsManager() As Boolean
        ' Stops at the first ticked function whose settings fail and returns False, which cancels
        ' the run.
        CheckParamFunctionsManager = False
        '
        ' Присвоим переменные нового диапазона
        Dim iLen As Integer = CheckedListBoxFunctions.Items.Count - 1
        Dim FunctionMethodTA As Integer
        Dim Function_L As axlEnums.keyFunctions
        ' Computed once and used for the minimum-row check of every ticked function.
        Dim iCountArrayOutput As Integer = CountArrayOutput()
        ' Переменные возврата

        FunctionMethodTA = 0
        Dim NameFunction As String
        Dim Msg As String = Nothing
        NameFunction = Nothing

        ' Обработка всех элементов списка
        For I As Integer = 0 To iLen

            ' проверяем отмечен элемент списка или нет
            If CheckedListBoxFunctions.GetItemChecked(I) = True Then

                ' получаем индекс из списка Enum
                Function_L = _ListFunctions(I)

                ' проверяем значения введенных параметров для расчета Function
                If CheckFunctionParameters(Function_L, iCountArrayOutput, _
                                                   FunctionMethodTA, Msg) = False Then

                    ' отобразим диалог с ошибками
                    TabControl1.SelectedIndex = 0
                    ' выделяем строку с ошибкой в списке методов
                    CheckedListBoxFunctions.Focus()
                    ' Selecting the failing item also fires the shared selection handler, which
                    ' shows its description and refreshes the count.
                    CheckedListBoxFunctions.SelectedIndex = I

                    ' функция в таблицу данных с ошибкой
                    NameFunction = DraviVanManager.ArrayFunctions(Function_L)
                    ' Сообщение с указанием ячеек с ошибкой
                    MsgBox(ProcessUICult.GetString(109, "") & NameFunction & vbCrLf & _
                           Msg, MsgBoxStyle.Critical, DraviVanManager.TitleProject)
                    ' 
                    Exit Function
                End If

            End If

        Next

        ' Reached only when every ticked function passes.
        CheckParamFunctionsManager = True

    End Function

    ''' <summary>
    ''' Проверка правильности ввода входных параметров методов анализа 
    ''' </summary>
    ''' <param name="Method">тип метода анализа</param>
    ''' <param name="iCountArrayOutput">количество строк выходного массива.</param> 
    ''' <param name="FunctionMethodTA">минимальное количество строк для расчета метода.</param>
    ''' <param name="Msg">Сообщение об ошибках входных настраиваемых параметров.</param>
    Private Function CheckFunctionParameters(ByRef Method As axlEnums.keyFunctions, _
                                                     ByRef iCountArrayOutput As Integer, _
                                                     ByRef FunctionMethodTA As Integer, _
                                                     ByRef Msg As String) As Boolean

        ' Returns False whenever Msg ends up set. FunctionMethodTA returns the minimum row count
        ' to the caller.
        CheckFunctionParameters = False

        ' Переменные для параметров с входных данных 
        Dim L1 As Integer = 0, L2 As Integer = 0, L3 As Integer = 0
        Dim Lb1 As Integer = 0, iStOsc As Integer = 0
        Dim KF1 As Double = 0, KF2 As Double = 0
        Dim UB2 As Double = 0, LB2 As Double = 0

        Msg = Nothing
        ' Keys without a Case below, such as AccumulationDistribution or MedianPrice, keep -1, so
        ' they pass the row check against any row count.
        FunctionMethodTA = -1

        With My.Settings
            Select Case Method

                Case axlEnums.keyFunctions.keyAcceleration
                    ' CountMinLagNull receives the key with one or two periods from settings.
                    ' Single-period functions pass 0 as the second.
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .Acceleration_L, 0)
                Case axlEnums.keyFunctions.keyAroonDown
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .AroonDown_L, 0)
                Case axlEnums.keyFunctions.keyAroonUp
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .AroonUp_L, 0)
                Case axlEnums.keyFunctions.keyAroonOscillator
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .AroonOscillator_L, 0)
                Case axlEnums.keyFunctions.keyEaseOfMovement
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .EaseOfMovement_L, 0)
                Case axlEnums.keyFunctions.keyExpMovAvg
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .ExpMovAvg_L, 0)
                Case axlEnums.keyFunctions.keyMomentum
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .Momentum_L, 0)
                Case axlEnums.keyFunctions.keyOBVOscillator
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .OBVOscillator_L, 0)
                Case axlEnums.keyFunctions.keyVolatility
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .Volatility_L, 0)
                Case axlEnums.keyFunctions.keyAverageChanges
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .AverageChanges_L, 0)
                Case axlEnums.keyFunctions.keyAverageNegativeChanges
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .AverageNegativeChanges_L, 0)
                Case axlEnums.keyFunctions.keyAverageTrueRange
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .AverageTrueRange_L, 0)
                Case axlEnums.keyFunctions.keyBalanceOfPower
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .BalanceOfPower_L, 0)
                Case axlEnums.keyFunctions.keyBollingerBand
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .BollingerBand_L, 0)
                Case axlEnums.keyFunctions.KeyBollingerBandPercent
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .BollingerBandPercent_L, 0)
                Case axlEnums.keyFunctions.keyBollingerBandWidth
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .BollingerBandWidth_L, 0)
                Case axlEnums.keyFunctions.keyBreadthAdvanceDecline
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .BreadthAdvanceDecline_L, 0)
                Case axlEnums.keyFunctions.keyCCI, axlEnums.keyFunctions.keyCCIAlert
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .CCI_L, 0)
                Case axlEnums.keyFunctions.keyChaikinMoneyFlow
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .ChaikinMoneyFlow_L, 0)
                Case axlEnums.keyFunctions.keyChange
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .Change_L, 0)
                Case axlEnums.keyFunctions.keyCorrelationCoefficient
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .CorrelationCoefficient_L, 0)
                Case axlEnums.keyFunctions.keyCovariance
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .Covariance_L, 0)
                Case axlEnums.keyFunctions.keyEnvelope
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .Envelope_L, 0)
                Case axlEnums.keyFunctions.keyExpMovAvgFactor, _
                        axlEnums.keyFunctions.keyExpMovAvgFactorDiff
                    ' Factor functions have no period and pass 0 for both.
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, 0, 0)
                Case axlEnums.keyFunctions.keyHighValue
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .HighValue_L, 0)
                Case axlEnums.keyFunctions.keyLinearWeightedMovAvg
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .LinearWeightedMovAvg_L, 0)
                Case axlEnums.keyFunctions.keyLowValue
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .LowValue_L, 0)

                ' MACD
                Case axlEnums.keyFunctions.keyMACD
                    FunctionMethodTA = 26

                Case axlEnums.keyFunctions.keyMcClellanOscillator, _
                     axlEnums.keyFunctions.keyMcClellanSumIndex
                    ' The two McClellan keys share a fixed minimum of 38 rows.
                    FunctionMethodTA = 38

                Case axlEnums.keyFunctions.keyMean
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .Mean_L, 0)
                Case axlEnums.keyFunctions.keyMorrisDailyPressure
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .MorrisDailyPressure_L, 0)
                Case axlEnums.keyFunctions.keyMovAvg
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .MovAvg_L, 0)
                Case axlEnums.keyFunctions.keyNegativeChanges
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .NegativeChanges_L, 0)
                Case axlEnums.keyFunctions.keyNegativeChangesSum
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .NegativeChangesSum_L, 0)
                Case axlEnums.keyFunctions.keyNicoski
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .Nicoski_L, 0)
                Case axlEnums.keyFunctions.keyOBVwithAverageVolume
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .OBVwithAverageVolume_L, 0)

                    ' OnBalanceVolume
                Case axlEnums.keyFunctions.keyOnBalanceVolume, _
                        axlEnums.keyFunctions.keyPerformance, _
                        axlEnums.keyFunctions.keyTrueRange
                    ' These functions need only one row.
                    FunctionMethodTA = 1

                Case axlEnums.keyFunctions.keyPercentChange
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .PercentChange_L, 0)
                Case axlEnums.keyFunctions.keyPositiveChanges
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .PositiveChanges_L, 0)
                Case axlEnums.keyFunctions.keyPositiveChangesSum
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .PositiveChangesSum_L, 0)
                Case axlEnums.keyFunctions.keyPositiveNegativeChangesDiff
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .PositiveNegativeChangesDiff_L, 0)
                Case axlEnums.keyFunctions.keyQstickIndicator
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .QstickIndicator_L, 0)
                Case axlEnums.keyFunctions.keyRSI
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .RSI_L, 0)
                Case axlEnums.keyFunctions.keyStandardDeviation
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .StandardDeviation_L, 0)
                Case axlEnums.keyFunctions.keySumLag
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .SumLag_L, 0)
                Case axlEnums.keyFunctions.keyVariance
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .Variance_L, 0)
                Case axlEnums.keyFunctions.keyWilderRSI
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .WilderRSI_L, 0)
                Case axlEnums.keyFunctions.keyWilliamsR
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .WilliamsR_L, 0)
                Case axlEnums.keyFunctions.keyAverageOfVolumeROC
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .AverageOfVolumeROC_L, 0)
                Case axlEnums.keyFunctions.keyAveragePositiveChanges
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .AveragePositiveChanges_L, 0)
                Case axlEnums.keyFunctions.keyDEMA
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .DEMA_L, 0)

                Case axlEnums.keyFunctions.keyChaikinADOscillator
                    ' Two-period functions also pass the second period. In that place the
                    ' stochastic pair passes its slowing and VolatilityChaikin its R setting.
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .ChaikinADOscillator_L, .ChaikinADOscillator_L2)
                Case axlEnums.keyFunctions.keyExpMovAvgDiff
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .ExpMovAvgDiff_L, .ExpMovAvgDiff_L2)
                Case axlEnums.keyFunctions.keyLinearWeightedMovAvgDiff
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .LinearWeightedMovAvgDiff_L, .LinearWeightedMovAvgDiff_L2)
                Case axlEnums.keyFunctions.keyMovAvgDiff
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .MovAvgDiff_L, .MovAvgDiff_L2)
                Case axlEnums.keyFunctions.keyPriceOscillatorPercentDiff
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .PriceOscillatorPercentDiff_L, .PriceOscillatorPercentDiff_L2)
                Case axlEnums.keyFunctions.keyPriceOscillatorPointsDiff
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .PriceOscillatorPointsDiff_L, .PriceOscillatorPointsDiff_L2)
                Case axlEnums.keyFunctions.keyVolumeOscillatorPercentDiff
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .VolumeOscillatorPercentDiff_L, .VolumeOscillatorPercentDiff_L2)
                Case axlEnums.keyFunctions.keyVolumeOscillatorPointsDiff
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .VolumeOscillatorPointsDiff_L, .VolumeOscillatorPointsDiff_L2)
                Case axlEnums.keyFunctions.keyStochasticOscillator
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .StochasticOscillator_L, .StochasticOscillator_S)
                Case axlEnums.keyFunctions.keyVolatilityChaikin
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .VolatilityChaikin_L, .VolatilityChaikin_R)
                Case axlEnums.keyFunctions.KeyTEMA
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .TEMA_L, 0)

                ' аналитические методы, вернут сигналы покупайте продавайте
                Case axlEnums.keyFunctions.keyRSIAlert
                    ' Alert keys also read their bounds. UB2 and LB2 stay 0 for all other keys, so
                    ' the bounds test below passes for them.
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .RSI_L, 0)
                    UB2 = .RSI_Max_Alert
                    LB2 = .RSI_Min_Alert

                Case axlEnums.keyFunctions.keyStochasticOscillatorAlert
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .StochasticOscillator_L, .StochasticOscillator_S)
                    UB2 = .StochasticOscillator_Max_Alert
                    LB2 = .StochasticOscillator_Min_Alert

                Case axlEnums.keyFunctions.keyWilderRSIAlert
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .WilderRSI_L, 0)
                    UB2 = .WilderRSI_Max_Alert
                    LB2 = .WilderRSI_Min_Alert

                Case axlEnums.keyFunctions.keyWilliamsRAlert
                    FunctionMethodTA = ServiceFunctions.CountMinLagNull(Method, .WilliamsR_L, 0)
                    UB2 = .WilliamsR_Max_Alert
                    LB2 = .WilliamsR_Min_Alert
            End Select

            ' The row count is tested first, and the bounds only if there are enough rows, so a
            ' run short of rows reports that alone. For example, 30 rows against a minimum of 34
            ' gives textErrorOutputArrayMin with "NN" replaced by "34".
            If iCountArrayOutput < FunctionMethodTA Then
                Msg = Replace(DraviVanManager.textErrorOutputArrayMin, "NN", _
                                 FunctionMethodTA.ToString, 1, -1, CompareMethod.Binary)
            ElseIf LB2 > UB2 Then
                ' A minimum above the maximum, such as 70 and 30, is refused here, so the alert
                ' Cases later receive bounds in order.
                Msg = DraviVanManager.TextErrorMinMaxValues
            End If

        End With

        If Not Msg Is Nothing Then
            Exit Function
        End If

        ' Reached only when Msg stayed Nothing.
        CheckFunctionParameters = True

    End Function

#End Region

End Class
