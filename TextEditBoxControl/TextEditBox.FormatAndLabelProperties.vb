Imports System.ComponentModel
Imports UserDefinedStruct

Partial Public Class TextEditBox
    Inherits System.Windows.Forms.UserControl

#Region "declare object variable and property"

#End Region

#Region "property setting"

    ''' <summary>
    ''' The setter keeps two pieces of state in step: the enum that this property returns, and the
    ''' CultureInfo object built from it in m_cultChanged. Code that needs the actual culture has to
    ''' use that object, because the getter gives back only the enum.
    ''' </summary>
    <Category("Control Setting"), Browsable(True), _
     DefaultValue(1033), _
     Description("TextBox output format base on the culture information")> _
    Public Property OutputFormatCultureInfo() As enumCultureInfo
        Get
            ' After a rejected culture this returns the previous enum value, because the setter
            ' rolls the field back before swallowing the error.
            Return m_enumFormatCulture
        End Get
        Set(ByVal Value As enumCultureInfo)
            ' The old value is captured outside the Try so that the Catch can restore it whichever
            ' line inside fails.
            Dim enumOldCulture As enumCultureInfo = m_enumFormatCulture

            Try
                m_enumFormatCulture = Value
                ' The old object is dropped before the new one is built. If the constructor below
                ' throws, m_cultChanged is therefore left as Nothing while the enum goes back to
                ' its previous value.
                If Not m_cultChanged Is Nothing Then m_cultChanged = Nothing
                ' The enum value is used as a Windows LCID, e.g. 1033 for en-US, the designer
                ' default. Passing False ignores the current user's regional overrides, so a
                ' given number yields the same separators and symbols on every machine.
                m_cultChanged = New System.Globalization.CultureInfo(CType(m_enumFormatCulture, Integer), False)
            Catch exp As Exception
                ' The Throw below is caught by the empty Catch that wraps it, so an invalid
                ' culture never reaches the caller. The previous enum value is put back, and
                ' the error can be seen only through LastException.
                Try
                    m_enumFormatCulture = enumOldCulture
                    m_objException = exp
                    Throw exp
                Catch
                End Try
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The pattern is not checked as a format string here. The setter only compares it with the
    ''' built-in pattern of the current text style.
    ''' </summary>
    <Category("Control Setting"), Browsable(True), _
     DefaultValue(""), _
     Description("TextBox output format pattern")> _
    Public Property OutputFormatPattern() As String
        Get
            Return m_strOutputFormatPattern
        End Get
        Set(ByVal Value As String)
            Try
                ' The value is stored before the style check. If Value is Nothing while the style
                ' is CurrencyDecimal or MoneyDecimal, Trim throws, the exception is recorded and
                ' rethrown, and the field already holds Nothing.
                m_strOutputFormatPattern = Value

                ' A CurrencyDecimal or MoneyDecimal style holds only while the pattern matches
                ' that style's built-in format, compared trimmed and case-insensitively. Any
                ' other pattern downgrades the style to Numeric. Nothing here switches back,
                ' so setting the built-in pattern again does not restore the style.
                Select Case m_txtStyle
                    ' Styles other than these two keep whatever pattern is given, with no
                    ' comparison at all.
                    Case enumTextStyle.CurrencyDecimal
                        ' Only the new pattern is trimmed, while both sides are lower-cased. A
                        ' value that differs from the built-in constant only by surrounding spaces
                        ' or letter case therefore keeps the style.
                        If Not m_strOutputFormatPattern.Trim().ToLower().Equals(m_cstrCurrencyDecimalFormat.ToLower()) Then
                            m_txtStyle = enumTextStyle.Numeric
                        End If
                    Case enumTextStyle.MoneyDecimal
                        If Not m_strOutputFormatPattern.Trim().ToLower().Equals(m_cstrMoneyDecimalFormat.ToLower()) Then
                            m_txtStyle = enumTextStyle.Numeric
                        End If
                End Select
            Catch exp As Exception
                ' Setters that follow this pattern record the failure in LastException before
                ' rethrowing, so a caller can either catch the exception or inspect
                ' LastException afterwards.
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
     DefaultValue(""), _
     Description("Character used for padding the output")> _
    Public Property PadChar() As String
        Get
            ' After OutputPadding is set to NoPad this reads back String.Empty, whatever character
            ' was stored before.
            Return m_strPadChar
        End Get
        Set(ByVal Value As String)
            ' Nothing is always rejected, and a string longer than one character raises
            ' FormatException. An empty string is accepted only while OutputPadding is NoPad,
            ' and then the stored character is left unchanged. To turn padding off, use
            ' OutputPadding rather than blanking this property.
            Try
                If Not Value Is Nothing Then
                    If Value.Equals(String.Empty) Then
                        If m_enumPad <> enumPadding.NoPad Then
                            ' When this throws, the stored character is kept, and the exception is
                            ' recorded in LastException before being rethrown to the caller.
                            Throw New NullReferenceException
                        End If
                    ElseIf Value.Length() > 1 Then
                        ' For example, "0" is stored and "00" fails here. Length counts UTF-16
                        ' code units, so a character outside the Basic Multilingual Plane, which
                        ' needs two units, is rejected as well.
                        Throw New FormatException
                    Else
                        m_strPadChar = Value
                    End If
                Else
                    Throw New NullReferenceException()
                End If
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Changing the mode never checks for a pad character. Moving from NoPad to a padding mode
    ''' leaves PadChar empty until it is set explicitly.
    ''' </summary>
    <Category("Control Setting"), Browsable(True), _
     DefaultValue(enumPadding.NoPad), _
     Description("Whether need to pad the textbox output")> _
    Public Property OutputPadding() As enumPadding
        Get
            Return m_enumPad
        End Get
        Set(ByVal Value As enumPadding)
            Try
                ' Order matters. Setting PadChar to "0", then OutputPadding to NoPad, then back to
                ' a padding mode ends with an empty pad character. PadChar must therefore be set
                ' after the last pass through NoPad.
                m_enumPad = Value
                ' Turning padding off also empties the pad character, so PadChar must be set
                ' again when padding is switched back on.
                If m_enumPad = enumPadding.NoPad Then
                    m_strPadChar = String.Empty
                End If

            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Only the flag is stored. Nothing here checks that NumberRoundingClass holds an instance when
    ''' this is switched to True.
    ''' </summary>
    <Category("Control Setting"), Browsable(True), _
     DefaultValue(False), _
     Description("Use the defined number rounding class to perform rounding")> _
     Public Property IsUseDefinedRoundingClass() As Boolean
        Get
            Return m_blnUseDefineRoundClass
        End Get
        Set(ByVal Value As Boolean)
            Try
                m_blnUseDefineRoundClass = Value

            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No DefaultValue is declared, and any value, Nothing included, is accepted without checks.
    ''' </summary>
    <Category("Control Setting"), Browsable(True), _
     Description("Number Rounding Class Setting")> _
     Public Property NumberRoundingClass() As NumberRounding.NumRound
        Get
            Return m_clsNumRound
        End Get
        Set(ByVal Value As NumberRounding.NumRound)
            Try
                ' Setting the field to Nothing first only drops this control's reference. The
                ' previous instance is not disposed or otherwise changed by this setter.
                If Not m_clsNumRound Is Nothing Then
                    m_clsNumRound = Nothing
                End If

                m_clsNumRound = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
     DefaultValue(True), _
     Description("Search button height is set to the same as textbox height")> _
    Public Property SearchButtonHeightIsSameAsTextBox() As Boolean
        Get
            Return m_blnBtnHeightFollowTxtBoxHeight
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Only the flag changes. The button is not resized by this setter.
                m_blnBtnHeightFollowTxtBoxHeight = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
    DefaultValue(False), _
    Description("Need display effect when showing the search form")> _
    Public Property SearchFormShowOutWithEffect() As Boolean
        Get
            Return m_blnShowSearchFormWithEffect
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Only the flag is stored. Nothing in this setter opens, closes or alters the
                ' search form.
                m_blnShowSearchFormWithEffect = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
     DefaultValue(True), _
     Description("Allow users setting searching criteria before performing the search action")> _
    Public Property SearchCriteriaSelection() As Boolean
        Get
            Return m_SearchCriteriaSelection
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Stored as given. Changing it here does not alter any search already in progress
                ' or its results.
                m_SearchCriteriaSelection = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
    DefaultValue(True), _
    Description("Allow Output contains null / empty value")> _
    Public Property IsAllowNullable() As Boolean
        Get
            Return m_IsNullable
        End Get

        Set(ByVal Value As Boolean)
            Try
                ' Only the flag is stored. Switching it to False does not clear or check the text
                ' already in the control.
                m_IsNullable = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Data"), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
    NotifyParentProperty(True), _
    Description("Search columns setting")> _
    Public Property SearchQueryCollection() As SearchColumnQueryCollection
        Get
            Return m_srhQueryCollection
        End Get

        Set(ByVal Value As SearchColumnQueryCollection)
            Try
                ' A Nothing value is rejected and leaves the current collection in place.
                ' Content serialization makes the designer write the collection's items into
                ' generated code rather than assigning a new collection.
                If Not Value Is Nothing Then
                    m_srhQueryCollection = Value
                Else
                    ' NullReferenceException is the rejection signal used here and in the other
                    ' validating setters of this group. A caller that catches
                    ' ArgumentNullException will not catch it.
                    Throw New System.NullReferenceException()
                End If
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The designer leaves this and the other single-space settings below out of generated code
    ''' only while they equal a single space.
    ''' </summary>
    <Category("Control Setting"), Browsable(True), _
    DefaultValue(" "), _
    Description("Output layout of the label description")> _
    Public Property LabelDescOutputLayout() As String
        Get
            Return m_strLabelDescOutputLayout
        End Get
        Set(ByVal Value As String)
            Try
                ' Any string, Nothing and empty included, is stored. The DefaultValue attribute
                ' does not assign the field; it only tells the designer when the property can be
                ' left out of generated code.
                m_strLabelDescOutputLayout = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
    DefaultValue(" "), _
    Description("Output layout of the text edit box")> _
    Public Property TextEditBoxOutputLayout() As String
        Get
            Return m_strTextEditOutputLayout
        End Get
        Set(ByVal Value As String)
            Try
                ' Stored without any check of its content, like the other layout and delimiter
                ' strings.
                m_strTextEditOutputLayout = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property


    <Category("Control Setting"), Browsable(True), _
    DefaultValue(" "), _
    Description("Delimiter for label description field if there are more than one columns")> _
    Public Property LabelDescriptionDelimiter() As String
        Get
            Return m_strLabelDescDelimiter
        End Get
        Set(ByVal Value As String)
            Try
                ' Unlike PadChar, a delimiter may be of any length, including empty or Nothing.
                m_strLabelDescDelimiter = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
    DefaultValue(" "), _
    Description("Delimiter for search text field if there are more than one columns")> _
    Public Property TextFieldDelimiter() As String
        Get
            Return m_strTextFieldDelimiter
        End Get
        Set(ByVal Value As String)
            Try
                ' Stored without validation, so it may equal LabelDescriptionDelimiter or be
                ' longer than one character.
                m_strTextFieldDelimiter = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
    DefaultValue(""), _
    Description("ToolTip for Label Description Section")> _
    Public Property LabelToolTip() As String
        Get
            Return m_strLabelToolTip
        End Get

        Set(ByVal Value As String)
            Try
                m_strLabelToolTip = Value
                ' The tooltip is applied as soon as the text is set; an empty string leaves
                ' the label without a tooltip.
                ttpTextEditBox.SetToolTip(Me.lblDesc, m_strLabelToolTip)
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
    DefaultValue(""), _
    Description("Search Button ToolTip")> _
    Public Property SearchButtonToolTip() As String
        Get
            Return m_strButtonToolTip
        End Get

        Set(ByVal Value As String)
            Try
                m_strButtonToolTip = Value
                ' Applied to the button immediately, in the same way as the label tooltip.
                ttpTextEditBox.SetToolTip(Me.btnSearch, m_strButtonToolTip)

            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), Browsable(True), _
    DefaultValue(""), _
    Description("ToolTip for TextBox Section")> _
    Public Property TextBoxToolTip() As String
        Get
            Return m_strTxtEditToolTip
        End Get

        Set(ByVal Value As String)
            Try
                m_strTxtEditToolTip = Value
                ' Applied to the text box immediately, in the same way as the label tooltip.
                ttpTextEditBox.SetToolTip(Me.txtEdit, m_strTxtEditToolTip)
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The lower-case default matches what the setter stores. Setting "EN-US" yields "en-us", which
    ''' equals the default, so the designer leaves the property out of generated code.
    ''' </summary>
    <Category("Additional Setting"), Browsable(True), _
    DefaultValue("en-us"), _
    Description("Language code for reading caption resources XML File")> _
    Public Property LanguageCode() As String
        Get
            Return m_strLangCode
        End Get

        Set(ByVal Value As String)
            Try
                ' Nothing and an empty string are rejected. The stored code is lower-cased and
                ' trimmed, which keeps it comparable with the lower-case designer default
                ' "en-us".
                If Not Value Is Nothing AndAlso Not Value.Equals(String.Empty) Then
                    ' For example, "  EN-US " becomes "en-us". A value of only spaces passes the
                    ' check above, because it is not empty before trimming, and is stored as an
                    ' empty string.
                    m_strLangCode = Value.ToLower().Trim()
                Else
                    Throw New System.NullReferenceException
                End If

            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    DefaultValue(""), _
    Description("Search form caption line")> _
    Public Property SearchFormCaption() As String
        Get
            Return m_strSearchCaption
        End Get

        Set(ByVal Value As String)
            Try
                ' Stored as given. Unlike LanguageCode, Nothing and empty strings are accepted
                ' here.
                m_strSearchCaption = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Browsable(True), Category("Data"), [ReadOnly](True), _
    Description("User selected row from the searching datagrid")> _
    Public ReadOnly Property SelectedSearchRow() As Integer
        Get
            ' There is no setter. The field can change only through other members of the class,
            ' and ReadOnly(True) shows it greyed out in the property grid.
            Return m_SearchedRow
        End Get
    End Property

    <Browsable(True), [ReadOnly](True), _
    Category("Data"), _
    Description("Last Exception object when error occurs")> _
    Public ReadOnly Property LastException() As Exception
        Get
            ' Holds the exception from the most recent failing setter. Nothing in this group
            ' clears it on a later successful call, so a stored exception does not by itself
            ' mean the current settings are bad.
            Return m_objException
        End Get
    End Property

    ''' <summary>
    ''' FileNameEditor adds a browse button in the property grid. The setter stores the path without
    ''' checking that the file exists.
    ''' </summary>
    <Category("Additional Setting"), _
    DefaultValue(""), _
    EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Description("Filename of language caption resource XML file")> _
    Public Property ControlCaptionFileName() As String
        Get
            Return m_strLangCapFile
        End Get
        Set(ByVal Value As String)
            Try
                m_strLangCapFile = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Data"), _
    DefaultValue(""), _
    Description("Table name of the searching query")> _
    Public Property TableName() As String
        Get
            Return m_strTableName
        End Get
        Set(ByVal Value As String)
            Try
                ' Stored without validation; an empty string is the designer default.
                m_strTableName = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Additional Setting"), _
    DefaultValue(True), _
    Description("Whether show out message if there is any error")> _
    Public Property ShowErrorMessage() As Boolean
        Get
            Return m_blnShowErrMSG
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Only the flag is stored; no message is shown or suppressed by this setter
                ' itself.
                m_blnShowErrMSG = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Like ControlCaptionFileName, the path comes from a file picker in the designer and is stored
    ''' without any check that the file exists or can be written.
    ''' </summary>
    <Category("Additional Setting"), _
    DefaultValue(""), _
    EditorAttribute(GetType(System.Windows.Forms.Design.FileNameEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Description("Error log file name ")> _
    Public Property ErrorlogFileName() As String
        Get
            Return m_strErrorLogFile
        End Get
        Set(ByVal Value As String)
            Try
                m_strErrorLogFile = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Additional Setting"), _
    DefaultValue(False), _
    Description("Whether need to keep log file if there is any error")> _
    Public Property IsWriteErrorLog() As Boolean
        Get
            Return m_blnWriteLog
        End Get
        Set(ByVal Value As Boolean)
            Try
                ' Nothing here checks that ErrorlogFileName is set when this becomes True.
                m_blnWriteLog = Value
            Catch exp As Exception
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Data"), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
    NotifyParentProperty(True), _
    Description("Search grid column style setting")> _
    Public Property SearchColumnStyleCollection() As SearchGridColumnStyleCollection
        Get
            Return m_SrhColStyleCollection
        End Get
        Set(ByVal Value As SearchGridColumnStyleCollection)
            ' Unlike SearchQueryCollection, Nothing is accepted here; the items are again
            ' serialized through Content visibility.
            Dim enumOldCollection As SearchGridColumnStyleCollection = m_SrhColStyleCollection
            Try
                m_SrhColStyleCollection = Value
            Catch exp As Exception
                m_SrhColStyleCollection = enumOldCollection
                m_objException = exp
                Throw exp
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Description("Label description visible")> _
    Public Property LabelVisible() As Boolean
        Get
            ' Control.Visible reads False while any parent is hidden. This can therefore return
            ' False right after being set to True, for example before the containing form is
            ' shown.
            Return Me.lblDesc.Visible
        End Get

        Set(ByVal Value As Boolean)
            ' The Label* properties below pass straight through to lblDesc. On failure they
            ' put back the previous value and swallow the exception without storing it in
            ' LastException, unlike the settings above.
            Dim blnOldValue As Boolean = Me.lblDesc.Visible
            Try
                Me.lblDesc.Visible = Value
            Catch exp As Exception
                Me.lblDesc.Visible = blnOldValue
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Description("Enable label description")> _
    Public Property LabelEnabled() As Boolean
        Get
            ' As with LabelVisible, Control.Enabled reads False while a parent is disabled, so the
            ' getter reflects the container as well as the label's own setting.
            Return Me.lblDesc.Enabled
        End Get

        Set(ByVal Value As Boolean)
            Dim blnOldValue As Boolean = Me.lblDesc.Enabled
            Try
                Me.lblDesc.Enabled = Value
            Catch exp As Exception
                Me.lblDesc.Enabled = blnOldValue
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
   Description("Label description autosize")> _
    Public Property LabelAutoSize() As Boolean
        Get
            Return Me.lblDesc.AutoSize
        End Get
        Set(ByVal Value As Boolean)
            Dim blnOldValue As Boolean = Me.lblDesc.AutoSize
            Try
                ' With AutoSize True the label sizes itself to its text and font. Changing
                ' LabelText or LabelFont can then change its width.
                Me.lblDesc.AutoSize = Value
            Catch exp As Exception
                Me.lblDesc.AutoSize = blnOldValue
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
     Description("Label allow drop action")> _
    Public Property LabelAllowDrop() As Boolean
        Get
            Return Me.lblDesc.AllowDrop
        End Get

        Set(ByVal Value As Boolean)
            Dim blnOldValue As Boolean = Me.lblDesc.AllowDrop
            Try
                ' AllowDrop only lets the label receive drag-and-drop events; no handlers for them
                ' are attached by this setter.
                Me.lblDesc.AllowDrop = Value
            Catch exp As Exception
                Me.lblDesc.AllowDrop = blnOldValue
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Description("Label whether allow to use mnemonic symbol")> _
    Public Property LabelUseMnemonic() As Boolean
        Get
            Return Me.lblDesc.UseMnemonic
        End Get

        Set(ByVal Value As Boolean)
            Dim blnOldValue As Boolean = Me.lblDesc.UseMnemonic
            Try
                ' With UseMnemonic True, an ampersand in LabelText marks an access key, so "&Name"
                ' shows "Name" with N underlined. With False the ampersand is drawn literally.
                Me.lblDesc.UseMnemonic = Value
            Catch exp As Exception
                Me.lblDesc.UseMnemonic = blnOldValue
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Description("Label text alignment")> _
    Public Property LabelTextAlign() As ContentAlignment
        Get
            Return Me.lblDesc.TextAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            Dim enumOldValue As ContentAlignment = Me.lblDesc.TextAlign
            Try
                ' TextAlign places the text within the label's bounds. With LabelAutoSize True
                ' those bounds fit the text, so alignment changes show mostly when AutoSize is
                ' False.
                Me.lblDesc.TextAlign = Value
            Catch exp As Exception
                Me.lblDesc.TextAlign = enumOldValue
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Description("Label text content")> _
    Public Property LabelText() As String
        Get
            Return Me.lblDesc.Text
        End Get

        Set(ByVal Value As String)
            Dim strOldLabelText As String = Me.lblDesc.Text
            Try
                ' Nothing is accepted here, since WinForms treats a Nothing Text as an empty
                ' string.
                Me.lblDesc.Text = Value
            Catch exp As Exception
                Me.lblDesc.Text = strOldLabelText
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
     Description("Label text content from right to left")> _
    Public Property LabelRightToLeft() As System.Windows.Forms.RightToLeft
        Get
            Return Me.lblDesc.RightToLeft
        End Get
        Set(ByVal Value As System.Windows.Forms.RightToLeft)
            Dim enumOldValue As System.Windows.Forms.RightToLeft = Me.lblDesc.RightToLeft

            Try
                ' Inherit makes the label follow the RightToLeft setting of the control that
                ' contains it.
                Me.lblDesc.RightToLeft = Value
            Catch exp As Exception
                Me.lblDesc.RightToLeft = enumOldValue
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Description("Label image list")> _
    Public Property LabelImageList() As ImageList
        Get
            Return Me.lblDesc.ImageList
        End Get
        Set(ByVal Value As ImageList)
            Dim objOldImageList As ImageList = Me.lblDesc.ImageList
            Try
                If Not Value Is Nothing Then
                    ' Assigning a list does not pick an image; LabelImageIndex chooses which entry
                    ' of the list is drawn.
                    Me.lblDesc.ImageList = Value
                    ' Invalidate followed by Update repaints at once instead of waiting for
                    ' the next paint message; this is done only when an image list is
                    ' assigned, not when it is cleared.
                    Me.Invalidate()
                    Me.Update()
                Else
                    Me.lblDesc.ImageList = Nothing
                End If
            Catch exp As Exception
                Me.lblDesc.ImageList = objOldImageList
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
     Description("Seach button whether allow TAB stop")> _
     Public Property SearchButtonTapStop() As Boolean
        Get
            Return Me.btnSearch.TabStop
        End Get
        Set(ByVal Value As Boolean)
            ' This setter has no error handling, so any exception from the button reaches the
            ' caller.
            Me.btnSearch.TabStop = Value
        End Set
    End Property

    <Category("Control Setting"), _
    Description("Label image index")> _
    Public Property LabelImageIndex() As Integer
        Get
            Return Me.lblDesc.ImageIndex
        End Get

        Set(ByVal Value As Integer)
            Dim intOldValue As Integer = Me.lblDesc.ImageIndex
            Try
                ' The label rejects an index below -1, for example -5, with
                ' ArgumentOutOfRangeException. The Catch then keeps the old index and the caller
                ' sees no error.
                Me.lblDesc.ImageIndex = Value
            Catch exp As Exception
                Me.lblDesc.ImageIndex = intOldValue
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Description("Label image alignment")> _
    Public Property LabelImageAlign() As ContentAlignment
        Get
            Return Me.lblDesc.ImageAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            Dim enumOldValue As ContentAlignment = Me.lblDesc.ImageAlign
            Try
                ' ImageAlign is independent of LabelTextAlign. Giving both the same alignment can
                ' draw the image and the text over each other.
                Me.lblDesc.ImageAlign = Value
            Catch exp As Exception
                Me.lblDesc.ImageAlign = enumOldValue
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Editor(GetType(System.Drawing.Design.ImageEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Description("Label image content")> _
    Public Property LabelImage() As Image
        Get
            Return Me.lblDesc.Image
        End Get

        Set(ByVal Value As Image)
            Dim objOldImage As Image = Me.lblDesc.Image
            Try
                If Not Value Is Nothing Then
                    ' The previous image is kept only for the rollback in the Catch. This setter
                    ' does not dispose it.
                    Me.lblDesc.Image = Value
                    ' As with LabelImageList, the immediate repaint happens only when an image
                    ' is assigned, not when it is removed.
                    Me.Invalidate()
                    Me.Update()
                Else
                    Me.lblDesc.Image = Nothing
                End If
            Catch exp As Exception
                Me.lblDesc.Image = objOldImage
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Description("Label foreground color")> _
    Public Property LabelForeColor() As Color
        Get
            Return Me.lblDesc.ForeColor
        End Get
        Set(ByVal Value As Color)
            Dim clrOldColor As Color = Me.lblDesc.ForeColor
            Try
                ' Color.Empty makes the label take its parent's ForeColor again, because ForeColor
                ' is an ambient property.
                Me.lblDesc.ForeColor = Value
            Catch exp As Exception
                Me.lblDesc.ForeColor = clrOldColor
            End Try
        End Set
    End Property

    <Category("Control Setting"), _
    Editor(GetType(System.Drawing.Design.FontEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    Description("Label font")> _
    Public Property LabelFont() As Font
        Get
            Return Me.lblDesc.Font
        End Get
        Set(ByVal Value As Font)
            Dim fntOldLabelDescFont As Font = Me.lblDesc.Font
            Try
                ' Assigning Nothing makes the label take its parent's font, since Font is ambient.
                ' With LabelAutoSize True a new font can also resize the label.
                Me.lblDesc.Font = Value
            Catch exp As Exception
                Me.lblDesc.Font = fntOldLabelDescFont
            End Try
        End Set
    End Property

#End Region

End Class
