Imports NumberRounding
Imports TextEditBoxControl
Imports UserDefinedStruct
Imports UserDefineEnum

''' <summary>
''' Example: one form with a lookup, a numeric, a date and a file-dialog TextEditBox.
''' </summary>
Public Class frmExample
    Inherits Form

    ''' <summary>
    ''' Serves as tebItem's first data source and as the rows the search handler filters, so the
    ''' Code, Name and Price columns must match the names used in the styles, queries and layouts.
    ''' </summary>
    Private m_dtItems As New DataTable("Items")
    ''' <summary>
    ''' WithEvents is needed for the Handles clause on tebItem_OnSearchCriteriaActiviated.
    ''' </summary>
    Private WithEvents tebItem As New TextEditBox
    Private tebPrice As New TextEditBox
    Private tebDate As New TextEditBox
    Private tebFile As New TextEditBox

    Public Sub New()
        Dim styles As New SearchGridColumnStyleCollection

        Text = "TextEditBox example"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(480, 170)

        m_dtItems.Columns.Add("Code", GetType(String))
        m_dtItems.Columns.Add("Name", GetType(String))
        m_dtItems.Columns.Add("Price", GetType(Double))
        m_dtItems.Rows.Add("A01", "Apple", 1.5)
        m_dtItems.Rows.Add("B02", "Banana", 0.25)
        m_dtItems.Rows.Add("C03", "Cherry", 3.0)
        m_dtItems.Rows.Add("D04", "Date", 4.75)
        m_dtItems.Rows.Add("E05", "Elderberry", 2.2)

        styles.Add(New SearchGridColumnStyle("Code", "Code", HorizontalAlignment.Left, enumColumnAdjustment.UserDefinedColumnAdjustment, 60, "", True))
        styles.Add(New SearchGridColumnStyle("Name", "Name", HorizontalAlignment.Left, enumColumnAdjustment.UserDefinedColumnAdjustment, 160, "", False, True))
        With tebItem
            .AllowSearchOrFileDialogFunction = enumSearchableField.IsSearchable
            .HasDescriptionField = True
            .DataSourceType = enumDataSourceType.DataTable
            .DataSource = m_dtItems
            .TableName = m_dtItems.TableName
            .SearchColumnStyleCollection = styles
            .SearchQueryCollection.Add(New SearchColumnQuery("Code", "Code", "LIKE"))
            ' Tagged NumericType so the search handler writes its value unquoted.
            .SearchQueryCollection.Add(New SearchColumnQuery("Price", "Price", "<=", "", "", False, "", "", True, enumColumnDataType.NumericType))
            ' The placeholders name columns of the item table.
            .TextEditBoxOutputLayout = "{%Code%}"
            .LabelDescOutputLayout = "{%Name%} ({%Price:0.00%})"
            .WhetherValidateSearchRecord = True
        End With

        tebPrice.EditTextStyle = enumTextStyle.Numeric
        tebPrice.OutputFormatPattern = "#,##0.00"
        ' Controlled rounding to one place with round-up digit 5, so 1.26 becomes 1.3 and 1.24
        ' becomes 1.2.
        tebPrice.NumberRoundingClass = New NumRound(RoundingPolicy.Controlled, 1, 5, RoundBehaviour.SimpliedRound)
        tebPrice.IsUseDefinedRoundingClass = True

        tebDate.EditTextStyle = enumTextStyle.DateStyle
        tebDate.OutputFormatPattern = "yyyy-MM-dd"

        tebFile.AllowSearchOrFileDialogFunction = enumSearchableField.OpenFileDialog

        ' The rows sit 40 pixels apart; the last, at 130, fits inside the 170-pixel client height.
        AddRow("Item", tebItem, 10)
        AddRow("Price", tebPrice, 50)
        AddRow("Date", tebDate, 90)
        AddRow("File", tebFile, 130)
    End Sub

    ''' <summary>
    ''' The label is set 3 pixels lower than the box to line up the text. The box starts at 70 and
    ''' is 400 wide, so it ends at 470, inside the 480-pixel client width.
    ''' </summary>
    Private Sub AddRow(ByVal strCaption As String, ByVal teb As TextEditBox, ByVal intTop As Integer)
        Controls.Add(New Label With {.Text = strCaption, .Location = New Point(10, intTop + 3), .Width = 50})
        teb.Location = New Point(70, intTop)
        teb.Width = 400
        Controls.Add(teb)
    End Sub

    ' Narrows the items to the chosen criteria and hands them back for the search grid.
    Private Sub tebItem_OnSearchCriteriaActiviated(ByVal sender As Object, ByVal e As TextEditBoxEventArgs) Handles tebItem.OnSearchCriteriaActiviated
        ' Criteria with an empty value are skipped. If all are empty, the joined filter is "" and
        ' every row comes back.
        Dim filters As New List(Of String)

        For Each q As SearchColumnQuery In e.SearchColumnQueries
            If q.QueryValue <> "" Then
                If q.QueryColumnDataType = enumColumnDataType.NumericType Then
                    ' CDbl reads the value in the current culture, and the invariant output gives
                    ' the "." decimal that DataView filter expressions expect, e.g. "[Price] <=
                    ' 2.5".
                    filters.Add(String.Format("[{0}] {1} {2}", q.TableFieldName, q.QueryOperator, CDbl(q.QueryValue).ToString(Globalization.CultureInfo.InvariantCulture)))
                Else
                    ' Doubling quotes keeps a value such as O'Neil inside the string literal. LIKE
                    ' gets no added wildcard, so "A0" matches only a Code equal to A0.
                    filters.Add(String.Format("[{0}] {1} '{2}'", q.TableFieldName, q.QueryOperator, q.QueryValue.Replace("'", "''")))
                End If
            End If
        Next
        ' The criteria are ANDed, e.g. "[Code] LIKE 'A*' AND [Price] <= 3". The copy keeps the
        ' table name given to TableName.
        e.DataSource = New DataView(m_dtItems, String.Join(" AND ", filters), "", DataViewRowState.CurrentRows).ToTable(m_dtItems.TableName)
        e.DataSourceType = enumDataSourceType.DataTable
    End Sub

    ''' <summary>
    ''' WinForms, and above all the file dialog, needs a single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmExample)
    End Sub

End Class
