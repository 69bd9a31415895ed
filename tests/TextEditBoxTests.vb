Imports NumberRounding
Imports TextEditBoxControl
Imports UserDefinedStruct
Imports UserDefineEnum

Public Class TextEditBoxTests

    ' Hosts the box on a form with a second control, runs the steps once the form is shown and
    ' closes it; a step's failure is thrown again here.
    Private Shared Sub RunOnForm(ByVal tb As TextEditBox, ByVal act As Action(Of TextBox, Button))
        Dim frm As New Form
        ' The second control gives focus somewhere to go, so leaving the box raises its
        ' validation.
        Dim btnOther As New Button With {.Top = 60}
        Dim failure As Exception = Nothing
        tb.ShowErrorMessage = False
        frm.Controls.Add(tb)
        frm.Controls.Add(btnOther)
        AddHandler frm.Shown, Sub()
                                  Try
                                      ' txtEdit is the box's inner TextBox, looked up by name
                                      ' among its child controls.
                                      act(CType(tb.Controls("txtEdit"), TextBox), btnOther)
                                  Catch ex As Exception
                                      failure = ex
                                  End Try
                                  ' With validation off, a box still holding an invalid value
                                  ' cannot keep the form from closing.
                                  frm.AutoValidate = AutoValidate.Disable
                                  frm.DialogResult = DialogResult.Cancel
                              End Sub
        frm.ShowDialog()
        frm.Dispose()
        If failure IsNot Nothing Then Throw failure
    End Sub

    ' Types into the box and leaves it, which runs its validation.
    Private Shared Sub EnterAndLeave(ByVal txt As TextBox, ByVal btnOther As Button, ByVal strText As String)
        txt.Focus()
        txt.Text = strText
        btnOther.Focus()
    End Sub

    ' Enters the text into a new box of the style and leaves it; gives the validation message.
    Private Shared Function MessageAfterLeaving(ByVal enumStyle As enumTextStyle, ByVal strText As String, Optional ByVal blnNullable As Boolean = True) As String
        Dim tb As New TextEditBox
        tb.EditTextStyle = enumStyle
        tb.IsAllowNullable = blnNullable
        RunOnForm(tb, Sub(txt, btnOther) EnterAndLeave(txt, btnOther, strText))
        Return tb.LastValidateErrorMSG
    End Function

    <Fact>
    Public Sub NumericFormatsOnLeaveAndRejectsText()
        Dim tb As New TextEditBox
        Dim strEventMSG As String = ""
        tb.EditTextStyle = enumTextStyle.Numeric
        tb.OutputFormatPattern = "#,##0.00"
        ' The event argument carries the same message that is later read from
        ' LastValidateErrorMSG.
        AddHandler tb.OnTextEditBoxValidatingError, Sub(s, e) strEventMSG = e.ErrorMessage
        RunOnForm(tb, Sub(txt, btnOther)
                          EnterAndLeave(txt, btnOther, "1234.5")
                          ' 1234.5 written with #,##0.00 gets a group separator and two decimals:
                          ' 1,234.50.
                          Assert.Equal("1,234.50", txt.Text)
                          EnterAndLeave(txt, btnOther, "12a")
                          ' A rejected value keeps focus in the box instead of letting it move to
                          ' the button.
                          Assert.True(txt.Focused)
                      End Sub)
        Assert.Equal("The value is not a number.", strEventMSG)
        Assert.Equal("The value is not a number.", tb.LastValidateErrorMSG)
    End Sub

    <Fact>
    Public Sub EachStyleRejectsInputWithItsMessage()
        Assert.Equal("Only digits are allowed.", MessageAfterLeaving(enumTextStyle.Digit, "1x"))
        ' Month 13 and day 45 make the date invalid.
        Assert.Equal("The value is not a date.", MessageAfterLeaving(enumTextStyle.DateStyle, "2020-13-45"))
        Assert.Equal("The value is not a time.", MessageAfterLeaving(enumTextStyle.TimeStyle, "ab:cd"))
        ' Empty input is rejected only when the box is not nullable. The next line, nullable by
        ' default here, gives no message.
        Assert.Equal("A value is required.", MessageAfterLeaving(enumTextStyle.AlphaNumeric, "", False))
        Assert.Equal("", MessageAfterLeaving(enumTextStyle.AlphaNumeric, ""))
    End Sub

    <Fact>
    Public Sub DateIsWrittenInTheOutputPattern()
        Dim tb As New TextEditBox
        tb.EditTextStyle = enumTextStyle.DateStyle
        tb.OutputFormatPattern = "yyyy-MM-dd"
        RunOnForm(tb, Sub(txt, btnOther)
                          ' A long date in words is accepted and rewritten with yyyy-MM-dd, and
                          ' DateTimeValue holds the parsed date.
                          EnterAndLeave(txt, btnOther, "3 February 2020")
                          Assert.Equal("2020-02-03", txt.Text)
                      End Sub)
        Assert.Equal(New Date(2020, 2, 3), tb.DateTimeValue)
    End Sub

    <Fact>
    Public Sub NumRoundRoundsBeforeFormatting()
        Dim tb As New TextEditBox
        tb.EditTextStyle = enumTextStyle.Numeric
        tb.OutputFormatPattern = "0.00"
        ' 2.41 rounded up by this NumRound gives 2.5, which 0.00 writes as 2.50; unrounded it
        ' would show 2.41.
        tb.NumberRoundingClass = New NumRound(RoundingPolicy.RoundUp, 1, 5, RoundBehaviour.SimpliedRound)
        tb.IsUseDefinedRoundingClass = True
        RunOnForm(tb, Sub(txt, btnOther)
                          EnterAndLeave(txt, btnOther, "2.41")
                          Assert.Equal("2.50", txt.Text)
                      End Sub)
    End Sub

    <Fact>
    Public Sub PadLeftFillsToTheMaximumLength()
        Dim tb As New TextEditBox
        tb.TextBoxMAXLength = 6
        tb.PadChar = "0"
        tb.OutputPadding = enumPadding.PadLeft
        RunOnForm(tb, Sub(txt, btnOther)
                          ' 42 has two characters, so four pad characters fill it up to the
                          ' maximum of six.
                          EnterAndLeave(txt, btnOther, "42")
                          Assert.Equal("000042", txt.Text)
                      End Sub)
    End Sub

    ''' <summary>
    ''' Prices 1.5, 0.25 and 3.0 let the layout tests show the 0.00 and 0.000 formats.
    ''' </summary>
    Private Shared Function ItemTable() As DataTable
        Dim dt As New DataTable("Items")
        dt.Columns.Add("Code", GetType(String))
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Price", GetType(Double))
        dt.Rows.Add("A01", "Apple", 1.5)
        dt.Rows.Add("B02", "Banana", 0.25)
        dt.Rows.Add("C03", "Cherry", 3.0)
        Return dt
    End Function

    Private Shared Function LookupBox() As TextEditBox
        Dim tb As New TextEditBox
        Dim styles As New SearchGridColumnStyleCollection
        ' The mapping "0" picks the first column, Code, by position, while "Name" picks its column
        ' by name.
        styles.Add(New SearchGridColumnStyle("0", "Code", HorizontalAlignment.Left, enumColumnAdjustment.UserDefinedColumnAdjustment, 60, "", True))
        styles.Add(New SearchGridColumnStyle("Name", "Name", HorizontalAlignment.Left, enumColumnAdjustment.UserDefinedColumnAdjustment, 120, "", True, True))
        tb.AllowSearchOrFileDialogFunction = enumSearchableField.IsSearchable
        tb.HasDescriptionField = True
        tb.DataSourceType = enumDataSourceType.DataTable
        tb.DataSource = ItemTable()
        tb.SearchColumnStyleCollection = styles
        ' The {%Column%} tokens are replaced from the matched row, with any format after the colon
        ' applied, as "Banana (0.25)" shows.
        tb.TextEditBoxOutputLayout = "{%Code%}"
        tb.LabelDescOutputLayout = "{%Name%} ({%Price:0.00%})"
        tb.WhetherValidateSearchRecord = True
        Return tb
    End Function

    <Fact>
    Public Sub LookupFillsTextAndDescriptionAndRejectsUnknownCode()
        Dim tb As TextEditBox = LookupBox()
        RunOnForm(tb, Sub(txt, btnOther)
                          ' Lower-case "b02" finds the B02 row and is written back in its stored
                          ' case.
                          EnterAndLeave(txt, btnOther, "b02")
                          Assert.Equal("B02", txt.Text)
                          Assert.Equal("Banana (0.25)", tb.LabelText)
                          ' A named output column after a numeric one is searched too, and a
                          ' description column shows its value in its format.
                          tb.LabelDescOutputLayout = ""
                          tb.SearchColumnStyleCollection.Add(New SearchGridColumnStyle("Price", "Price", HorizontalAlignment.Right, enumColumnAdjustment.UserDefinedColumnAdjustment, 60, "0.000", False, True))
                          ' "cherry" is not a code, so the row is found by its name, and the box
                          ' is filled from {%Code%} with C03.
                          EnterAndLeave(txt, btnOther, "cherry")
                          Assert.Equal("C03", txt.Text)
                          ' With the layout emptied, the description columns are joined with a
                          ' space: the name, then 3.0 written in 0.000.
                          Assert.Equal("Cherry 3.000", tb.LabelText)
                          EnterAndLeave(txt, btnOther, "Z99")
                          ' An unknown code clears the description and leaves the error message
                          ' that is read after the form closes.
                          Assert.Equal("", tb.LabelText)
                      End Sub)
        Assert.Equal("No record has this value.", tb.LastValidateErrorMSG)
    End Sub

    <Fact>
    Public Sub FileDialogModeListsFilesAndRejectsMissingOne()
        Dim strFile As String = Path.GetTempFileName()
        Dim strMissing As String = strFile & ".missing"
        Dim tb As New TextEditBox
        tb.AllowSearchOrFileDialogFunction = enumSearchableField.OpenFileDialog
        tb.ShowErrorIndicator = False
        Try
            RunOnForm(tb, Sub(txt, btnOther)
                              Dim btnSearch As Control = tb.Controls("btnSearch")
                              Dim t As New Timer With {.Interval = 300}
                              ' The search button must lie wholly inside the box: its right edge
                              ' is at least its own width and at most the box's width.
                              Assert.InRange(btnSearch.Right, btnSearch.Width, tb.Width)
                              EnterAndLeave(txt, btnOther, strFile)
                              ' A single existing path becomes the only entry of FileNameList.
                              Assert.Equal(New String() {strFile}, tb.FileNameList.Cast(Of String)().ToArray())
                              ' Cancelling the file dialog leaves the box as it was.
                              AddHandler t.Tick, Sub()
                                                     ' OpenForms is copied first, since closing forms
                                                     ' while looping over it may change the collection.
                                                     For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                         If frm.Modal AndAlso frm IsNot tb.FindForm() Then frm.DialogResult = DialogResult.Cancel
                                                     Next
                                                 End Sub
                              t.Start()
                              ' The tick cancels the dialog opened by the click, and the timer is
                              ' disposed once the click returns.
                              CType(btnSearch, Button).PerformClick()
                              t.Dispose()
                              Assert.Equal(strFile, txt.Text)
                              ' Paths are separated by a semicolon; the message names the missing
                              ' second path followed by " :- The file does not exist."
                              EnterAndLeave(txt, btnOther, strFile & ";" & strMissing)
                          End Sub)
            Assert.Equal(strMissing & " :- The file does not exist.", tb.LastValidateErrorMSG)
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub SearchButtonRunsCriteriaAndGridIntoTheBox()
        Dim tb As TextEditBox = LookupBox()
        Dim strCriteria As String = ""
        ' The criteria dialog shown by the search button fills this query's value with C%, and the
        ' event reports both operator and value.
        tb.SearchQueryCollection.Add(New SearchColumnQuery("Code", "Code", "LIKE"))
        AddHandler tb.OnSearchCriteriaActiviated, Sub(s, e) strCriteria = e.SearchColumnQueries.Item(0).QueryOperator & " " & e.SearchColumnQueries.Item(0).QueryValue
        RunOnForm(tb, Sub(txt, btnOther)
                          Dim t As New Timer With {.Interval = 200}
                          Dim intTicks As Integer = 0
                          AddHandler t.Tick, Sub()
                                                 intTicks += 1
                                                 For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                     ' After 25 ticks, about five seconds, every modal
                                                     ' form is aborted so a stuck dialog cannot hang the
                                                     ' test.
                                                     If intTicks > 25 AndAlso frm.Modal Then frm.DialogResult = DialogResult.Abort
                                                     If frm.Name = "frmQueryCriteria" AndAlso frm.Visible Then
                                                         ' Row 0, column 2 is the value cell of the Code
                                                         ' query.
                                                         CType(frm.Controls.Find("dgCriteria", True)(0), DataGrid)(0, 2) = "C%"
                                                         CType(frm.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                     ElseIf frm.Name = "frmSearch" AndAlso frm.Visible Then
                                                         ' Stopping first keeps later ticks from typing into
                                                         ' the search form again while it closes.
                                                         t.Stop()
                                                         Dim txtSearch As Control = frm.Controls.Find("txtSearch", True)(0)
                                                         txtSearch.Focus()
                                                         ' Only C03 and Cherry begin with c, so OK returns
                                                         ' that row.
                                                         TypeText(txtSearch, "c")
                                                         CType(frm.Controls.Find("btnOK", True)(0), Button).PerformClick()
                                                     End If
                                                 Next
                                             End Sub
                          t.Start()
                          CType(tb.Controls("btnSearch"), Button).PerformClick()
                          t.Dispose()
                          Assert.Equal("C03", txt.Text)
                          Assert.Equal("Cherry (3.00)", tb.LabelText)
                      End Sub)
        Assert.Equal("LIKE C%", strCriteria)
        ' The finished search no longer holds the table's rows back from deletion.
        Dim dt As DataTable = CType(tb.DataSource, DataTable)
        dt.AcceptChanges()
        dt.Rows(0).Delete()
        Assert.Equal(DataRowState.Deleted, dt.Rows(0).RowState)
    End Sub

    <Fact>
    Public Sub InnerEventsArePassedOnUnderTheirOwnNames()
        Dim tb As New TextEditBox
        Dim strRaised As String = ""
        AddHandler tb.TextEditBoxTextAutoSizeChanged, Sub(s, e) strRaised &= "AutoSize "
        AddHandler tb.TextEditBoxTextAcceptsTabChanged, Sub(s, e) strRaised &= "AcceptsTab "
        AddHandler tb.LabelDescriptionTextChanged, Sub(s, e) strRaised &= "LabelText "
        ' Mono's TextBox never raises AutoSizeChanged, so its handler is called as the event would.
        GetType(TextEditBox).GetMethod("txtEdit_AutoSizeChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tb, New Object() {tb.Controls("txtEdit"), EventArgs.Empty})
        ' Flipping the current value ensures the property really changes, so its event is raised.
        tb.TextBoxAcceptsTab = Not tb.TextBoxAcceptsTab
        tb.LabelText = "described"
        ' The handlers append in call order, so the exact string also checks that each event fired
        ' once.
        Assert.Equal("AutoSize AcceptsTab LabelText ", strRaised)
    End Sub

End Class
