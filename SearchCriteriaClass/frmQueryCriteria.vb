' Shows a grid of search criteria and lets the user pick an operator and enter a value for each.
' The caller sets SearchQueryCriteriaCollection and calls EstablishSearchCriteriaForm. That method
' builds a DataTable with one row per collection item and binds it through a table style with
' three visible columns: display name, operator and value. Header texts and row captions come from
' m_DSSelfLang and m_DSLangXML, which GetControlsResourceText fills, so captions should be loaded
' before the grid is established. While the user edits, CurrentCellChanged checks the row just
' left and returns to it when it is invalid. OK checks every row, then copies each row's operator
' and value back into the same collection items.
Imports System.IO
Imports System.Text
Imports System.Resources
Imports GetDBFieldValue.GetDBFieldValue
Imports LoadLangXMLToDataSet
Imports LoadLangXMLToDataSet.LangXMLDataSet
Imports UserDefinedStruct

Partial Public Class frmQueryCriteria

    ' Self Language caption XML file name
    Private Const m_cstrSelfLangCaptionFile As String = "SearchCriteriaClass.LangCaption.xml"

    ' Table name define
    Private Const m_cstrCriteriaTableName As String = "SearchCriteriaTB"

    ' Column name define
    Private Const m_cstrSearchFieldNameCol As String = "SearchFieldName"
    Private Const m_cstrDisplayNameCol As String = "DisplayFieldName"
    Private Const m_cstrDefaultValueCol As String = "DefaultValue"
    Private Const m_cstrQueryOperatorCol As String = "QueryOperator"
    Private Const m_cstrAllowChangeCol As String = "AllowChangeValue"
    Private Const m_cstrQueryValueCol As String = "Value"
    ''' <summary>
    ''' Holds the item's position in the collection; GetCriteriaValue filters on it together with
    ''' SearchFieldName, so two items with the same field name still map to their own rows.
    ''' </summary>
    Private Const m_cstrFieldIndexCol As String = "FieldIndex"
    Private Const m_cstrDataTypeCol As String = "ColumnDataType"
    Private Const m_cstrLoadCapFromResourceXMLCol As String = "LoadCapFromXML"
    Private Const m_cstrLangCapContainerCol As String = "LangCapContainer"
    Private Const m_cstrLangCapIdentityCol As String = "LangCapIdentity"

    ' Query operator value list
    Private Const m_cstrQueryOperator As String = "=|<|<=|>|>=|<>|LIKE|NOT LIKE|ANY|SOME|ALL|IN|NOT IN|EXISTS"

    ' Language Caption XML file path
    Private m_strLangXMLFile As String = ""

    ' Language Code define
    Private m_strLangCode As String = "en-us"

    ' DataGrid font setup
    Private m_GridFont As Font = Nothing

    ' Query criteria collection 
    Private m_srhQueryCollection As UserDefinedStruct.SearchColumnQueryCollection = Nothing

    ' DataGridTable style setup
    Private m_TBStyle As DataGridTableStyle = Nothing

    ' Member datatable
    Private m_dtTB As DataTable = Nothing

    ' Self Language Dataset
    Private m_DSSelfLang As DataSet = Nothing

    ' Language Xml file dataset
    Private m_DSLangXML As DataSet = Nothing

    ' Grid column edit index
    Private m_intEditGridRow As Integer
    ''' <summary>
    ''' Cell last accepted as valid. CurrentCellChanged validates this row, not the newly clicked
    ''' one, and moves the grid back here when validation fails.
    ''' </summary>
    Private m_intEditGridCol As Integer

    ' Editing not allow field cell used
    Private m_brhFieldUnableBrush As Brush = Brushes.LightPink
    ''' <summary>
    ''' Both brushes are passed into the column styles when SetupTableStyle creates them, so
    ''' assigning a new brush afterwards only takes effect once the styles are rebuilt. The field
    ''' brush goes to the display-name column and this one to the operator and value columns.
    ''' </summary>
    Private m_brhInputUnableBrush As Brush = Brushes.LightSlateGray

    Public Property FieldColumnUnableBrush() As Brush
        Get
            Return m_brhFieldUnableBrush
        End Get
        Set(ByVal Value As Brush)
            m_brhFieldUnableBrush = Value
        End Set
    End Property

    Public Property InputColumnUnableBrush() As Brush
        Get
            Return m_brhInputUnableBrush
        End Get
        Set(ByVal Value As Brush)
            m_brhInputUnableBrush = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Property Setting"

    ''' <summary>
    ''' Setting the path loads nothing by itself; the LanguageCode setter and the Load handler read
    ''' it and call the file overload of GetControlsResourceText.
    ''' </summary>
    Public Property LangCaptionFile() As String
        Get
            Return m_strLangXMLFile
        End Get
        Set(ByVal LangFile As String)
            m_strLangXMLFile = LangFile
        End Set
    End Property

    Public Property LanguageCode() As String
        Get
            Return m_strLangCode
        End Get
        Set(ByVal LangCode As String)
            ' The code is stored even when empty, but captions are reloaded only for a non-empty
            ' code. Set LangCaptionFile first when an external file is used.
            m_strLangCode = LangCode
            If Not m_strLangCode Is Nothing AndAlso Not m_strLangCode.Equals(String.Empty) Then
                If Not m_strLangXMLFile Is Nothing AndAlso Not m_strLangXMLFile.Equals(String.Empty) Then
                    ' With a caption file set, only the file overload runs here, so m_DSLangXML is
                    ' refreshed but m_DSSelfLang keeps whatever was loaded before.
                    GetControlsResourceText(m_strLangXMLFile)
                Else
                    GetControlsResourceText()
                End If
            End If
        End Set
    End Property

    Public Property GridFont() As Font
        Get
            Return dgCriteria.Font
        End Get
        Set(ByVal value As Font)
            ' Nothing is ignored, leaving the grid's current font in place.
            If Not value Is Nothing Then
                dgCriteria.Font = value
            End If
        End Set
    End Property

    Public Property SearchQueryCriteriaCollection() As UserDefinedStruct.SearchColumnQueryCollection
        Get
            Return m_srhQueryCollection
        End Get
        Set(ByVal value As UserDefinedStruct.SearchColumnQueryCollection)
            ' Nothing is ignored and the previous collection stays. The same object is read by
            ' SetupTableData and updated in place by GetCriteriaResult, so the caller reads
            ' results from the collection it passed in.
            If Not value Is Nothing Then
                m_srhQueryCollection = value
            End If
        End Set
    End Property

#End Region

#Region "Resource text Setting"

    ''' <summary>
    ''' The embedded resource is opened twice. The first stream goes to LangCapXML, which applies
    ''' captions and tooltips to this form's controls. After it is closed, a fresh stream is read
    ''' into m_DSSelfLang, which later supplies column headers and error messages.
    ''' </summary>
    Public Sub GetControlsResourceText()
        Dim objLangRes As LangCapXML
        Dim StreamLang As System.IO.Stream

        StreamLang = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(m_cstrSelfLangCaptionFile)

        objLangRes = New LangCapXML(StreamLang, m_strLangCode)
        With objLangRes
            .FormObject = Me
            .ToolTipControl = ttpSearch
            .LoadControlResourceText()
        End With

        If Not StreamLang Is Nothing Then
            StreamLang.Close()
            StreamLang = Nothing
        End If

        StreamLang = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(m_cstrSelfLangCaptionFile)

        ' Load resource text to dataset
        m_DSSelfLang = LangXMLDataSet.GetDataSetFromXML(StreamLang, "LangCapDS")

        ' Release resource xml object
        objLangRes = Nothing

        ' Release reflection resource stream
        If Not StreamLang Is Nothing Then
            StreamLang.Close()
        End If
        StreamLang = Nothing
    End Sub

    ''' <summary>
    ''' Unlike the parameterless overload, this fills m_DSLangXML, the dataset SetupTableData uses
    ''' for rows whose captions come from the language file.
    ''' </summary>
    Public Sub GetControlsResourceText(ByVal strXMLFile As String)
        Dim objLangRes As LangCapXML

        objLangRes = New LangCapXML(strXMLFile, m_strLangCode)
        With objLangRes
            .FormObject = Me
            .ToolTipControl = ttpSearch
            .LoadControlResourceText()
        End With

        ' Load resource text to dataset
        m_DSLangXML = LangXMLDataSet.GetDataSetFromXML(strXMLFile, "LangCapDS")

        ' Release resource xml object
        objLangRes = Nothing
    End Sub

#End Region

#Region "Grid Enable handle method"

    ''' <summary>
    ''' The order is required: columns must exist before NewRow, and styles map to those columns by
    ''' name and bind the filled table. Calling again discards the previous table and styles, so any
    ''' grid edits not yet copied back by OK are lost.
    ''' </summary>
    Public Sub EstablishSearchCriteriaForm()

        ' Establish Quiery Criteria table data structure
        BuildupTableStruct()

        ' Add table data to table
        SetupTableData()

        ' Data Setup
        BuildUpTableStyles()
    End Sub

    ''' <summary>
    ''' Column 0, the display name, is never editable. Other columns follow the row's hidden
    ''' AllowChangeValue flag; for example, a row whose item has AllowChange False has its operator
    ''' and value cells locked. A row index at or beyond the table's row count stays enabled.
    ''' </summary>
    Public Sub SetEnableValues(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)
        Dim intRow As Integer
        Dim blnEnable As Boolean = True

        Try
            If e.Column = 0 Then
                e.EnableValue = False
            Else
                intRow = e.Row

                If intRow < m_dtTB.Rows.Count Then
                    blnEnable = GetDBFieldBoolean(m_dtTB.Rows(intRow).Item(m_cstrAllowChangeCol))
                End If

                e.EnableValue = blnEnable
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "DataGrid Utility and DataTable Setup Method"
    ''' <summary>
    ''' Handlers are detached before the styles are cleared so that discarded column styles no
    ''' longer call back into this form. Failures during teardown are swallowed so that a new style
    ''' is always built.
    ''' </summary>
    Private Sub BuildUpTableStyles()
        Try
            If Not m_TBStyle Is Nothing Then

                ' Remove Grid column handlers for combobox 
                RemoveGridHandlers()

                ' Remove table style
                dgCriteria.TableStyles.Clear()

                m_TBStyle.Dispose()
                m_TBStyle = Nothing
            End If
        Catch ex As Exception

        End Try

        ' Initialise style table
        SetupTableStyle()
    End Sub

    ''' <summary>
    ''' Fills the operator combo with the 14 entries of m_cstrQueryOperator, split on "|", in the
    ''' order they appear there; earlier items are cleared first so a rebuild does not duplicate
    ''' them.
    ''' </summary>
    Private Sub EstablishComboxQueryOperator(ByRef cboCellCol As DataGridComboBoxColumn)
        Dim intListIdx As Integer
        Dim aryOperator() As String
        Dim cboColCboOptr As DataGridComboBoxColumn

        Try
            aryOperator = m_cstrQueryOperator.Split(CChar("|"))

            cboColCboOptr = cboCellCol

            With cboColCboOptr
                .ColumnComboBox.Items.Clear()

                If Not aryOperator Is Nothing Then
                    For intListIdx = 0 To aryOperator.Length - 1 Step 1
                        .ColumnComboBox.Items.Add(aryOperator(intListIdx).ToUpper)
                    Next
                End If
            End With

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Records the cell whose editor gained focus as the current edit position used by
    ''' CurrentCellChanged.
    ''' </summary>
    Private Sub HandleGridComboBoxGotFocus(ByVal Sender As Object, ByVal E As EventArgs)
        m_intEditGridCol = Me.dgCriteria.CurrentCell.ColumnNumber
        m_intEditGridRow = Me.dgCriteria.CurrentCell.RowNumber
    End Sub

    Private Sub HandleGridTextBoxGotFocus(ByVal Sender As Object, ByVal E As EventArgs)
        m_intEditGridCol = Me.dgCriteria.CurrentCell.ColumnNumber
        m_intEditGridRow = Me.dgCriteria.CurrentCell.RowNumber
    End Sub

    Private Sub HandleGridComboBoxLeave(ByVal Sender As Object, ByVal E As EventArgs)
        Dim intCol As Integer = Me.m_intEditGridCol
        Dim intRow As Integer = Me.m_intEditGridRow
    End Sub

    ''' <summary>
    ''' Resetting the edit position to (0,0) means the first CurrentCellChanged after a rebuild
    ''' validates row 0. Add and delete are turned off on the default view, so the grid always holds
    ''' exactly one row per collection item, which GetCriteriaResult depends on.
    ''' </summary>
    Private Sub SetupTableStyle()
        Dim objColTextBoxEnable As DataGridEnableTextBoxColumn
        Dim objComboBoxQueryOpr As DataGridComboBoxColumn

        ' set default value
        m_intEditGridRow = 0
        m_intEditGridCol = 0

        ' initialise style table
        m_TBStyle = New DataGridTableStyle

        ' establish table default view
        m_dtTB.DefaultView.AllowDelete = False
        m_dtTB.DefaultView.AllowNew = False
        m_dtTB.DefaultView.AllowEdit = True

        ' Mapping datatable name
        m_TBStyle.MappingName = m_dtTB.TableName

        ' Binding grid datasource
        dgCriteria.DataSource = m_dtTB
        ' Alternatine row view
        m_TBStyle.AlternatingBackColor = Color.LightGray
        m_TBStyle.BackColor = Color.White

        ' Handle grid header font 
        If Not Me.m_GridFont Is Nothing Then
            m_TBStyle.HeaderFont = Me.m_GridFont
        End If

        ' 2. Add table style into table style collection
        ' 2.1 Search Field Display Name text box style
        objColTextBoxEnable = New DataGridEnableTextBoxColumn(0, m_brhFieldUnableBrush)
        ' Header captions are looked up under keys built from the grid control's name, such as
        ' "<grid name>.Column0.Header", in m_DSSelfLang; that dataset must already be loaded.
        objColTextBoxEnable.HeaderText = GetLangTextMSG(m_DSSelfLang, m_strLangCode, Me.Name, dgCriteria.Name & ".Column0.Header", "langcaption")
        objColTextBoxEnable.MappingName = m_dtTB.Columns(m_cstrDisplayNameCol).ColumnName
        objColTextBoxEnable.Width = 250
        ' Each column asks SetEnableValues whether a cell may be edited; RemoveGridHandlers
        ' detaches these same handlers before a rebuild.
        AddHandler objColTextBoxEnable.CheckCellEnabled, AddressOf Me.SetEnableValues
        m_TBStyle.GridColumnStyles.Add(objColTextBoxEnable)

        ' 2.2 Query Operator combo box column
        objComboBoxQueryOpr = New DataGridComboBoxColumn(1, m_brhInputUnableBrush)
        objComboBoxQueryOpr.MappingName = m_dtTB.Columns(m_cstrQueryOperatorCol).ColumnName
        objComboBoxQueryOpr.HeaderText = GetLangTextMSG(m_DSSelfLang, m_strLangCode, Me.Name, dgCriteria.Name & ".Column1.Header", "langcaption")
        objComboBoxQueryOpr.Width = 80
        objComboBoxQueryOpr.Alignment = HorizontalAlignment.Center

        ' Add combo box cell enable handler
        AddHandler objComboBoxQueryOpr.CheckCellEnabled, AddressOf Me.SetEnableValues

        ' The row height is based on the combo box height plus 3 pixels so the embedded combo fits
        ' inside a row.
        m_TBStyle.PreferredRowHeight = objComboBoxQueryOpr.ColumnComboBox.Height + 3
        m_TBStyle.GridColumnStyles.Add(objComboBoxQueryOpr)

        ' Establish Query operator combo box items
        EstablishComboxQueryOperator(objComboBoxQueryOpr)
        ' DropDownList restricts the operator to the listed entries; free text cannot be typed.
        objComboBoxQueryOpr.ColumnComboBox.DropDownStyle = ComboBoxStyle.DropDownList

        ' 2.3 Query Value box text style
        objColTextBoxEnable = New DataGridEnableTextBoxColumn(2, m_brhInputUnableBrush)
        objColTextBoxEnable.HeaderText = GetLangTextMSG(m_DSSelfLang, m_strLangCode, Me.Name, dgCriteria.Name & ".Column2.Header", "langcaption")
        objColTextBoxEnable.MappingName = m_dtTB.Columns(m_cstrQueryValueCol).ColumnName
        objColTextBoxEnable.Width = 350
        AddHandler objColTextBoxEnable.CheckCellEnabled, AddressOf Me.SetEnableValues
        m_TBStyle.GridColumnStyles.Add(objColTextBoxEnable)

        ' Add table style into datagrid
        dgCriteria.TableStyles.Clear()
        dgCriteria.TableStyles.Add(m_TBStyle)
    End Sub

    ''' <summary>
    ''' Columns are matched by exact type name, so only these two column types have their handlers
    ''' removed. Exceptions are ignored because this runs only as cleanup before rebuilding.
    ''' </summary>
    Private Sub RemoveGridHandlers()
        Dim objColStyle As DataGridColumnStyle
        Dim objTBStyle As DataGridTableStyle

        Try
            For Each objTBStyle In dgCriteria.TableStyles
                For Each objColStyle In objTBStyle.GridColumnStyles
                    If objColStyle.GetType.Name.Equals("DataGridEnableTextBoxColumn") Then
                        RemoveHandler CType(objColStyle, DataGridEnableTextBoxColumn).CheckCellEnabled, AddressOf Me.SetEnableValues
                    End If
                    If objColStyle.GetType.Name.Equals("DataGridComboBoxColumn") Then
                        RemoveHandler CType(objColStyle, DataGridComboBoxColumn).CheckCellEnabled, AddressOf Me.SetEnableValues
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Disposes any earlier table and builds a new one. The three visible columns are added first,
    ''' in grid order. The rest are marked MappingType.Hidden and carry per-row data used for
    ''' enabling, captions, result lookup and validation.
    ''' </summary>
    Private Sub BuildupTableStruct()

        Try
            ' Remove datatable
            If Not m_dtTB Is Nothing Then
                m_dtTB.Dispose()
                m_dtTB = Nothing
            End If

            m_dtTB = New DataTable(m_cstrCriteriaTableName)

            ' Add Search Field display name column, default value is an empty string
            ' Column editable
            m_dtTB.Columns.Add(m_cstrDisplayNameCol, Type.GetType("System.String"))
            m_dtTB.Columns(m_cstrDisplayNameCol).DefaultValue = String.Empty

            ' Add Operator column and the default value is "="
            ' Column editable
            m_dtTB.Columns.Add(m_cstrQueryOperatorCol, Type.GetType("System.String"))
            ' The column default applies to rows from NewRow; SetupTableData then assigns the
            ' item's own operator over it.
            m_dtTB.Columns(m_cstrQueryOperatorCol).DefaultValue = "="

            ' Add Value column and the default value is empty string
            ' Column editable
            m_dtTB.Columns.Add(m_cstrQueryValueCol, Type.GetType("System.String"))
            m_dtTB.Columns(m_cstrQueryValueCol).DefaultValue = String.Empty

            ' Add Search field name column
            m_dtTB.Columns.Add(m_cstrSearchFieldNameCol, Type.GetType("System.String"))
            ' Setup hidden column
            m_dtTB.Columns(m_cstrSearchFieldNameCol).ColumnMapping = MappingType.Hidden

            ' Add Search field default value column
            ' Setup hidden column
            m_dtTB.Columns.Add(m_cstrDefaultValueCol, Type.GetType("System.String"))
            m_dtTB.Columns(m_cstrDefaultValueCol).ColumnMapping = MappingType.Hidden

            ' Add load caption from resource xml file column
            ' Set hidden column
            m_dtTB.Columns.Add(m_cstrLoadCapFromResourceXMLCol, Type.GetType("System.Boolean"))
            m_dtTB.Columns(m_cstrLoadCapFromResourceXMLCol).ColumnMapping = MappingType.Hidden

            ' Add Language Caption container field name
            ' Setup hidden column
            m_dtTB.Columns.Add(m_cstrLangCapContainerCol, Type.GetType("System.String"))
            m_dtTB.Columns(m_cstrLangCapContainerCol).ColumnMapping = MappingType.Hidden

            ' Add Language Caption Identity column
            ' Setup hidden column
            m_dtTB.Columns.Add(m_cstrLangCapIdentityCol, Type.GetType("System.String"))
            m_dtTB.Columns(m_cstrLangCapIdentityCol).ColumnMapping = MappingType.Hidden

            ' Add AllowChange value column
            ' Set hidden column
            m_dtTB.Columns.Add(m_cstrAllowChangeCol, Type.GetType("System.Boolean"))
            m_dtTB.Columns(m_cstrAllowChangeCol).ColumnMapping = MappingType.Hidden

            ' Add Field index
            ' Set hidden column
            m_dtTB.Columns.Add(m_cstrFieldIndexCol, Type.GetType("System.Int32"))
            m_dtTB.Columns(m_cstrFieldIndexCol).ColumnMapping = MappingType.Hidden

            ' Add Column data type array
            ' Set hidden column
            m_dtTB.Columns.Add(m_cstrDataTypeCol, Type.GetType("System.Int16"))
            ' The data type is stored as Int16; ValidateGridContent reads it back and narrows it
            ' to enumColumnDataType.
            m_dtTB.Columns(m_cstrDataTypeCol).ColumnMapping = MappingType.Hidden

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds one row per collection item, in collection order, recording the loop index as
    ''' FieldIndex. A Nothing collection fails on Count and the exception is rethrown to the caller
    ''' of EstablishSearchCriteriaForm.
    ''' </summary>
    Private Sub SetupTableData()
        Dim intColIdx As Integer = 0
        Dim objDataRow As DataRow
        Dim objColQuery As UserDefinedStruct.SearchColumnQuery
        Dim strDisplayCaptionValue As String = String.Empty

        ' Add new row into datatable
        Try
            For intColIdx = 0 To m_srhQueryCollection.Count - 1 Step 1
                ' initialise data row object
                objColQuery = m_srhQueryCollection.Item(intColIdx)

                objDataRow = m_dtTB.NewRow()

                ' Setup column data
                objDataRow.Item(m_cstrSearchFieldNameCol) = objColQuery.TableFieldName
                ' Get display name
                objDataRow.Item(m_cstrDisplayNameCol) = objColQuery.FieldDisplayName
                objDataRow.Item(m_cstrDefaultValueCol) = objColQuery.DefaultFieldValue
                objDataRow.Item(m_cstrQueryValueCol) = objColQuery.QueryValue

                objDataRow.Item(m_cstrQueryOperatorCol) = objColQuery.QueryOperator

                ' The default only fills an empty query value. For example, QueryValue "" with
                ' DefaultFieldValue "10" shows "10", while QueryValue "5" keeps "5".
                If objColQuery.QueryValue Is Nothing OrElse objColQuery.QueryValue.Equals(String.Empty) Then
                    If Not objColQuery.DefaultFieldValue Is Nothing AndAlso Not objColQuery.DefaultFieldValue.Equals(String.Empty) Then
                        objDataRow.Item(m_cstrQueryValueCol) = objColQuery.DefaultFieldValue
                    End If
                End If

                objDataRow.Item(m_cstrLoadCapFromResourceXMLCol) = objColQuery.IsLoadCaptionFromResourceXML
                objDataRow.Item(m_cstrLangCapContainerCol) = objColQuery.LanguageCaptionContainerName
                objDataRow.Item(m_cstrLangCapIdentityCol) = objColQuery.LanguageCaptionIdentity
                objDataRow.Item(m_cstrAllowChangeCol) = objColQuery.AllowChange
                objDataRow.Item(m_cstrFieldIndexCol) = intColIdx

                objDataRow.Item(m_cstrDataTypeCol) = objColQuery.QueryColumnDataType

                ' For rows flagged for language captions, the text is looked up in m_DSLangXML by
                ' container and identity. An empty lookup keeps FieldDisplayName as the display
                ' name.
                If objColQuery.IsLoadCaptionFromResourceXML Then
                    strDisplayCaptionValue = GetLangTextMSG(m_DSLangXML, m_strLangCode, objColQuery.LanguageCaptionContainerName, objColQuery.LanguageCaptionIdentity, "langcaption")
                    If Not strDisplayCaptionValue.Equals(String.Empty) Then
                        objDataRow.Item(m_cstrDisplayNameCol) = strDisplayCaptionValue
                    End If
                End If

                ' Add row into table
                m_dtTB.Rows.Add(objDataRow)

            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "GUI Control Handler Method"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' DialogResult is set only after validation passes, so on failure the form stays open with
        ' the error provider message on the grid.
        If ValidateGridContent() Then
            ' Setup cell content to collection
            GetCriteriaResult()
            DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Writes each row's operator and value back into the matching collection item. Assigning the
    ''' item back keeps the change in the collection whether Item returns the stored object or a
    ''' copy. A row that cannot be found gives an empty operator and value for that item.
    ''' </summary>
    Private Sub GetCriteriaResult()
        Dim intListIdx As Integer
        Dim objColQuery As UserDefinedStruct.SearchColumnQuery
        Dim strQueryOpr As String
        Dim strValue As String

        Try
            For intListIdx = 0 To m_srhQueryCollection.Count - 1 Step 1

                strValue = String.Empty
                strQueryOpr = String.Empty

                ' Initialise search query object
                objColQuery = m_srhQueryCollection.Item(intListIdx)

                ' Get search criteria
                GetCriteriaValue(objColQuery.TableFieldName, intListIdx, strQueryOpr, strValue)

                ' Setup object value
                objColQuery.QueryOperator = strQueryOpr
                objColQuery.QueryValue = strValue

                ' Reset collection item
                m_srhQueryCollection.Item(intListIdx) = objColQuery
            Next
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds a DataTable.Select filter on field name and index. For example, field Cust'Name at
    ''' index 3 gives "SearchFieldName = 'Cust''Name' and FieldIndex = 3"; the doubled quote keeps
    ''' the string literal intact.
    ''' </summary>
    Private Sub GetCriteriaValue(ByVal strFieldName As String, ByVal intIndex As Integer, ByRef strQueryOperator As String, ByRef strQueryValue As String)
        Dim objDataRowTmp() As DataRow
        Dim strBuffer As StringBuilder = New StringBuilder(255)

        Try
            strBuffer.Append(m_cstrSearchFieldNameCol)
            strBuffer.Append(" = '")
            strBuffer.Append(strFieldName.Trim.Replace("'", "''"))
            strBuffer.Append("' and ")
            strBuffer.Append(m_cstrFieldIndexCol)
            strBuffer.Append(" = ")
            strBuffer.Append(intIndex)

            objDataRowTmp = m_dtTB.Select(strBuffer.ToString)

            ' When no row matches, the ByRef outputs are left as the caller passed them, which
            ' GetCriteriaResult sets to empty strings.
            If objDataRowTmp.Length > 0 Then
                strQueryValue = GetDBFieldString(objDataRowTmp(0).Item(m_cstrQueryValueCol))
                strQueryOperator = GetDBFieldString(objDataRowTmp(0).Item(m_cstrQueryOperatorCol))
            End If
        Catch ex As Exception
            ' Clears both outputs before rethrowing so the caller does not keep partial results.
            strQueryValue = String.Empty
            strQueryOperator = String.Empty
            Throw ex
        Finally
            Try
                If Not strBuffer Is Nothing Then
                    strBuffer.Remove(0, strBuffer.Length)
                End If
                strBuffer = Nothing
            Catch ex As Exception
            End Try
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmQueryCriteria_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Cursor = Cursors.AppStarting

            ' Makes Enter trigger OK, which runs full validation.
            Me.AcceptButton = btnOK

            ' Load reapplies control captions from the embedded resource, which refills
            ' m_DSSelfLang, then those of LangCaptionFile when it is set.
            GetControlsResourceText()
            If Not m_strLangXMLFile Is Nothing AndAlso Not m_strLangXMLFile.Equals(String.Empty) Then GetControlsResourceText(m_strLangXMLFile)

            ' Auto resize column
            AutoSizeCol(0)

            Me.Cursor = Cursors.Default
        Catch
        Finally
            ' Errors during load are swallowed and the cursor is always restored.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Walks the table rows in order and stops at the first failure, moving to the offending cell
    ''' and showing a message on the error provider. A non-empty value with an empty operator fails
    ''' in column 1. A non-empty value must also parse for its data type, failing in column 2; other
    ''' types are not checked. An empty value always passes.
    ''' </summary>
    Private Function ValidateGridContent() As Boolean
        Dim blnContinue As Boolean = True
        Dim intListIdx As Integer
        Dim intCheckValue As Integer
        Dim objReturnDate As DateTime
        Dim intRecCnt As Integer = m_dtTB.Rows.Count
        Dim strQueryOpr As String = String.Empty
        Dim strQueryValue As String = String.Empty
        Dim blnError As Boolean = False
        Dim objErrNumber As FormatException
        Dim objErrText As Exception
        Dim objErrDate As FormatException

        Dim enuColDataTypeTmp As UserDefinedStruct.enumColumnDataType

        Try
            blnContinue = True
            ' Clears any message left from an earlier check before re-validating.
            errProvider.SetError(dgCriteria, String.Empty)

            ' Loop through datatable
            For intListIdx = 0 To intRecCnt - 1 Step 1

                strQueryOpr = GetDBFieldString(m_dtTB.Rows(intListIdx).Item(m_cstrQueryOperatorCol))
                strQueryValue = GetDBFieldString(m_dtTB.Rows(intListIdx).Item(m_cstrQueryValueCol))
                ' The stored Int16 is read as an integer and narrowed back to the enum so it can
                ' be matched against the data type cases below.
                enuColDataTypeTmp = CType(CShort(GetDBFieldInteger(m_dtTB.Rows(intListIdx).Item(m_cstrDataTypeCol))), enumColumnDataType)

                If strQueryOpr.Equals(String.Empty) Then
                    If Not strQueryValue.Equals(String.Empty) Then
                        Me.dgCriteria.CurrentCell = New DataGridCell(intListIdx, 1)
                        Me.dgCriteria.Focus()
                        ' Set error provider after the move, whose CurrentCellChanged clears it
                        errProvider.SetError(dgCriteria, GetLangTextMSG(m_DSSelfLang, m_strLangCode, Me.Name, "EmptyOperatorMSG", "langcaption"))
                        blnContinue = False
                        Exit For
                    End If
                End If

                ' check value
                If blnContinue = True Then
                    If Not strQueryValue.Equals(String.Empty) Then
                        ' Based on column type to justify the value
                        Select Case enuColDataTypeTmp
                            Case enumColumnDataType.IntgerType
                                ' parse integer
                                Try
                                    ' Integer.Parse follows the current culture and allows no
                                    ' decimals or group separators, so "12.5" and "1,000"
                                    ' fail. A value outside Int32, such as 3000000000, raises
                                    ' OverflowException and is refused the same way.
                                    intCheckValue = Integer.Parse(strQueryValue)
                                Catch ex As FormatException
                                    objErrNumber = ex
                                    blnError = True
                                Catch ex As OverflowException
                                    blnError = True
                                End Try
                            ' IsNumeric is looser than Integer.Parse; for example, "12.5" passes
                            ' here but fails for an integer column.
                            Case enumColumnDataType.NumericType
                                Try
                                    If Not IsNumeric(strQueryValue) Then
                                        blnError = True
                                    End If
                                Catch ex As Exception
                                    objErrText = ex
                                    blnError = True
                                End Try
                            Case enumColumnDataType.DateTimeType
                                ' parse date
                                Try
                                    ' Date.Parse follows the current culture. Only FormatException
                                    ' is caught here; any other exception reaches the outer Catch,
                                    ' and the method returns False.
                                    objReturnDate = Date.Parse(strQueryValue)
                                Catch ex As FormatException
                                    objErrDate = ex
                                    blnError = True
                                End Try
                        End Select

                        ' blnError is never reset between rows, but the loop exits on the first
                        ' error, so it can only be set by the current row.
                        If blnError Then
                            Me.dgCriteria.Focus()
                            Me.dgCriteria.CurrentCell = New DataGridCell(intListIdx, 2)
                            errProvider.SetError(dgCriteria, GetLangTextMSG(m_DSSelfLang, m_strLangCode, Me.Name, "InvalidCiteriaValueMSG", "langcaption"))
                            blnContinue = False
                            Exit For
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any unexpected failure counts as invalid, so OK does not close the form.
            blnContinue = False
        End Try

        Return blnContinue
    End Function

    ''' <summary>
    ''' Checks a single row using the grid's displayed cell text rather than the table. The type
    ''' check runs only when both value and operator are non-blank; the blank-operator case belongs
    ''' to CheckCorrectQueryOperator. Index exceptions, such as a row past the end, are swallowed
    ''' and leave blnCont True as it was set first.
    ''' </summary>
    Private Sub CheckCriteriaValue(ByVal intCheckRow As Integer, ByRef blnCont As Boolean)
        Dim intValue As Integer
        Dim datValue As DateTime
        Dim intRowCnt As Integer = m_dtTB.Rows.Count
        Dim blnError As Boolean = False

        Try
            blnCont = True
            errProvider.SetError(dgCriteria, String.Empty)

            If Not CStr(Me.dgCriteria.Item(intCheckRow, 2)).Trim.Equals(String.Empty) AndAlso Not CStr(Me.dgCriteria.Item(intCheckRow, 2)).Trim.Equals(Nothing) Then
                If Not CStr(Me.dgCriteria.Item(intCheckRow, 1)).Trim.Equals(String.Empty) Then
                    ' Based on column type to justify the value
                    Select Case GetDBFieldInteger(m_dtTB.Rows(intCheckRow).Item(m_cstrDataTypeCol))
                        Case enumColumnDataType.IntgerType
                            ' parse integer
                            Try
                                intValue = Integer.Parse(CStr(Me.dgCriteria.Item(intCheckRow, 2)))
                            Catch ex As FormatException
                                blnError = True
                            Catch ex As OverflowException
                                blnError = True
                            End Try
                        Case enumColumnDataType.NumericType
                            Try
                                If Not IsNumeric(CStr(Me.dgCriteria.Item(intCheckRow, 2))) Then
                                    blnError = True
                                End If
                            Catch ex As Exception
                                blnError = True
                            End Try
                        Case enumColumnDataType.DateTimeType
                            ' parse date
                            Try
                                datValue = Date.Parse(CStr(Me.dgCriteria.Item(intCheckRow, 2)))
                            Catch ex As FormatException
                                blnError = True
                            End Try
                    End Select

                    If blnError Then
                        errProvider.SetError(dgCriteria, GetLangTextMSG(m_DSSelfLang, m_strLangCode, Me.Name, "InvalidCiteriaValueMSG", "langcaption"))
                        Me.dgCriteria.Focus()
                        blnCont = False
                    End If
                End If
            End If

        Catch ex As IndexOutOfRangeException
        Catch ex As ArgumentOutOfRangeException
        End Try
    End Sub

    ''' <summary>
    ''' Fails a row whose operator is blank while its value is not. For example, operator "" with
    ''' value "5" sets blnCont False. The operator cell is written as an empty string and the
    ''' operator-missing message is shown.
    ''' </summary>
    Private Sub CheckCorrectQueryOperator(ByVal intCheckRow As Integer, ByRef blnCont As Boolean)
        Dim intRowCnt As Integer = m_dtTB.Rows.Count

        Try
            blnCont = True
            errProvider.SetError(dgCriteria, String.Empty)

            If CStr(Me.dgCriteria.Item(intCheckRow, 1)).Trim.Equals(String.Empty) Or CStr(Me.dgCriteria.Item(intCheckRow, 1)).Trim.Equals(Nothing) Then
                If Not CStr(Me.dgCriteria.Item(intCheckRow, 2)).Trim.Equals(String.Empty) Then
                    ' if this column contains value, then check well operator is under selection
                    Me.dgCriteria.Item(intCheckRow, 1) = ""

                    errProvider.SetError(dgCriteria, GetLangTextMSG(m_DSSelfLang, m_strLangCode, Me.Name, "EmptyOperatorMSG", "langcaption"))
                    Me.dgCriteria.Focus()
                    blnCont = False
                End If
            End If

        Catch ex As IndexOutOfRangeException
        Catch ex As ArgumentOutOfRangeException
        End Try
    End Sub

    ''' <summary>
    ''' Validates the previously recorded row, not the one just entered. If it passes, the new cell
    ''' becomes the recorded position. If it fails, the grid is sent back to the recorded cell so
    ''' the user must correct it before moving on.
    ''' </summary>
    Private Sub dgCriteria_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgCriteria.CurrentCellChanged
        Dim blnContinue As Boolean = True
        Dim intClickRow As Integer
        Dim intClickCol As Integer
        Dim objDataCell As DataGridCell

        objDataCell = Me.dgCriteria.CurrentCell

        intClickCol = objDataCell.ColumnNumber
        intClickRow = objDataCell.RowNumber

        ' Clears the old message first; the two checks below set a new one only if they fail.
        errProvider.SetError(dgCriteria, String.Empty)

        CheckCorrectQueryOperator(m_intEditGridRow, blnContinue)
        If blnContinue = True Then
            ' The value check runs only after the operator check passes, so at most one message is
            ' shown.
            CheckCriteriaValue(m_intEditGridRow, blnContinue)
        End If

        If blnContinue Then
            m_intEditGridRow = intClickRow
            m_intEditGridCol = intClickCol
        Else
            With Me
                ' Moving back also raises CurrentCellChanged, which checks the same recorded row
                ' again.
                .dgCriteria.CurrentCell = New DataGridCell(m_intEditGridRow, m_intEditGridCol)
            End With
        End If
    End Sub

    ' Automatically sizes the columns in the grid.  Use after 
    ' setting the DataSource and loading the grid.
#Region "Autosize methods"

    ''' <summary>
    ''' The loop bound is the bound DataTable's column count, which includes the hidden columns.
    ''' Each AutoSizeCol call swallows its own failures, so the loop keeps going.
    ''' </summary>
    Public Sub AutoSizeTable()
        Dim colIndex As Integer = 0
        Try

            ' Autosize all of the columns
            While (colIndex < CType(dgCriteria.DataSource, DataTable).Columns.Count())
                AutoSizeCol(colIndex)
                colIndex += 1
            End While
        Catch
        End Try
    End Sub

    'Sizes the columns in a given range inclusively
    Public Sub AutoSizeCols(ByVal start As Integer, ByVal finish As Integer)
        ' The range is inclusive; for example, AutoSizeCols(0, 2) sizes three columns. If start is
        ' greater than finish, nothing is sized.
        Dim col As Integer
        Try

            For col = start To finish
                AutoSizeCol(col)
            Next
        Catch
        End Try
    End Sub

    ' Sizes a given column to the max width of all visible text.  
    ' Call only after loading text into the cells and setting column headers.
    Public Sub AutoSizeCol(ByVal col As Integer)
        ' Sets the column width to the widest measured cell text plus 2 pixels. Header text is not
        ' measured. With no rows, autoWidth stays 0 and the column width becomes 0.
        Try

            Dim tableName As String = CType(dgCriteria.DataSource, DataTable).TableName
            Dim rowCount As Integer = CType(dgCriteria.DataSource, DataTable).Rows.Count

            ' create a graphics surface, and a stringFormat object.  This will be used 
            'to measure the strings to get right dimension
            Using g As Graphics = Graphics.FromHwnd(dgCriteria.Handle), sF As New StringFormat(StringFormatFlags.NoClip Or StringFormatFlags.NoWrap Or StringFormatFlags.FitBlackBox)

                Dim row As Integer = 0
                Dim autoWidth As Single = 0

                ' iterate through the rows in the column, 
                ' setting auto width to the maximum cell width
                Dim sizeF As SizeF
                While row < rowCount
                    ' A layout width of 500 is passed together with NoWrap, so each cell is
                    ' measured as a single line.
                    sizeF = g.MeasureString(dgCriteria(row, col).ToString(), dgCriteria.Font, 500, sF)

                    If (sizeF.Width + 2 > autoWidth) Then
                        autoWidth = sizeF.Width + 2
                    End If
                    row += 1
                End While

                ' set the column width to autoWidth
                dgCriteria.TableStyles(tableName).GridColumnStyles(col).Width = CInt(autoWidth)

            ' Dispose the graphics and stringFormat objects
            End Using
        Catch
        End Try
    End Sub

#End Region

#End Region

End Class
