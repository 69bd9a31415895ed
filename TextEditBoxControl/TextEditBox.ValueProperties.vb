' Exposes the text of the inner txtEdit box as typed values and forwards a set of file-dialog and
' error-indicator settings. Each typed getter reads txtEdit.Text and converts it, returning a
' zero, False, space or default value for empty or unconvertible text instead of throwing. Each
' typed setter writes the value's string form back into txtEdit, so all typed properties share the
' one text as their only store. Setter failures are first saved in m_objException, shared by the
' whole class, and in most setters then rethrown. Double and Decimal setters may route the value
' through m_clsNumRound before display, depending on m_blnUseDefineRoundClass.
Imports System.ComponentModel
Imports SearchFormClass
Imports NumberRounding
Imports GetDBFieldValue
Imports UserDefinedStruct
Imports UserDefineEnum

Partial Public Class TextEditBox
    Inherits System.Windows.Forms.UserControl

#Region " Variable Dictionary "

    '**********************************************
    'variable declaration
    '1. variables and object 
    '**********************************************

#End Region '******End of Variable Dictionary******

#Region " Less Commonly Used Properties "

#Region " Value Property "

    ''' <summary>
    ''' Reads the text as UInt32; Convert.ToUInt32 accepts only whole unsigned digits, so text that
    ''' IsNumeric accepts can still fail here and fall to the Catch.
    ''' </summary>
    <Description("UInt32 Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property UInt32Value() As UInt32
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If IsNumeric(txtEdit.Text) Then
                        ' Worked cases: "42" gives 42; "-5" passes IsNumeric but overflows, and
                        ' "3.7" passes IsNumeric but is not an integer string, so both end in the
                        ' Catch and return 0.
                        Return Convert.ToUInt32(txtEdit.Text)
                    Else
                        Return UInt32.Parse("0")
                    End If
                Else
                    Return UInt32.Parse("0")
                End If
            Catch ex As Exception
                ' Every failure path of this getter yields 0, so callers cannot tell an empty box,
                ' bad text and a real zero apart.
                Return UInt32.Parse("0")
            End Try
        End Get
        Set(ByVal Value As UInt32)
            Try
                txtEdit.Text = Value.ToString
            Catch ex As Exception
                ' The exception is kept in the class-wide m_objException before rethrowing, so the
                ' last setter failure can still be inspected after the caller handles it; the same
                ' pattern repeats in the setters below.
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same shape as UInt32Value, but signed: "-5" now gives -5. Convert.ToInt32 still rejects
    ''' "3.7", so that text returns 0 rather than a rounded number.
    ''' </summary>
    <Description("Int32 Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property Int32Value() As Int32
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If IsNumeric(txtEdit.Text) Then
                        Return Convert.ToInt32(txtEdit.Text)
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal Value As Int32)
            Try
                txtEdit.Text = Value.ToString
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' UInt16 version of the same read path; values above the UInt16 range, such as "70000", pass
    ''' IsNumeric, overflow in Convert.ToUInt16 and return 0.
    ''' </summary>
    <Description("UInt16 Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property UInt16Value() As UInt16
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If IsNumeric(txtEdit.Text) Then
                        Return Convert.ToUInt16(txtEdit.Text)
                    Else
                        Return UInt16.Parse("0")
                    End If
                Else
                    Return UInt16.Parse("0")
                End If
            Catch ex As Exception
                Return UInt16.Parse("0")
            End Try
        End Get
        Set(ByVal Value As UInt16)
            Try
                txtEdit.Text = Value.ToString
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Int16 version; text outside the Int16 range, such as "40000", overflows and returns 0
    ''' through the Catch.
    ''' </summary>
    <Description("Int16 Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property Int16Value() As Int16
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If IsNumeric(txtEdit.Text) Then
                        Return Convert.ToInt16(txtEdit.Text)
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal Value As Int16)
            Try
                txtEdit.Text = Value.ToString
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unlike the numeric getters, the empty check trims first, so text of only spaces counts as
    ''' empty. "1:30" parses to one hour thirty minutes; unparsable text falls to the Catch and
    ''' returns a zero TimeSpan.
    ''' </summary>
    <Description("TimeSpan Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property TimeSpanValue() As TimeSpan
        Get
            Try
                If Not txtEdit.Text.Trim().Equals(String.Empty) Then
                    Return TimeSpan.Parse(txtEdit.Text)
                Else
                    Return New TimeSpan()
                End If
            Catch ex As Exception
                Return New TimeSpan()
            End Try
        End Get
        Set(ByVal Value As TimeSpan)
            Try
                ' A zero TimeSpan is shown as an empty box rather than its string form; since the
                ' getter maps empty text back to a zero TimeSpan, zero round-trips through the
                ' text.
                If Value.ToString().Equals("00:00:00") Then
                    txtEdit.Text = String.Empty
                Else
                    txtEdit.Text = Value.ToString
                End If
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Uses IsDate as a gate before DateTime.Parse; text that fails the gate, is empty, or still
    ''' fails to parse returns Nothing, which for DateTime is the type's default value rather than a
    ''' null reference.
    ''' </summary>
    <Description("DateTime Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property DateTimeValue() As DateTime
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If IsDate(txtEdit.Text) Then
                        Return DateTime.Parse(txtEdit.Text)
                    Else
                        Return Nothing
                    End If
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As DateTime)
            Try
                ' Comparing with Nothing tests against the default DateTime value; that value is
                ' written as empty text, and the getter turns empty text back into the default, so
                ' it round-trips.
                If Value <> Nothing Then
                    txtEdit.Text = Value.ToString
                Else
                    txtEdit.Text = String.Empty
                End If
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Converts with CBool, so "True"/"False" in any case and numeric text are accepted ("0" gives
    ''' False, "5" gives True); other text throws inside the Try and returns False.
    ''' </summary>
    <Description("Boolean Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property BooleanValue() As Boolean
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    ' The setter writes Value.ToString, which yields "True" or "False", so a value
                    ' written here always reads back through CBool unchanged.
                    Return CBool(txtEdit.Text)
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                txtEdit.Text = Value.ToString
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No IsNumeric gate here: Convert.ToByte handles the check, so "300" (overflow) and "abc"
    ''' (format) both end in the Catch and return 0.
    ''' </summary>
    <Description("Byte Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property ByteValue() As Byte
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    Return Convert.ToByte(txtEdit.Text)
                Else
                    Return 0
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal Value As Byte)
            Try
                txtEdit.Text = Value.ToString
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' CDbl keeps fractions, so "3.75" gives 3.75; non-numeric or empty text returns 0.0.
    ''' </summary>
    <Description("Double Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property DoubleValue() As Double
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If IsNumeric(txtEdit.Text) Then
                        Return CDbl(txtEdit.Text)
                    Else
                        Return 0.0
                    End If
                Else
                    Return 0.0
                End If
            Catch ex As Exception
                Return 0.0
            End Try
        End Get
        Set(ByVal Value As Double)
            Dim dblValue As Double = 0.0
            Try
                dblValue = Value
                ' Rounding only happens when a rounding object exists and m_blnUseDefineRoundClass
                ' is True; otherwise the raw value is displayed. GetRoundValue is applied before
                ' ToString, so the box shows the rounded number.
                If m_clsNumRound IsNot Nothing Then
                    If m_blnUseDefineRoundClass Then
                        dblValue = m_clsNumRound.GetRoundValue(dblValue)
                    End If
                End If
                txtEdit.Text = dblValue.ToString()
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' CDec keeps the text's decimal precision, so "1.10" reads back as the Decimal 1.10;
    ''' non-numeric text returns 0.
    ''' </summary>
    <Description("Decimal Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property DecimalValue() As Decimal
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If IsNumeric(txtEdit.Text) Then
                        Return CDec(txtEdit.Text)
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal Value As Decimal)
            Try
                ' When a rounding object exists, the value is converted to Double and displayed
                ' through Double formatting even if m_blnUseDefineRoundClass is False; for example
                ' 1.10 is shown as "1.1". With no rounding object, Decimal's own ToString keeps
                ' "1.10".
                If m_clsNumRound IsNot Nothing Then
                    Dim dblValue As Double = Decimal.ToDouble(Value)
                    If m_blnUseDefineRoundClass Then
                        dblValue = m_clsNumRound.GetRoundValue(dblValue)
                    End If
                    txtEdit.Text = dblValue.ToString()
                Else
                    txtEdit.Text = Value.ToString
                End If
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' CLng rounds fractional text to the nearest whole number, halves to even, so "3.5" gives 4
    ''' and "2.5" gives 2; this differs from the Convert-based getters above, which return 0 for
    ''' fractional text.
    ''' </summary>
    <Description("Long Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property LongValue() As Long
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If IsNumeric(txtEdit.Text) Then
                        Return CLng(txtEdit.Text)
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal Value As Long)
            Try
                txtEdit.Text = Value.ToString
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Integer is the same type as Int32, yet this getter uses CInt, so "3.7" gives 4 here while
    ''' Int32Value returns 0 for the same text.
    ''' </summary>
    <Description("Integer Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property IntegerValue() As Integer
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If IsNumeric(txtEdit.Text) Then
                        Return CInt(txtEdit.Text)
                    Else
                        Return 0
                    End If
                Else
                    Return 0
                End If
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal Value As Integer)
            Try
                txtEdit.Text = Value.ToString
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Both directions trim, so leading and trailing spaces never survive: setting "  ab " stores
    ''' "ab".
    ''' </summary>
    <Description("String Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property StringValue() As String
        Get
            Try
                Return txtEdit.Text.Trim()
            Catch ex As Exception
                ' Unlike the typed getters, a failure here is recorded and rethrown rather than
                ' replaced with a default.
                m_objException = ex
                Throw ex
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                ' A Nothing value is stored as empty text instead of throwing on Trim.
                If Value IsNot Nothing Then
                    txtEdit.Text = Value.Trim()
                Else
                    txtEdit.Text = String.Empty
                End If
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns the first character of the text: "xyz" gives "x"c; empty text or any failure gives a
    ''' space character.
    ''' </summary>
    <Description("Char Value"), Category("Control Input / Output Section"), Browsable(True)> Public Property CharValue() As Char
        Get
            Try
                If Not txtEdit.Text.Equals(String.Empty) Then
                    If txtEdit.Text.Length = 1 Then
                        Return Char.Parse(txtEdit.Text)
                    Else
                        Return Char.Parse(txtEdit.Text.Substring(0, 1))
                    End If
                Else
                    Return " "c
                End If
            Catch ex As Exception
                Return " "c
            End Try
        End Get
        Set(ByVal Value As Char)
            Try
                ' The setter trims, so writing a space or other whitespace character leaves the
                ' box empty, which the getter then reads back as a space.
                txtEdit.Text = Value.ToString.Trim
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

#End Region

#Region " Whether Validate Search Record Exist "

    ''' <summary>
    ''' Plain flag stored in m_blnValidateSearchRecordExist; the designer shows False as its
    ''' default.
    ''' </summary>
    <Description("Whether needs to validate the search record if the field is searchable"), Category("Control Setting"), DefaultValue(False), Browsable(True)> Public Property WhetherValidateSearchRecord() As Boolean
        Get
            Return m_blnValidateSearchRecordExist
        End Get
        Set(ByVal Value As Boolean)
            Dim blnFormerValue As Boolean = m_blnValidateSearchRecordExist
            Try
                m_blnValidateSearchRecordExist = Value
            Catch ex As Exception
                ' The assignment of a Boolean cannot itself throw, but on any exception the former
                ' value is restored and the exception recorded; the rethrow is caught by the empty
                ' inner Catch, so no exception leaves this setter.
                Try
                    m_objException = ex
                    m_blnValidateSearchRecordExist = blnFormerValue
                    Throw ex
                Catch
                End Try
            End Try
        End Set
    End Property

#End Region

#Region " File Dialog"

    ''' <summary>
    ''' This and the following File Dialog properties hold no state of their own; each reads and
    ''' writes the matching property of the OpenFileDialog component, so a change takes effect on
    ''' the next display of that dialog.
    ''' </summary>
    <Description("whether the dialog box accepts only valid Win32 file names"), Category("Control Setting"), DefaultValue(True), Browsable(True)> Public Property FileDialogValidateNames() As Boolean
        Get
            Return OpenFileDialog.ValidateNames
        End Get
        Set(ByVal Value As Boolean)
            Try
                OpenFileDialog.ValidateNames = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    <Description("whether the dialog box restores the current directory before closing"), Category("Control Setting"), DefaultValue(False), Browsable(True)> Public Property FileDialogRestoreDirectory() As Boolean
        Get
            Return OpenFileDialog.RestoreDirectory
        End Get
        Set(ByVal Value As Boolean)
            Try
                OpenFileDialog.RestoreDirectory = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    <Description("the initial directory displayed by the file dialog box"), Category("Control Setting"), DefaultValue(""), Browsable(True)> Public Property FileDialogInitialDirectory() As String
        Get
            Return OpenFileDialog.InitialDirectory
        End Get
        Set(ByVal Value As String)
            Try
                OpenFileDialog.InitialDirectory = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' FilterIndex counts filter entries from 1, so 1 selects the first description/pattern pair in
    ''' FileDialogFileFilter.
    ''' </summary>
    <Description("the index of the filter currently selected in the file dialog box"), Category("Control Setting"), DefaultValue(1), Browsable(True)> Public Property FileDialogFilterIndex() As Integer
        Get
            Return OpenFileDialog.FilterIndex
        End Get
        Set(ByVal Value As Integer)
            Try
                OpenFileDialog.FilterIndex = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    <Description("File dialog whether returns the location of the file referenced by the shortcut or whether it returns the location of the shortcut (.lnk)"), Category("Control Setting"), DefaultValue(True), Browsable(True)> Public Property FileDialogDereferenceLinks() As Boolean
        Get
            Return OpenFileDialog.DereferenceLinks
        End Get
        Set(ByVal Value As Boolean)
            Try
                OpenFileDialog.DereferenceLinks = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    <Description("File dialog check path whether exists"), Category("Control Setting"), DefaultValue(True), Browsable(True)> Public Property FileDialogCheckPathExists() As Boolean
        Get
            Return OpenFileDialog.CheckPathExists
        End Get
        Set(ByVal Value As Boolean)
            Try
                OpenFileDialog.CheckPathExists = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    <Description("File dialog check file whether exists"), Category("Control Setting"), DefaultValue(False), Browsable(True)> Public Property FileDialogCheckFileExist() As Boolean
        Get
            Return OpenFileDialog.CheckFileExists
        End Get
        Set(ByVal Value As Boolean)
            Try
                OpenFileDialog.CheckFileExists = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    <Description("File dialog whether add file extension"), Category("Control Setting"), DefaultValue(True), Browsable(True)> Public Property FileDialogAddExtension() As Boolean
        Get
            Return OpenFileDialog.AddExtension
        End Get
        Set(ByVal Value As Boolean)
            Try
                OpenFileDialog.AddExtension = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    <Description("File dialog default file extension"), Category("Control Setting"), DefaultValue(""), Browsable(True)> Public Property FileDialogDefaultFileExt() As String
        Get
            Return OpenFileDialog.DefaultExt
        End Get
        Set(ByVal Value As String)
            Try
                OpenFileDialog.DefaultExt = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    <Description("File dialog box title"), Category("Control Setting"), DefaultValue(""), Browsable(True)> Public Property FileDialogTitle() As String
        Get
            Return OpenFileDialog.Title
        End Get
        Set(ByVal Value As String)
            Try
                OpenFileDialog.Title = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The filter string must be description and pattern pairs separated by "|"; a malformed
    ''' string, such as a description with no pattern, makes OpenFileDialog throw ArgumentException,
    ''' which is recorded and rethrown.
    ''' </summary>
    <Description("File dialog box filter selection e.g.: txt files (*.txt)|*.txt|All files (*.*)|*.*"), Category("Control Setting"), DefaultValue(""), Browsable(True)> Public Property FileDialogFileFilter() As String
        Get
            Return OpenFileDialog.Filter
        End Get
        Set(ByVal Value As String)
            Try
                OpenFileDialog.Filter = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    <Description("File Dialog whether allows multi-select file(s)"), Category("Control Setting"), DefaultValue(False), Browsable(True)> Public Property FileDialogAllowMultiSelect() As Boolean
        Get
            Return OpenFileDialog.Multiselect
        End Get
        Set(ByVal Value As Boolean)
            Try
                OpenFileDialog.Multiselect = Value
            Catch ex As Exception
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

#End Region

#Region " Error Indicator "

    ''' <summary>
    ''' Flag in m_blnShowErrorWhenFileNotExist; on failure it falls back to True, its designer
    ''' default, and the exception is recorded but not rethrown.
    ''' </summary>
    <Description("Whether show errror when selected file not exist during the control is file dialog input"), Category("Control Setting"), DefaultValue(True), Browsable(True)> Public Property ShowErrorWhenSelectedFileNotExist() As Boolean
        Get
            Return m_blnShowErrorWhenFileNotExist
        End Get
        Set(ByVal Value As Boolean)
            Try
                m_blnShowErrorWhenFileNotExist = Value
            Catch ex As Exception
                m_blnShowErrorWhenFileNotExist = True
                m_objException = ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Stores the message and, when the indicator is enabled, shows it at once on txtEdit through
    ''' errPTextEditBox.
    ''' </summary>
    <Description("Error indicator message"), Category("Control Setting"), DefaultValue(""), Browsable(True)> Public Property ErrorIndicatorMessage() As String
        Get
            Return m_strErrorInputMSG
        End Get
        Set(ByVal Value As String)
            Try
                m_strErrorInputMSG = Value
                ' Only a non-blank message is displayed; setting an empty message stores it but
                ' leaves any error already shown in place.
                If Not m_strErrorInputMSG.Trim.Equals(String.Empty) Then
                    If m_blnShowErrorIndicator Then
                        ' Clearing first ensures only the new message remains on the provider
                        ' before SetError adds it; focus then moves to this control so the user
                        ' lands on the flagged box.
                        ClearTextBoxErrorProvider()
                        errPTextEditBox.SetError(txtEdit, m_strErrorInputMSG)
                        Me.Focus()
                    End If
                End If
            Catch ex As Exception
                ' A Nothing value makes Trim throw; the Catch then resets the message to empty,
                ' records the exception and rethrows.
                m_strErrorInputMSG = String.Empty
                m_objException = ex
                Throw ex
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Toggling this flag changes what the control must lay out, so the setter stores the flag
    ''' first and then recomputes size through CalculateControlHeightWidth.
    ''' </summary>
    <Description("Show Error Indicator When inputting error occur"), Category("Control Setting"), DefaultValue(True), Browsable(True)> Public Property ShowErrorIndicator() As Boolean
        Get
            Return m_blnShowErrorIndicator
        End Get
        Set(ByVal Value As Boolean)
            Dim blnFormerValue As Boolean = m_blnShowErrorIndicator
            Try
                m_blnShowErrorIndicator = Value
                ' If the recalculation throws, the flag reverts to its former value and the
                ' exception is recorded but not rethrown, so callers see the setting silently
                ' unchanged.
                CalculateControlHeightWidth()
            Catch ex As Exception
                m_objException = ex
                m_blnShowErrorIndicator = blnFormerValue
            End Try
        End Set
    End Property
#End Region

#Region " Select All Value "

    ''' <summary>
    ''' Flag in m_blnSelectTextWhenFocus; on failure the former value is restored and the exception
    ''' recorded without rethrowing.
    ''' </summary>
    <Description("Select the text content when textbox is got focus"), Category("Control Setting"), DefaultValue(True), Browsable(True)> Public Property SelectTextWhenFocus() As Boolean
        Get
            Return m_blnSelectTextWhenFocus
        End Get
        Set(ByVal Value As Boolean)
            Dim blnFormerValue As Boolean = m_blnSelectTextWhenFocus
            Try
                m_blnSelectTextWhenFocus = Value
            Catch ex As Exception
                m_objException = ex
                m_blnSelectTextWhenFocus = blnFormerValue
            End Try
        End Set
    End Property

#End Region

#End Region

End Class
