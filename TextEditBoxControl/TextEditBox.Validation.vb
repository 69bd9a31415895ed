#Region "Class Documentation..."
'/*****************************************************************************
';*
'; * Class        : TextEditBox
'; * Description  : Serve as an text editing box for all kinds of text field input and user control interface.
'; *                It makes data input more simple with difference kind of data type. It validates input data, 
'; *                format input data, output input data in specific type and format, as well as auto search and 
'; *                display description according to input code from detail table. Besides, some populate event 
'; *                following .NET build in event, such as Validating, Validated, DoubleClick, Click etc has been 
'; *                made.
'; *
'; *                Besides, if a search table is assigned, system will search to verify the the input code is exist 
'; *                or not during validating stage. Besides, it will search description from detail table according 
'; *                to search key (mostly as primary key) and display.
'; *
'; *                This TextEditBox uses partial class to split coding into different file so that 
'; *                various files is easier to manage.
'; *
'; *                The coding in this file are listed as below:
'; *                  :Private Function Coding
'; *                  :Private Sub Coding
'; *                  :Event Handling Coding
'; *****************************************************************************/
#End Region

Imports FillStringPattern
Imports GetDBFieldValue
Imports SearchCriteriaClass
Imports SearchFormClass
Imports NumberRounding
Imports LoadLangXMLToDataSet

Partial Public Class TextEditBox
    Inherits System.Windows.Forms.UserControl

#Region "Class Sub and Function"
#Region "Class Function"

#Region "Validating Function"

    '' -----------------------------------------------------
    '' Only be used in figure date value, date time and time
    '' value input validating
    '' -----------------------------------------------------

#Region "Validating Function for Date Time Value"

    ''' --------------------------------------------------------------
    ''' <summary>
    '''     Internal Validating function for date time style type. 
    '''     Check whether the input is date time value type or not.   
    '''     
    ''' </summary>
    ''' <returns>Return true if validate success. False otherwise.</returns>
    ''' <remarks>
    '''     In this function, there is a internal validation function will be used
    '''     It is different with public validation function in which, it will be called
    '''     in validating component.
    ''' 
    ''' </remarks>
    ''' --------------------------------------------------------------
    Private Function IsValidDateTimeValue() As Boolean

        '' valid flag for function return
        Dim blnIsValidDateTimeValue As Boolean = True
        '' Declare TextEditBoxErrorEventArgs
        Dim objTextEditBoxErrorEventArgs As New TextEditBoxErrorEventArgs

        ' Any unexpected exception makes the result False and puts the exception text, not the
        ' language message, on the icon. No validating error event is raised on that path.
        Try
            '' To check whether the input is date value or not
            '' If cannot convert into date value, become error and send
            '' event to outside validating
            With Me
                If IsDate(.txtEdit.Text) = False Then

                    blnIsValidDateTimeValue = False

                    With objTextEditBoxErrorEventArgs
                        .ErrorTag = InvalidDateTimeValueTAG
                        '' assign error message tag to module level
                        '' variables so that can outside throght
                        '' use of LastValidateErrorTAG function 
                        m_strLastValidateErrorMSGTag = InvalidDateTimeValueTAG
                        ' Without a language data set no lookup is done and the message stays at
                        ' the event arguments' initial value.
                        If m_DSSelfLang IsNot Nothing Then
                            .ErrorMessage = LangXMLDataSet.GetLangTextMSG( _
                                            m_DSSelfLang, _
                                            m_strLangCode, _
                                            m_cstrControlName, _
                                            InvalidDateTimeValueTAG, _
                                            "langcaption")
                        End If
                        .LangCode = m_strLangCode

                        ' The message is copied to m_strLastValidateErrorMSG and to the error icon
                        ' only after this event, so a handler that changes ErrorMessage decides
                        ' what is stored and shown. Without a language data set, ErrorMessage
                        ' keeps whatever the event arguments start with.
                        RaiseEvent OnTextEditBoxValidatingError( _
                                    Me, objTextEditBoxErrorEventArgs)

                        '' Assign error message to module level variable
                        m_strLastValidateErrorMSG = .ErrorMessage
                    End With

                    ' The icon uses the message as it stands after the event handlers ran.
                    If m_blnShowErrorIndicator = True Then
                        .errPTextEditBox.SetError(.txtEdit, _
                                objTextEditBoxErrorEventArgs.ErrorMessage)
                    End If

                End If

                '' Change the format to standard output format
                If blnIsValidDateTimeValue = True Then
                    '' to store date value
                    Dim datDateTimeValue As Date

                    ' CDate reads the text under the same current culture as IsDate above, so text
                    ' that passed IsDate converts here. The parse happens before the culture
                    ' switch, so input is read in the user's culture and only the output uses the
                    ' switched one.
                    datDateTimeValue = CDate(.txtEdit.Text)

                    '' change to invariant culture to format date 
                    '' according to international format
                    ChangeCultureInfo(True)
                    ' The output is written under the switched culture and must be followed by the
                    ' switch back, or later parsing and display in this thread would use the wrong
                    ' culture.
                    .txtEdit.Text = _
                            datDateTimeValue.ToString(m_strOutputFormatPattern)

                    '' change the culture info back to current culture info
                    ChangeCultureInfo(False)

                End If

            End With
        Catch ex As Exception
            ' Errors raised while reporting the error are swallowed, so the function still returns
            ' False.
            Try

                '' Declare validating flag to false 
                '' and return to false prevent unexpected error occured
                blnIsValidDateTimeValue = False

                '' Declare class Error handle
                ClassErrorHandle(ex, _
                "IsValidDateTimeValue")

                If m_blnShowErrorIndicator = True Then
                    errPTextEditBox.SetError(txtEdit, ex.Message)
                End If
            Catch
                '' Do nothing
            End Try
        Finally
            '' Clear Event Argument
            Try
                If objTextEditBoxErrorEventArgs IsNot Nothing Then
                    objTextEditBoxErrorEventArgs = Nothing
                End If
            Catch
                '' Do nothing
            End Try
        End Try

        ' False means either a failed date check or an exception; the last error tag and message
        ' tell them apart only for the first case.
        Return blnIsValidDateTimeValue

    End Function

#End Region

#Region "Validating Function for Date Value"

    ''' --------------------------------------------------------------
    ''' <summary>
    '''     Internal Validating function for date style type. 
    '''     Check whether the input is date value or not.
    ''' </summary>
    ''' <returns>Return false if input is not date value type</returns>
    ''' <remarks>
    ''' 
    ''' </remarks>
    ''' --------------------------------------------------------------
    Private Function IsValidDateValue() As Boolean

        '' valid flag for function return
        Dim blnIsValidDateValue As Boolean = True

        '' Declare TextEditBoxErrorEventArgs
        Dim objTextEditBoxErrorEventArgs As New TextEditBoxErrorEventArgs

        Try
            With Me
                '' Check whether the input value is date value or not
                If IsDate(.txtEdit.Text) = False Then

                    ' A failed IsDate leaves the text untouched; only valid input is reformatted
                    ' below.
                    blnIsValidDateValue = False

                    With objTextEditBoxErrorEventArgs

                        '' Declare error tag
                        .ErrorTag = InvalidDateValueTAG
                        '' assign error message tag to module level
                        '' variables so that can outside throght
                        '' use of LastValidateErrorTAG function 
                        m_strLastValidateErrorMSGTag = InvalidDateValueTAG

                        If m_DSSelfLang IsNot Nothing Then
                            '' Get language text 
                            .ErrorMessage = LangXMLDataSet.GetLangTextMSG( _
                                            m_DSSelfLang, _
                                            m_strLangCode, _
                                            m_cstrControlName, _
                                            InvalidDateValueTAG, _
                                            "langcaption")
                        End If

                        '' Declare language code
                        .LangCode = m_strLangCode

                        '' Raise Error Event
                        RaiseEvent OnTextEditBoxValidatingError( _
                                    Me, objTextEditBoxErrorEventArgs)

                        '' Assign error message to module level variable
                        m_strLastValidateErrorMSG = .ErrorMessage

                    End With

                    '' show error indicator
                    If m_blnShowErrorIndicator = True Then

                        .errPTextEditBox.SetError(.txtEdit, _
                                objTextEditBoxErrorEventArgs.ErrorMessage)

                    End If

                End If

                '' change the format to standard output format
                If blnIsValidDateValue = True Then
                    '' to store date value
                    Dim datDateValue As Date

                    ' As in the date time check, the parse runs before the culture switch, so the
                    ' input is read in the user's culture.
                    datDateValue = CDate(.txtEdit.Text)

                    '' change to invariant culture to format date 
                    '' according to international format
                    ChangeCultureInfo(True)
                    ' .Date drops any time typed with the date, so a pattern with time fields
                    ' shows 00:00:00.
                    .txtEdit.Text = _
                            datDateValue.Date.ToString(m_strOutputFormatPattern)
                    '' change the culture info back to current culture info
                    ChangeCultureInfo(False)

                End If
            End With

        Catch ex As Exception

            Try
                '' Declare validating flag to false 
                '' and return to false prevent unexpected error occured
                blnIsValidDateValue = False

                '' Declare class Error handle
                ClassErrorHandle(ex, _
                "IsValidDateValue")

                '' show error indicator
                If m_blnShowErrorIndicator = True Then

                    errPTextEditBox.SetError(txtEdit, _
                            ex.Message)

                End If
            Catch
                '' Do nothing
            End Try
        Finally
            Try
                If objTextEditBoxErrorEventArgs IsNot Nothing Then
                    objTextEditBoxErrorEventArgs = Nothing
                End If
            Catch
                '' Do nothing
            End Try
        End Try

        Return blnIsValidDateValue

    End Function

#End Region

#Region "Validating Function for Time Value"

    ''' -----------------------------------------------------------------
    ''' <summary>
    '''     Internal Validating function for time style type.
    '''     Check whether the input is time value or not
    ''' </summary>
    ''' <returns>Return false if input is not time span value type</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------
    Private Function IsValidTimeValue() As Boolean

        '' valid flag for return value
        Dim blnIsValidTimeValue As Boolean = True
        '' To store time value
        Dim tmsTimeValue As TimeSpan
        '' declare TextEditBoxErrorEventArgs
        Dim objTextEditBoxErrorEventArgs As New TextEditBoxErrorEventArgs

        Try
            With Me
                '' Parse text into TimeSpan type
                Try
                    ' Only FormatException counts as bad input here. An OverflowException, such as
                    ' an hour above 23, falls to the outer handler instead: no validating error
                    ' event is raised, the last error tag and message keep their old values, and
                    ' the icon shows the exception text.
                    tmsTimeValue = TimeSpan.Parse(.txtEdit.Text)
                Catch objFormatException As FormatException
                    '' If exception happened, become error
                    blnIsValidTimeValue = False
                End Try

                '' If Exception occured
                If blnIsValidTimeValue = False Then

                    ' The same reporting order as the date checks: tag, then optional language
                    ' text, then the event, then the stored message.
                    With objTextEditBoxErrorEventArgs
                        '' Declare error tag
                        .ErrorTag = InvalidTimeValueTAG
                        m_strLastValidateErrorMSGTag = InvalidTimeValueTAG
                        If m_DSSelfLang IsNot Nothing Then
                            '' Get language text 
                            .ErrorMessage = LangXMLDataSet.GetLangTextMSG( _
                                            m_DSSelfLang, _
                                            m_strLangCode, _
                                            m_cstrControlName, _
                                            InvalidTimeValueTAG, _
                                            "langcaption")
                        End If

                        '' Assign language code
                        .LangCode = m_strLangCode

                        '' Raise error event
                        RaiseEvent OnTextEditBoxValidatingError( _
                                    Me, objTextEditBoxErrorEventArgs)

                        '' Assign error message to module level variable
                        m_strLastValidateErrorMSG = .ErrorMessage

                    End With

                    If m_blnShowErrorIndicator = True Then
                        .errPTextEditBox.SetError(.txtEdit, _
                                    objTextEditBoxErrorEventArgs.ErrorMessage)
                    End If
                End If

                If blnIsValidTimeValue = True Then
                    ChangeCultureInfo(True)
                    ' TimeSpan.ToString writes the constant [-][d.]hh:mm:ss form. For example
                    ' "1:5" becomes "01:05:00", and "25" is read as 25 days and becomes
                    ' "25.00:00:00".
                    .txtEdit.Text = tmsTimeValue.ToString()
                    ChangeCultureInfo(False)
                End If

            End With

        Catch ex As Exception

            Try
                '' Declare validating flag to false 
                '' and return to false prevent unexpected error occured
                blnIsValidTimeValue = False

                '' Declare class Error handle
                ClassErrorHandle(ex, _
                "IsValidTimeValue")

                '' show error indicator
                If m_blnShowErrorIndicator = True Then
                    errPTextEditBox.SetError(txtEdit, ex.Message)
                End If
            Catch
                '' Do nothing
            End Try
        Finally
            Try
                If objTextEditBoxErrorEventArgs IsNot Nothing Then
                    objTextEditBoxErrorEventArgs = Nothing
                End If
            Catch
                '' Do nothing
            End Try
        End Try

        Return blnIsValidTimeValue

    End Function

#End Region

#End Region

#Region "Searching Function"

    ''' ---------------------------------------------------
    ''' <summary>
    '''     This function validate whether search record 
    '''     exist based on input code, 
    '''     if exist, display description
    '''     
    ''' </summary>
    ''' <returns>true if validate success. false otherwise.</returns>
    ''' <remarks>
    ''' </remarks>
    ''' ---------------------------------------------------
    Private Function ValidateSearchRecordExist() As Boolean

        '' valid flag for function return
        Dim blnValidateSearchRecordExist As Boolean = True
        '' Declare TextEditBoxErrorEventArgs
        Dim objTextEditBoxErrorEventArgs As New TextEditBoxErrorEventArgs

        Try
            With Me
                '' Check whether textbox is empty 
                '' if got input, look for description
                If .txtEdit.Text.Equals(String.Empty) = False Then

                    '' Search record and display description according to 
                    '' search table parameters
                    blnValidateSearchRecordExist = _
                            InstantSearchRecord(txtEdit.Text)

                    '' if searching record does not exist
                    '' become error and send event
                    If blnValidateSearchRecordExist = False Then

                        With objTextEditBoxErrorEventArgs

                            '' Get error tag
                            .ErrorTag = RecordNotExistValueTAG
                            '' assign error message tag to module level
                            '' variables so that can outside throght
                            '' use of LastValidateErrorTAG function 
                            m_strLastValidateErrorMSGTag = RecordNotExistValueTAG

                            If m_DSSelfLang IsNot Nothing Then
                                '' Get language 
                                .ErrorMessage = LangXMLDataSet.GetLangTextMSG( _
                                                m_DSSelfLang, _
                                                m_strLangCode, _
                                                m_cstrControlName, _
                                                RecordNotExistValueTAG, _
                                                "langcaption")
                            End If

                            '' Assign language code
                            .LangCode = m_strLangCode

                            RaiseEvent OnTextEditBoxValidatingError( _
                                        Me, objTextEditBoxErrorEventArgs)

                            '' Assign error message to module level variable
                            m_strLastValidateErrorMSG = .ErrorMessage

                        End With

                        '' If still error, clear description
                        lblDesc.Text = String.Empty

                        '' show error indicator
                        If m_blnShowErrorIndicator = True Then

                            .errPTextEditBox.SetError(.txtEdit, _
                                        objTextEditBoxErrorEventArgs.ErrorMessage)

                        End If

                    End If
                Else
                    '' Clear Description
                    lblDesc.Text = String.Empty
                End If
            End With
        Catch ex As Exception

            Try
                '' Declare validating flag to false 
                '' and return to false prevent unexpected error occured
                blnValidateSearchRecordExist = False

                '' Declare class Error handle
                ClassErrorHandle(ex, _
                "ValidateSearchRecordExist")

                '' show error indicator
                If m_blnShowErrorIndicator = True Then

                    errPTextEditBox.SetError(txtEdit, _
                            ex.Message)

                End If
            Catch
                '' Do nothing
            End Try
        Finally
            Try
                If objTextEditBoxErrorEventArgs IsNot Nothing Then
                    objTextEditBoxErrorEventArgs = Nothing
                End If
            Catch
                '' Do nothing
            End Try
        End Try

        ' True is also returned for empty text, where no lookup is made.
        Return blnValidateSearchRecordExist

    End Function

#End Region

#Region "String Type Formating Function"

    ''' ------------------------------------------------------------
    ''' <summary>
    '''     To perform string type formatting function
    ''' </summary>
    ''' <returns>Return true if success. False otherwise.</returns>
    ''' <remarks>
    ''' </remarks>
    ''' ------------------------------------------------------------
    Private Function PerformStringTypeFormatOutput() As Boolean

        '' valid flag for function return
        Dim blnPerformStringTypeFormatOutput As Boolean = True
        '' to store pattern
        Dim objPattern As StringPattern

        Try
            '' if pattern is set, format input data
            '' into standard pattern
            If m_strOutputFormatPattern.Equals(String.Empty) = False Then

                objPattern = New StringPattern

                With objPattern
                    txtEdit.Text = _
                            .FillStringPattern(txtEdit.Text, _
                                        m_strOutputFormatPattern, _
                                        FillStringDirection.FromLeft)
                End With

            End If

            '' if padding property is set, pad character into
            '' empty space
            If m_enumPad <> enumPadding.NoPad Then
                ' Char.Parse needs exactly one character. A longer pad string throws
                ' FormatException, which is caught below, so the method returns False and the icon
                ' shows the exception text.
                If m_strPadChar. _
                            Equals(String.Empty) = False Then
                    Select Case m_enumPad

                        '' pad left
                        Case enumPadding.PadLeft
                            ' The text is padded up to MaxLength. For example, with MaxLength 6
                            ' and pad char "0", "42" becomes "000042". Text already at or over
                            ' MaxLength is left as it is. Padding runs after the pattern fill, so
                            ' it is the patterned text that gets padded.
                            txtEdit.Text = _
                                    txtEdit.Text.PadLeft(txtEdit.MaxLength, _
                                            Char.Parse(m_strPadChar))

                            '' pad right
                        Case enumPadding.PadRight
                            txtEdit.Text = _
                                    txtEdit.Text.PadRight(txtEdit.MaxLength, _
                                            Char.Parse(m_strPadChar))

                    End Select
                End If
            End If

        Catch ex As Exception

            Try
                '' Declare validating flag to false 
                '' and return to false prevent unexpected error occured
                blnPerformStringTypeFormatOutput = False

                '' Declare class Error handle
                ClassErrorHandle(ex, _
                "PerformStringTypeFormatOutput")

                '' show error indicator
                If m_blnShowErrorIndicator = True Then

                    errPTextEditBox.SetError(txtEdit, _
                            ex.Message)

                End If
            Catch
                '' Do nothing
            End Try
        Finally
            Try
                If objPattern IsNot Nothing Then
                    objPattern = Nothing
                End If
            Catch
                '' Do nothing
            End Try
        End Try

        ' False only comes from an exception; the fill and padding themselves never fail the
        ' check.
        Return blnPerformStringTypeFormatOutput

    End Function

#End Region

#End Region

#Region "Class Sub"

#Region "Handle Validating and Validated event"

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Handle validating event of inside textbox.
    '''     Perform the whole validation processing and cancel the 
    '''     validating if validation failed and error indicator is shown.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Protected Overridable Sub txtEdit_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtEdit.Validating

        ' The pattern flag is cleared after WholeValidation whatever its result, so the next
        ' Validating of the inner box starts with formatting disarmed.
        Try
            '' to process all validation test, passing in 
            '' argument "0" to begin whole validation processing
            '' return false if validate failed
            If WholeValidation("0") = False Then
                If m_blnShowErrorIndicator = True Then
                    e.Cancel = True
                End If
            End If

            '' disable all enumeration checking except the first trigger 
            '' of validating event.
            m_blnPerformPatternInValidating = False

        Catch ex As Exception
            ''Declare class error handling
            ClassErrorHandle(ex, _
            "txtEdit_Validating")

        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     clear the error provider error and icon, reset 
    '''     padding of icon to some proportion if btnSearch
    '''     button present
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.Validated

        ClearTextBoxErrorProvider()

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     clear the error provider error and icon, reset 
    '''     padding of icon to some proportion if btnSearch
    '''     button present
    ''' </summary>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub ClearTextBoxErrorProvider()

        Dim intPadding As Integer = 0
        With Me

            '' Set padding according to search button present or not
            If .btnSearch.Visible = True Then
                ' SetIconPadding is in pixels. With the search button visible, the icon is pushed
                ' 26 pixels past the text box so it sits beyond the button rather than over it.
                intPadding = 26
            End If
            ' An empty message removes the icon.
            .errPTextEditBox.SetError(.txtEdit, String.Empty)
            '' Set padding with reference from search button
            '' so that no overlap
            .errPTextEditBox.SetIconPadding(.txtEdit, intPadding)

        End With

    End Sub

#End Region

#Region "Tooltip for search button"

    ''' ----------------------------------------------
    ''' <summary>
    '''  Scale image into the size of the button
    ''' </summary>
    ''' <param name="img"></param>
    ''' <param name="btnSize"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------
    Private Function ScaleImage(ByVal img As Image, _
            ByVal btnSize As Size) As Image

        ''initialize return value
        Dim imgDisp As Image = Nothing

        '' if no image , return nothing
        If img IsNot Nothing Then
            ''scale image
            imgDisp = _
                img.GetThumbnailImage( _
                        btnSize.Width, _
                        btnSize.Height, _
                        Nothing, _
                        IntPtr.Zero _
                        )
        End If
        ' Nothing comes back when img is Nothing. Otherwise the result is a new image stretched to
        ' exactly the button size, without keeping the aspect ratio, and the caller owns it.
        Return imgDisp

    End Function

#End Region

#Region "Validating Sub Procedure"

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Performming whole validation processing if originaly 
    '''     validating event run
    ''' </summary>
    ''' <param name="strOpt"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Function WholeValidation( _
        ByVal strOpt As String) As Boolean

        '' valid flag for function return
        Dim blnWholeValidation As Boolean = True

        Try
            With Me

                '' Clear error provider
                ClearTextBoxErrorProvider()

                '' Check whether the input text is nullable according to
                '' setting nullable control, enumNullable etc
                If CheckWhetherIsNullable(strOpt) = False Then

                    ' A failed nullable check skips the type check and the record check.
                    blnWholeValidation = False

                End If

                '' To check whether the input is compatile with the respective
                '' text style 
                If blnWholeValidation = True Then

                    '' check whether the txtEdit.text become empty or nothing
                    '' if empty or nothing, then skip this validating function
                    If .txtEdit.Text.Equals(String.Empty) = False And _
                            .txtEdit.Text.Equals(Nothing) = False Then

                        '' validate different text style
                        '' else continue next validating routine
                        Select Case m_txtStyle

                            ' Numeric, currency and money styles share one check.
                            Case enumTextStyle.Numeric, enumTextStyle.CurrencyDecimal, enumTextStyle.MoneyDecimal

                                If IsValidNumericValue() = False Then
                                    blnWholeValidation = False
                                End If

                            Case enumTextStyle.Digit

                                If IsValidDigitValue() = False Then
                                    blnWholeValidation = False
                                End If

                            Case enumTextStyle.DateTimeStyle

                                If IsValidDateTimeValue() = False Then
                                    blnWholeValidation = False
                                End If

                            Case enumTextStyle.DateStyle

                                If IsValidDateValue() = False Then
                                    blnWholeValidation = False
                                End If

                            Case enumTextStyle.TimeStyle

                                If IsValidTimeValue() = False Then
                                    blnWholeValidation = False
                                End If

                            Case enumTextStyle.AlphaNumeric, enumTextStyle.Alphabetic

                                '' To check whether is openfile dialog field
                                '' if it is, no pattern format is allowed to perform
                                If m_SearchField = enumSearchableField.OpenFileDialog Then

                                    '' Validate whether input file name exist or not
                                    If ValidateFileName() = False Then

                                        blnWholeValidation = False

                                    End If
                                Else

                                    '' If not more than once validating event, then the program will 
                                    '' pattern the input data entered into textbox into text input 
                                    '' format based on the output format pattern
                                    If m_blnPerformPatternInValidating = True Then

                                        ' Formatting runs only when the flag is already set on
                                        ' entry. A pass that finds it cleared just sets it and
                                        ' skips formatting. txtEdit_Validating clears the flag
                                        ' after every call, so on that path the pattern is applied
                                        ' only when something set the flag before WholeValidation
                                        ' started.
                                        If PerformStringTypeFormatOutput() = False _
                                                Then
                                            blnWholeValidation = False
                                        End If
                                    Else
                                        m_blnPerformPatternInValidating = True
                                    End If

                                End If

                        End Select

                    End If
                End If

                '' since search record function need to raise error after datatype validating
                '' so, the exist of search record code is validate after the textbox input
                '' data safe validating of type
                If blnWholeValidation = True Then

                    '' if value field code exist, search table and validate : If NOT exist, show error message 
                    If m_SearchField = enumSearchableField.IsSearchable Then
                        ' The record check runs only when the field is searchable, the check is
                        ' turned on and every earlier step passed, so a type error is reported
                        ' before a missing record.
                        If m_blnValidateSearchRecordExist = True Then
                            If ValidateSearchRecordExist() = False Then
                                blnWholeValidation = False
                            End If
                        End If
                    End If
                End If

            End With

        Catch ex As Exception

            ''Declare class error handling
            ClassErrorHandle(ex, _
            "TextEditBox_Validating")

        End Try

        ' The result is True only when every step that ran passed.
        Return blnWholeValidation

    End Function

#End Region

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Handle Validating event of textEditBox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub TextEditBox_Validating( _
            ByVal sender As Object, _
            ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Validating

        Dim objTextEditBoxCancelEventArgs As New TextEditBoxCancelEventArgs
        Dim strSender As String = String.Empty
        Dim blnValidating As Boolean

        Try
            ''To validate and send event and data
            blnValidating = InternalInputValidation()
            '' If validation failed, cancel validating
            If blnValidating = False Then

                If m_blnShowErrorIndicator = True Then
                    e.Cancel = True
                End If

            End If

            Exit Try

        Catch ex As Exception

            ClassErrorHandle(ex, "TextEditBox_Validating")

        Finally
            If objTextEditBoxCancelEventArgs IsNot Nothing Then
                objTextEditBoxCancelEventArgs = Nothing
            End If
        End Try


    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Handle Validated event of textEditBox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub TextEditBox_Validated( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles Me.Validated
        Try

            ' The icon is cleared before TextEditBoxValidated is raised, so subscribers see no
            ' error. Sender is the TextEditBox, not the inner box.
            ClearTextBoxErrorProvider()

            '' Send Validated Event
            RaiseEvent TextEditBoxValidated(sender, e)

        Catch ex As Exception

            ClassErrorHandle(ex, _
            "TextEditBox_Validated")

        End Try

    End Sub

#End Region

#Region "Keyboard Event"

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Forward Focus from search button to next or previous
    '''     control when an arrow key is pressed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub btnSearch_KeyDown( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnSearch.KeyDown


        Select Case e.KeyCode

            '' if press arrow key right or down
            '' focus to next control
            Case Keys.Right, Keys.Down
                ' SendKeys posts the key to the active window, so focus moves by the form's tab
                ' order as if Tab were pressed. "+" adds Shift. Other keys are left to the button.
                SendKeys.Send("{TAB}")

                '' if press arrow key up or left
                '' focus to previous control
            Case Keys.Up, Keys.Left
                SendKeys.Send("+{TAB}")

        End Select

    End Sub

#End Region

#Region "Visible Property Changed and Enabled Property Changed Event"

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Reset txtEdit, search button and lblDesc visible based on 
    '''     Current Me visible
    ''' </summary>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub TextEditBox_VisibleChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles Me.VisibleChanged

        Try
            With Me
                '' Set visible
                .txtEdit.Visible = .Visible

                '' Set search Button
                If m_SearchField <> enumSearchableField.NotSearchable _
                        Then
                    ' The button follows the control's visibility only for searchable fields with
                    ' the button turned on. Otherwise its visibility is not touched.
                    If m_blnShowSearchButton = True Then
                        .btnSearch.Visible = .Visible
                    End If
                End If
                '' Set lblDescription
                If m_blnShowDescLabel = True Then
                    ' The description label follows only when it is set to show, so a hidden label
                    ' stays hidden when the control becomes visible.
                    .lblDesc.Visible = .Visible
                End If
                '' Re-Draw
                CalculateControlHeightWidth()
                ' Invalidate followed by Update repaints at once instead of waiting for the next
                ' paint message.
                Me.Invalidate()
                Me.Update()
            End With
        Catch ex As Exception
            ClassErrorHandle(ex, _
            "TextEditBox_VisibleChanged")
        End Try


    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Reset txtEdit, search button and lblDesc Enabled based on 
    '''     Current Me Enabled
    ''' </summary>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub TextEditBox_EnabledChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles Me.EnabledChanged

        Try
            With Me
                '' Set Enabled
                .txtEdit.Enabled = .Enabled
                '' Set search Button
                If m_SearchField <> enumSearchableField.NotSearchable _
                        Then
                    If m_blnShowSearchButton = True Then
                        ' The same rule as for visibility: the button's Enabled state follows only
                        ' for searchable fields with the button shown.
                        .btnSearch.Enabled = .Enabled
                    End If
                End If

                If m_blnShowDescLabel = True Then
                    .lblDesc.Enabled = .Enabled
                End If
                '' Re-Draw
                CalculateControlHeightWidth()
                Me.Invalidate()
                Me.Update()
            End With
        Catch ex As Exception
            ClassErrorHandle(ex, _
            "TextEditBox_EnabledChanged")
        End Try


    End Sub

#End Region

#Region "Defined Events From TextBox"

    ''' -----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.AcceptsTab Property value has 
    '''     changed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------
    Private Sub txtEdit_AcceptsTabChanged( _
           ByVal sender As Object, _
           ByVal e As System.EventArgs) _
                Handles txtEdit.AcceptsTabChanged

        Try
            ' Forwarded events pass the inner text box as sender, not the TextEditBox. An
            ' exception thrown by a subscriber is caught and logged, so it never reaches the inner
            ' box.
            RaiseEvent TextEditBoxTextAcceptsTabChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_AcceptsTabChanged")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.AutoSize Property value has 
    '''     been changed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_AutoSizeChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) _
            Handles txtEdit.AutoSizeChanged

        Try
            RaiseEvent TextEditBoxTextAutoSizeChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_AutoSizeChanged")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.BackColor Property value has 
    '''     changed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_BackColorChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles txtEdit.BackColorChanged


        Try
            RaiseEvent TextEditBoxTextBackColorChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_BackColorChanged")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.BindingContext Property value 
    '''     has changed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_BindingContextChanged( _
              ByVal sender As Object, _
              ByVal e As System.EventArgs) Handles txtEdit.BindingContextChanged


        Try
            RaiseEvent TextEditBoxTextBindingContextChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_BindingContextChanged")
        End Try


    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.BorderStyle Property value has 
    '''     changed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_BorderStyleChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles txtEdit.BorderStyleChanged


        Try
            RaiseEvent TextEditBoxTextBorderStyleChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_BorderStyleChanged")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.CausesValidation Property value
    '''     has changed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_CausesValidationChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles txtEdit.CausesValidationChanged


        Try
            RaiseEvent TextEditBoxTextCausesValidationChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_CausesValidationChanged")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.ChangeUICues event is triggered.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_ChangeUICues( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.UICuesEventArgs) Handles txtEdit.ChangeUICues

        Try
            RaiseEvent TextEditBoxTextChangeUICues(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_ChangeUICues")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit control is clicked. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_Click( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles txtEdit.Click

        Try
            RaiseEvent TextEditBoxTextClick(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_Click")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the value of TextEditBox.Txtedit.ContextMenu Property 
    '''     changes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_ContextMenuChanged( _
             ByVal sender As Object, _
             ByVal e As System.EventArgs) Handles txtEdit.ContextMenuChanged

        Try
            RaiseEvent TextEditBoxTextContextMenuChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_ContextMenuChanged")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit has been disposed of.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_Disposed( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles txtEdit.Disposed

        Try
            ' Raised when the inner box is disposed; subscribers should not use the inner box
            ' after this.
            RaiseEvent TextEditBoxTextDisposed(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_Disposed")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.Dock Property value has been 
    '''     changed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_DockChanged( _
                ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles txtEdit.DockChanged

        Try
            RaiseEvent TextEditBoxTextDockChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_DockChanged")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit control is double-clicked.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_DoubleClick( _
                ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles txtEdit.DoubleClick

        Try
            RaiseEvent TextEditBoxTextDoubleClick(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_DoubleClick")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the drag-and-drop operation is completed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_DragDrop( _
          ByVal sender As Object, _
          ByVal e As System.Windows.Forms.DragEventArgs) Handles txtEdit.DragDrop

        Try
            ' The same DragEventArgs object goes to subscribers, so a handler that sets e.Effect
            ' sets it for the drag over the inner box.
            RaiseEvent TexTEditBoxTextDragDrop(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_DragDrop")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when an object is dragged into the TextEditbox.Txtedit control's
    '''     bounds.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_DragEnter( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DragEventArgs) Handles txtEdit.DragEnter

        Try
            RaiseEvent TextEditBoxTextDragEnter(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_DragEnter")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when an object is dragged out of the TextEditBox.Txtedit
    '''     control's bounds.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.DragLeave

        Try
            RaiseEvent TextEditBoxTextDragLeave(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_DragLeave")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when an object is dragged over the TextEditBox.Txtedit 
    '''     control's bounds.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_DragOver( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DragEventArgs) Handles txtEdit.DragOver

        Try
            RaiseEvent TextEditBoxTextDragOver(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_DragOver")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.Font property value has 
    '''     changed.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_FontChanged( _
             ByVal sender As Object, _
             ByVal e As System.EventArgs) Handles txtEdit.FontChanged

        Try
            RaiseEvent TextEditBoxTextFontChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_FontChanged")
        End Try

    End Sub

    ''' ----------------------------------------------------------------------
    ''' <summary>
    '''     Occurs when the TextEditBox.Txtedit.ForeColor property value 
    '''     changes.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ----------------------------------------------------------------------
    Private Sub txtEdit_ForeColorChanged( _
            ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles txtEdit.ForeColorChanged

        Try
            RaiseEvent TextEditBoxTextForeColorChanged(sender, e)
        Catch ex As Exception
            ClassErrorHandle(ex, _
                    "txtEdit_ForeColorChanged")
        End Try

    End Sub

#End Region

#End Region

End Class
