Imports SearchFormClass
Imports UserDefinedStruct

Public Class SearchFormTests

    ''' <summary>
    ''' Three customers, so B02 Bob is row 1 and B03 Brian is row 2. The second style names its
    ''' column by the position "1", which the first test sees mapped to Name.
    ''' </summary>
    Private Shared Function NewSearchForm() As SearchForm
        Dim dt As New DataTable("Customers")
        dt.Columns.Add("Code", GetType(String))
        dt.Columns.Add("Name", GetType(String))
        dt.Rows.Add("A01", "Alice")
        dt.Rows.Add("B02", "Bob")
        dt.Rows.Add("B03", "Brian")
        Dim styles As New SearchGridColumnStyleCollection
        styles.Add(New SearchGridColumnStyle("Code", "Customer code", HorizontalAlignment.Left, enumColumnAdjustment.UserDefinedColumnAdjustment, 70))
        styles.Add(New SearchGridColumnStyle("1", "Customer name", HorizontalAlignment.Left, enumColumnAdjustment.UserDefinedColumnAdjustment, 150))
        Dim sf As New SearchForm
        sf.ShowMSG = False
        sf.ShowSearchFormWithEffect = False
        sf.SearchTable = dt
        sf.AddTableStyleColumn(styles)
        Return sf
    End Function

    ''' <summary>
    ''' Same lookup as in the criteria tests: a nested search that takes the first match.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' The first tick runs the action on the shown dialog; if the dialog is still open on the next
    ''' tick, Abort closes it. Returns whatever row ShowSearchForm gives back.
    ''' </summary>
    Private Shared Function ShowWith(ByVal sf As SearchForm, ByVal act As Action(Of Form)) As Integer
        Dim t As New Timer With {.Interval = 300}
        Dim blnActed As Boolean = False
        AddHandler t.Tick, Sub()
                               If blnActed Then
                                   sf.SearchFormObject.DialogResult = DialogResult.Abort
                               Else
                                   blnActed = True
                                   act(sf.SearchFormObject)
                               End If
                           End Sub
        t.Start()
        ' ShowSearchForm returns the chosen row index, or -1 after Cancel, as
        ' CancelReturnsMinusOne checks.
        Dim intRow As Integer = sf.ShowSearchForm()
        t.Dispose()
        Return intRow
    End Function

    <Fact>
    Public Sub TypedTextPicksTheFirstMatchingRow()
        Dim sf As SearchForm = NewSearchForm()
        Dim cols As GridColumnStylesCollection = Nothing
        Dim log As String = ""
        Dim intRow As Integer = ShowWith(sf, Sub(frm)
                                                 cols = Find(Of DataGrid)(frm, "dgSearch").TableStyles(0).GridColumnStyles
                                                 Dim txt As TextBox = Find(Of TextBox)(frm, "txtSearch")
                                                 txt.Focus()
                                                 ' Only "Brian" begins with "br" in either column
                                                 ' when case is ignored, so row 2 is expected; "Bob"
                                                 ' shares just the "B".
                                                 TypeText(txt, "br")
                                                 log = txt.Text
                                                 Find(Of Button)(frm, "btnOK").PerformClick()
                                             End Sub)
        Assert.Equal(2, cols.Count)
        Assert.Equal("Customer name", cols(1).HeaderText)
        Assert.Equal("Name", cols(1).MappingName)
        Assert.Equal(150, cols(1).Width)
        ' The typed text stays as typed and is not completed to the matched value.
        Assert.Equal("br", log)
        Assert.Equal(2, intRow)
    End Sub

    <Fact>
    Public Sub EnterOnACellReturnsItsRow()
        Dim sf As SearchForm = NewSearchForm()
        Dim intRow As Integer = ShowWith(sf, Sub(frm)
                                                 Dim grid As DataGrid = Find(Of DataGrid)(frm, "dgSearch")
                                                 grid.Focus()
                                                 ' Row 1, column 1 is Bob's name, so Enter returns
                                                 ' row 1.
                                                 grid.CurrentCell = New DataGridCell(1, 1)
                                                 PressKey(frm.ActiveControl, Keys.Enter)
                                             End Sub)
        Assert.Equal(1, intRow)
    End Sub

    <Fact>
    Public Sub CancelReturnsMinusOne()
        Dim sf As SearchForm = NewSearchForm()
        Assert.Equal(-1, ShowWith(sf, Sub(frm) Find(Of Button)(frm, "btnCancel").PerformClick()))
    End Sub

    <Fact>
    Public Sub AutoAdjustFitsEveryColumnToItsText()
        Dim sf As SearchForm = NewSearchForm()
        Dim intWidths() As Integer = Nothing
        sf.AutoAdjustAllColumnWidth = True
        ShowWith(sf, Sub(frm)
                         intWidths = Find(Of DataGrid)(frm, "dgSearch").TableStyles(0).GridColumnStyles.Cast(Of DataGridColumnStyle)().Select(Function(c) c.Width).ToArray()
                         Find(Of Button)(frm, "btnCancel").PerformClick()
                     End Sub)
        ' The styles ask for 70 and 150 pixels, so widths between 10 and 60 show the auto-fit
        ' replaced both with sizes taken from the short texts.
        Assert.All(intWidths, Sub(w) Assert.InRange(w, 10, 60))
    End Sub

    <Fact>
    Public Sub CaptionFileOfTheCallerNamesTheDialog()
        Dim strFile As String = Path.GetTempFileName()
        Dim strCaption As String = Nothing
        ' One caption row whose container and identity are frmSearch, the search dialog's own
        ' name, sets its title.
        File.WriteAllText(strFile, "<LangCapDS><langcaption><LangCode>en-us</LangCode><ContainerName>frmSearch</ContainerName><IdentityName>frmSearch</IdentityName><TextMSG>Find a customer</TextMSG><ToolTip /></langcaption></LangCapDS>")
        Dim sf As SearchForm = NewSearchForm()
        sf.LangCapXMLFile = strFile
        sf.LanguageCode = "en-us"
        ShowWith(sf, Sub(frm)
                         strCaption = frm.Text
                         Find(Of Button)(frm, "btnCancel").PerformClick()
                     End Sub)
        File.Delete(strFile)
        Assert.Equal("Find a customer", strCaption)
    End Sub

    <Fact>
    Public Sub DisposedSearchLeavesTheTableDeletable()
        Dim dt As New DataTable("Customers")
        dt.Columns.Add("Code", GetType(String))
        dt.Rows.Add("A01")
        ' AcceptChanges makes the row Unchanged, so Delete marks it Deleted instead of removing an
        ' Added row outright.
        dt.AcceptChanges()
        Dim sf As New SearchForm
        sf.SearchTable = dt
        sf.Dispose()
        dt.Rows(0).Delete()
        Assert.Equal(DataRowState.Deleted, dt.Rows(0).RowState)
    End Sub

    <Fact>
    Public Sub KeyTrapColumnWritesTheTypedText()
        Dim dt As New DataTable("T")
        Dim grid As New DataGrid
        Dim ts As New DataGridTableStyle With {.MappingName = "T"}
        Dim col As New DataGridKeyTrapTextBoxColumn With {.MappingName = "Code"}
        Dim frm As New Form
        dt.Columns.Add("Code", GetType(String))
        dt.Rows.Add("A01")
        dt.Rows.Add("B02")
        ts.GridColumnStyles.Add(col)
        grid.TableStyles.Add(ts)
        grid.DataSource = dt
        frm.Controls.Add(grid)
        AddHandler frm.Shown, Sub()
                                  grid.Focus()
                                  ' Row 1, column 0 holds "B02", and the text typed into the
                                  ' column's key-trap box replaces it.
                                  grid.CurrentCell = New DataGridCell(1, 0)
                                  TypeText(col.KeyTrapTextBox, "Z")
                                  ' Moving to another cell ends the edit, which writes "Z" into
                                  ' row 1 while row 0 keeps "A01".
                                  grid.CurrentCell = New DataGridCell(0, 0)
                                  ' Closing from Shown makes ShowDialog return once the steps are
                                  ' done.
                                  frm.DialogResult = DialogResult.Cancel
                              End Sub
        frm.ShowDialog()
        Assert.Equal("A01|Z", String.Join("|", dt.Rows(0)(0), dt.Rows(1)(0)))
    End Sub

End Class
