Partial Public Class SearchForm

    ''' <summary>
    ''' Adds one key-trap column to the table style for each column style: mapped to TableFieldName
    ''' (a number is a column index), headed by HeaderName or by the caption from LangCapXMLFile,
    ''' with its width, format and alignment. SearchTable must be set first.
    ''' </summary>
    Public Sub AddTableStyleColumn(ByVal objColStyles As UserDefinedStruct.SearchGridColumnStyleCollection)
        Dim objColStyle As UserDefinedStruct.SearchGridColumnStyle
        Dim objGridCol As DataGridKeyTrapTextBoxColumn

        ' If a column fails partway through the loop, the columns already added stay in the table
        ' style, m_SearchColumnStyleCollection is not updated, and m_intRtn becomes -1 after
        ' ClassErrorHandle.
        Try
            For Each objColStyle In objColStyles
                objGridCol = New DataGridKeyTrapTextBoxColumn
                With objGridCol
                    ' A name that IsNumeric accepts is parsed as an index into m_dTable's columns,
                    ' so "2" maps to the third column's name. Integer.Parse throws on a number
                    ' such as "2.5", and an index outside the table also throws; either way
                    ' control reaches the Catch.
                    If IsNumeric(objColStyle.TableFieldName) Then
                        .MappingName = m_dTable.Columns(Integer.Parse(objColStyle.TableFieldName)).ColumnName
                    Else
                        .MappingName = objColStyle.TableFieldName
                    End If
                    If objColStyle.IsLoadCaptionFromResourceXML Then
                        .HeaderText = LoadLangXMLToDataSet.LangXMLDataSet.GetLangTextMSG(m_strLangXMLFile, m_strLangCode, objColStyle.LanguageCaptionContainerName, objColStyle.LanguageCaptionIdentity)
                    Else
                        .HeaderText = objColStyle.HeaderName
                    End If
                    .Width = objColStyle.ColumnWidth
                    .Format = objColStyle.ColumnFormat
                    .Alignment = objColStyle.ColumnAlignment
                    ' The handlers attach to the column's single KeyTrapTextBox, which is reused
                    ' for every row that column edits, so keys and clicks in any edited cell reach
                    ' this form. RemoveDataGridHandler must detach these same four handlers.
                    AddHandler .KeyTrapTextBox.KeyPress, AddressOf CellKeyPress
                    AddHandler .KeyTrapTextBox.KeyDown, AddressOf m_frmSearch.TextBoxKeyDown
                    AddHandler .KeyTrapTextBox.DoubleClick, AddressOf m_frmSearch.TextBoxDoubleClickHandler
                    AddHandler .KeyTrapTextBox.MouseDown, AddressOf m_frmSearch.TextBoxMouseDownHandler
                End With
                m_TableStyle.GridColumnStyles.Add(objGridCol)
            Next
            m_SearchColumnStyleCollection = objColStyles
        Catch objException As Exception
            Call ClassErrorHandle(objException, "AddTableStyleColumn")
            m_intRtn = -1
        End Try
    End Sub

    ''' <summary>
    ''' Unwires the cell boxes that AddTableStyleColumn wired.
    ''' </summary>
    Public Sub RemoveDataGridHandler()
        Dim objGridCol As DataGridColumnStyle

        ' Only key-trap columns are touched, which matches what AddTableStyleColumn adds.
        ' RemoveHandler on a handler that is not attached does nothing, so a second call changes
        ' nothing.
        For Each objGridCol In m_TableStyle.GridColumnStyles
            If TypeOf objGridCol Is DataGridKeyTrapTextBoxColumn Then
                With CType(objGridCol, DataGridKeyTrapTextBoxColumn)
                    RemoveHandler .KeyTrapTextBox.KeyPress, AddressOf CellKeyPress
                    RemoveHandler .KeyTrapTextBox.KeyDown, AddressOf m_frmSearch.TextBoxKeyDown
                    RemoveHandler .KeyTrapTextBox.DoubleClick, AddressOf m_frmSearch.TextBoxDoubleClickHandler
                    RemoveHandler .KeyTrapTextBox.MouseDown, AddressOf m_frmSearch.TextBoxMouseDownHandler
                End With
            End If
        Next
    End Sub

End Class
