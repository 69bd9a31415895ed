' Loads a language caption table from an XML file or stream into a DataSet, then applies
' translated captions, tooltips and an optional font size to a Windows form and its controls. Each
' lookup uses the language code, the form's name as section and a control name or derived key,
' against the first table of the loaded set. LoadControlResourceText walks the form's controls,
' recursing into panels and group boxes and expanding tab controls and status bars into per-page
' and per-panel keys. Failures inside the guarded steps are not thrown to the caller: each step
' records the first exception in a shared field, and the calling step rethrows it to stop the
' walk. A data source and FormObject must be set before LoadControlResourceText; ToolTipControl is
' optional.
Imports System
Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LoadLangXMLToDataSet
Imports GeneralUtil
Imports SearchCriteriaClass.NoKeyUpCombo
Imports SearchCriteriaClass.NoSortDataGrid

Imports System.Data
Imports System.Drawing
Imports ErrorLogFile.ErrorLogFile


''' <summary>
''' Owns the DataSet it loads and releases it on Dispose or before each reload; the form, tooltip
''' and stream handed to it are only referenced, never disposed here.
''' </summary>
<Serializable()> Public Class LangCapXML
    Implements IDisposable

    ''' <summary>
    ''' Prefixed to procedure names in error reports, giving for example
    ''' "LoadCapXML.EstablishDataSet".
    ''' </summary>
    Private Const m_cstrClassName As String = "LoadCapXML"

    Private Const cstrToolTipKey As String = ".TOOLTIP"
    ''' <summary>
    ''' Joins a container name and a child name into one lookup key, so tab control "tabMain" with
    ''' page "pgGeneral" gives "tabMain.pgGeneral".
    ''' </summary>
    Private Const cstrNameSpaceSplit As String = "."
    ''' <summary>
    ''' Combined with a status bar name and a zero-based panel index, this gives keys such as
    ''' "sbMain.StatusBarPanel(0)".
    ''' </summary>
    Private Const cstrStatusBarPanelKey As String = "StatusBarPanel"
    Private Const cstrTextBoxPart As String = "TextBox"
    Private Const cstrSearchButtonPart As String = "SearchButton"
    Private Const cstrLabelDescPart As String = "LabelDesc"

    Private m_strXMLFile As String
    Private m_FrmObj As Windows.Forms.Form
    Private m_ToolTipCtl As Windows.Forms.ToolTip
    Private m_cstrErrLogFile As String
    Private m_intRtn As Integer
    Private m_blnShowMSG As Boolean
    Private m_blnWriteLog As Boolean
    ''' <summary>
    ''' Shared error slot: catch blocks fill it only while it is empty, and callers test it after
    ''' each step and rethrow it to abort the remaining work.
    ''' </summary>
    Private m_objException As Exception
    ''' <summary>
    ''' Nothing until a load succeeds, and again after a failed reload, in which case
    ''' LoadControlResourceText records an error instead of applying text.
    ''' </summary>
    Private m_DS As DataSet
    ''' <summary>
    ''' Name of the first table in the loaded set; every caption and tooltip lookup is made against
    ''' this table.
    ''' </summary>
    Private m_strTableName As String
    Private m_strLangCode As String
    Private m_XmlIOStream As Stream


    ''' <summary>
    ''' Resets every field; each other constructor calls this first so that loading starts from
    ''' default state.
    ''' </summary>
    Sub New()
        InitialVar()
    End Sub

    ''' <summary>
    ''' Loads from the stream at once. A failure while loading is recorded in ErrorException rather
    ''' than thrown, but a null stream or a blank language code throws. The code is checked only
    ''' after loading, so the data set already exists when that exception is raised.
    ''' </summary>
    Sub New(ByVal strmLangXML As System.IO.Stream, ByVal strLangCode As String)
        MyClass.New()
        ' The shared Object.Equals is used here, which is True only when the argument is Nothing.
        If Not System.IO.Stream.Equals(strmLangXML, Nothing) Then
            m_XmlIOStream = strmLangXML
            EstablishDataSetFromStream()
        Else
            Throw New System.NullReferenceException("Langugae Caption stream is refered to null reference !")
        End If

        m_strLangCode = strLangCode
        ' Both Nothing and the empty string are rejected; a whitespace-only code such as " "
        ' passes this check.
        If (strLangCode Is Nothing) OrElse (m_strLangCode.Equals(String.Empty)) Then _
            Throw New System.ArgumentNullException("Language Code is referenced null value !")

    End Sub

    ''' <summary>
    ''' The path must name an existing file: Nothing, empty or missing paths throw
    ''' FileNotFoundException before any load is tried, while parse failures are only recorded in
    ''' ErrorException.
    ''' </summary>
    Sub New(ByVal strXMLFile As String, ByVal strLangCode As String)
        MyClass.New()
        m_strXMLFile = strXMLFile
        If Not (m_strXMLFile Is Nothing) AndAlso (Not m_strXMLFile.Equals(String.Empty)) Then
            If System.IO.File.Exists(m_strXMLFile) Then
                EstablishDataSet()
            Else
                Throw New System.IO.FileNotFoundException(String.Format("Source XML File: {0} not found !", m_strXMLFile), m_strXMLFile)
            End If
        Else
            Throw New System.IO.FileNotFoundException(String.Format("Invalid Source XML Filename: {0} !", m_strXMLFile), m_strXMLFile)
        End If

        m_strLangCode = strLangCode
        If (strLangCode Is Nothing) OrElse (m_strLangCode.Equals(String.Empty)) Then _
            Throw New System.ArgumentNullException("Language Code is referenced null value !")

    End Sub


    ''' <summary>
    ''' No language code is set here; it stays empty from InitialVar, so LanguageCode must be
    ''' assigned before LoadControlResourceText for the lookups to use a real code.
    ''' </summary>
    Sub New(ByVal strXMLfile As String)
        MyClass.New()
        m_strXMLFile = strXMLfile
        If Not (m_strXMLFile Is Nothing) AndAlso (Not m_strXMLFile.Equals(String.Empty)) Then
            If System.IO.File.Exists(m_strXMLFile) Then
                EstablishDataSet()
            Else
                Throw New System.IO.FileNotFoundException(String.Format("Source XML File: {0} not found !", m_strXMLFile), m_strXMLFile)
            End If
        Else
            Throw New System.IO.FileNotFoundException(String.Format("Invalid Source XML Filename: {0} !", m_strXMLFile), m_strXMLFile)
        End If
    End Sub

    ''' <summary>
    ''' Same as the stream constructor above but without a language code; LanguageCode must be
    ''' assigned before loading text.
    ''' </summary>
    Sub New(ByVal strmXML As System.IO.Stream)
        MyClass.New()
        If Not System.IO.Stream.Equals(strmXML, Nothing) Then
            m_XmlIOStream = strmXML
            EstablishDataSetFromStream()
        Else
            Throw New System.NullReferenceException("Langugae Caption stream is refered to null reference !")
        End If
    End Sub

    ''' <summary>
    ''' Only the data set is released. Calling this again does nothing because m_DS is already
    ''' Nothing.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            If Not m_DS Is Nothing Then m_DS.Dispose()
            m_DS = Nothing
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only affects the next LoadControlResourceText; texts already applied to the form are left as
    ''' they are.
    ''' </summary>
    WriteOnly Property LanguageCode() As String
        Set(ByVal Value As String)
            m_strLangCode = Value
            If (m_strLangCode Is Nothing) OrElse (m_strLangCode.Equals(String.Empty)) Then _
                Throw New System.ArgumentNullException("Language Code is referenced null value !")
        End Set

    End Property

    ''' <summary>
    ''' This is the only way a caller learns of a failure in loading or applying text, so check it
    ''' after construction and after LoadControlResourceText. It holds the first failure only;
    ''' each load of a file or stream clears it first.
    ''' </summary>
    ReadOnly Property ErrorException() As System.Exception
        Get
            Return m_objException
        End Get
    End Property

    ReadOnly Property LastError() As Integer
        Get
            Return m_intRtn
        End Get
    End Property

    ''' <summary>
    ''' Reloads immediately from the new stream, disposing the previous data set first.
    ''' </summary>
    WriteOnly Property LanguageXMLStream() As System.IO.Stream
        Set(ByVal Value As System.IO.Stream)
            If Not System.IO.Stream.Equals(Value, Nothing) Then
                m_XmlIOStream = Value
                EstablishDataSetFromStream()
            Else
                Throw New System.NullReferenceException("Langugae Caption stream is refered to null reference !")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reloads immediately from the new file; a missing or blank path throws before the current
    ''' data set is touched.
    ''' </summary>
    WriteOnly Property LanguageXMLFile() As String
        Set(ByVal value As String)
            m_strXMLFile = value
            If Not (m_strXMLFile Is Nothing) AndAlso (Not m_strXMLFile.Equals(String.Empty)) Then
                If System.IO.File.Exists(m_strXMLFile) Then
                    EstablishDataSet()
                Else
                    Throw New System.IO.FileNotFoundException(String.Format("Source XML File: {0} not found !", m_strXMLFile), m_strXMLFile)
                End If
            Else
                Throw New System.IO.FileNotFoundException(String.Format("Invalid Source XML Filename: {0} !", m_strXMLFile), m_strXMLFile)
            End If
        End Set

    End Property

    ''' <summary>
    ''' Required before LoadControlResourceText; the form's Name is the section used for every
    ''' caption and tooltip lookup.
    ''' </summary>
    WriteOnly Property FormObject() As Windows.Forms.Form
        Set(ByVal value As Windows.Forms.Form)
            m_FrmObj = value
        End Set
    End Property

    ''' <summary>
    ''' Optional; while it is Nothing, no tooltips are set on controls or tab pages.
    ''' </summary>
    WriteOnly Property ToolTipControl() As Windows.Forms.ToolTip
        Set(ByVal value As Windows.Forms.ToolTip)
            m_ToolTipCtl = value
        End Set
    End Property

    ''' <summary>
    ''' Public entry point; failures come back only through ErrorException, so check it after
    ''' calling.
    ''' </summary>
    Sub LoadControlResourceText()
        PerformLoadResourceText()
    End Sub

    ''' <summary>
    ''' Clears the error slot, disposes any previous set and loads the file. If the loaded set has
    ''' no tables, Tables(0) throws and the failure is recorded like any other.
    ''' </summary>
    Private Sub EstablishDataSet()
        Try
            ' Cleared first because the catch below records only into an empty slot; a stale error
            ' would otherwise hide this load's failure.
            m_objException = Nothing
            If Not m_DS Is Nothing Then
                m_DS.Dispose()
                m_DS = Nothing
            End If

            m_DS = LangXMLDataSet.GetDataSetFromXML(m_strXMLFile, "LangCapDS")
            If Not m_DS Is Nothing Then
                m_strTableName = m_DS.Tables(0).TableName
            End If
        Catch ex As Exception
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "EstablishDataSet")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as EstablishDataSet, reading from the stored stream instead of a file path.
    ''' </summary>
    Private Sub EstablishDataSetFromStream()
        Try
            m_objException = Nothing
            If Not m_DS Is Nothing Then
                m_DS.Dispose()
                m_DS = Nothing
            End If

            m_DS = LangXMLDataSet.GetDataSetFromXML(m_XmlIOStream, "LangCapDS")
            If Not m_DS Is Nothing Then
                m_strTableName = m_DS.Tables(0).TableName
            End If
        Catch ex As Exception
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "EstablishDataSetFromStream")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Applies work in a fixed order: font size, then form caption, then controls. After each step
    ''' the shared error slot is tested and rethrown, so a failure skips the later steps. The form
    ''' name is read outside the Try, so a Nothing FormObject raises NullReferenceException to the
    ''' caller instead of being recorded.
    ''' </summary>
    Private Sub PerformLoadResourceText()

        Dim strMsg As String
        Dim strFormName As String
        strFormName = m_FrmObj.Name.Trim

        Try
            If Not m_DS Is Nothing Then
                ' The special key FORM_FONTSIZE holds an optional size: "11" rebuilds the form
                ' font at 11, while a blank or non-numeric value such as "large" is skipped
                ' without any error.
                strMsg = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strFormName, "FORM_FONTSIZE", m_strTableName)
                strMsg = strMsg.Trim
                If Not strMsg.Equals(String.Empty) Then
                    If IsNumeric(strMsg) Then
                        SetUpFormFont(strMsg)
                        ' The rethrow lands in this method's own catch, which sees the slot
                        ' already filled and does not report the error a second time.
                        If Not m_objException Is Nothing Then Throw m_objException
                    End If
                End If
                GetFormResourceText()
                If Not m_objException Is Nothing Then Throw m_objException
                PerformLoadResourceControlText(strFormName)
                If Not m_objException Is Nothing Then Throw m_objException
            Else
                ' Reached when no load has succeeded, for example after a parse failure left m_DS
                ' as Nothing.
                Throw New System.Exception("Cannot establish to read language resource XML file !")
            End If
        Catch ex As Exception
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "PerformLoadResourceText")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Uses the form name as both section and key, so form "frmSearch" looks up key "frmSearch" in
    ''' section "frmSearch". A blank result keeps the designer caption; a non-blank one is applied
    ''' untrimmed.
    ''' </summary>
    Private Sub GetFormResourceText()

        Dim strText As String
        Try
            If (Not m_DS Is Nothing) AndAlso (Not m_FrmObj Is Nothing) Then
                strText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, m_FrmObj.Name.Trim, m_FrmObj.Name.Trim, m_strTableName)
                If Not strText.Trim.Equals(String.Empty) Then
                    m_FrmObj.Text = strText
                End If
            End If

        Catch ex As Exception
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "GetFormResourceText")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the exact runtime class name in upper case, so a class derived from Panel
    ''' under another name falls to Case Else and its children are not visited. Panel and group box
    ''' branches recurse into each other.
    ''' </summary>
    Private Sub PerformGroupBoxControlResources(ByVal strSect As String, ByVal gbObj As Windows.Forms.GroupBox)
        Dim ctl As Windows.Forms.Control
        Dim strCtlText As String
        Dim ex As Exception
        Dim strCtlClassType As String
        Try
            For Each ctl In gbObj.Controls
                ' A standard tab control yields "TABCONTROL"; a subclass named MyPanel yields
                ' "MYPANEL" and matches no container case.
                strCtlClassType = ctl.GetType.Name.ToUpper
                Select Case strCtlClassType
                    Case "TABCONTROL"
                        LoadResourceTabControl(strSect, ctl)
                    Case "STATUSBAR"
                        LoadResourceStatusBarControl(strSect, ctl)
                    Case "PANEL"
                        strCtlText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strSect, ctl.Name, m_strTableName)
                        ' The trimmed text is applied; a blank or whitespace-only result leaves
                        ' the current text unchanged.
                        If Not strCtlText.Trim.Equals(String.Empty) Then ctl.Text = strCtlText.Trim
                        If Not m_ToolTipCtl Is Nothing Then
                            GetControlToolTip(ctl)
                            ' Stops the loop at the first tooltip failure; the catch below sees
                            ' the slot filled and does not report it again.
                            If Not m_objException Is Nothing Then Throw m_objException
                        End If
                        PerformPanelControlResources(strSect, ctl)
                    Case "GROUPBOX"
                        strCtlText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strSect, ctl.Name, m_strTableName)
                        If Not strCtlText.Trim.Equals(String.Empty) Then ctl.Text = strCtlText.Trim
                        If Not m_ToolTipCtl Is Nothing Then
                            GetControlToolTip(ctl)
                            If Not m_objException Is Nothing Then Throw m_objException
                        End If
                        ' The same section (the form name) is passed down, so nested controls are
                        ' looked up by their own name alone and two controls with the same name
                        ' anywhere on the form receive the same text.
                        PerformGroupBoxControlResources(strSect, ctl)
                    Case Else
                        strCtlText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strSect, ctl.Name, m_strTableName)
                        If Not strCtlText.Trim.Equals(String.Empty) Then ctl.Text = strCtlText.Trim
                        If Not m_ToolTipCtl Is Nothing Then
                            GetControlToolTip(ctl)
                            If Not m_objException Is Nothing Then Throw m_objException
                        End If
                End Select
            Next
        Catch ex
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "PerformGroupBoxControlResources")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors PerformGroupBoxControlResources for panels, with the same dispatch on runtime class
    ''' name.
    ''' </summary>
    Private Sub PerformPanelControlResources(ByVal strSect As String, ByVal panObj As Windows.Forms.Panel)
        Dim ctl As Windows.Forms.Control
        Dim strCtlText As String
        Dim ex As Exception
        Dim strCtlClassType As String

        Try
            For Each ctl In panObj.Controls
                strCtlClassType = ctl.GetType.Name.ToUpper
                Select Case strCtlClassType
                    Case "TABCONTROL"
                        LoadResourceTabControl(strSect, ctl)
                    Case "STATUSBAR"
                        LoadResourceStatusBarControl(strSect, ctl)
                    Case "PANEL"
                        strCtlText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strSect, ctl.Name, m_strTableName)
                        If Not strCtlText.Trim.Equals(String.Empty) Then ctl.Text = strCtlText.Trim
                        If Not m_ToolTipCtl Is Nothing Then
                            GetControlToolTip(ctl)
                            If Not m_objException Is Nothing Then Throw m_objException
                        End If
                        PerformPanelControlResources(strSect, ctl)
                    Case "GROUPBOX"
                        strCtlText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strSect, ctl.Name, m_strTableName)
                        If Not strCtlText.Trim.Equals(String.Empty) Then ctl.Text = strCtlText.Trim
                        If Not m_ToolTipCtl Is Nothing Then
                            GetControlToolTip(ctl)
                            If Not m_objException Is Nothing Then Throw m_objException
                        End If
                        PerformGroupBoxControlResources(strSect, ctl)
                    Case Else
                        strCtlText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strSect, ctl.Name, m_strTableName)
                        If Not strCtlText.Trim.Equals(String.Empty) Then ctl.Text = strCtlText.Trim
                        If Not m_ToolTipCtl Is Nothing Then
                            GetControlToolTip(ctl)
                            If Not m_objException Is Nothing Then Throw m_objException
                        End If
                End Select
            Next
        Catch ex
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "PerformPanelControlResources")
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Walks the form's top-level controls and hands containers to the recursive panel and group
    ''' box walkers.
    ''' </summary>
    Private Sub PerformLoadResourceControlText(ByVal strSect As String)

        Dim ctl As Windows.Forms.Control
        Dim strCtlText As String

        Dim ex As Exception
        Dim strCtlClassType As String

        Try

            For Each ctl In m_FrmObj.Controls
                strCtlClassType = ctl.GetType.Name.ToUpper
                Select Case strCtlClassType
                    Case "TABCONTROL"
                        ' Errors inside the tab and status bar handlers are recorded, but no check
                        ' follows these calls, so the loop carries on to the next control.
                        LoadResourceTabControl(strSect, ctl)
                    Case "STATUSBAR"
                        LoadResourceStatusBarControl(strSect, ctl)
                    Case "PANEL"
                        strCtlText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strSect, ctl.Name, m_strTableName)
                        If Not strCtlText.Trim.Equals(String.Empty) Then ctl.Text = strCtlText.Trim
                        If Not m_ToolTipCtl Is Nothing Then
                            GetControlToolTip(ctl)
                            If Not m_objException Is Nothing Then Throw m_objException
                        End If
                        PerformPanelControlResources(strSect, ctl)
                    Case "GROUPBOX"
                        strCtlText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strSect, ctl.Name, m_strTableName)
                        If Not strCtlText.Trim.Equals(String.Empty) Then ctl.Text = strCtlText.Trim
                        If Not m_ToolTipCtl Is Nothing Then
                            GetControlToolTip(ctl)
                            If Not m_objException Is Nothing Then Throw m_objException
                        End If
                        PerformGroupBoxControlResources(strSect, ctl)
                    Case Else
                        strCtlText = LangXMLDataSet.GetLangTextMSG(m_DS, m_strLangCode, strSect, ctl.Name, m_strTableName)
                        If Not strCtlText.Trim.Equals(String.Empty) Then ctl.Text = strCtlText.Trim
                        If Not m_ToolTipCtl Is Nothing Then
                            GetControlToolTip(ctl)
                            If Not m_objException Is Nothing Then Throw m_objException
                        End If
                End Select
            Next


        Catch ex
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "PerformLoadResourceControlText")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Sets only the page captions, keyed as "tabMain.pgGeneral"; the tab control's own text and
    ''' the controls placed on the pages are not looked up here. Tooltips follow through
    ''' GetControlToolTip.
    ''' </summary>
    Private Sub LoadResourceTabControl(ByVal strSect As String, ByRef ctl As Windows.Forms.Control)
        Dim strControlKey As String
        Dim strTranslationTextValue As String
        Dim tabCtl As Windows.Forms.TabControl
        Dim tPage As Windows.Forms.TabPage

        Dim ex As Exception

        Try
            tabCtl = CType(ctl, Windows.Forms.TabControl)
            If Not m_DS Is Nothing Then
                For Each tPage In tabCtl.TabPages
                    strControlKey = tabCtl.Name.Trim & cstrNameSpaceSplit & tPage.Name.Trim
                    strTranslationTextValue = LangXMLDataSet.GetLangTextMSG(m_DS, _
                                                                            m_strLangCode, _
                                                                            strSect, _
                                                                            strControlKey, _
                                                                            m_strTableName)
                    If Not strTranslationTextValue.Trim.Equals(String.Empty) Then
                        ' Applied untrimmed, unlike the Text of ordinary controls.
                        tPage.Text = strTranslationTextValue
                    End If
                Next
                ' Does nothing when no tooltip control is set; when one is, it also sets per-page
                ' tooltips.
                GetControlToolTip(ctl)
            End If

        Catch ex
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "LoadResourceTabControl")
            End If
        End Try

    End Sub

    ''' <summary>
    ''' First looks up the status bar's own text by its name, then each panel by index. With
    ''' "sbMain" holding two panels the keys are "sbMain.StatusBarPanel(0)" and
    ''' "sbMain.StatusBarPanel(1)".
    ''' </summary>
    Private Sub LoadResourceStatusBarControl(ByVal strSect As String, ByRef ctl As Windows.Forms.Control)
        Dim stb As Windows.Forms.StatusBar
        Dim stbPanel As Windows.Forms.StatusBarPanel
        Dim strCtrlKey As String
        Dim strTranslationTextValue As String
        Dim ex As Exception
        Dim strTextBuilder As New System.Text.StringBuilder

        Try
            stb = CType(ctl, StatusBar)
            If Not (m_DS Is Nothing) Then
                strCtrlKey = stb.Name
                strTranslationTextValue = LangXMLDataSet.GetLangTextMSG(m_DS, _
                                                                            m_strLangCode, _
                                                                            strSect, _
                                                                            ctl.Name, _
                                                                            m_strTableName)
                If Not strTranslationTextValue.Trim.Equals(String.Empty) Then
                    stb.Text = strTranslationTextValue
                End If
                '////////////////////////////////////// StatusBar Text
                For Each stbPanel In stb.Panels
                    strTextBuilder.Append(stb.Name.Trim)
                    strTextBuilder.Append(cstrNameSpaceSplit)
                    strTextBuilder.Append(cstrStatusBarPanelKey)
                    strTextBuilder.Append("(")
                    ' The key depends on the zero-based position, not the panel name, so
                    ' reordering panels changes which text each panel receives.
                    strTextBuilder.Append(stb.Panels.IndexOf(stbPanel).ToString.Trim)
                    strTextBuilder.Append(")")
                    strCtrlKey = strTextBuilder.ToString
                    strTranslationTextValue = LangXMLDataSet.GetLangTextMSG(m_DS, _
                                                                            m_strLangCode, _
                                                                            strSect, _
                                                                            strCtrlKey, _
                                                                            m_strTableName)
                    If Not strTranslationTextValue.Trim.Equals(String.Empty) Then
                        stbPanel.Text = strTranslationTextValue
                    End If
                    ' Cleared each pass; otherwise the second key would read
                    ' "sbMain.StatusBarPanel(0)sbMain.StatusBarPanel(1)" and match nothing.
                    If strTextBuilder.Length > 0 Then strTextBuilder.Remove(0, strTextBuilder.Length)
                Next
                GetControlToolTip(ctl)
            End If
        Catch ex
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "LoadResourceStatusBarControl")
            End If
        Finally
            Try
                strTextBuilder = Nothing
            Catch ex1 As Exception
                'Do Nothing
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Public so a single control can be refreshed after loading. It does nothing unless a data
    ''' set, form and tooltip control are all present, and always uses the form name as section,
    ''' whatever section the caller was walking.
    ''' </summary>
    Public Sub GetControlToolTip(ByVal ctl As Windows.Forms.Control)
        Dim strControlKey As String
        Dim strTranslationTextValue As String
        Dim strFormName As String
        Dim ex As Exception

        Try
            If (Not m_DS Is Nothing) And (Not m_FrmObj Is Nothing) And (Not m_ToolTipCtl Is Nothing) Then
                strFormName = m_FrmObj.Name.Trim()
                strControlKey = ctl.Name.Trim
                strTranslationTextValue = LangXMLDataSet.GetLangToolTip(m_DS, m_strLangCode, strFormName, strControlKey, m_strTableName)
                If Not strTranslationTextValue.Trim.Equals(String.Empty) Then
                    m_ToolTipCtl.SetToolTip(ctl, strTranslationTextValue)
                End If
                '////////////////////////////////////// If the Control is TabControl
                Select Case ctl.GetType.Name.ToUpper
                    ' Tab pages get their own tooltips under the same "tabMain.pgGeneral" keys
                    ' used for captions.
                    Case "TABCONTROL"
                        GetTabContolToolTip(ctl)
                        '///////////////////////////////////////// If the Control is StatusBar
                    Case "STATUSBAR"
                        GetStatusBarContolToolTip(ctl)
                End Select
            End If

        Catch ex
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "GetControlToolTip")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Looks up each page with GetLangToolTip under the caption key form and sets it on the page
    ''' through the shared tooltip control.
    ''' </summary>
    Private Sub GetTabContolToolTip(ByVal ctl As Windows.Forms.Control)
        Dim strTextBuilder As New System.Text.StringBuilder(255)
        Dim strControlKey As String
        Dim strTranslationTextValue As String
        Dim strFormName As String
        Dim tcObj As Windows.Forms.TabControl
        Dim tPage As Windows.Forms.TabPage
        Dim ex As Exception

        Try
            If (Not m_DS Is Nothing) And (Not m_FrmObj Is Nothing) And (Not m_ToolTipCtl Is Nothing) Then
                strFormName = m_FrmObj.Name.Trim()
                tcObj = CType(ctl, Windows.Forms.TabControl)
                For Each tPage In tcObj.TabPages
                    strTextBuilder.Append(tcObj.Name.Trim)
                    strTextBuilder.Append(cstrNameSpaceSplit)
                    strTextBuilder.Append(tPage.Name.Trim)
                    strControlKey = strTextBuilder.ToString.Trim
                    strTranslationTextValue = LangXMLDataSet.GetLangToolTip(m_DS, _
                                                                            m_strLangCode, _
                                                                            strFormName, _
                                                                            strControlKey, _
                                                                            m_strTableName)
                    If Not strTranslationTextValue.Trim.Equals(String.Empty) Then
                        m_ToolTipCtl.SetToolTip(tPage, strTranslationTextValue)
                    End If
                    If strTextBuilder.Length > 0 Then strTextBuilder.Remove(0, strTextBuilder.Length)
                Next
            End If

        Catch ex
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "GetTabContolToolTip")
            End If
        Finally
            strTextBuilder = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Panel tooltips go to each panel's ToolTipText rather than through the ToolTip control, so
    ''' this method only needs a data set and a form. Keys use the same index form as the panel
    ''' captions.
    ''' </summary>
    Private Sub GetStatusBarContolToolTip(ByVal ctl As Windows.Forms.Control)
        Dim stb As Windows.Forms.StatusBar
        Dim stbPanel As Windows.Forms.StatusBarPanel
        Dim strTextBuilder As New System.Text.StringBuilder(255)
        Dim strControlKey As String
        Dim strTranslationTextValue As String
        Dim strFormName As String
        Dim ex As Exception
        Try
            If (Not m_DS Is Nothing) And (Not m_FrmObj Is Nothing) Then
                strFormName = m_FrmObj.Name.Trim()
                stb = CType(ctl, StatusBar)
                For Each stbPanel In stb.Panels
                    strTextBuilder.Append(stb.Name.Trim)
                    strTextBuilder.Append(cstrNameSpaceSplit)
                    strTextBuilder.Append(cstrStatusBarPanelKey)
                    strTextBuilder.Append("(")
                    strTextBuilder.Append(stb.Panels.IndexOf(stbPanel).ToString.Trim)
                    strTextBuilder.Append(")")
                    strControlKey = strTextBuilder.ToString.Trim
                    strTranslationTextValue = LangXMLDataSet.GetLangToolTip(m_DS, _
                                                                            m_strLangCode, _
                                                                            strFormName, _
                                                                            strControlKey, _
                                                                            m_strTableName)
                    If Not strTranslationTextValue.Trim.Equals(String.Empty) Then
                        stbPanel.ToolTipText = strTranslationTextValue
                    End If

                    If strTextBuilder.Length > 0 Then strTextBuilder.Remove(0, strTextBuilder.Length)
                Next
            End If

        Catch ex
            If m_objException Is Nothing Then
                m_objException = Nothing
                ClassErrorHandle(ex, "GetStatusBarContolToolTip")
            End If
        Finally
            strTextBuilder = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the current family and style and changes only the size; controls that do not set their
    ''' own font take the new size from the form. A zero or negative size makes the Font constructor
    ''' throw, which is recorded.
    ''' </summary>
    Private Sub SetUpFormFont(ByVal strFontSize As String)
        Dim fntTmp As Font

        ' Outside the Try because the caller has already dereferenced the form, so m_FrmObj is not
        ' Nothing here.
        fntTmp = m_FrmObj.Font
        Try
            ' CSng converts using the current culture, so "9.5" gives 9.5 where the period is the
            ' decimal separator.
            m_FrmObj.Font = New Font(fntTmp.FontFamily, CSng(strFontSize), fntTmp.Style)

        Catch ex As Exception
            If m_objException Is Nothing Then
                m_objException = ex
                ClassErrorHandle(ex, "SetUpFormFont")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Default state: no form, data set, tooltip or stream, an empty language code and an empty
    ''' error slot.
    ''' </summary>
    Private Sub InitialVar()
        m_strXMLFile = ""
        m_FrmObj = Nothing
        m_DS = Nothing
        m_strTableName = String.Empty
        m_ToolTipCtl = Nothing
        m_objException = Nothing
        m_blnShowMSG = False
        m_blnWriteLog = False
        m_cstrErrLogFile = ""
        m_intRtn = 0
        m_strLangCode = String.Empty
        m_XmlIOStream = Nothing
    End Sub

    ''' <summary>
    ''' Overwrites the error slot with e, writes a log entry only when logging is enabled and a log
    ''' path is set, and shows a message box only when that flag is on. Any failure while reporting
    ''' is swallowed, so this handler never throws into its callers.
    ''' </summary>
    Private Sub ClassErrorHandle(ByVal e As Exception, ByVal strProcName As String)
        Dim objErrLog As ErrorLogFile.ErrorLogFile = Nothing
        Dim strProcedureName As String
        Dim strMsg As String
        ' Gives for example "LoadCapXML.GetFormResourceText" for the log and the message box.
        strProcedureName = m_cstrClassName & "." & strProcName.Trim
        strMsg = ""
        Try

            m_objException = e
            If m_blnWriteLog Then
                If m_cstrErrLogFile <> "" Then
                    objErrLog = New ErrorLogFile.ErrorLogFile(m_cstrErrLogFile)
                    With objErrLog
                        .ErrModuleName = strProcedureName
                        .ExceptionObject = e
                        .WriteToErrorLog()
                    End With
                End If
            End If
            If m_blnShowMSG = True Then
                strMsg = strProcedureName & ControlChars.NewLine & e.Message
                MessageBox.Show(strMsg, _
                                "Critical Error", _
                                Windows.Forms.MessageBoxButtons.OK, _
                                Windows.Forms.MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            'Do Nothing
        Finally
            objErrLog = Nothing
        End Try
    End Sub

End Class
