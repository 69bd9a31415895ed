' Exposes designer properties that forward look-and-feel settings to the inner text box txtEdit,
' together with settings for the search button and the description label. Properties that change
' which parts are visible, or how width is split, call CalculateControlHeightWidth, which lays out
' txtEdit, btnSearch and lblDesc from the control's current width and height. Validation runs
' InputValidation, then InternalInputValidation, then WholeValidation, then the
' TextEditBoxValidating event, whose result drives the error provider and the last-error fields.
' InitialVar sets the defaults and then loads the embedded language data that supplies the button
' caption and tooltip. The search-criteria flow hands the data source back and forth through an
' event, and the file-dialog flow merges the selected file names into m_strDialogFileNames and
' shows them in txtEdit.
Imports System.IO
Imports System.Reflection
Imports System.Drawing
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing.Printing

Imports GeneralUtil
Imports FontUtility.FontUtilityClass
Imports UserDefinedStruct
Imports UserDefineEnum
Imports SearchFormClass
Imports SearchCriteriaClass
Imports StringArrayList
Imports LoadLangXMLToDataSet
Imports LoadLangXMLToDataSet.LangXMLDataSet
Imports GetDBFieldValue.GetDBFieldValue
Imports FillStringPattern

Imports NumberRounding


Partial Public Class TextEditBox
    Inherits System.Windows.Forms.UserControl

#Region "Properties[Inherits Properties]"
    ''' <summary>
    ''' Forwards to txtEdit.Cursor. If the assignment throws, the previous cursor is put back and
    ''' the exception is not passed to the caller, so a failed set leaves the old value in place.
    ''' </summary>
    <Description("Textbox cursor"), Category("Control Setting")> _
    Public Property TextBoxCursor() As Cursor
        Get
            Return txtEdit.Cursor
        End Get
        Set(ByVal Value As Cursor)
            Dim objOldCursor As Cursor = txtEdit.Cursor
            Try
                txtEdit.Cursor = Value
            Catch ex As Exception
                txtEdit.Cursor = objOldCursor
            End Try
        End Set
    End Property

    ''' <summary>
    ''' A non-null image is followed by Invalidate and Update so the control repaints at once.
    ''' Assigning Nothing clears the image without forcing that repaint.
    ''' </summary>
    <Description("Textbox background image"), Category("Control Setting")> _
    Public Property TextBoxBackgroundImage() As Image
        Get
            Return txtEdit.BackgroundImage
        End Get
        Set(ByVal Value As Image)
            Dim objOldBackImage As Image = txtEdit.BackgroundImage
            Try
                If Value Is Nothing = False Then
                    txtEdit.BackgroundImage = Value
                    Me.Invalidate()
                    Me.Update()
                Else
                    txtEdit.BackgroundImage = Nothing
                End If
            Catch ex As Exception
                txtEdit.BackgroundImage = objOldBackImage
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Uses the same forward-and-restore pattern as TextBoxCursor. Any failure keeps the old color
    ''' and nothing is raised to the caller.
    ''' </summary>
    <Description("Textbox foreground color"), Category("Control Setting")> _
    Public Property TextBoxForeColor() As Color
        Get
            Return txtEdit.ForeColor
        End Get
        Set(ByVal Value As Color)
            Dim objOldForeColor As Color = txtEdit.ForeColor
            Try
                txtEdit.ForeColor = Value
            Catch ex As Exception
                txtEdit.ForeColor = objOldForeColor
            End Try
        End Set
    End Property

    <Description("Textbox background color"), Category("Control Setting")> _
    Public Property TextBoxBackColor() As Color
        Get
            Return txtEdit.BackColor
        End Get
        Set(ByVal Value As Color)
            Dim objOldBackColor As Color = txtEdit.BackColor
            Try
                txtEdit.BackColor = Value
            Catch ex As Exception
                txtEdit.BackColor = objOldBackColor
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The DefaultValue attribute only controls designer serialization. It does not set
    ''' txtEdit.AutoSize; the inner control's own initial value applies until this property is set.
    ''' </summary>
    <Description("Textbox whether is auto size"), DefaultValue(True), Category("Control Setting")> _
    Public Property TextBoxAutoSize() As Boolean
        Get
            Return txtEdit.AutoSize
        End Get
        Set(ByVal Value As Boolean)
            Dim objOldAutoSize As Boolean = txtEdit.AutoSize
            Try
                txtEdit.AutoSize = Value
            Catch ex As Exception
                txtEdit.AutoSize = objOldAutoSize
            End Try
        End Set
    End Property

    <Description("Textbox allow drag & drop"), DefaultValue(False), Category("Control Setting")> _
    Public Property TextBoxAllowDrop() As Boolean
        Get
            Return txtEdit.AllowDrop
        End Get
        Set(ByVal Value As Boolean)
            Dim objOldAllowDrop As Boolean = txtEdit.AllowDrop
            Try
                txtEdit.AllowDrop = Value
            Catch ex As Exception
                txtEdit.AllowDrop = objOldAllowDrop
            End Try
        End Set
    End Property

    <Description("Textbox whether accepts TAB"), DefaultValue(False), Category("Control Setting")> _
    Public Property TextBoxAcceptsTab() As Boolean
        Get
            Return txtEdit.AcceptsTab
        End Get
        Set(ByVal Value As Boolean)
            Dim objOldAcceptsTab As Boolean = txtEdit.AcceptsTab
            Try
                txtEdit.AcceptsTab = Value
            Catch ex As Exception
                txtEdit.AcceptsTab = objOldAcceptsTab
            End Try
        End Set
    End Property

    ''' <summary>
    ''' AllowSearchOrFileDialogFunction sets txtEdit.ContextMenu to Nothing in each of its three
    ''' modes. A menu assigned here is lost if that property is set afterward.
    ''' </summary>
    <Description("Textbox context menu"), Category("Control Setting")> _
    Public Property TextBoxContextMenu() As ContextMenu
        Get
            Return txtEdit.ContextMenu
        End Get
        Set(ByVal Value As ContextMenu)
            Dim objOldContextMenu As ContextMenu = txtEdit.ContextMenu
            Try
                txtEdit.ContextMenu = Value
            Catch ex As Exception
                txtEdit.ContextMenu = objOldContextMenu
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Besides storing the style, CurrencyDecimal and MoneyDecimal replace m_strOutputFormatPattern
    ''' with their matching constant. Every other style leaves the pattern as it was, so a pattern
    ''' set by an earlier currency style stays in place.
    ''' </summary>
    <Description("Textbox edit style"), DefaultValue(enumTextStyle.AlphaNumeric), _
    BrowsableAttribute(True), Category("Control Setting")> _
    Public Property EditTextStyle() As enumTextStyle
        Get
            Return m_txtStyle
        End Get
        Set(ByVal Value As enumTextStyle)
            Dim enumOriginal As enumTextStyle
            Try
                enumOriginal = m_txtStyle
                m_txtStyle = Value
                Select Case m_txtStyle
                    Case enumTextStyle.CurrencyDecimal
                        m_strOutputFormatPattern = m_cstrCurrencyDecimalFormat

                    Case enumTextStyle.MoneyDecimal
                        m_strOutputFormatPattern = m_cstrMoneyDecimalFormat

                End Select
            Catch ex As Exception
                ' On failure the exception is stored in m_objException and the previous style is
                ' restored. The rethrow is caught by the inner handler, so the caller sees no
                ' exception.
                Try
                    m_objException = ex
                    m_txtStyle = enumOriginal
                    Throw ex
                Catch

                End Try

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Enabled and Visible are switched together. The layout is then recomputed, because a visible
    ''' label is what makes CalculateControlHeightWidth split the width by EditAndLabelRatio.
    ''' </summary>
    <Description("TextEditBox Control whether needs show description label"), Category("Control Setting"), _
    BrowsableAttribute(True), DefaultValue(False)> _
    Public Property HasDescriptionField() As Boolean
        Get
            Return m_blnShowDescLabel
        End Get
        Set(ByVal Value As Boolean)
            Try
                m_blnShowDescLabel = Value
                lblDesc.Enabled = m_blnShowDescLabel
                lblDesc.Visible = m_blnShowDescLabel
                CalculateControlHeightWidth()
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The value is only stored here. PerformSearchCriteriaSection hands it to event handlers and
    ''' takes back whatever value they leave.
    ''' </summary>
    <Description("Data source type to display data, such as DataSet, DataTable, DataView, etc"), Category("Data"), _
BrowsableAttribute(True), DefaultValue(enumDataSourceType.NoneSelected)> _
    Public Property DataSourceType() As enumDataSourceType
        Get
            Return m_DSType
        End Get
        Set(ByVal Value As enumDataSourceType)
            Try
                m_DSType = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as given, of any type. Handlers of OnSearchCriteriaActiviated may
    ''' replace it through the event arguments.
    ''' </summary>
    <Description("Data source content"), Category("Data"), _
    BrowsableAttribute(True)> _
    Public Property DataSource() As Object
        Get
            Return m_DataSource
        End Get
        Set(ByVal Value As Object)
            Try
                m_DataSource = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Only values strictly between 0 and 1 are accepted; 0, 1 or anything outside is ignored
    ''' without an error. Example: width 200, indicator on, label visible, no button gives a reserve
    ''' of 34, so the text box is (200-34)*0.4 = 66.4, rounded to 66; the label then starts at 100
    ''' and is 100 wide.
    ''' </summary>
    <Description("Ratio width between textbox and description label"), Category("Control Setting"), _
    BrowsableAttribute(True), DefaultValue(0.4)> _
    Public Property EditAndLabelRatio() As Double
        Get
            Return m_dblEditLabelRatio
        End Get
        Set(ByVal Value As Double)
            Try
                If Value > 0 And Value < 1 Then
                    m_dblEditLabelRatio = Value
                    CalculateControlHeightWidth()
                End If
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The flag and the button's Enabled and Visible are kept equal. The layout is recomputed
    ''' because a visible button reserves width beside txtEdit.
    ''' </summary>
    <Description("Whether shows search button"), Category("Control Setting"), _
    BrowsableAttribute(True), DefaultValue(False)> _
    Public Property ShowSearchButton() As Boolean
        Get
            Return m_blnShowSearchButton
        End Get
        Set(ByVal Value As Boolean)
            Try
                m_blnShowSearchButton = Value
                If m_blnShowSearchButton = True Then
                    btnSearch.Enabled = True
                    btnSearch.Visible = True
                Else
                    btnSearch.Enabled = False
                    btnSearch.Visible = False
                End If
                CalculateControlHeightWidth()
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try

        End Set

    End Property

    ''' <summary>
    ''' Each mode clears txtEdit.ContextMenu. NotSearchable hides the button and clears
    ''' m_blnShowSearchButton and m_SearchCriteriaSelection. IsSearchable shows the button but
    ''' leaves both flags as they were. OpenFileDialog shows the button, sets m_blnShowSearchButton,
    ''' and turns criteria selection off. Any other value leaves m_SearchField unchanged but still
    ''' triggers a relayout.
    ''' </summary>
    <Description("Search content type"), Category("Control Setting"), _
BrowsableAttribute(True), DefaultValue(enumSearchableField.NotSearchable)> _
    Public Property AllowSearchOrFileDialogFunction() As enumSearchableField
        Get
            Return m_SearchField
        End Get
        Set(ByVal Value As enumSearchableField)
            Try
                Select Case Value
                    Case enumSearchableField.NotSearchable
                        m_SearchField = Value
                        m_blnShowSearchButton = False
                        btnSearch.Enabled = False
                        btnSearch.Visible = False
                        m_SearchCriteriaSelection = False
                        txtEdit.ContextMenu = Nothing
                    Case enumSearchableField.IsSearchable
                        '20100225: add for when back from file dialog and change back to search field
                        m_SearchField = Value
                        btnSearch.Enabled = True
                        btnSearch.Visible = True
                        txtEdit.ContextMenu = Nothing
                    Case enumSearchableField.OpenFileDialog
                        m_SearchField = Value
                        btnSearch.Enabled = True
                        btnSearch.Visible = True
                        m_SearchCriteriaSelection = False
                        txtEdit.ContextMenu = Nothing
                        m_blnShowSearchButton = True
                End Select

                CalculateControlHeightWidth()
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try

        End Set
    End Property

    ''' <summary>
    ''' An empty message does nothing. A Nothing message makes the Equals call throw, which is then
    ''' routed to ClassErrorHandle. With the indicator on, the provider is cleared first so only
    ''' this message is shown, and txtEdit takes focus only when blnGetFocus is True.
    ''' </summary>
    Public Overridable Sub ErrorMessage(ByVal strErrMSG As String, _
    Optional ByVal blnGetFocus As Boolean = False)
        Try
            If strErrMSG.Equals(String.Empty) Then
                'Do nothing
            Else
                If m_blnShowErrorIndicator = True Then
                    Me.ClearTextBoxErrorProvider()
                    errPTextEditBox.SetError(txtEdit, strErrMSG)
                    If blnGetFocus = True Then
                        txtEdit.Focus()
                    End If
                End If

            End If

        Catch ex As Exception
            ClassErrorHandle(ex, "ErrorMessage")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' This is the overridable entry point that delegates to InternalInputValidation. blnResult
    ''' starts as True and the handler does not change it, so an exception here yields True.
    ''' </summary>
    Public Overridable Function InputValidation() As Boolean
        Dim blnResult As Boolean = True

        Try
            If Me.InternalInputValidation = False Then
                blnResult = False
            End If

        Catch ex As Exception
            ClassErrorHandle(ex, "InputValidation")
        Finally

        End Try

        Return blnResult
    End Function

    ''' <summary>
    ''' Validation runs in two stages. The built-in WholeValidation check must pass before
    ''' TextEditBoxValidating is raised, so handlers only see input that already passed it.
    ''' </summary>
    Private Function InternalInputValidation() As Boolean
        Dim blnResult As Boolean

        Dim objTextValidateArgs As New TextEditBoxCancelEventArgs()
        Dim strErrMSG As String = String.Empty

        blnResult = True
        Try
            ' When WholeValidation fails, the event is not raised and the last-error fields are
            ' left untouched.
            If WholeValidation("1") = False Then
                blnResult = False
            Else

                With objTextValidateArgs
                    .LangCode = m_strLangCode
                End With

                ' Handlers get the current language code and signal failure by setting Cancel.
                ' They may supply a ready message, or a tag that is looked up in the control's
                ' language data.
                RaiseEvent TextEditBoxValidating(Me, objTextValidateArgs)
                With objTextValidateArgs
                    If .Cancel = True Then
                        blnResult = False
                        ' A direct ErrorMessage takes precedence over ErrorTag. Only the tag path
                        ' updates m_strLastValidateErrorMSGTag, so after a direct message that
                        ' field still holds any earlier tag.
                        If .ErrorMessage.Equals(String.Empty) = False Then
                            strErrMSG = .ErrorMessage
                            m_strLastValidateErrorMSG = strErrMSG

                        Else
                            If .ErrorTag.Equals(String.Empty) = False Then
                                ' The tag is resolved for the current m_strLangCode under this
                                ' control's name from the embedded language dataset loaded by
                                ' LoadSelfLangXML.
                                strErrMSG = GetLangTextMSG(m_DSSelfLang, m_strLangCode, _
                                      m_cstrControlName, .ErrorTag, "langcaption")
                                m_strLastValidateErrorMSGTag = .ErrorTag
                                m_strLastValidateErrorMSG = strErrMSG
                            End If
                        End If

                        ' Unlike ErrorMessage, this path does not clear the provider first. A
                        ' Cancel with neither a message nor a tag returns False and shows no
                        ' indicator.
                        If m_blnShowErrorIndicator = True Then
                            If strErrMSG.Equals(String.Empty) = False Then
                                errPTextEditBox.SetError(txtEdit, strErrMSG)
                            End If

                        End If

                    Else

                    End If

                End With

            End If

        Catch ex As Exception
            ClassErrorHandle(ex, "InternalInputValidation")
        Finally
            Try
                If Not (objTextValidateArgs Is Nothing) Then
                    objTextValidateArgs = Nothing
                End If
            Catch

            End Try
        End Try


        Return blnResult
    End Function

#End Region

#Region "Internal Control Event"
    ''' <summary>
    ''' On load the label text is cleared and the button and label are hidden only when their
    ''' settings require it. Neither is made visible here, so they keep their designer state
    ''' otherwise before the layout runs.
    ''' </summary>
    Private Sub TextEditBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .lblDesc.Text = String.Empty

            If m_SearchField = enumSearchableField.NotSearchable Then
                .btnSearch.Enabled = False
                .btnSearch.Visible = False
            End If

            If m_blnShowDescLabel = False Then
                .lblDesc.Enabled = False
                .lblDesc.Visible = False
            End If

            CalculateControlHeightWidth()

        End With
    End Sub

    ''' <summary>
    ''' The layout reads the Visible flags of btnSearch and lblDesc, so callers set visibility
    ''' before calling. The setters in this class follow that order. txtEdit is anchored at the
    ''' top-left corner and takes the full control height.
    ''' </summary>
    Private Sub CalculateControlHeightWidth()
        Dim intIcoWidth As Integer

        Dim intOriginalWidth As Integer = Me.Width

        intIcoWidth = 0
        Try
            With Me
                .txtEdit.Left = 0
                .txtEdit.Height = .Height
                .txtEdit.Top = 0

                ' The button is always 24 wide. Its height either follows the text box or is fixed
                ' at 24.
                If m_blnBtnHeightFollowTxtBoxHeight = True Then
                    .btnSearch.Height = .txtEdit.Height
                Else
                    .btnSearch.Height = 24
                End If
                .btnSearch.Top = .txtEdit.Top
                .btnSearch.Width = 24
                .lblDesc.Height = .txtEdit.Height
                .lblDesc.Top = .txtEdit.Top

                ' With the error indicator off only a visible button is reserved for, so without
                ' one the text box takes the full width and the label starts right after it.
                ' The 24 and 34 values leave room for the error provider icon when there is no
                ' button.
                If m_blnShowErrorIndicator = True Then
                    If .btnSearch.Visible = True Then
                        intIcoWidth = .btnSearch.Width + 24
                    Else
                        If .lblDesc.Visible = True Then
                            intIcoWidth = 34
                        Else
                            intIcoWidth = 24
                        End If
                    End If
                ElseIf .btnSearch.Visible = True Then
                    intIcoWidth = .btnSearch.Width
                End If


                ' Example: width 200, indicator on, button visible, label hidden gives a reserve
                ' of 24+24 = 48. txtEdit becomes 152 wide, the button sits at 152, and the last 24
                ' pixels stay free for the error icon.
                .txtEdit.Width = .Width - intIcoWidth
                If .btnSearch.Visible = True Then
                    .btnSearch.Left = .txtEdit.Left + .txtEdit.Width
                End If

                ' A visible label overrides the width just set. The reserved width sits between
                ' the text box and the label, and btnSearch.Left is moved there even when the
                ' button is hidden.
                If .lblDesc.Visible = True Then
                    .txtEdit.Width = CType(((.Width - intIcoWidth) * m_dblEditLabelRatio), Integer)
                    .btnSearch.Left = .txtEdit.Left + .txtEdit.Width
                    .lblDesc.Left = .txtEdit.Left + .txtEdit.Width + intIcoWidth
                    .lblDesc.Width = .Width - .txtEdit.Width - intIcoWidth
                End If

            End With

        Catch

        End Try


    End Sub

    ''' <summary>
    ''' Every resize reruns the layout. Invalidate followed by Update repaints synchronously instead
    ''' of waiting for the next paint cycle.
    ''' </summary>
    Private Sub TextEditBox_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        CalculateControlHeightWidth()
        Me.Invalidate()
        Me.Update()
    End Sub

    ''' <summary>
    ''' The control's own Font is copied to all three child controls, so setting Font on the control
    ''' restyles the text box, the label and the button together.
    ''' </summary>
    Private Sub TextEditBox_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Try
            With Me
                .txtEdit.Font = MyBase.Font
                .lblDesc.Font = MyBase.Font
                .btnSearch.Font = MyBase.Font
            End With
        Catch ex As Exception
            m_objException = ex
            Throw ex
        End Try

    End Sub
#End Region

#Region "INIT CONTROL"
    ''' <summary>
    ''' Several defaults here must match the DefaultValue attributes above: AlphaNumeric,
    ''' NotSearchable, 0.4, NoneSelected and False for the search button. If they differ, the
    ''' designer will serialize or reset these properties incorrectly.
    ''' </summary>
    Private Sub InitialVar()
        Try
            m_nullContextMenu = New ContextMenu()
            m_DSSelfLang = Nothing

            m_txtStyle = enumTextStyle.AlphaNumeric
            m_SearchField = enumSearchableField.NotSearchable
            m_dblEditLabelRatio = 0.4
            m_DataSource = Nothing
            m_DSType = enumDataSourceType.NoneSelected
            m_Font = MyBase.Font

            m_SrhColStyleCollection = New SearchGridColumnStyleCollection()
            m_blnShowErrMSG = True
            m_strErrorLogFile = String.Empty
            m_blnWriteLog = False
            m_strTableName = String.Empty
            m_strLangCapFile = String.Empty
            m_objException = Nothing
            m_strSearchCaption = String.Empty
            m_SearchedRow = -1
            m_blnShowSearchButton = False
            m_strLangCode = "en-us"
            m_strTxtEditToolTip = String.Empty
            m_strButtonToolTip = String.Empty
            m_strLabelToolTip = String.Empty
            m_strTextFieldDelimiter = " "
            m_strLabelDescDelimiter = " "
            m_srhQueryCollection = New SearchColumnQueryCollection()
            m_IsNullable = True
            m_SearchCriteriaSelection = True
            m_blnShowSearchFormWithEffect = False
            m_blnBtnHeightFollowTxtBoxHeight = True
            m_clsNumRound = Nothing
            m_blnUseDefineRoundClass = False
            m_enumPad = enumPadding.NoPad
            m_strPadChar = String.Empty
            m_strOutputFormatPattern = String.Empty
            m_enumFormatCulture = enumCultureInfo.English_United_States
            m_blnSelectTextWhenFocus = True
            m_blnShowErrorIndicator = True
            m_strErrorInputMSG = String.Empty
            ' The thread's culture at initialization is kept as the original. The changed culture
            ' is built from m_enumFormatCulture, taken as a culture identifier, with
            ' useUserOverride False, so the user's regional overrides are ignored.
            m_cultOriginal = Threading.Thread.CurrentThread.CurrentCulture
            m_cultChanged = New Globalization.CultureInfo(CType(m_enumFormatCulture, Integer), False)
            m_strDialogFileNames = New StringList()
            m_blnValidateSearchRecordExist = False
            m_blnPerformPatternInValidating = True
            m_strLastValidateErrorMSGTag = String.Empty
            m_strLastValidateErrorMSG = String.Empty
            m_brhCriteriaFieldColumnUnable = Brushes.LightPink
            m_brhCriteriaInputColumnUnable = Brushes.LightSlateGray
            m_blnShowErrorWhenFileNotExist = True

            ' The language data is loaded last, after m_strLangCode is set, because the button
            ' caption and tooltip are looked up with that code. A missing dataset throws out of
            ' InitialVar.
            LoadSelfLangXML()

            If Me.m_DSSelfLang Is Nothing = False Then
                btnSearch.Text = GetLangTextMSG(m_DSSelfLang, m_strLangCode, m_cstrControlName, btnSearch.Name, "langcaption")
                ttpTextEditBox.SetToolTip(btnSearch, GetLangToolTip(m_DSSelfLang, m_strLangCode, m_cstrControlName, btnSearch.Name, "langcaption"))
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads the manifest resource named by m_cstrSelfLangCaptionFile from the executing assembly
    ''' and parses it into m_DSSelfLang. The stream is closed after parsing, and a Nothing dataset
    ''' is turned into a NullReferenceException.
    ''' </summary>
    Private Sub LoadSelfLangXML()
        Dim streamSelfLangXML As Stream

        Try
            streamSelfLangXML = Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(m_cstrSelfLangCaptionFile)
            m_DSSelfLang = GetDataSetFromXML(streamSelfLangXML, "LangCapDS")

            If streamSelfLangXML Is Nothing = False Then
                streamSelfLangXML.Close()
            End If
            streamSelfLangXML = Nothing

            If m_DSSelfLang Is Nothing = True Then
                'throw new ds object exception
                Throw New NullReferenceException("Language DataSet is refered to null reference ")
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region "FILE DIALOG FUNCTION"
    ''' <summary>
    ''' The button's action runs first. TextEditBoxButtonClicked is raised only after it returns,
    ''' with the button as sender.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnSearch.Click

        PerformSearchDataAction()

        RaiseEvent TextEditBoxButtonClicked(sender, e)


    End Sub

    ''' <summary>
    ''' Passes the current language, font, log and criteria settings to a SearchCriteria form, then
    ''' shows it. Nothing further happens unless blnSearchActiviated is True after ShowSearchForm.
    ''' </summary>
    Private Sub PerformSearchCriteriaSection()
        Dim blnSearchActiviated As Boolean

        Dim objSearchCriteria As New SearchCriteria()

        Try
            With objSearchCriteria
                .ErrorLogFile = m_strErrorLogFile
                .GridFont = Me.Font
                .LangCapXMLFile = m_strLangCapFile
                .LanguageCode = m_strLangCode
                .ParentForm = Me.ParentForm
                .SearchQueryCriteriaCollection = m_srhQueryCollection
                .ShowMSG = m_blnShowErrMSG
                .FieldColumnUnableBrush = m_brhCriteriaFieldColumnUnable
                .InputColumnUnableBrush = m_brhCriteriaInputColumnUnable
                .ShowSearchForm(blnSearchActiviated, m_srhQueryCollection)
            End With
            If blnSearchActiviated = True Then
                Dim objArgs As New TextEditBoxEventArgs()
                With objArgs
                    .SearchColumnQueries = m_srhQueryCollection
                    .SearchGridColumnStyles = m_SrhColStyleCollection
                    .DataSourceType = m_DSType
                    .DataSource = m_DataSource
                    .QueryTableName = m_strTableName
                End With

                ' The cursor change and the forced repaint of this control and its parent make the
                ' closed form's area redraw before the handler runs. A Nothing Parent would throw
                ' here and is routed to ClassErrorHandle.
                Me.Cursor = Cursors.AppStarting
                Me.Invalidate()
                Me.Parent.Invalidate()
                Me.Update()

                ' Handlers receive the current data source, type, column styles, queries and table
                ' name, and may replace any of them. All five are copied back before
                ' EstablishSearchGridForm runs, so the handler is where search data is supplied.
                RaiseEvent OnSearchCriteriaActiviated(Me, objArgs)

                With objArgs
                    m_DSType = .DataSourceType
                    m_DataSource = .DataSource
                    m_SrhColStyleCollection = .SearchGridColumnStyles
                    m_srhQueryCollection = .SearchColumnQueries
                    m_strTableName = .QueryTableName
                End With

                Me.Cursor = Cursors.Default
                EstablishSearchGridForm()
            End If

        Catch ex As Exception
            ClassErrorHandle(ex, "PerformSearchCriteriaSection")
        Finally
            ' SearchCriteria is disposed and the cursor reset on every path, including failures
            ' inside the handler.
            Try
                If Not (objSearchCriteria Is Nothing) Then
                    objSearchCriteria.Dispose()
                End If

                objSearchCriteria = Nothing
                Me.Cursor = Cursors.Default
            Catch

            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Joins the stored names with semicolons, for example a.txt and b.txt become "a.txt;b.txt". An
    ''' empty list clears the text box.
    ''' </summary>
    Private Sub ShowOutToTextBox()
        Dim intLoop As Integer
        Dim objStrBuilder As New System.Text.StringBuilder(255)

        Try
            If m_strDialogFileNames.Count > 0 Then
                For intLoop = 0 To m_strDialogFileNames.Count - 1
                    If intLoop > 0 Then
                        objStrBuilder.Append(";")
                    End If
                    objStrBuilder.Append(m_strDialogFileNames(intLoop))
                Next

                txtEdit.Text = objStrBuilder.ToString()
            Else
                txtEdit.Text = String.Empty
            End If
        Catch ex As Exception
            ClassErrorHandle(ex, "ShowOutToTextBox")
        End Try

    End Sub

    Private Sub PerformFileDialogSection()
        Dim intLoop As Integer

        Try
            ' A cancelled dialog leaves the box as it was. Otherwise the list is rebuilt by
            ' BuildUpFileList, and then the current dialog selection is appended.
            If OpenFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

            m_strDialogFileNames = BuildUpFileList()
            'Get file name
            If OpenFileDialog.Multiselect = True Then
                If OpenFileDialog.FileNames.Length > 0 Then
                    For intLoop = 0 To OpenFileDialog.FileNames.Length - 1
                        If m_strDialogFileNames.Contains(OpenFileDialog.FileNames(intLoop)) = False Then
                            m_strDialogFileNames.Add(OpenFileDialog.FileNames(intLoop))
                        End If
                    Next
                End If
            Else
                If m_strDialogFileNames.Contains(OpenFileDialog.FileName) = False Then
                    m_strDialogFileNames.Add(OpenFileDialog.FileName)
                End If
            End If

            ShowOutToTextBox()

        Catch ex As Exception
            ClassErrorHandle(ex, "PerformFileDialogSection")
        End Try

    End Sub

#End Region


End Class
