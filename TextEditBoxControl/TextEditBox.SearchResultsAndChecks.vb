' Shows the fields of a searched row, logs errors, filters keystrokes and checks and reformats the
' entered text for the text-entry control. Search results go from a DataTable through the
' column-style collection into the description label. Key handlers move focus with Tab keystrokes,
' start a search on F3 or Ctrl+F, and refuse characters that do not fit the current text style.
' The validation functions share one way of reporting a failure: they record the error tag and
' message, raise OnTextEditBoxValidatingError and, if enabled, set the error provider. Numeric and
' digit values are written back in the output format pattern between paired calls that switch the
' thread culture and then restore it. Caught exceptions go to ClassErrorHandle, which writes a log
' entry and may show a message box.
#Region "Imports Statement"
Imports System
Imports System.Drawing.Design
Imports System.Data
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports SearchFormClass
Imports UserDefinedStruct
Imports FontUtility
Imports SearchCriteriaClass
Imports GetDBFieldValue.GetDBFieldValue
Imports ErrorLogFile
Imports GeneralUtil
Imports FillStringPattern
Imports StringArrayList
Imports NumberRounding
Imports LoadLangXMLToDataSet
Imports System.Threading
Imports System.Text
Imports System.Globalization
Imports UserDefineEnum
#End Region

Partial Public Class TextEditBox
    Inherits System.Windows.Forms.UserControl

#Region "Variable Declarations"

    'put system env...

#End Region

    ''' <summary>
    ''' Builds the description label from the columns of row m_SearchedRow whose style has
    ''' IsShowInDescriptionLabel set. The values are joined by m_strLabelDescDelimiter, so with a
    ''' delimiter " - " and values "A01" and "Apple" the label reads "A01 - Apple". Columns not
    ''' flagged for the label are skipped, and no delimiter is added for them.
    ''' </summary>
    Private Sub GetSearchedResultDesc(ByVal dt As DataTable)
        Dim oSrhColInfo As SearchGridColumnStyle
        Dim iCol As Integer
        Dim strOut As String = String.Empty
        Dim objOut As Object
        Dim sbMsg As StringBuilder
        sbMsg = New StringBuilder(255)

        Try
            ' AppStarting is shown while the label is built; the Finally block always sets the
            ' Default cursor back.
            Cursor = Cursors.AppStarting
            'go thru each column info to retrieve the column value
            If m_SrhColStyleCollection.Count > 0 Then
                ' The label is cleared before the loop, so if a row or column lookup throws, the
                ' label stays empty rather than showing an old description.
                lblDesc.Text = String.Empty

                For iCol = 0 To m_SrhColStyleCollection.Count - 1
                    oSrhColInfo = m_SrhColStyleCollection(iCol)
                    With oSrhColInfo
                        If .IsShowInDescriptionLabel Then

                            'append desc L/P
                            If sbMsg.Length > 0 Then _
                                        sbMsg.Append(m_strLabelDescDelimiter)

                            ' A TableFieldName made only of a number is taken as a column
                            ' position, not a column name. For example, "2" reads the third column
                            ' of the row.
                            If IsNumeric(.TableFieldName) Then
                                objOut = dt.Rows(m_SearchedRow).Item( _
                                        Integer.Parse(.TableFieldName))
                            Else
                                objOut = dt.Rows(m_SearchedRow).Item( _
                                        .TableFieldName)
                            End If
                            ' strOut is used only when no format is set; a formatted column is
                            ' formatted from the raw field object, not from this string.
                            strOut = GetDBFieldString(objOut)

                            'format if got setting, on the field's own value
                            If Not .ColumnFormat.Equals(String.Empty) Then
                                ' The style's format is placed inside a composite format item and
                                ' applied with the current culture. For example, with ColumnFormat
                                ' "N2" and a value of 1234.5, "{0:N2}" gives "1,234.50" under an
                                ' English culture.
                                sbMsg.Append(String.Format("{0:" & _
                                        .ColumnFormat & "}", objOut))
                            Else
                                sbMsg.Append(strOut)
                            End If
                        End If
                    End With
                Next
                ' The label is written only once, after every flagged column has been appended.
                lblDesc.Text = sbMsg.ToString()
            End If

        Catch oException As Exception
            Try
                ClassErrorHandle(oException, "GetSearchedResultDesc")
            Catch
            End Try
        Finally
            Try
                If Not sbMsg Is Nothing Then
                    ' The builder is emptied and released here whether the loop finished or
                    ' failed.
                    If sbMsg.Length > 0 Then sbMsg.Remove(0, sbMsg.Length)
                End If
                sbMsg = Nothing
            Catch
            End Try
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs GetSearchedResultText and then GetSearchedResultDesc for the same table, and only when
    ''' column styles exist. GetSearchedResultDesc sets the cursor back to Default in its own
    ''' Finally block before this method's Finally block runs.
    ''' </summary>
    Private Sub GetSearchedResultValue(ByVal dt As DataTable)
        Dim strOut As String = String.Empty
        Try
            Cursor = Cursors.AppStarting
            'go thru each column info to retrieve the column value
            If m_SrhColStyleCollection.Count > 0 Then
                GetSearchedResultText(dt)
                GetSearchedResultDesc(dt)
            End If

        Catch oException As Exception
            Try
                ClassErrorHandle(oException, "GetSearchedResultValue")
            Catch
            End Try
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns the named table from the data source when the source is a DataSet that holds that
    ''' table. It returns Nothing when the table is not found or the source is Nothing.
    ''' </summary>
    Private Function SearchTableFromDataSet(ByVal strTableName As String) _
                    As DataTable
        Dim dtsTemp As DataSet
        Try
            ' If m_DataSource is not a DataSet, this cast throws InvalidCastException. The error
            ' is then passed to ClassErrorHandle, which may log it or show a message box, and the
            ' function returns Nothing.
            dtsTemp = CType(m_DataSource, DataSet)
            If Not dtsTemp Is Nothing Then
                If dtsTemp.Tables.IndexOf(strTableName) >= 0 Then
                    Return dtsTemp.Tables(strTableName)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch oException As Exception
            ClassErrorHandle(oException, "SearchTableFromDataSet")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the table behind a DataView data source, but only if that table's name matches
    ''' strTableName. Any other name returns Nothing.
    ''' </summary>
    Private Function SearchTableFromDataView(ByVal strTableName As String) _
                    As DataTable
        Dim dtvTemp As DataView
        Try
            dtvTemp = CType(m_DataSource, DataView)
            If Not dtvTemp Is Nothing Then
                ' Both names are upper-cased before comparing, so the match ignores case: "Orders"
                ' matches "ORDERS".
                If dtvTemp.Table.TableName.ToUpper.Equals _
                        (strTableName.ToUpper) Then
                    Return dtvTemp.Table
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch oException As Exception
            ClassErrorHandle(oException, "SearchTableFromDataView")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the fallback log file path. The folder comes from the environment variable named by
    ''' m_cstrTempEnv. The file name is the current date (year, abbreviated month name, day)
    ''' followed by m_cstrErrorLOGFileName.
    ''' </summary>
    Private Function SetupErrorLogFileName() As String

        Dim sbTempLogFileName As StringBuilder
        Dim strTempPath As String

        Dim strTempFullFileName As String
        sbTempLogFileName = New StringBuilder()

        strTempPath = GeneralUtil.SystemUtil.GetEnvVariable(m_cstrTempEnv)

        ' The "MMM" part takes the month abbreviation from the current culture, so the file name
        ' can change with the thread culture.
        sbTempLogFileName.Append(String.Format("{0:yyyyMMMdd}", DateTime.Now))
        sbTempLogFileName.Append(m_cstrErrorLOGFileName)

        ' FileUtil.FilePath joins the folder and the file name into the full path that is
        ' returned.
        strTempFullFileName = FileUtil.FilePath(strTempPath, sbTempLogFileName.ToString)


        Try
            If Not sbTempLogFileName Is Nothing Then
                sbTempLogFileName = Nothing
            End If
        Catch
        End Try

        Return strTempFullFileName
    End Function

    ''' <summary>
    ''' Records the exception in m_objException and writes it to a log. If m_blnWriteLog is set and
    ''' m_strErrorLogFile is not empty, it writes to that configured file. Otherwise it writes to
    ''' the dated fallback file from SetupErrorLogFileName. When m_blnShowErrMSG is set, it also
    ''' shows a message box. The outer Catch swallows any failure here, so error handling never
    ''' throws back to the caller.
    ''' </summary>
    Private Sub ClassErrorHandle(ByVal e As Exception, _
                                    ByVal strProcName As String)
        Dim blnWriteToMSGBox As Boolean
        Dim objErrFile As ErrorLogFile.ErrorLogFile
        Dim strMsgCaption As String
        Dim strFullModuleName As String
        Dim strLogFileFullName As String

        strFullModuleName = "TextEditBoxControl.TextEditBox." & _
                                        strProcName.Trim
        strMsgCaption = ""
        blnWriteToMSGBox = True
        objErrFile = Nothing
        Try
            m_objException = e

            ' The fallback path is worked out on every call, even when the configured log file is
            ' the one used.
            strLogFileFullName = SetupErrorLogFileName()

            ' Writing to the configured file clears blnWriteToMSGBox. Despite its name, that flag
            ' decides whether the fallback log file is also written; it does not control the
            ' message box.
            If m_blnWriteLog Then
                If Not m_strErrorLogFile.Equals(String.Empty) Then
                    objErrFile = New ErrorLogFile.ErrorLogFile(m_strErrorLogFile)
                    With objErrFile
                        .ErrModuleName = strFullModuleName
                        .ExceptionObject = e
                        .WriteToErrorLog()
                    End With
                    blnWriteToMSGBox = False
                End If

            End If

            ' The message box is independent of the logging choice. Its text is the full module
            ' name, a line break, and the exception message.
            If m_blnShowErrMSG Then
                strMsgCaption = strFullModuleName & vbCrLf & _
                                e.Message
                MessageBox.Show(strMsgCaption, "Critical Error", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            ' If the configured log was not written, a new ErrorLogFile object is created and
            ' pointed at the fallback path, so the exception is logged in exactly one of the two
            ' places.
            If blnWriteToMSGBox Then
                If objErrFile Is Nothing Then
                    objErrFile = New ErrorLogFile.ErrorLogFile
                End If
                objErrFile.LogFileName = strLogFileFullName
                With objErrFile
                    .ErrModuleName = strFullModuleName
                    .ExceptionObject = e
                    .WriteToErrorLog()
                End With
            End If


        Catch
        Finally
            objErrFile = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Turns Enter and the Up and Down arrows into Tab or Shift+Tab keystrokes, so they move focus
    ''' between controls. F3 or Ctrl+F opens the search. TextEditBoxTextKeyDown is raised for every
    ''' key, including the ones handled here.
    ''' </summary>
    Protected Overridable Sub txtEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyDown
        Select Case e.KeyCode
            ' In a single-line box that does not accept Return, Enter moves focus forward.
            ' SendKeys queues the Tab, so the focus moves only after this handler and the event
            ' raised below have finished.
            Case Keys.Return, Keys.Enter
                If Not txtEdit.Multiline AndAlso Not txtEdit.AcceptsReturn Then
                    SendKeys.Send("{TAB}")
                End If

            ' Down moves forward and Up moves backward ("+" means Shift) only in a single-line
            ' box; in a multiline box the arrows keep moving the caret between lines.
            Case Keys.Down
                If Not txtEdit.Multiline Then
                    SendKeys.Send("{TAB}")
                End If

            Case Keys.Up
                If Not txtEdit.Multiline Then
                    SendKeys.Send("+{TAB}")
                End If

            ' A search starts only in the searchable mode or the file-dialog mode. In any other
            ' mode F3 does nothing except raise the key-down event.
            Case Keys.F3
                If m_SearchField = enumSearchableField.IsSearchable _
                   Or m_SearchField = enumSearchableField.OpenFileDialog Then
                    PerformSearchDataAction()
                End If

            Case Keys.F
                If e.Control Then
                    If m_SearchField = enumSearchableField.IsSearchable _
                        Or m_SearchField = enumSearchableField.OpenFileDialog Then
                        PerformSearchDataAction()
                    End If
                End If

        End Select

        ' Raised after the key has been handled, so listeners see keys that already moved focus or
        ' started a search.
        RaiseEvent TextEditBoxTextKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' When the box gets focus, selects the text if m_blnSelectTextWhenFocus is set and removes the
    ''' display formatting so the raw value can be edited. Number styles are re-read as a plain
    ''' number, and alphabetic styles have the output pattern filling removed.
    ''' </summary>
    Protected Overridable Sub txtEdit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.Enter

        Dim oStrPattern As StringPattern
        Dim dblValue As Double

        oStrPattern = Nothing
        Try
            With Me
                ' The selection starts at 0 and its length is that of the trimmed text, so
                ' trailing spaces stay outside the selection.
                If m_blnSelectTextWhenFocus Then
                    .txtEdit.SelectionStart = 0
                    .txtEdit.SelectionLength = .txtEdit.Text.Trim.Length
                End If

                Select Case m_txtStyle
                    Case enumTextStyle.Digit, _
                         enumTextStyle.Numeric, _
                         enumTextStyle.CurrencyDecimal, _
                         enumTextStyle.MoneyDecimal
                        ' CDbl reads the formatted text in the current culture, and ToString
                        ' writes it back with no grouping. For example, "1,234.50" becomes
                        ' "1234.5" under an English culture. If the text cannot be parsed, it is
                        ' left as it is.
                        If Not .txtEdit.Text.Equals(String.Empty) Then
                            Try
                                dblValue = CDbl(.txtEdit.Text)
                                .txtEdit.Text = dblValue.ToString()
                            Catch
                                'just ignore the error
                            End Try
                        End If

                    ' For alphabetic styles, m_blnPerformPatternInValidating is set to True. When
                    ' a pattern exists, the filling that was added from the left is removed from
                    ' the text.
                    Case enumTextStyle.AlphaNumeric, _
                         enumTextStyle.Alphabetic
                        m_blnPerformPatternInValidating = True

                        If Not m_strOutputFormatPattern.Equals(String.Empty) Then
                            oStrPattern = New StringPattern()
                            .txtEdit.Text = _
                                    oStrPattern.UnFillStringPattern( _
                                        .txtEdit.Text, m_strOutputFormatPattern, _
                                        FillStringDirection.FromLeft)
                        End If

                End Select
            End With

        Catch oException As Exception
            ClassErrorHandle(oException, "txtEdit_Enter")

        Finally
            Try
                If Not oStrPattern Is Nothing Then
                    oStrPattern = Nothing
                End If
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Refuses, by setting Handled, any character that does not fit m_txtStyle, so it never reaches
    ''' the text box. A refused key exits early, so TextEditBoxTextKeyPress is raised only for keys
    ''' that were accepted. Control characters such as Backspace are always allowed.
    ''' </summary>
    Protected Overridable Sub txtEdit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEdit.KeyPress
        Dim intTempExpIdx As Integer = 0
        Dim intTempCharLength As Integer = 0
        Dim intTempExpChkIdx As Integer

        Try
            With Me
                ' A carriage return in a single-line box that does not accept Return is swallowed
                ' here, because KeyDown has already turned Enter into a Tab.
                If Not txtEdit.Multiline And Not txtEdit.AcceptsReturn Then
                    If e.KeyChar = vbCr Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If

                Select Case m_txtStyle
                    Case enumTextStyle.Alphabetic
                        If Not Char.IsLetter(e.KeyChar) And Not _
                                Char.IsControl(e.KeyChar) Then
                            e.Handled = True
                            Exit Sub
                        End If
                    Case enumTextStyle.Digit
                        If Not Char.IsDigit(e.KeyChar) And Not _
                                Char.IsControl(e.KeyChar) Then
                            e.Handled = True
                            Exit Sub
                        End If

                    Case enumTextStyle.Numeric, _
                            enumTextStyle.CurrencyDecimal, enumTextStyle.MoneyDecimal

                        ' Select Case True takes the first case whose condition holds, so each key
                        ' is checked by exactly one of the number rules: decimal point, sign,
                        ' exponent letter, or plain digit.
                        Select Case True
                            Case _
                                    e.KeyChar.Equals("."c) And Not Char.IsControl(e.KeyChar)
                                ' A second decimal point is refused, unless the whole trimmed text
                                ' is selected and about to be replaced. For example, "12.5" with
                                ' the caret at the end refuses ".", but "12.5" with everything
                                ' selected accepts it.
                                If txtEdit.Text.IndexOf(e.KeyChar) >= 0 Then
                                    If Not (.txtEdit.SelectionStart = _
                                            0 And .txtEdit.SelectionLength = .txtEdit.Text.Trim.Length) Then
                                        e.Handled = True
                                        Exit Sub
                                    End If
                                End If
                            Case _
                                    e.KeyChar.Equals("-"c) And Not Char.IsControl(e.KeyChar), _
                                    e.KeyChar.Equals("+"c) And Not Char.IsControl(e.KeyChar)
                                ' When the box is empty, a sign is accepted at once. The checks
                                ' below apply only when there is already text.
                                If txtEdit.Text.Length > 0 Then

                                    intTempExpIdx = .txtEdit.Text.ToUpper.IndexOf("E")
                                    ' At position 0, a sign is allowed only if no sign exists yet
                                    ' in the part before the exponent letter, or in the whole text
                                    ' when there is no exponent. For example, "-5" refuses a
                                    ' second leading sign, while "5e-3" still accepts one at
                                    ' position 0.
                                    If txtEdit.SelectionStart = 0 Then
                                        If intTempExpIdx > 0 Then
                                            If txtEdit.Text.IndexOf("+", 0, intTempExpIdx) >= 0 Or _
                                                    txtEdit.Text.IndexOf("-", 0, intTempExpIdx) >= 0 Then
                                                e.Handled = True
                                                Exit Sub
                                            End If
                                        Else
                                            If txtEdit.Text.IndexOf("+") >= 0 Or _
                                                    txtEdit.Text.IndexOf("-") >= 0 Then
                                                e.Handled = True
                                                Exit Sub
                                            End If
                                        End If
                                    Else
                                        ' Away from position 0, a sign is allowed only right after
                                        ' the exponent letter. With no exponent, the index is -1
                                        ' and the caret cannot equal 0 here, so "12" with the
                                        ' caret at 2 refuses "-".
                                        intTempExpChkIdx = txtEdit.Text.ToLower.IndexOf _
                                                        ("e")
                                        If intTempExpChkIdx <> txtEdit.Text.Length - 1 Then
                                            If .txtEdit.SelectionStart = intTempExpChkIdx + 1 Then
                                                ' The count runs from the exponent letter up to, but
                                                ' not including, the last character. For "1e5" with
                                                ' the caret at 2: the index is 1 and the count is 1,
                                                ' so only position 1 is searched, no sign is found,
                                                ' and "-" is accepted, giving "1e-5".
                                                intTempCharLength = (txtEdit.Text.Length - 1) - intTempExpChkIdx

                                                If intTempCharLength > 0 Then
                                                    If txtEdit.Text.IndexOf("+", intTempExpChkIdx, _
                                                                    intTempCharLength) >= 0 Or _
                                                                        txtEdit.Text.IndexOf("-", _
                                                                            intTempExpChkIdx, _
                                                                            intTempCharLength) >= 0 Then
                                                        e.Handled = True
                                                        Exit Sub
                                                    End If
                                                End If
                                            Else
                                                e.Handled = True
                                                Exit Sub
                                            End If
                                        ElseIf .txtEdit.SelectionStart <> intTempExpChkIdx + 1 Then
                                            ' The text ends with the E, so only the place after
                                            ' it takes a sign.
                                            e.Handled = True
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            ' The exponent letter is refused when an exponent letter of either case
                            ' is already present, when the box is empty, or at position 0. So it
                            ' always follows at least one character.
                            Case e.KeyChar.Equals("e"c) And Not Char.IsControl(e.KeyChar) Or _
                                    e.KeyChar.Equals("E"c) And Not Char.IsControl(e.KeyChar)
                                If txtEdit.Text.ToUpper.IndexOf("E") >= 0 Then
                                    e.Handled = True
                                    Exit Sub
                                Else
                                    If txtEdit.Text.Length > 0 Then
                                        If .txtEdit.SelectionStart = 0 Then
                                            e.Handled = True
                                            Exit Sub
                                        End If
                                    Else
                                        e.Handled = True
                                        Exit Sub
                                    End If

                                End If

                            ' Any other character in the number styles must be a digit or a
                            ' control character, so letters other than the exponent, commas and
                            ' spaces are refused.
                            Case Else
                                If Not Char.IsDigit(e.KeyChar) And Not _
                                            Char.IsControl(e.KeyChar) Then
                                    e.Handled = True
                                    Exit Sub
                                End If
                        End Select
                End Select

                ' Raised only for characters that passed the filters above, because every refusal
                ' exits the method first.
                RaiseEvent TextEditBoxTextKeyPress(sender, e)
            End With

        Catch oException As Exception
            ClassErrorHandle(oException, "txtEdit_KeyPress")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when the text is empty, the control is not nullable, and strOpt is not
    ''' "0". In every other case, including any non-empty text, it returns True.
    ''' </summary>
    Private Function CheckWhetherIsNullable(ByVal strOpt As String) As Boolean
        Dim blnRtnVal As Boolean = True
        Dim objErrMSGArg As New TextEditBoxErrorEventArgs
        Try
            With Me
                If .txtEdit.Text.Equals(String.Empty) Or _
                    .txtEdit.Text.Equals(Nothing) Then
                    ' In file-dialog mode, empty text clears the stored file names even when the
                    ' control is nullable.
                    If m_SearchField = enumSearchableField.OpenFileDialog Then
                        m_strDialogFileNames.Clear()
                    End If

                    If Not m_IsNullable Then
                        'for object-0, space-1
                        If Not strOpt.Equals("0") Then
                            blnRtnVal = False
                            With objErrMSGArg
                                m_strLastValidateErrorMSGTag = NotNullValueTAG
                                .ErrorTag = NotNullValueTAG
                                If Not m_DSSelfLang Is Nothing Then
                                    .ErrorMessage = LangXMLDataSet.GetLangTextMSG( _
                                                m_DSSelfLang, _
                                                m_strLangCode, m_cstrControlName, _
                                                NotNullValueTAG, "langcaption")
                                    m_strLastValidateErrorMSG = .ErrorMessage
                                End If
                                .LangCode = m_strLangCode
                                ' The message from the language set is stored before the event is
                                ' raised and stored again after it. This keeps any message a
                                ' handler placed in the arguments, and that same message is shown
                                ' by the error provider.
                                RaiseEvent OnTextEditBoxValidatingError(Me, _
                                                            objErrMSGArg)
                                m_strLastValidateErrorMSG = .ErrorMessage
                            End With

                            ' The error provider shows the message only when
                            ' m_blnShowErrorIndicator is set; the returned value is False either
                            ' way.
                            If m_blnShowErrorIndicator Then
                                .errPTextEditBox.SetError(.txtEdit, _
                                        objErrMSGArg.ErrorMessage)
                            End If
                        End If

                    End If
                End If
            End With
        Catch oException As Exception
            ' An exception during the check counts as a failure, and the exception text is shown
            ' in place of a validation message.
            Try
                blnRtnVal = False
                ClassErrorHandle(oException, "CheckWhetherIsNullable")
                If m_blnShowErrorIndicator Then
                    errPTextEditBox.SetError(txtEdit, _
                            oException.Message)
                End If
            Catch
            End Try
        Finally
            Try
                If Not objErrMSGArg Is Nothing Then
                    objErrMSGArg = Nothing
                End If
            Catch
            End Try
        End Try
        Return blnRtnVal
    End Function

    ''' <summary>
    ''' True switches the thread culture to m_cultChanged, and False restores m_cultOriginal.
    ''' Callers pair the two calls around formatting, so only that formatting uses the changed
    ''' culture.
    ''' </summary>
    Private Sub ChangeCultureInfo(ByVal blnChangeNew As Boolean)
        Try
            If blnChangeNew Then
                ' A neutral culture is skipped, so formatting then uses whatever culture is
                ' current, because a neutral culture cannot be set as a thread's formatting
                ' culture.
                If Not m_cultChanged.IsNeutralCulture Then
                    Thread.CurrentThread.CurrentCulture = m_cultChanged
                End If
            Else
                Thread.CurrentThread.CurrentCulture = m_cultOriginal
            End If
        Catch oException As Exception
            ClassErrorHandle(oException, "ChangeCultureInfo")
        End Try

    End Sub

    ''' <summary>
    ''' Checks that the text is a number, may round it, and rewrites it in m_strOutputFormatPattern.
    ''' It returns False on text that is not numeric and on any exception. Empty text also fails
    ''' IsNumeric and is reported as an invalid numeric value.
    ''' </summary>
    Private Function IsValidNumericValue() As Boolean
        Dim blnRtnVal As Boolean = True
        Dim objErrMSGArg As New TextEditBoxErrorEventArgs
        Dim dblTempValue As Double
        Try
            With Me
                ' IsNumeric reads the text in the current thread culture, before any culture
                ' switch, so the group and decimal separators are those of the original culture.
                If Not IsNumeric(.txtEdit.Text) Then
                    blnRtnVal = False
                    With objErrMSGArg
                        .ErrorTag = InvalidNumericValueTAG
                        m_strLastValidateErrorMSGTag = InvalidNumericValueTAG
                        If Not m_DSSelfLang Is Nothing Then
                            .ErrorMessage = LangXMLDataSet.GetLangTextMSG( _
                                        m_DSSelfLang, _
                                        m_strLangCode, m_cstrControlName, _
                                        InvalidNumericValueTAG, "langcaption")
                            m_strLastValidateErrorMSG = .ErrorMessage
                        End If
                        .LangCode = m_strLangCode
                        RaiseEvent OnTextEditBoxValidatingError(Me, _
                                                    objErrMSGArg)

                        m_strLastValidateErrorMSG = .ErrorMessage
                    End With

                    If m_blnShowErrorIndicator Then
                        .errPTextEditBox.SetError(.txtEdit, _
                                objErrMSGArg.ErrorMessage)
                    End If

                End If

                If blnRtnVal Then
                    ' The rounding object is used only when it exists and m_blnUseDefineRoundClass
                    ' is set; otherwise the parsed value is formatted as it is.
                    dblTempValue = CType(.txtEdit.Text, Double)

                    'rounding check
                    If Not m_clsNumRound Is Nothing Then
                        If m_blnUseDefineRoundClass Then
                            dblTempValue = m_clsNumRound.GetRoundValue(dblTempValue)
                        End If
                    End If

                    ' Only the formatting runs under the changed culture. For example, 1234.567
                    ' with the pattern "#,##0.00" under an English culture becomes "1,234.57".
                    ChangeCultureInfo(True)
                    .txtEdit.Text = dblTempValue.ToString(m_strOutputFormatPattern)
                    ChangeCultureInfo(False)

                End If
            End With

        Catch oException As Exception
            Try
                blnRtnVal = False
                ClassErrorHandle(oException, "IsValidNumericValue")
                If m_blnShowErrorIndicator Then
                    errPTextEditBox.SetError(txtEdit, _
                            oException.Message)
                End If
            Catch
            End Try
        Finally
            Try
                If Not objErrMSGArg Is Nothing Then
                    objErrMSGArg = Nothing
                End If

            Catch
            End Try

        End Try
        Return blnRtnVal
    End Function

    ''' <summary>
    ''' Splits the text on ";" and returns a new list of the non-empty entries that name existing
    ''' files. Missing files are dropped silently, null text gives an empty list, and an exception
    ''' also leaves the list empty.
    ''' </summary>
    Private Function BuildUpFileList() As StringList
        Dim oStrList As New StringList
        Dim iPos As Integer
        Dim sbFileName As StringBuilder
        Dim sbFullPath As StringBuilder
        Dim strFilesNames() As String

        sbFileName = New StringBuilder(255)
        sbFullPath = New StringBuilder(255)
        Try
            With Me
                oStrList.Clear()
                If Not .txtEdit.Text Is Nothing Then
                    strFilesNames = .txtEdit.Text.Split( _
                                    Char.Parse(";"))
                    If strFilesNames.Length > 0 Then
                        For iPos = 0 To strFilesNames.Length - 1
                            If Not strFilesNames(iPos).Equals(String.Empty) Then
                                ' Entries are not trimmed, so the path in each entry is checked
                                ' exactly as typed between the separators.
                                If System.IO.File.Exists(strFilesNames(iPos)) Then
                                    oStrList.Add(strFilesNames(iPos))
                                End If
                            End If
                        Next

                    End If
                End If
            End With
        Catch oException As Exception
            Try
                oStrList.Clear()
                ClassErrorHandle(oException, "BuildUpFileList")

            Catch

            End Try
        End Try

        Return oStrList
    End Function

    ''' <summary>
    ''' Rebuilds m_strDialogFileNames from the ";"-separated text, keeping only entries whose files
    ''' exist. A missing file makes the result False, and is reported, only when
    ''' m_blnShowErrorWhenFileNotExist is set; otherwise it is simply left out.
    ''' </summary>
    Private Function ValidateFileName() As Boolean
        Dim blnRtnVal As Boolean = True
        Dim objErrMSGArg As New TextEditBoxErrorEventArgs
        Dim iPos As Integer
        Dim sbFileName As StringBuilder
        Dim sbTotalFullPath As StringBuilder
        Dim strFilesNames() As String

        sbFileName = New StringBuilder(255)
        sbTotalFullPath = New StringBuilder(255)
        Try
            With Me
                ' The stored list is cleared first, so after the call it holds only the files
                ' found in this pass.
                m_strDialogFileNames.Clear()
                strFilesNames = .txtEdit.Text.Split( _
                                Char.Parse(";"))
                If strFilesNames.Length > 0 Then
                    For iPos = 0 To strFilesNames.Length - 1
                        If Not strFilesNames(iPos).Equals(String.Empty) Then
                            If System.IO.File.Exists(strFilesNames(iPos)) Then
                                m_strDialogFileNames.Add(strFilesNames(iPos))
                            Else
                                ' Each missing file raises its own event. The same argument object
                                ' is reused, with ErrorObjectName set to that file's path.
                                If m_blnShowErrorWhenFileNotExist Then
                                    blnRtnVal = False
                                    With objErrMSGArg
                                        .ErrorTag = InvalidFileNameValueTAG
                                        m_strLastValidateErrorMSGTag = InvalidFileNameValueTAG
                                        .ErrorObjectName = strFilesNames(iPos)
                                        If Not m_DSSelfLang Is Nothing Then
                                            ' The builder is emptied for each file, so each
                                            ' message reads "path :- text" for that file alone.
                                            sbFileName.Length = 0
                                            sbFileName.Append(strFilesNames(iPos))
                                            sbFileName.Append(" :- ")
                                            sbFileName.Append( _
                                                    LangXMLDataSet.GetLangTextMSG( _
                                                            m_DSSelfLang, _
                                                            m_strLangCode, _
                                                            m_cstrControlName, _
                                                        InvalidFileNameValueTAG, _
                                                        "langcaption"))
                                            .ErrorMessage = sbFileName.ToString
                                        End If
                                        .LangCode = m_strLangCode
                                        RaiseEvent OnTextEditBoxValidatingError( _
                                                    Me, objErrMSGArg)
                                    End With

                                    ' Messages for all missing files are joined with line breaks.
                                    ' The joined text becomes the last error message and the error
                                    ' provider text.
                                    If sbTotalFullPath.Length > 0 Then _
                                                sbTotalFullPath.Append(ControlChars.CrLf)
                                    sbTotalFullPath.Append(objErrMSGArg.ErrorMessage)


                                End If
                            End If

                        End If

                    Next

                    If Not blnRtnVal Then
                        m_strLastValidateErrorMSG = sbTotalFullPath.ToString
                        If m_blnShowErrorIndicator Then
                            .errPTextEditBox.SetError(.txtEdit, _
                                    sbTotalFullPath.ToString)
                        End If
                    End If
                Else
                    With objErrMSGArg
                        .ErrorTag = InvalidInputValueTAG
                        m_strLastValidateErrorMSGTag = InvalidInputValueTAG
                        If Not m_DSSelfLang Is Nothing Then
                            .ErrorMessage = LangXMLDataSet.GetLangTextMSG( _
                                        m_DSSelfLang, _
                                        m_strLangCode, m_cstrControlName, _
                                        InvalidInputValueTAG, "langcaption")
                        End If
                        .LangCode = m_strLangCode
                        RaiseEvent OnTextEditBoxValidatingError(Me, _
                                                    objErrMSGArg)

                        m_strLastValidateErrorMSG = .ErrorMessage
                    End With

                    If m_blnShowErrorIndicator Then
                        .errPTextEditBox.SetError(.txtEdit, _
                                    objErrMSGArg.ErrorMessage)
                        blnRtnVal = False
                    End If
                End If
            End With

        Catch oException As Exception
            Try
                blnRtnVal = False
                ClassErrorHandle(oException, "ValidateFileName")
                If m_blnShowErrorIndicator Then
                    errPTextEditBox.SetError(txtEdit, _
                            oException.Message)
                End If
            Catch

            End Try
        Finally
            Try
                If Not objErrMSGArg Is Nothing Then
                    objErrMSGArg = Nothing
                End If
                sbFileName = Nothing
                sbTotalFullPath = Nothing
            Catch

            End Try
        End Try
        Return blnRtnVal
    End Function

    ''' <summary>
    ''' Checks that the text is numeric, converts it to Long and rewrites it in
    ''' m_strOutputFormatPattern under the changed culture. It returns False on failure.
    ''' </summary>
    Private Function IsValidDigitValue() As Boolean
        Dim blnRtnVal As Boolean = True
        Dim objErrMSGArg As New TextEditBoxErrorEventArgs
        Dim lngTempValue As Long
        Try
            With Me
                ' IsNumeric also accepts decimals, so "12.7" passes this check and is made a whole
                ' number by the Long conversion below.
                If Not IsNumeric(.txtEdit.Text) Then
                    blnRtnVal = False
                    With objErrMSGArg
                        .ErrorTag = InvalidDigitValueTAG
                        m_strLastValidateErrorMSGTag = InvalidDigitValueTAG
                        If Not m_DSSelfLang Is Nothing Then
                            .ErrorMessage = LangXMLDataSet.GetLangTextMSG( _
                                        m_DSSelfLang, _
                                        m_strLangCode, m_cstrControlName, _
                                        InvalidDigitValueTAG, "langcaption")
                        End If
                        .LangCode = m_strLangCode
                        RaiseEvent OnTextEditBoxValidatingError(Me, _
                                                    objErrMSGArg)
                        m_strLastValidateErrorMSG = .ErrorMessage
                    End With

                    If m_blnShowErrorIndicator Then
                        .errPTextEditBox.SetError(.txtEdit, _
                                objErrMSGArg.ErrorMessage)
                    End If
                End If

                If blnRtnVal Then
                    ' Text that is numeric but outside the Long range throws here. The Catch then
                    ' returns False and shows the exception message instead of the invalid-digit
                    ' message.
                    lngTempValue = CType(.txtEdit.Text, Long)

                    ' As with the numeric check, the value is parsed under the original culture
                    ' and only the output uses m_cultChanged. For example, 1234567 with the
                    ' pattern "#,##0" becomes "1,234,567" under an English culture.
                    ChangeCultureInfo(True)
                    .txtEdit.Text = lngTempValue.ToString(m_strOutputFormatPattern)
                    ChangeCultureInfo(False)
                End If
            End With

        Catch oException As Exception
            Try
                blnRtnVal = False
                ClassErrorHandle(oException, "IsValidDigitValue")
                If m_blnShowErrorIndicator Then
                    errPTextEditBox.SetError(txtEdit, _
                            oException.Message)
                End If
            Catch
            End Try
        Finally
            Try
                If Not objErrMSGArg Is Nothing Then
                    objErrMSGArg = Nothing
                End If
            Catch
            End Try

        End Try
        Return blnRtnVal
    End Function

End Class
