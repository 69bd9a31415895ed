' A modal pick-list dialog: the caller binds a DataTable to the dgSearch grid, shows the form, and
' reads SelectedRow once it closes with DialogResult OK. Typing in txtSearch runs a
' case-insensitive prefix search that selects the first matching row. Moving around the grid
' copies column 0 of the current row back into txtSearch, and that copy does not start a new
' search. The OK button, Enter, and double-click all resolve the chosen row through
' FindSelectedRow. Captions come from an embedded or external language XML, and an optional
' grow/shrink animation plays on first activation and on closing.
Option Strict Off
Option Explicit On 

Imports System.Threading.Thread
Imports System.IO
Imports System.Reflection
Imports GetDBFieldValue.GetDBFieldValue

<Serializable()> Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Manifest resource name opened by the parameterless GetControlsResourceText; if no embedded
    ''' resource has exactly this name, the stream comes back as Nothing.
    ''' </summary>
    Private Const m_cstrLangCaptionResourcesName As String = "SearchFormClass.LangCaption.xml" 'Language Caption resources file
    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag limits the explode animation
    ''' to the first activation.
    ''' </summary>
    Dim m_blnActiveDisplayed As Boolean = False
    ''' <summary>
    ''' Stays -1 until a row is resolved; the caller should check it is at least 0 even after
    ''' DialogResult OK, because btnOK_Click stores -1 unchanged.
    ''' </summary>
    Dim m_intSelectedRow As Integer = -1
    ''' <summary>
    ''' Holds Date.MinValue until the grid is first pressed, so TextBoxMouseDownHandler cannot treat
    ''' anything as a double-click before that.
    ''' </summary>
    Dim gridMouseDownTime As Date
    ''' <summary>
    ''' Set in Load to Rows.Count - 1, which is -1 for an empty table, so the row-range checks in
    ''' the handlers then reject every row.
    ''' </summary>
    Dim m_intMAXTableRow As Integer = 0
    Dim m_strSearchDesc As String = ""
    Dim m_blnAutoAdjustColumnWidth As Boolean = False
    ''' <summary>
    ''' Only entries whose ColumnAdjustment is AutoColumnAdjustment trigger sizing, and only for
    ''' indexes below the grid's column count.
    ''' </summary>
    Dim SearchColumnGridStyleCollection As UserDefinedStruct.SearchGridColumnStyleCollection

    Dim m_strLangXMLFile As String = ""
    Dim m_strLangCode As String = "en-us"

    Private m_blnShowFormWithEffect As Boolean = True


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ' Implodes the form (shrinks and fades out).
    Private Sub ImplodeForm(ByVal frm As Form, Optional ByVal numSteps As Integer = 10, Optional ByVal stepDuration As Integer = 3)
        ' Only height and opacity shrink; left, top and width stay fixed, and Sleep blocks the UI
        ' thread for roughly numSteps times stepDuration milliseconds.
        Dim step_ As Integer
        Dim l As Integer
        Dim t As Integer
        Dim h As Integer
        Dim w As Integer

        Dim o As Double
        Dim hstep As Integer
        Dim wstep As Integer
        Dim ostep As Double

        ' Don't bother if the form is minimized.
        If frm.WindowState <> FormWindowState.Normal Then Exit Sub

        ' Save the form's original settings.
        l = frm.Left
        t = frm.Top
        h = frm.Height
        w = frm.Width
        o = frm.Opacity

        ' Calculate the height, width, and opacity adjustment at each step.
        hstep = h / numSteps
        ' Integer assignment from / rounds under Option Strict Off, so h=305 with 10 steps gives a
        ' step of 30 (30.5 rounds to even), not an exact tenth.
        wstep = w / numSteps
        ostep = o / numSteps

        ' Animate the form.
        For step_ = 1 To numSteps
            ' Change the form's bounds.
            h = h - hstep
            ' Opacity steps can undershoot zero through rounding, hence the clamp.
            o = o - ostep
            If o < 0 Then o = 0
            frm.SetBounds(l, t, w, h)
            frm.Opacity = o

            ' Pause.
            Sleep(stepDuration)
        Next step_
    End Sub

    ' Explodes the form (expands vertically and grows more opaque).
    Private Sub ExplodeForm(ByVal frm As Form, Optional ByVal numSteps As Integer = 12, Optional ByVal stepDuration As Integer = 3)
        ' Mirrors ImplodeForm, growing height from 0 and opacity from 0 up to their original
        ' values while width stays unchanged.
        Dim step_ As Integer
        Dim l As Integer
        Dim t As Integer
        Dim oldH As Integer
        Dim oldW As Integer
        Dim oldO As Double
        Dim h As Integer
        Dim w As Integer
        Dim o As Double

        Dim hstep As Integer
        Dim wstep As Integer
        Dim ostep As Double

        ' Don't bother if the form is minimized.
        If frm.WindowState <> FormWindowState.Normal Then Exit Sub

        ' Save the form's original settings.
        l = frm.Left
        t = frm.Top
        oldH = frm.Height
        oldW = frm.Width
        oldO = frm.Opacity

        ' Calculate the height, width, and opacity adjustment at each step.
        hstep = oldH / numSteps
        ' Rounding means the steps rarely sum to the original: oldH=350 over 12 steps gives 29 per
        ' step and 348 in total.
        wstep = oldW / numSteps
        ostep = oldO / numSteps

        ' Animate the form.
        o = 0 : h = 0
        ' The loop starts from zero height and full transparency, so the animation always grows
        ' from nothing to the saved size.
        w = frm.Width
        For step_ = 1 To numSteps
            h = h + hstep
            o = o + ostep
            If o > oldO Then o = oldO
            frm.SetBounds(l, t, w, h)
            frm.Opacity = o

            ' Pause.
            Sleep(stepDuration)
        Next step_

        ' Make sure everything is just right.
        frm.SetBounds(l, t, oldW, oldH)
        ' This final restore corrects the rounding drift, for example from 348 back to 350, and
        ' sets the exact original opacity.
        frm.Opacity = oldO
    End Sub

    Private Sub frmSearch_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not m_blnActiveDisplayed Then
            If m_blnShowFormWithEffect Then
                ' Runs after the form is already on screen, so it briefly collapses to zero height
                ' before growing back.
                ExplodeForm(Me, 12, 3)

            End If
            m_blnActiveDisplayed = True
        End If
    End Sub

    Private Sub frmSearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_blnShowFormWithEffect Then
            ' Plays while Closing is being handled, before the window is destroyed.
            ImplodeForm(Me, 10, 3)
        End If

    End Sub
    WriteOnly Property SearchDesc() As String
        Set(ByVal Value As String)
            m_strSearchDesc = Value
        End Set
    End Property
    ''' <summary>
    ''' Only read by Load and the LanguageCode setter; set it before LanguageCode if the file should
    ''' be used immediately.
    ''' </summary>
    Property LangCaptionFile() As String
        Get
            Return m_strLangXMLFile
        End Get
        Set(ByVal Value As String)
            m_strLangXMLFile = Value
        End Set
    End Property
    Property ShowFormWithEffect() As Boolean
        Get
            Return m_blnShowFormWithEffect
        End Get
        Set(ByVal Value As Boolean)
            m_blnShowFormWithEffect = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a non-empty code reloads every caption at once, from LangCaptionFile when that is
    ''' set, otherwise from the embedded resource.
    ''' </summary>
    Property LanguageCode() As String
        Get
            Return m_strLangCode
        End Get
        Set(ByVal Value As String)
            m_strLangCode = Value
            If Not m_strLangCode Is Nothing AndAlso Not m_strLangCode.Equals(String.Empty) Then
                If Not m_strLangXMLFile Is Nothing AndAlso Not m_strLangXMLFile.Equals(String.Empty) Then
                    GetControlsResourceText(m_strLangXMLFile)
                Else
                    GetControlsResourceText()
                End If

            End If

        End Set

    End Property
    ''' <summary>
    ''' Load reads this to choose AutoSizeTable (all columns) over CheckAutoSizeCols (only the
    ''' styled columns).
    ''' </summary>
    WriteOnly Property AutoAjustColumnWidth() As Boolean
        Set(ByVal Value As Boolean)
            m_blnAutoAdjustColumnWidth = Value

        End Set
    End Property
    ReadOnly Property SelectedRow() As Integer
        Get
            Return m_intSelectedRow
        End Get
    End Property
    ''' <summary>
    ''' Sizing is attempted immediately, but if no DataTable is bound yet, CheckAutoSizeCols
    ''' swallows the failure; Load tries again later.
    ''' </summary>
    WriteOnly Property SearchColumnGridStylesCollection() As UserDefinedStruct.SearchGridColumnStyleCollection
        Set(ByVal Value As UserDefinedStruct.SearchGridColumnStyleCollection)
            SearchColumnGridStyleCollection = Value
            CheckAutoSizeCols()

        End Set

    End Property
    Public Sub GetControlsResourceText()
        Dim objLangCapXML As LangCapXML
        ' Nothing is returned when the resource is absent; the Close below is null-guarded for
        ' that case.
        Dim objStream As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream(m_cstrLangCaptionResourcesName)
        ' LangCapXML writes the captions into this form and its tooltips, using the current
        ' language code.
        objLangCapXML = New LangCapXML(objStream, m_strLangCode)
        With objLangCapXML
            .FormObject = Me
            .ToolTipControl = ttpSearch
            .LoadControlResourceText()
        End With
        objLangCapXML = Nothing

        If Not objStream Is Nothing Then objStream.Close()
        objStream = Nothing

    End Sub
    Public Sub GetControlsResourceText(ByVal strXMLFile As String)
        ' Same loading as the resource overload, but reads the given XML path instead of the
        ' embedded stream.
        Dim objLangCapXML As LangCapXML = New LangCapXML(strXMLFile, m_strLangCode)
        With objLangCapXML
            .FormObject = Me
            .ToolTipControl = ttpSearch
            .LoadControlResourceText()
        End With
        objLangCapXML = Nothing

    End Sub
    Private Sub frmSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            Cursor = Cursors.AppStarting
            Me.AcceptButton = btnOK
            ' Captions are loaded here from the embedded resource on every load, then from
            ' LangCaptionFile when it is set.
            GetControlsResourceText()
            ' Texts found in the external file override those just loaded from the resource.
            If Not m_strLangXMLFile Is Nothing AndAlso Not m_strLangXMLFile.Equals(String.Empty) Then GetControlsResourceText(m_strLangXMLFile)
            If Not m_strSearchDesc.Equals(String.Empty) Then
                lblSearch.Text = m_strSearchDesc

            End If
            ' DataSource must already be a DataTable; otherwise the exception is swallowed, the
            ' remaining setup is skipped, and only the cursor reset in Finally runs.
            dgSearch.Enabled = CType(dgSearch.DataSource, DataTable).Rows.Count > 0
            m_intMAXTableRow = CType(dgSearch.DataSource, DataTable).Rows.Count - 1
            If m_blnAutoAdjustColumnWidth Then
                Call AutoSizeTable()

            Else
                ' Without the global auto-size option, only the styled columns are auto-sized.
                CheckAutoSizeCols()
            End If
            Cursor = Cursors.Default
        Catch ex As Exception

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub ClearSelectedRow()
        Dim intTableRowCount As Integer
        Dim intLoop As Integer

        ' Errors from unselecting are swallowed, so a failure part-way leaves the earlier rows
        ' already unselected.
        intTableRowCount = CType(dgSearch.DataSource, DataTable).Rows.Count
        Try

            For intLoop = 0 To intTableRowCount
                dgSearch.UnSelect(intLoop)
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Column-major scan: column 0 is searched through every row before column 1, so a match in
    ''' column 0 at row 5 beats a match in column 1 at row 0.
    ''' </summary>
    Private Sub SearchGridContent(ByVal strSearch As String)
        Dim intColCount As Integer
        Dim intRowCount As Integer
        Dim intCol As Integer
        Dim intRow As Integer
        Dim blnFound As Boolean = False
        Dim dtResult As DataTable
        Dim intFoundRow As Integer = -1

        intColCount = CType(dgSearch.DataSource, DataTable).Columns.Count
        intRowCount = CType(dgSearch.DataSource, DataTable).Rows.Count
        Try
            dtResult = CType(dgSearch.DataSource, DataTable)
            If dtResult.Rows.Count > 0 Then
                For intCol = 0 To intColCount - 1
                    For intRow = 0 To intRowCount - 1

                        ' Both sides are uppercased and trimmed; an empty search text matches the
                        ' first cell, so clearing the box selects row 0 of a non-empty table.
                        If GetDBFieldString(dtResult.Rows(intRow)(intCol)).ToUpper.Trim.StartsWith(strSearch.ToUpper.Trim) Then
                            intFoundRow = intRow
                            blnFound = True
                            Exit For
                        End If
                    Next
                    If blnFound Then
                        Exit For
                    End If

                Next
            End If

            ' Previous highlights are cleared even when nothing matches, leaving no highlighted
            ' row and SelectedRow at -1.
            Call ClearSelectedRow()
            If blnFound Then
                dgSearch.Select(intFoundRow)
                ' Moving the current row fires CurrentCellChanged, which leaves the text alone
                ' because txtSearch has focus while the user types.
                dgSearch.CurrentRowIndex = intFoundRow
                m_intSelectedRow = intFoundRow
            Else
                m_intSelectedRow = -1
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Prefers the first highlighted row and falls back to the current cell's row; a row number at
    ''' or past Rows.Count, such as the grid's new-row line, gives -1, as does any exception.
    ''' </summary>
    Private Function FindSelectedRow() As Integer
        Dim intRowCount As Integer
        Dim intRow As Integer
        Dim intReturnRow As Integer = -1

        intRowCount = CType(dgSearch.DataSource, DataTable).Rows.Count
        Try
            For intRow = 0 To intRowCount - 1
                If dgSearch.IsSelected(intRow) Then
                    intReturnRow = intRow
                    Exit For

                End If

            Next
            If intReturnRow < 0 Then
                With dgSearch.CurrentCell
                    intReturnRow = .RowNumber
                    If intReturnRow >= intRowCount Then
                        intReturnRow = -1

                    End If
                End With
            End If
        Catch ex As Exception
            intReturnRow = -1
        End Try

        Return intReturnRow

    End Function
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The dialog closes with OK even when no row resolves, so the caller must still test
        ' SelectedRow.
        m_intSelectedRow = FindSelectedRow()
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' The copied text does not start a search, because txtSearch_TextChanged only searches while
    ''' the box has focus.
    ''' </summary>
    Private Sub dgSearch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgSearch.MouseUp
        Dim intCurrRow As Integer
        Try

            intCurrRow = dgSearch.CurrentCell.RowNumber
            If intCurrRow >= 0 And intCurrRow <= m_intMAXTableRow Then
                txtSearch.Text = GetDBFieldString(dgSearch(intCurrRow, 0))
            End If



        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgSearch.KeyDown
        Dim intCurrRow As Integer
        Try

            intCurrRow = dgSearch.CurrentCell.RowNumber
            ' Shows the current row's first column in the text box before the key is handled.
            If intCurrRow >= 0 And intCurrRow <= m_intMAXTableRow Then
                txtSearch.Text = GetDBFieldString(dgSearch(intCurrRow, 0))
            End If
            Select Case e.KeyCode
                Case Keys.Enter
                    m_intSelectedRow = FindSelectedRow()
                    ' Enter only accepts when a row resolves; otherwise the dialog stays open.
                    If m_intSelectedRow >= 0 Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK

                    End If
            End Select


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Leaving the grid records the resolved row, so OK or an outside caller sees the last grid
    ''' choice.
    ''' </summary>
    Private Sub dgSearch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSearch.Leave
        Try
            m_intSelectedRow = FindSelectedRow()
            If m_intSelectedRow >= 0 And m_intSelectedRow <= m_intMAXTableRow Then
                txtSearch.Text = GetDBFieldString(dgSearch(m_intSelectedRow, 0))

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Has a KeyDown handler signature but no Handles clause in this class, so it only runs if it
    ''' is attached to an event with AddHandler.
    ''' </summary>
    Public Sub TextBoxKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim intCurrRow As Integer
        Try

            intCurrRow = dgSearch.CurrentCell.RowNumber
            Select Case e.KeyCode
                Case Keys.Enter
                    m_intSelectedRow = FindSelectedRow()
                    If m_intSelectedRow >= 0 Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        ' Marks the key as handled so the Enter press is not processed further.
                        e.Handled = True
                        Exit Sub
                    End If
                Case Else
                    ' Any other key copies column 0 of the current row into txtSearch; if
                    ' txtSearch has focus, that change triggers a search again.
                    If intCurrRow >= 0 And intCurrRow <= m_intMAXTableRow Then
                        txtSearch.Text = GetDBFieldString(dgSearch(intCurrRow, 0))
                    End If

            End Select


        Catch ex As Exception

        End Try


    End Sub

    Private Sub dgSearch_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSearch.DoubleClick
        Try

            m_intSelectedRow = FindSelectedRow()
            If m_intSelectedRow >= 0 And m_intSelectedRow <= m_intMAXTableRow Then
                txtSearch.Text = GetDBFieldString(dgSearch(m_intSelectedRow, 0))
                Me.DialogResult = Windows.Forms.DialogResult.OK

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same acceptance rule as dgSearch_DoubleClick, exposed publicly so it can be attached to
    ''' another control's DoubleClick.
    ''' </summary>
    Public Sub TextBoxDoubleClickHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            m_intSelectedRow = FindSelectedRow()
            If m_intSelectedRow >= 0 And m_intSelectedRow <= m_intMAXTableRow Then
                txtSearch.Text = GetDBFieldString(dgSearch(m_intSelectedRow, 0))
                Me.DialogResult = Windows.Forms.DialogResult.OK

            End If
        Catch ex As Exception

        End Try
    End Sub
    Public Sub TextBoxMouseDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' Treats this press as a double-click when it comes within the system double-click
            ' interval after the last grid mouse-down recorded by dgSearch_MouseDown.
            If Date.Now < gridMouseDownTime.AddMilliseconds(SystemInformation.DoubleClickTime) Then
                m_intSelectedRow = FindSelectedRow()
                If m_intSelectedRow >= 0 And m_intSelectedRow <= m_intMAXTableRow Then
                    txtSearch.Text = GetDBFieldString(dgSearch(m_intSelectedRow, 0))
                    Me.DialogResult = Windows.Forms.DialogResult.OK

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub dgSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgSearch.MouseDown
        gridMouseDownTime = Date.Now


    End Sub
    ''' <summary>
    ''' Exceptions, including a missing style collection or an unbound grid, are swallowed, so a
    ''' call made before setup does nothing.
    ''' </summary>
    Public Sub CheckAutoSizeCols()
        Dim objColGridStyle As UserDefinedStruct.SearchGridColumnStyle
        Dim intLoop As Integer
        Dim intSearchColGridStyleCount As Integer
        Dim intDGCount As Integer

        Try
            intSearchColGridStyleCount = SearchColumnGridStyleCollection.Count
            intDGCount = CType(dgSearch.DataSource, DataTable).Columns.Count
            If intSearchColGridStyleCount > 0 Then
                For intLoop = 0 To intSearchColGridStyleCount - 1
                    If intLoop < intDGCount Then
                        objColGridStyle = SearchColumnGridStyleCollection(intLoop)
                        If objColGridStyle.ColumnAdjustment = UserDefinedStruct.enumColumnAdjustment.AutoColumnAdjustment Then
                            AutoSizeCol(intLoop)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception

        End Try

    End Sub
    Public Sub AutoSizeTable()
        Dim intColCount As Integer
        Dim intIndex As Integer

        Try
            intColCount = CType(dgSearch.DataSource, DataTable).Columns.Count
            For intIndex = 0 To intColCount - 1
                AutoSizeCol(intIndex)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The range is inclusive, so AutoSizeCols(0, 2) sizes three columns.
    ''' </summary>
    Public Sub AutoSizeCols(ByVal start As Integer, ByVal finish As Integer)
        Dim intIndex As Integer

        Try

            For intIndex = start To finish
                AutoSizeCol(intIndex)
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Sets the column width to the widest cell text plus 2 pixels: a widest measured width of 87.4
    ''' becomes 89.4, which rounds to 89 when stored in the Integer Width.
    ''' </summary>
    Public Sub AutoSizeCol(ByVal col As Integer)
        Dim strTableName As String
        Dim rowcount As Integer
        Dim i As Integer
        Dim maxw As Single
        Dim objGraphics As Graphics

        Dim objStringF As StringFormat
        Dim sf As SizeF
        Try
            strTableName = CType(dgSearch.DataSource, DataTable).TableName

            rowcount = CType(dgSearch.DataSource, DataTable).Rows.Count
            objGraphics = Graphics.FromHwnd(dgSearch.Handle)
            ' NoWrap with a 500-pixel layout width measures each value as a single line.
            objStringF = New StringFormat(StringFormatFlags.FitBlackBox Or StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)

            For i = 0 To rowcount - 1
                sf = objGraphics.MeasureString(dgSearch(i, col).ToString(), dgSearch.Font, 500, objStringF)
                If sf.Width + 2 > maxw Then maxw = sf.Width + 2

            Next

            ' Needs a table style named after the DataTable's TableName; without one, the
            ' exception is swallowed and no width changes. An empty table gives width 0.
            dgSearch.TableStyles(strTableName).GridColumnStyles(col).Width = maxw
        Catch ex As Exception

        Finally
            ' The Graphics and StringFormat are disposed even when measuring fails.
            If Not objGraphics Is Nothing Then objGraphics.Dispose()
            If Not objStringF Is Nothing Then objStringF.Dispose()
        End Try

    End Sub

    Private Sub dgSearch_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSearch.CurrentCellChanged
        Dim intCurrRow As Integer

        Try

            intCurrRow = dgSearch.CurrentCell.RowNumber
            If intCurrRow >= 0 And intCurrRow <= m_intMAXTableRow Then
                ' Skipped while the user types, so the row selected by SearchGridContent does not
                ' overwrite the text being typed.
                If Not txtSearch.Focused Then
                    txtSearch.Text = GetDBFieldString(dgSearch(intCurrRow, 0))
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown

    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Try

            ' Programmatic updates from the grid handlers happen while the box lacks focus, so
            ' this check stops them from starting another search.
            If txtSearch.Focused Then
                Call SearchGridContent(txtSearch.Text)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
