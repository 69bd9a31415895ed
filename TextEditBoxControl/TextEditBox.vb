' Declares the state of a Windows Forms user control that combines an edit text box, a search
' button, a description label, an error provider, a tool tip and an open-file dialog. The
' constants fix its layout sizes, its output-layout markers, its numeric display formats and the
' tag keys for its error captions. The private fields hold the configuration and runtime state
' that the control's properties and handlers share. The public events give callers validation and
' button notifications, plus a set of text box notifications. Option Strict On forbids implicit
' narrowing conversions, so every conversion between these fields' types must be explicit.
Option Strict On
Option Explicit On 

Imports System.Windows
Imports System.Drawing
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.IO
Imports System.Xml


<Serializable(), ToolboxBitmapAttribute(GetType(TextEditBox), "TextEditBox.bmp")> _
Partial Public Class TextEditBox
    Inherits UserControl

#Region " Delclaration Section "

    ''' <summary>
    ''' Fully qualified name of the control's class, kept as a fixed string so it can be written out
    ''' without reflection.
    ''' </summary>
    Private Const m_cstrClassName As String = "TextEditBoxControl.TextEditBox"

    ''' <summary>
    ''' Holds only the environment variable name TEMP, not a path; on Windows that variable names
    ''' the current user's temporary directory.
    ''' </summary>
    Private Const m_cstrTempEnv As String = "TEMP"
    Private Const m_cstrErrorLOGFileName As String = "TextEditBoxError.log"

    ''' <summary>
    ''' The begin and end markers enclose an output variable inside a layout string, and the colon
    ''' separates a pattern from the variable inside those markers, so a layout token opens with
    ''' "{%" and closes with "%}".
    ''' </summary>
    Private Const m_cstrOutputVarBeginSymbol As String = "{%"
    Private Const m_cstrOutputVarEndSymbol As String = "%}"
    Private Const m_cstrOutputPatternSymbol As String = ":"

    ''' <summary>
    ''' Semicolon used to separate several file names kept in a single string.
    ''' </summary>
    Private Const m_cstrFileNameSeparator As String = ";"

    ''' <summary>
    ''' Button and error-icon sizes are in pixels, as all Windows Forms sizes are.
    ''' </summary>
    Private Const m_cintBtnWidth As Integer = 24
    Private Const m_cintBtnDefaultHeight As Integer = 24

    Private Const m_cintErrProviderWidth As Integer = 24

    ''' <summary>
    ''' Written in the dotted form of a manifest resource name, a namespace followed by the file
    ''' name, rather than as a file system path.
    ''' </summary>
    Private Const m_cstrSelfLangCaptionFile As String = _
                        "TextEditBoxControl.TextEditBoxControlLangCaption.xml"

    Private Const m_cstrControlName As String = "TextEditBox"

    ''' <summary>
    ''' These are two-section custom numeric formats: the part before the semicolon formats positive
    ''' values and zero, and the part after it formats negative values without a minus sign. For
    ''' example, -1234.5 gives "(1,234.5000)" here and "(1,234.50)" with the money format, while 0
    ''' gives "0.0000" and "0.00".
    ''' </summary>
    Private Const m_cstrCurrencyDecimalFormat As String = "###,###,###,###,##0.0000;(###,###,###,###,##0.0000)"
    Private Const m_cstrMoneyDecimalFormat As String = "###,###,###,###,##0.00;(###,###,###,###,##0.00)"


    '**********************************************************************
    '//// # Private Scope Variables
    '*** Control Usage Variable.

    Private components As System.ComponentModel.IContainer
    Private m_nullContextMenu As ContextMenu

    ''' <summary>
    ''' WithEvents lets methods attach to these child controls' events through Handles clauses.
    ''' Assigning a new instance to one of these fields moves those handlers to the new instance
    ''' automatically.
    ''' </summary>
    Friend WithEvents errPTextEditBox As System.Windows.Forms.ErrorProvider
    Friend WithEvents ttpTextEditBox As System.Windows.Forms.ToolTip
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents btnSearch As ArrowKeyButton
    Friend WithEvents txtEdit As System.Windows.Forms.TextBox

    Private m_DSSelfLang As DataSet

    Private m_txtStyle As enumTextStyle
    Private m_SearchField As enumSearchableField
    Private m_blnShowDescLabel As Boolean
    Private m_dblEditLabelRatio As Double
    Private m_Font As Font

    ' //// Property Structure Variable
    Private m_DataSource As Object
    Private m_DSType As UserDefineEnum.enumDataSourceType
    Private m_SrhColStyleCollection As UserDefinedStruct.SearchGridColumnStyleCollection

    ' //// Property General Variable
    Private m_blnShowErrMSG As Boolean

    Private m_strErrorLogFile As String
    Private m_blnWriteLog As Boolean

    Private m_strTableName As String

    Private m_strLangCapFile As String
    Private m_objException As Exception

    Private m_strSearchCaption As String
    Private m_SearchedRow As Integer

    Private m_blnShowSearchButton As Boolean

    Private m_strLangCode As String

    Private m_strTxtEditToolTip As String
    Private m_strButtonToolTip As String
    Private m_strLabelToolTip As String

    Private m_strTextFieldDelimiter As String
    Private m_strLabelDescDelimiter As String
    Private m_strTextEditOutputLayout As String
    Private m_strLabelDescOutputLayout As String

    Private m_strmLangCap As Stream
    Private m_srhQueryCollection As UserDefinedStruct.SearchColumnQueryCollection
    Private m_IsNullable As Boolean
    Private m_SearchCriteriaSelection As Boolean
    Private m_blnShowSearchFormWithEffect As Boolean
    Private m_blnBtnHeightFollowTxtBoxHeight As Boolean
    Private m_clsNumRound As NumberRounding.NumRound
    Private m_blnUseDefineRoundClass As Boolean
    Private m_enumPad As enumPadding
    Private m_strPadChar As String
    Private m_strOutputFormatPattern As String

    Private m_enumFormatCulture As enumCultureInfo
    Private m_cultOriginal As System.Globalization.CultureInfo
    Private m_cultChanged As System.Globalization.CultureInfo
    Private m_blnSelectTextWhenFocus As Boolean
    Private m_blnShowErrorIndicator As Boolean
    Private m_strErrorInputMSG As String
    Private m_strDialogFileNames As StringArrayList.StringList
    Private m_blnValidateSearchRecordExist As Boolean
    Private m_blnPerformPatternInValidating As Boolean
    ''' <summary>
    ''' The message text and its tag are stored as two separate strings, so the last validation
    ''' failure can be reported either by its text or by its key.
    ''' </summary>
    Private m_strLastValidateErrorMSGTag As String
    Private m_strLastValidateErrorMSG As String
    Private m_brhCriteriaFieldColumnUnable As Brush
    Private m_brhCriteriaInputColumnUnable As Brush
    Private m_blnShowErrorWhenFileNotExist As Boolean

#End Region ' / Delclaration Section

#Region " Control Special Event Handler Region "

    ''' <summary>
    ''' Each event has its own delegate type. RaiseEvent on an event with no subscribers does
    ''' nothing, so the control can raise these events without checking for handlers first.
    ''' </summary>
    Public Event OnSearchCriteriaActiviated As OnSearchCriteriaActiviatedEventHandler

    Public Event OnTextEditBoxValidatingError As OnTextEditBoxValidatingErrorEventHandler

    Public Event TextEditBoxValidating As TextEditBoxValidatingEventHandler
    Public Event TextEditBoxValidated As TextEditBoxValidatedEventHandler
    Public Event TextEditBoxButtonClicked As TextEditBoxButtonClickedEventHandler

    ''-TextEditBox
    Public Event TextEditBoxTextAcceptsTabChanged As TextEditBoxTextAcceptsTabChangedEventHandler
    ''' <summary>
    ''' Each event in this group is named after a standard TextBox event, with TextEditBoxText
    ''' placed in front of the TextBox event name.
    ''' </summary>
    Public Event TextEditBoxTextAutoSizeChanged As TextEditBoxTextAutoSizeChangedEventHandler
    Public Event TextEditBoxTextBackColorChanged As TextEditBoxTextBackColorChangedEventHandler
    Public Event TextEditBoxTextBindingContextChanged As TextEditBoxTextBindingContextChangedEventHandler
    Public Event TextEditBoxTextBorderStyleChanged As TextEditBoxTextBorderStyleChangedEventHandler
    Public Event TextEditBoxTextCausesValidationChanged As TextEditBoxTextCausesValidationChangedEventHandler
    Public Event TextEditBoxTextChangeUICues As TextEditBoxTextChangeUICuesEventHandler
    Public Event TextEditBoxTextClick As TextEditBoxTextClickEventHandler
    Public Event TextEditBoxTextContextMenuChanged As TextEditBoxTextContextMenuChangedEventHandler
    Public Event TextEditBoxTextDisposed As TextEditBoxTextDisposedEventHandler
    Public Event TextEditBoxTextDockChanged As TextEditBoxTextDockChangedEventHandler
    Public Event TextEditBoxTextDoubleClick As TextEditBoxTextDoubleClickEventHandler
    Public Event TexTEditBoxTextDragDrop As TexTEditBoxTextDragDropEventHandler
    Public Event TextEditBoxTextDragEnter As TextEditBoxTextDragEnterEventHandler
    Public Event TextEditBoxTextDragLeave As TextEditBoxTextDragLeaveEventHandler
    Public Event TextEditBoxTextDragOver As TextEditBoxTextDragOverEventHandler
    Public Event TextEditBoxTextFontChanged As TextEditBoxTextFontChangedEventHandler
    Public Event TextEditBoxTextForeColorChanged As TextEditBoxTextForeColorChangedEventHandler
    Public Event TextEditBoxTextGotFocus As TextEditBoxTextGotFocusEventHandler
    Public Event TextEditBoxTextHideSelectionChanged As TextEditBoxTextHideSelectionChangedEventHandler
    Public Event TextEditBoxTextKeyDown As TextEditBoxTextKeyDownEventHandler
    Public Event TextEditBoxTextKeyPress As TextEditBoxTextKeyPressEventHandler
    Public Event TextEditBoxTextKeyUp As TextEditBoxTextKeyUpEventHandler
    Public Event TextEditBoxTextLayout As TextEditBoxTextLayoutEventHandler
    Public Event TextEditBoxTextLeave As TextEditBoxTextLeaveEventHandler
    Public Event TextEditBoxTextLostFocus As TextEditBoxTextLostFocusEventHandler
    Public Event TextEditBoxTextModifiedChanged As TextEditBoxTextModifiedChangedEventHandler
    Public Event TextEditBoxTextMouseDown As TextEditBoxTextMouseDownEventHandler
    Public Event TextEditBoxTextMouseEnter As TextEditBoxTextMouseEnterEventHandler

#End Region ' / Control Special Event Handler Region

#Region " Property Section "

    ''' <summary>
    ''' Declared WithEvents like the child controls, so dialog events such as FileOk can be handled
    ''' with Handles clauses.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog

#Region " Control General Property Customization "

#End Region ' / Control General Property Customization

#End Region ' / Property Section

#Region " Language Caption Section "
    '//////////////////////////////////////////////////////////////////////
    ' Naming : Language Caption Key Section
    ' Function: *LangCap* represents that the string is used to get from 
    '           language tag file for correspond caption.
    ' 
    '//////////////////////////////////////////////////////////////////////

    Public Const NotNullValueTAG As String = "NotNullValue"
    ''' <summary>
    ''' These tags are the lookup keys for the matching captions in the language caption file, one
    ''' key for each kind of input error. They are public so callers can compare a reported tag
    ''' against them. Because they are Const, Visual Basic copies their values into every assembly
    ''' that uses them, so changing a value means recompiling those callers as well.
    ''' </summary>
    Public Const InvalidInputValueTAG As String = "InvalidInputValue"
    Public Const InvalidDigitValueTAG As String = "InvalidDigitValue"
    Public Const InvalidNumericValueTAG As String = "InvalidNumericValue"
    Public Const InvalidDateTimeValueTAG As String = "InvalidDateTimeValue"
    Public Const InvalidDateValueTAG As String = "InvalidDateValue"
    Public Const InvalidTimeValueTAG As String = "InvalidTimeValue"
    Public Const InvalidFileNameValueTAG As String = "InvalidFileNameValue"
    Public Const RecordNotExistValueTAG As String = "RecordNotExistValue"
#End Region ' / Language Caption Section

#Region " Embedded Class Defination "
    ''//////////////////////////////////////////////////////////////////
    '' Embedded Class Defination
    ''//////////////////////////////////////////////////////////////////

#End Region ' / Embedded Class Defination


End Class 'End of defination of TextEditBox class
