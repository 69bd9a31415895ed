' Wraps a modal search dialog that shows a read-only DataTable in a grid and reports which row the
' user picked. The caller sets options and the table through properties, then calls
' ShowSearchForm, which copies the stored position, style and width settings onto the dialog,
' shows it owned by ParentForm and returns the selected row index or -1. One dialog instance is
' created in the constructor, and several setters write straight into it. Failures in SearchTable
' and ShowSearchForm are passed to ClassErrorHandle, which keeps the exception for LastException
' and can show a message box and write a log file. A TextBox subclass in the same file turns
' Enter, Down and Up into Tab navigation.
#Region " Imports "

Imports System
Imports System.Data
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports LoadLangXMLToDataSet.LangXMLDataSet
Imports GetDBFieldValue.GetDBFieldValue
Imports GeneralUtil.FileUtil
Imports GeneralUtil.SystemUtil

#End Region

#Region " NameSpace and Class Area "

Partial Public Class SearchForm : Inherits MarshalByRefObject : Implements IDisposable

#Region " Const Area "

    ''' <summary>
    ''' Joined with the procedure name by ClassErrorHandle to form the logged module name, e.g.
    ''' SearchFormClass.SearchForm.ShowSearchForm.
    ''' </summary>
    Private Const m_cstrClassName As String = "SearchFormClass.SearchForm"

    'SearchFormClass Self Log Info
    Private Const m_cstrTempEnv As String = "TEMP"
    ''' <summary>
    ''' Used by SetupErrorLogFileName, together with the TEMP folder, only when ErrorLogFile is
    ''' empty.
    ''' </summary>
    Private Const m_cstrSelfErrorLogFileName As String = "ErrorLog.log"

#End Region

#Region " Variable Area "

    ''' <summary>
    ''' Declared WithEvents, so each assignment moves the RowDeleted handler onto the newly assigned
    ''' table.
    ''' </summary>
    Private WithEvents m_dTable As System.Data.DataTable
    Private m_frmSearch As frmSearch
    Private m_objException As Exception
    Private m_blnShowMSG As Boolean
    Private m_blnWriteLog As Boolean
    Private m_strErrorLogFile As String
    Private m_blnWriteSelfErrorLog As Boolean
    Private m_frmLeftPos As Integer
    Private m_frmTopPos As Integer
    Private m_strLangXMLFile As String
    Private m_TableStyle As DataGridTableStyle
    ''' <summary>
    ''' Starts at 0 and is set to -1 by a failing call; later successful calls do not set it back,
    ''' so LastError stays -1 after any failure.
    ''' </summary>
    Private m_intRtn As Integer
    Private m_intSelectedRow As Integer
    Private m_ParentForm As Form
    Private gridMouseDownTime As DateTime
    Private m_blnAutoAdjustColumnWidth As Boolean
    Private m_SearchColumnStyleCollection As UserDefinedStruct.SearchGridColumnStyleCollection
    Private m_GridFont As System.Drawing.Font
    Private m_strLangCode As String
    Private m_blnShowFormWithEffect As Boolean

#End Region

#Region " Properties Area "

    ''' <summary>
    ''' The dialog has to exist from construction on, because LangCapXMLFile, LanguageCode and
    ''' SearchDesc write into it directly.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'Initial variable
        InitialVar()

    End Sub

    Public Property ShowSearchFormWithEffect() As Boolean
        Get
            Return m_blnShowFormWithEffect
        End Get
        Set(ByVal Value As Boolean)
            m_blnShowFormWithEffect = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only when SearchTable is assigned, so set it before the table for the header font to
    ''' take effect.
    ''' </summary>
    Public Property GridFont() As System.Drawing.Font
        Get
            Return m_GridFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            m_GridFont = Value
        End Set
    End Property

    Public WriteOnly Property ParentForm() As Form
        Set(ByVal value As Form)
            m_ParentForm = value
        End Set
    End Property

    Public WriteOnly Property LangCapXMLFile() As String
        Set(ByVal Value As String)
            m_strLangXMLFile = Value
            m_frmSearch.LangCaptionFile = Value
        End Set
    End Property

    Public WriteOnly Property LanguageCode() As String
        Set(ByVal Value As String)
            m_strLangCode = Value
            m_frmSearch.LanguageCode = m_strLangCode
        End Set
    End Property

    Public ReadOnly Property LastException() As Exception
        Get
            LastException = m_objException
        End Get
    End Property

    Public ReadOnly Property LastError() As Integer
        Get
            LastError = m_intRtn
        End Get
    End Property

    Public Property SearchFormObject() As frmSearch
        Get
            Return m_frmSearch
        End Get
        Set(ByVal value As frmSearch)
            m_frmSearch = value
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

    ''' <summary>
    ''' Read by ShowSearchForm together with SeachFormTopPoint; leaving both at 0 centres the dialog
    ''' on its parent.
    ''' </summary>
    Public WriteOnly Property SearchFormLeftPoint() As Integer
        Set(ByVal Value As Integer)
            m_frmLeftPos = Value
        End Set
    End Property

    Public WriteOnly Property SeachFormTopPoint() As Integer
        Set(ByVal Value As Integer)
            m_frmTopPos = Value
        End Set
    End Property

    Public WriteOnly Property SearchDesc() As String
        Set(ByVal Value As String)
            m_frmSearch.SearchDesc = Value
        End Set
    End Property

    Public WriteOnly Property AutoAdjustAllColumnWidth() As Boolean
        Set(ByVal Value As Boolean)
            m_blnAutoAdjustColumnWidth = Value
        End Set
    End Property

    Public WriteOnly Property SearchTable() As System.Data.DataTable
        Set(ByVal Value As System.Data.DataTable)
            ' Stored before the Try, so the field keeps the new table even if the rest fails; a
            ' Nothing table fails at DefaultView and ends with LastError -1.
            m_dTable = Value
            Try
                'Clear the last Table
                If Not m_TableStyle Is Nothing Then
                    ' The previous table's style is taken off the grid and disposed before a new
                    ' one is built, so only one style is held at a time.
                    RemoveDataGridHandler()
                    m_frmSearch.dgSearch.TableStyles.Clear()
                    m_TableStyle.Dispose()
                    m_TableStyle = Nothing
                End If

                'Disable the default delete,edit,new function of Datagrid
                m_dTable.DefaultView.AllowDelete = False
                m_dTable.DefaultView.AllowNew = False
                m_dTable.DefaultView.AllowEdit = False

                'Declare a DataGrid's table style
                m_TableStyle = New DataGridTableStyle
                ' The grid applies a style only to the table whose name matches MappingName; the
                ' style is added to the grid by ShowSearchForm, not here.
                m_TableStyle.MappingName = m_dTable.TableName

                m_frmSearch.dgSearch.DataSource = m_dTable

                m_TableStyle.AlternatingBackColor = Color.LightGray
                m_TableStyle.BackColor = Color.White

                If Not m_GridFont Is Nothing Then
                    ' Without a GridFont the header keeps the style's default font.
                    m_TableStyle.HeaderFont = m_GridFont
                End If

            Catch objException As Exception
                Call ClassErrorHandle(objException, "Property_SearchTable")
                m_intRtn = -1
            End Try
        End Set
    End Property

#End Region

#Region " Method Area "

    ''' <summary>
    ''' Returns the dialog's SelectedRow when the user closes it with OK, and -1 on cancel or on any
    ''' error.
    ''' </summary>
    Public Function ShowSearchForm() As Integer

        Dim intResult As DialogResult
        Dim intSelRow As Integer = -1

        Try
            m_frmSearch.ShowFormWithEffect = m_blnShowFormWithEffect

            'Check POS
            If m_frmLeftPos <> 0 Or m_frmTopPos <> 0 Then
                ' Example: left 0 and top 120 gives manual placement at (0, 120); only when both
                ' are 0 is the dialog centred, so (0, 0) itself cannot be requested.
                m_frmSearch.StartPosition = FormStartPosition.Manual
                m_frmSearch.Left = m_frmLeftPos
                m_frmSearch.Top = m_frmTopPos
            Else
                m_frmSearch.StartPosition = FormStartPosition.CenterParent
            End If

            ' Clearing before adding makes the grid hold just the style built for the current
            ' table.
            m_frmSearch.dgSearch.TableStyles.Clear()
            m_frmSearch.dgSearch.TableStyles.Add(m_TableStyle)
            m_frmSearch.SearchColumnGridStylesCollection = m_SearchColumnStyleCollection
            m_frmSearch.AutoAjustColumnWidth = m_blnAutoAdjustColumnWidth

            ' Blocks until the dialog closes; any result other than OK leaves the return value at
            ' -1.
            intResult = m_frmSearch.ShowDialog(m_ParentForm)

            If intResult = DialogResult.OK Then
                intSelRow = m_frmSearch.SelectedRow
            End If

        Catch objException As Exception
            Call ClassErrorHandle(objException, "ShowSearchForm")
            m_intRtn = -1
            intSelRow = -1
        End Try

        Return (intSelRow)


    End Function

    ''' <summary>
    ''' All errors are swallowed here. After this call, the setters and methods that reach
    ''' m_frmSearch throw a null reference, and the table's RowDeleted is no longer handled.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        Try
            m_dTable = Nothing
            If Not m_frmSearch Is Nothing Then
                m_frmSearch.Dispose()
                m_frmSearch = Nothing
            End If

            If Not m_TableStyle Is Nothing Then
                RemoveDataGridHandler()
                m_TableStyle.Dispose()
                m_TableStyle = Nothing
            End If

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Marking the key press handled keeps the typed character from reaching the control that
    ''' raised it.
    ''' </summary>
    Private Sub CellKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)

        e.Handled = True

    End Sub

    ''' <summary>
    ''' Resets every setting to its default and replaces the dialog with a fresh one; any error is
    ''' swallowed.
    ''' </summary>
    Private Sub InitialVar()

        Try

            ' On the first call from the constructor the field is still Nothing, so nothing is
            ' disposed.
            If Not m_frmSearch Is Nothing Then
                m_frmSearch.Dispose()
                m_frmSearch = Nothing
            End If

            m_frmSearch = New frmSearch
            m_objException = Nothing
            m_blnShowMSG = False
            m_blnWriteLog = False
            m_blnWriteSelfErrorLog = False
            m_strErrorLogFile = String.Empty
            m_dTable = Nothing
            ' Nothing gives 0 for these Integers, which makes ShowSearchForm centre the dialog by
            ' default.
            m_frmLeftPos = Nothing
            m_frmTopPos = Nothing
            m_strLangXMLFile = String.Empty
            m_intRtn = 0
            m_TableStyle = Nothing
            m_intSelectedRow = Nothing
            m_ParentForm = Nothing
            m_blnAutoAdjustColumnWidth = False
            m_SearchColumnStyleCollection = New UserDefinedStruct.SearchGridColumnStyleCollection
            m_GridFont = Nothing
            ' Unlike the other flags, the show effect is on by default.
            m_blnShowFormWithEffect = True

        Catch
        End Try

    End Sub


    ''' <summary>
    ''' Builds a dated log path: a prefix of year, culture-dependent abbreviated month name and day,
    ''' followed by the base file name.
    ''' </summary>
    Public Function SetupErrorLogFileName() As String

        Dim objSB As StringBuilder = New StringBuilder
        Dim strResult As String
        Dim strTempPath As String

        'Get Temp Directory
        strTempPath = GeneralUtil.SystemUtil.GetEnvVariable(m_cstrTempEnv)
        objSB.Append(String.Format("{0:yyyyMMMdd}", DateTime.Now))

        If Not m_strErrorLogFile.Equals(String.Empty) Then
            ' The date is prefixed to the file name of ErrorLogFile, in the folder that it names,
            ' and the result is not joined to TEMP.
            objSB.Append(Path.GetFileName(m_strErrorLogFile))
            ' If ErrorLogFile has no folder part, GetDirectoryName gives an empty string and the
            ' result is just the dated file name, relative to the current directory.
            strResult = Path.Combine(Path.GetDirectoryName(m_strErrorLogFile), objSB.ToString())
        Else
            objSB.Append(m_cstrSelfErrorLogFileName)
            ' Example: with ErrorLogFile empty, the result is the dated prefix plus ErrorLog.log
            ' inside the folder named by the TEMP variable.
            strResult = GeneralUtil.FileUtil.FilePath(strTempPath, objSB.ToString())
        End If

        Try
            If Not objSB Is Nothing Then
                objSB = Nothing
            End If

        Catch
        End Try

        Return strResult

    End Function

    'Class Error Handler
    Private Sub ClassErrorHandle(ByVal e As Exception, ByVal strProcName As String)

        Dim objError As ErrorLogFile.ErrorLogFile = Nothing
        Dim strErrorClassName As String
        Dim blnWriteSelfClassErrorLog As Boolean
        Dim strSelfClassErrorLogFile As String
        Dim strErrMsg As String

        ' Example: strProcName "ShowSearchForm" gives SearchFormClass.SearchForm.ShowSearchForm.
        strErrorClassName = m_cstrClassName & "." + strProcName.Trim
        strErrMsg = ""
        blnWriteSelfClassErrorLog = True

        Try
            'Update Exception Object
            m_objException = e

            ' The exception is stored first, so LastException holds it even if logging below fails
            ' and is swallowed.
            blnWriteSelfClassErrorLog = Me.m_blnWriteSelfErrorLog

            'Set Self Class Error Log File
            strSelfClassErrorLogFile = SetupErrorLogFileName()

            ' A successful write to the caller's log file turns off the self log for this error,
            ' even when WriteSelfClassErrorLog is True.
            If m_blnWriteLog Then
                If Not m_strErrorLogFile = "" Then
                    objError = New ErrorLogFile.ErrorLogFile(m_strErrorLogFile)
                    With objError
                        .ErrModuleName = strErrorClassName
                        .ExceptionObject = e
                        .WriteToErrorLog()
                    End With
                    blnWriteSelfClassErrorLog = False
                End If
            End If

            ' The message box is independent of both logs and blocks until the user closes it.
            If m_blnShowMSG Then
                strErrMsg = strErrorClassName & vbNewLine & e.Message
                MessageBox.Show(strErrMsg, "Critical Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

            ' Example: WriteLog False, ErrorLogFile set and WriteSelfClassErrorLog True writes a
            ' dated copy of the file name into ErrorLogFile's folder, not into TEMP.
            If blnWriteSelfClassErrorLog Then
                If objError Is Nothing Then
                    objError = New ErrorLogFile.ErrorLogFile
                End If
                'Write into the self log file
                objError.LogFileName = strSelfClassErrorLogFile
                With objError
                    .ErrModuleName = strErrorClassName
                    .ExceptionObject = e
                    .WriteToErrorLog()
                End With
            End If

        Catch
        Finally
            'CleanUp
            objError = Nothing

        End Try

    End Sub

#End Region

#Region " Event Area "

    ''' <summary>
    ''' Rolls each deleted row of the assigned table back with RejectChanges, so deletions made on
    ''' that table are undone.
    ''' </summary>
    Private Sub m_dTable_RowDeleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles m_dTable.RowDeleted
        e.Row.RejectChanges()
    End Sub

#End Region

End Class

#Region " Internal class "

''' <summary>
''' A TextBox in which Enter and Down move focus forward and Up moves it backward, like Tab and
''' Shift+Tab.
''' </summary>
<System.Serializable()> _
Public Class UpDnEnterTextBox : Inherits System.Windows.Forms.TextBox

#Region " Const/Enum Area "

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_KEYUP As Integer = &H101
    Private Const WM_CHAR As Integer = &H102
    Private Const WM_SYSKEYDOWN As Integer = &H104

#End Region

#Region " Constructor Area "

    Public Sub New()
        'Nothing!
    End Sub

#End Region

#Region " Event handler override Area "

    Public Overrides Function PreProcessMessage(ByRef m As System.Windows.Forms.Message) As Boolean

        ' Only the low 16 bits of wParam are kept as the key code, so modifier bits in the upper
        ' part are dropped before comparing.
        Dim Key As Keys = CType(m.WParam.ToInt32() And &HFFFF, Keys)

        'Handle Enter as Tab!
        Try

            If ((m.Msg = WM_KEYDOWN) Or (m.Msg = WM_KEYUP)) And _
                ((Key = Keys.Enter) Or (Key = Keys.Down)) Then

                ' The key message is rewritten before the base method sees it, so the base
                ' handling processes a Tab keystroke in place of Enter or Down.
                m.WParam = New IntPtr(CInt(Keys.Tab))

            ElseIf ((m.Msg = WM_KEYDOWN) Or (m.Msg = WM_KEYUP)) And _
            (Key = Keys.Up) Then

                ' Adding the Shift modifier value to Tab makes the base handling see Shift+Tab,
                ' which moves focus backward.
                m.WParam = New IntPtr(CInt(Keys.Shift) + CInt(Keys.Tab))

            End If

        Catch ex As Exception

            Throw ex

        End Try

        ' Every message, rewritten or not, is still passed to the base TextBox handling.
        Return MyBase.PreProcessMessage(m)

    End Function

#End Region

End Class

#End Region

#End Region
