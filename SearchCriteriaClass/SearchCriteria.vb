' Wraps a query-criteria dialog (frmQueryCriteria) so a caller can configure it, show it modally
' and collect the edited SearchColumnQueryCollection. Most setters store their value in a field
' and also push it straight into the form instance that the constructor creates, so the form must
' exist when they are called. ShowSearchForm builds the form, shows it over the parent form and
' copies the result back out. Failures go through ClassErrorHandle, which records the exception
' and error code, and can show a message box and write to a caller log or to a dated log of its
' own.
Imports UserDefinedStruct
<Serializable()> _
Public Class SearchCriteria
Implements IDisposable


''' <summary>
''' Prefix for the module name in log entries and error messages, joined as prefix + "." + procedure
''' name.
''' </summary>
Private Const m_cstrClassName As String = "SearchCrieriaClass.SearchCrieria"
''' <summary>
''' Name of the environment variable whose folder holds the class's own dated log when the caller
''' gives no log file.
''' </summary>
Private Const m_cstrTempEnv As String = "TEMP"
Private Const m_cstrSelfErrorLogFileName As String = "ErrorLog.log"


#Region "Private Var Define"

    ''' <summary>
    ''' Holds the collection from the last OK in ShowSearchForm, or whatever the caller assigned.
    ''' </summary>
    Private m_SrhQueryCollection As SearchColumnQueryCollection
    Private m_frmCriteria As frmQueryCriteria
    Private m_blnShowMSG As Boolean
    Private m_blnWriteLog As Boolean
    Private m_strErrorLogFile As String
    Private m_blnWriteSelfErrorLog As Boolean
    Private m_strLangXMLFile As String
    Private m_ParentForm As System.Windows.Forms.Form
    Private m_GridFont As System.Drawing.Font
    Private m_strLangCode As String
    Private m_objException As System.Exception
    Private m_intRtn As Integer

    Private m_brhFieldUnableBrush As System.Drawing.Brush
    Private m_brhInputUnableBrush As System.Drawing.Brush

#End Region

#Region "Property Public"

    Public Property GridFont() As System.Drawing.Font
        Get
            Return m_GridFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            m_GridFont = Value
            ' Dereferences m_frmCriteria, so this setter and the other forwarding setters throw
            ' after Dispose has set the form to Nothing.
            m_frmCriteria.GridFont = Value
        End Set
    End Property

    Public WriteOnly Property ParentForm() As System.Windows.Forms.Form
        Set(ByVal Value As System.Windows.Forms.Form)
            m_ParentForm = Value
        End Set
    End Property

    Public Property SearchQueryCriteriaCollection() As SearchColumnQueryCollection
        Get
            Return m_SrhQueryCollection
        End Get
        Set(ByVal Value As SearchColumnQueryCollection)
            ' Nothing is ignored, so neither the field nor the form can be cleared through this
            ' setter.
            If Not (Value Is Nothing) Then
                m_SrhQueryCollection = Value
                m_frmCriteria.SearchQueryCriteriaCollection = Value
            End If
        End Set
    End Property

    Public WriteOnly Property LangCapXMLFile() As String
        Set(ByVal Value As String)
            m_strLangXMLFile = Value
            m_frmCriteria.LangCaptionFile = Value
        End Set
    End Property

    Public WriteOnly Property LanguageCode() As String
        Set(ByVal Value As String)
            m_strLangCode = Value
            m_frmCriteria.LanguageCode = m_strLangCode
        End Set
    End Property

    Public WriteOnly Property InputColumnUnableBrush() As System.Drawing.Brush
        Set(ByVal Value As System.Drawing.Brush)
            m_brhInputUnableBrush = Value
            m_frmCriteria.InputColumnUnableBrush = Value
        End Set
    End Property

    Public WriteOnly Property FieldColumnUnableBrush() As System.Drawing.Brush
        Set(ByVal Value As System.Drawing.Brush)
            m_brhFieldUnableBrush = Value
            m_frmCriteria.FieldColumnUnableBrush = Value
        End Set
    End Property

    Public ReadOnly Property LastException() As Exception
        Get
            Return m_objException
        End Get
    End Property

    ''' <summary>
    ''' Is 0 from InitialVar and becomes -1 when ShowSearchForm fails; nothing shown here sets it
    ''' back to 0.
    ''' </summary>
    Public ReadOnly Property LastError() As Integer
        Get
            Return m_intRtn
        End Get
    End Property
    Public Property SearchCriteriaFormObject() As frmQueryCriteria
        Get
            Return m_frmCriteria
        End Get
        Set(ByVal Value As frmQueryCriteria)
            ' Replaces the form without disposing the previous instance, and later forwarding
            ' setters then target the new form.
            m_frmCriteria = Value
        End Set
    End Property

    Public WriteOnly Property ShowMSG() As Boolean
        Set(ByVal Value As Boolean)
            m_blnShowMSG = Value
        End Set
    End Property

    Public WriteOnly Property WriteLog() As Boolean
        Set(ByVal Value As Boolean)
            m_blnWriteLog = Value
        End Set
    End Property


    Public WriteOnly Property ErrorLogFile() As String
        Set(ByVal Value As String)
            m_strErrorLogFile = Value
        End Set
    End Property

    Public WriteOnly Property WriteSelfClassErrorLog() As Boolean
        Set(ByVal Value As Boolean)
            m_blnWriteSelfErrorLog = Value
        End Set
    End Property

#End Region

#Region "Constructor,Destructor"

    Public Sub New()
        MyBase.New()
        Call InitialVar()
    End Sub

    ''' <summary>
    ''' Swallows any exception from disposing the form, and the wrapper cannot show a dialog
    ''' afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not (m_frmCriteria Is Nothing) Then ' 檢查 frmQueryCriteria 是否已取消配置。
                m_frmCriteria.Dispose() ' 取消配置 frmQueryCriteria。
            End If
            m_frmCriteria = Nothing
        Catch
        End Try
    End Sub

#End Region

#Region "Public Function"

    ''' <summary>
    ''' Both arguments are outputs: blnSelectedResult is True only on OK; on Cancel
    ''' srhQueryCollection keeps the caller's value; on an exception it becomes Nothing and
    ''' LastError becomes -1.
    ''' </summary>
    Public Sub ShowSearchForm(ByRef blnSelectedResult As Boolean, ByRef srhQueryCollection As SearchColumnQueryCollection)
        Try
            blnSelectedResult = False
            ' The form builds its grid from the settings already forwarded to it, so those must be
            ' set before this call.
            Call m_frmCriteria.EstablishSearchCriteriaForm()

            If m_frmCriteria.ShowDialog(m_ParentForm) = DialogResult.OK Then
                blnSelectedResult = True
                ' Keeps the form's edited collection so that SearchQueryCriteriaCollection returns
                ' the same object the caller receives.
                m_SrhQueryCollection = m_frmCriteria.SearchQueryCriteriaCollection
                srhQueryCollection = m_SrhQueryCollection

            End If
        Catch ex As Exception
            Call ClassErrorHandle(ex, "ShowSearchForm")
            m_intRtn = -1
            srhQueryCollection = Nothing
        Finally

        End Try
    End Sub

#End Region

#Region "Private Function"

    ''' <summary>
    ''' Builds the path from a date prefix of four-digit year, abbreviated month name and two-digit
    ''' day; for a bare caller name such as "app.log", GetDirectoryName gives an empty string and
    ''' Path.Combine yields just the prefixed name, relative to the current directory.
    ''' </summary>
    Public Function SetupErrorLogFileName() As String

        Dim strErrorLogFile As String
        Dim sbTmp As New System.Text.StringBuilder
        Dim strLogFilePath As String = GeneralUtil.SystemUtil.GetEnvVariable(m_cstrTempEnv)

        sbTmp.Append(String.Format("{0:yyyyMMMdd}", Date.Now))

        ' With a caller file name, the date prefix goes before its file name, in the caller's
        ' folder if it names one. Without one, it is the TEMP folder plus the date prefix plus
        ' "ErrorLog.log".
        If Not m_strErrorLogFile.Equals(String.Empty) Then
            sbTmp.Append(System.IO.Path.GetFileName(m_strErrorLogFile))
            strErrorLogFile = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(m_strErrorLogFile), sbTmp.ToString)
        Else
            sbTmp.Append(m_cstrSelfErrorLogFileName)
            strErrorLogFile = GeneralUtil.FileUtil.FilePath(strLogFilePath, sbTmp.ToString)
        End If

        Try
            If Not sbTmp Is Nothing Then
                sbTmp = Nothing
            End If
        Catch
        End Try

        Return strErrorLogFile

    End Function


    ''' <summary>
    ''' Records the exception for LastException, then chooses where to report it; any failure while
    ''' reporting is swallowed, so errors never escape to the caller.
    ''' </summary>
    Private Sub ClassErrorHandle(ByVal e As System.Exception, ByVal strProcName As String)

        Dim oErrorLog As ErrorLogFile.ErrorLogFile = Nothing
        Dim strModuleProc As String = m_cstrClassName & "." & strProcName.Trim
        Dim strMsg As String = ""
        Dim blnWriteSelfLogFile As Boolean = True
        Dim strErrorLogFile As String

        Try
            m_objException = e
            blnWriteSelfLogFile = m_blnWriteSelfErrorLog
            ' Computed before any branching, so if building the name throws, the Catch ends the
            ' handling with no message box and no log written.
            strErrorLogFile = SetupErrorLogFileName()

            If Me.m_blnWriteLog Then
                If m_strErrorLogFile <> "" Then
                    oErrorLog = New ErrorLogFile.ErrorLogFile(m_strErrorLogFile)
                    With oErrorLog
                        .ErrModuleName = strModuleProc
                        .ExceptionObject = e
                        .WriteToErrorLog()
                    End With

                    ' A successful write to the caller's log stops the class's own dated log for
                    ' this error.
                    blnWriteSelfLogFile = False
                End If
            End If

            If m_blnShowMSG Then
                strMsg = strModuleProc & ControlChars.NewLine & e.Message
                MessageBox.Show(strMsg, "Critical Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            ' With WriteLog off or no caller file, this branch writes to the dated file whenever
            ' WriteSelfClassErrorLog is on, and that is the default.
            If blnWriteSelfLogFile Then
                If oErrorLog Is Nothing Then
                    oErrorLog = New ErrorLogFile.ErrorLogFile
                End If
                oErrorLog.LogFileName = strErrorLogFile
                With oErrorLog
                    .ErrModuleName = strModuleProc
                    .ExceptionObject = e
                    .WriteToErrorLog()
                End With
            End If

        Catch
        Finally
            oErrorLog = Nothing
        End Try

    End Sub

    '初始化變數

    Private Sub InitialVar()

        Try
            If Not m_frmCriteria Is Nothing Then
                m_frmCriteria.Dispose()
                m_frmCriteria = Nothing
            End If
            ' Called from the constructor, so every wrapper starts with a fresh form instance that
            ' the forwarding setters can rely on.
            m_frmCriteria = New frmQueryCriteria

            m_strLangXMLFile = String.Empty
            ' Stored only in the field; the form gets a language code only through the
            ' LanguageCode setter.
            m_strLangCode = "en-us"
            m_GridFont = Nothing
            m_objException = Nothing

            m_blnShowMSG = False
            m_blnWriteLog = False
            m_blnWriteSelfErrorLog = False
            m_strErrorLogFile = String.Empty

            m_ParentForm = Nothing
            m_intRtn = 0

            ' Overrides the False assignment a few steps above, so the effective default is to
            ' write the class's own log.
            m_blnWriteSelfErrorLog = True
            m_SrhQueryCollection = Nothing

            ' Kept in fields only; the form receives a brush only when the caller uses the brush
            ' setters.
            m_brhFieldUnableBrush = System.Drawing.Brushes.LightPink
            m_brhInputUnableBrush = System.Drawing.Brushes.LightSlateGray

        Catch
        End Try
    End Sub

#End Region

End Class
