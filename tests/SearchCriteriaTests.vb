Imports System.Reflection
Imports SearchCriteriaClass
Imports UserDefinedStruct

Public Class SearchCriteriaTests

    ''' <summary>
    ''' Puts the field name into both of the first two constructor arguments, "=" as the operator
    ''' and strDefault as the starting value, so Qty's "5" comes back as "= 5". With blnAllowChange
    ''' False, the Code row gets no operator combo, as the OK test checks.
    ''' </summary>
    Private Shared Function NewQuery(ByVal strField As String, ByVal enumType As enumColumnDataType, ByVal strDefault As String, ByVal blnAllowChange As Boolean) As SearchColumnQuery
        Return New SearchColumnQuery(strField, strField, "=", strDefault, "", False, "", "", blnAllowChange, enumType)
    End Function

    ''' <summary>
    ''' Controls.Find with True also searches nested containers, and the first hit is taken. A
    ''' missing name therefore throws IndexOutOfRangeException, and a control of another type throws
    ''' InvalidCastException.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ' Shows the dialog over a string, an integer (default 5) and a locked query, runs one step
    ' a timer tick while it is open (then cancels it), and gives back whether OK was taken.
    Private Shared Function ShowWithSteps(ByVal col As SearchColumnQueryCollection, ByVal ParamArray steps() As Action(Of frmQueryCriteria)) As Boolean
        Dim sc As New SearchCriteria
        Dim intStep As Integer = 0
        Dim blnResult As Boolean
        ' A Windows Forms timer ticks on the UI thread, so its handler runs through the dialog's
        ' message loop while ShowSearchForm is still waiting.
        Dim t As New Timer With {.Interval = 200}
        ' Rows are appended to the caller's collection. With an empty one passed in, indexes 0, 1
        ' and 2 are Name, Qty and Code, which the grid rows and col(n) checks in the tests rely
        ' on.
        col.Add(NewQuery("Name", enumColumnDataType.StringType, "", True))
        col.Add(NewQuery("Qty", enumColumnDataType.IntgerType, "5", True))
        col.Add(NewQuery("Code", enumColumnDataType.StringType, "X", False))
        sc.ShowMSG = False
        sc.LanguageCode = "en-us"
        sc.SearchQueryCriteriaCollection = col
        ' Steps run 200 ms apart. A step that closes the dialog ends the show before the next
        ' tick, and a dialog still open after the last step is cancelled on the following tick.
        AddHandler t.Tick, Sub()
                               If intStep < steps.Length Then
                                   steps(intStep)(sc.SearchCriteriaFormObject)
                                   intStep += 1
                               Else
                                   sc.SearchCriteriaFormObject.DialogResult = DialogResult.Cancel
                               End If
                           End Sub
        t.Start()
        ' blnResult starts False and is set through the first argument, which is how the OK test
        ' can get True back.
        sc.ShowSearchForm(blnResult, col)
        t.Dispose()
        ' Fails when the dialog closed before every step had run, for example if the bad value in
        ' the second test had let OK close it.
        Assert.Equal(steps.Length, intStep)
        Return blnResult
    End Function

    <Fact>
    Public Sub OkHandsBackOperatorsAndValues()
        Dim col As New SearchColumnQueryCollection
        ' Starts True, so the later False assertion only passes if the step really ran and found
        ' no visible combo.
        Dim blnLockedEditable As Boolean = True
        Dim blnResult As Boolean = ShowWithSteps(col, Sub(frm)
                                                          Dim grid As DataGrid = Find(Of DataGrid)(frm, "dgCriteria")
                                                          ' DataGridCell takes row then column: row 2 is the
                                                          ' locked Code query and column 1 its operator cell,
                                                          ' where no combo may appear.
                                                          grid.CurrentCell = New DataGridCell(2, 1)
                                                          blnLockedEditable = grid.Controls.OfType(Of NoKeyUpCombo)().Any(Function(c) c.Visible)
                                                          grid.CurrentCell = New DataGridCell(0, 1)
                                                          grid.Controls.OfType(Of NoKeyUpCombo)().Single(Function(c) c.Visible).SelectedItem = "LIKE"
                                                          grid(0, 2) = "Ab%"
                                                          Find(Of Button)(frm, "btnOK").PerformClick()
                                                      End Sub)
        Assert.False(blnLockedEditable)
        Assert.True(blnResult)
        Assert.Equal("LIKE Ab%", col(0).QueryOperator & " " & col(0).QueryValue)
        Assert.Equal("= 5", col(1).QueryOperator & " " & col(1).QueryValue)
    End Sub

    <Fact>
    Public Sub NonIntegerValueKeepsDialogOpenAndCancelLeavesCollection()
        Dim col As New SearchColumnQueryCollection
        Dim strError As String = Nothing
        Dim blnResult As Boolean = ShowWithSteps(col, Sub(frm)
                                                          Dim grid As DataGrid = Find(Of DataGrid)(frm, "dgCriteria")
                                                          ' Row 1 is Qty, an integer query, and "12x" cannot
                                                          ' be read as an integer, so OK must keep the dialog
                                                          ' open for the second step.
                                                          grid.CurrentCell = New DataGridCell(1, 2)
                                                          grid(1, 2) = "12x"
                                                          Find(Of Button)(frm, "btnOK").PerformClick()
                                                      End Sub,
                                                      Sub(frm)
                                                          ' errProvider is not public, so it is read through
                                                          ' reflection as a non-public instance property of
                                                          ' the form.
                                                          Dim err As ErrorProvider = CType(GetType(frmQueryCriteria).GetProperty("errProvider", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), ErrorProvider)
                                                          ' Read only while the form is still showing; if OK
                                                          ' had closed it, strError stays Nothing and the
                                                          ' message check fails.
                                                          If frm.Visible Then strError = err.GetError(Find(Of DataGrid)(frm, "dgCriteria"))
                                                          Find(Of Button)(frm, "btnCancel").PerformClick()
                                                      End Sub)
        Assert.Equal("This value does not suit the field's type.", strError)
        Assert.False(blnResult)
        Assert.Equal("", col(1).QueryValue)
    End Sub

    <Fact>
    Public Sub CaptionXMLSetsTextsToolTipsAndFontSize()
        Dim strFile As String = Path.GetTempFileName()
        ' Each row is container|identity|text|tooltip, and a trailing bar leaves the tooltip
        ' empty. Dotted identities reach a tab page and the first status bar panel, and
        ' FORM_FONTSIZE with 12 sets the font size checked at the end.
        Dim rows() As String = {"frmDemo|FORM_FONTSIZE|12|", "frmDemo|frmDemo|Demo form|", "frmDemo|gboBox|Box|", "frmDemo|btnA|Button A|Press A",
                                "frmDemo|lblB|Label B|", "frmDemo|tabMain.pgOne|Page one|First page", "frmDemo|sbMain.StatusBarPanel(0)|Ready|State", "frmQueryCriteria|frmQueryCriteria|Pick rows|"}
        ' Split yields four strings, which String.Format takes as its argument array to fill {0}
        ' to {3} of one langcaption element per row.
        File.WriteAllText(strFile, "<LangCapDS>" & String.Concat(rows.Select(Function(r) String.Format("<langcaption><LangCode>en-us</LangCode><ContainerName>{0}</ContainerName><IdentityName>{1}</IdentityName><TextMSG>{2}</TextMSG><ToolTip>{3}</ToolTip></langcaption>", r.Split("|"c)))) & "</LangCapDS>")
        Dim frm As New Form With {.Name = "frmDemo"}
        Dim gbo As New GroupBox With {.Name = "gboBox"}, btnA As New Button With {.Name = "btnA"}
        ' lblB sits in pnlB, which has no caption row of its own, so its text checks that captions
        ' reach controls nested in such a container.
        Dim pnl As New Panel With {.Name = "pnlB"}, lblB As New Label With {.Name = "lblB"}
        Dim tabMain As New TabControl With {.Name = "tabMain"}, pgOne As New TabPage With {.Name = "pgOne"}
        Dim sbMain As New StatusBar With {.Name = "sbMain"}, sbp As New StatusBarPanel
        Dim ttp As New ToolTip
        Dim sc As New SearchCriteria With {.ShowMSG = False}
        gbo.Controls.Add(btnA)
        pnl.Controls.Add(lblB)
        tabMain.TabPages.Add(pgOne)
        sbMain.Panels.Add(sbp)
        frm.Controls.AddRange(New Control() {gbo, pnl, tabMain, sbMain})
        Dim strBadFile As String = Path.GetTempFileName()
        Try
            ' A failed load is recorded, then the good file is loaded through the property.
            File.WriteAllText(strBadFile, "<LangCapDS>")
            Dim objLangCap As New LangCapXML(strBadFile, "en-us")
            Assert.NotNull(objLangCap.ErrorException)
            objLangCap.LanguageXMLFile = strFile
            objLangCap.FormObject = frm
            objLangCap.ToolTipControl = ttp
            objLangCap.LoadControlResourceText()
            Assert.Null(objLangCap.ErrorException)
            ' The criteria dialog shows the caller's captions over its own.
            sc.LangCapXMLFile = strFile
            sc.LanguageCode = "en-us"
            ' The frmQueryCriteria row gives the dialog its title; the form is shown non-modally
            ' so it can be checked and closed here.
            sc.SearchCriteriaFormObject.Show()
            Assert.Equal("Pick rows", sc.SearchCriteriaFormObject.Text)
            sc.SearchCriteriaFormObject.Close()
        Finally
            ' The files are removed even when an assertion fails. The form checks below need only
            ' the controls, which already hold the loaded texts.
            File.Delete(strFile)
            File.Delete(strBadFile)
        End Try
        Assert.Equal(12.0F, frm.Font.Size)
        Assert.Equal("Demo form|Box|Button A|Label B|Page one|Ready", String.Join("|", frm.Text, gbo.Text, btnA.Text, lblB.Text, pgOne.Text, sbp.Text))
        Assert.Equal("Press A|First page|State", String.Join("|", ttp.GetToolTip(btnA), ttp.GetToolTip(pgOne), sbp.ToolTipText))
    End Sub

End Class
