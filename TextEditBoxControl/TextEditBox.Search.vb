' Finds a row in the control's bound data and writes values from it into the text box and the
' description label. A search follows one of three routes: the file dialog, the criteria section,
' or a search grid form where the user picks a row. Instant search instead matches typed text
' against the search output columns. Both instant search and the grid form store the chosen row
' index in m_SearchedRow, which every later value lookup reads. The table comes from the data set,
' data table or data view according to m_DSType. Output is built either from layout strings whose
' placeholders name a column and an optional format, or, without layouts, from the output columns
' joined by a delimiter.
Option Explicit On 

Imports System.Text
Imports System.Data
Imports System.Windows.Forms
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports Microsoft.VisualBasic

Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Imports System.Drawing

Imports GetDBFieldValue.GetDBFieldValue
Imports FontUtility.FontUtilityClass
Imports ErrorLogFile.ErrorLogFile
Imports GeneralUtil
Imports UserDefinedStruct
Imports UserDefineEnum
Imports SearchCriteriaClass
Imports NumberRounding
Imports FillStringPattern
Imports SearchFormClass
Imports LoadLangXMLToDataSet
Imports StringArrayList

Partial Public Class TextEditBox
    Inherits System.Windows.Forms.UserControl

    '########################################
    '########################################
    'Searching Default Value
    '########################################
    '########################################

    '===========================================
    'THE SEARCHING ACTION PROCEDURE
    Private Sub PerformSearchDataAction()

        ' The file dialog field type goes straight to the file dialog; otherwise the criteria flag
        ' chooses the criteria section over the grid form.
        If m_SearchField = enumSearchableField.OpenFileDialog Then
            PerformFileDialogSection()
        Else
            If m_SearchCriteriaSelection = True Then
                PerformSearchCriteriaSection()
            Else
                EstablishSearchGridForm()
            End If
        End If

    End Sub

    'THE INSTANT SEARCHING ACTION PROCEDURE
    Private Function InstantSearchRecord(ByVal strFind As String) As Boolean
        Dim dt As DataTable = Nothing
        ' Defaults to True, so with no data source type, a Nothing source or no table resolved,
        ' the caller sees success; only EstablishSearchAction can return False. An exception
        ' raised here also leaves the result True.
        InstantSearchRecord = True
        Try
            If Not (m_DSType = enumDataSourceType.NoneSelected) Then
                If (Not m_DataSource Is Nothing) Then
                    ' DataSet and DataView sources are looked up by m_strTableName, while a
                    ' DataTable source is used directly; a type matching no case leaves dt Nothing
                    ' and nothing is searched.
                    Select Case m_DSType
                        Case enumDataSourceType.DataSet
                            dt = SearchTableFromDataSet(m_strTableName)
                        Case enumDataSourceType.DataTable
                            dt = m_DataSource
                        Case enumDataSourceType.DataView
                            dt = SearchTableFromDataView(m_strTableName)
                    End Select
                    If Not (dt Is Nothing) Then
                        InstantSearchRecord = EstablishSearchAction(strFind, dt)
                    End If
                End If
            End If
        Catch ex As Exception
            ClassErrorHandle(ex, "InstantSearchRecord")
        End Try
    End Function

    ''' <summary>
    ''' Resolves the table the same way as InstantSearchRecord and hands it to the search form; any
    ''' failure goes to ClassErrorHandle and no form is shown.
    ''' </summary>
    Private Sub EstablishSearchGridForm()
        Dim dt As DataTable = Nothing

        Try
            If Not (m_DSType = enumDataSourceType.NoneSelected) Then
                If (Not m_DataSource Is Nothing) Then
                    Select Case m_DSType
                        Case enumDataSourceType.DataSet
                            dt = SearchTableFromDataSet(m_strTableName)
                        Case enumDataSourceType.DataTable
                            dt = m_DataSource
                        Case enumDataSourceType.DataView
                            dt = SearchTableFromDataView(m_strTableName)
                    End Select
                    If Not (dt Is Nothing) Then
                        EstablishSearchForm(dt)
                    End If
                End If
            End If
        Catch ex As Exception
            ClassErrorHandle(ex, "EstablishSearchGridForm")
        End Try

    End Sub

    ''' <summary>
    ''' Scans the rows for a cell equal to strFind, ignoring case and surrounding spaces, so " abc"
    ''' matches "ABC". Only columns flagged as search output are tried, in collection order, and the
    ''' first matching row in the first column that has one wins, sets m_SearchedRow and fills the
    ''' output. Returns False with no output columns, an empty table, no match, or an error.
    ''' </summary>
    Private Function EstablishSearchAction(ByVal strFind As String, ByVal dt As DataTable) As Boolean
        Dim i As Integer = 0
        Dim j As Integer = -1
        Dim jCol As Integer = -1
        Dim strValue As String
        EstablishSearchAction = False

        Try
            Me.Cursor = Cursors.AppStarting

            For i = 0 To (m_SrhColStyleCollection.Count - 1)
                If m_SrhColStyleCollection.Item(i).IsSearchOutputColumn = True Then
                    strValue = m_SrhColStyleCollection.Item(i).TableFieldName
                    ' A numeric TableFieldName is an ordinal, so "2" on a five-column table reads
                    ' column 2. A non-numeric name, or a number outside 0 to Columns.Count - 1
                    ' such as "7", is looked up as a column name instead, and an unknown name
                    ' throws, ending the whole search with False.
                    If IsNumeric(strValue) = True Then
                        jCol = CInt(strValue)
                    Else
                        jCol = -1
                    End If
                    If dt.Rows.Count > 0 Then
                        ' Reset for each output column, so a column with rows but no match leaves
                        ' the result False before the next column is tried.
                        EstablishSearchAction = False
                        For j = 0 To (dt.Rows.Count - 1)
                            If jCol >= 0 And jCol < dt.Columns.Count Then
                                If GetDBFieldString(dt.Rows(j).Item(jCol)).ToUpper.Trim.Equals(strFind.ToUpper.Trim) = True Then
                                    m_SearchedRow = j
                                    EstablishSearchAction = True
                                    Exit For
                                End If
                            Else
                                If GetDBFieldString(dt.Rows(j).Item(strValue)).ToUpper.Trim.Equals(strFind.ToUpper.Trim) = True Then
                                    m_SearchedRow = j
                                    EstablishSearchAction = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
                ' Stops at the first column that produced a match; later output columns are not
                ' searched.
                If EstablishSearchAction = True Then
                    Exit For
                End If

            Next
            ' A text or label layout routes to the pattern output, which handles the two targets
            ' independently; with neither layout set, the plain output is used.
            If EstablishSearchAction = True Then
                If Not m_strTextEditOutputLayout Is Nothing AndAlso Not m_strTextEditOutputLayout.Equals(String.Empty) Then
                    GetSearchedResultValueInPattern(dt)
                ElseIf Not m_strLabelDescOutputLayout Is Nothing AndAlso Not m_strLabelDescOutputLayout.Equals(String.Empty) Then
                    GetSearchedResultValueInPattern(dt)
                Else
                    GetSearchedResultValue(dt)
                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ' Reporting is wrapped in its own Try so that a failure inside the error handler
            ' cannot escape the search.
            Try
                ClassErrorHandle(ex, "EstablishSearchAction")
            Catch ex1 As Exception
            End Try
        Finally
            ' Restores the default cursor also when an exception was handled above.
            Me.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Configures a search form with the control's language, logging, caption, font and column
    ''' styles, shows it, and treats its return value as the chosen row index. A negative return
    ''' means no row was chosen, and then no output is written.
    ''' </summary>
    Private Sub EstablishSearchForm(ByVal dt As DataTable)
        Dim SearchFormObject As SearchFormClass.SearchForm
        Dim intSrhResult As Integer = -1
        SearchFormObject = New SearchFormClass.SearchForm
        Try
            Me.Cursor = Cursors.AppStarting

            With SearchFormObject
                .ParentForm = Me.ParentForm
                .LangCapXMLFile = m_strLangCapFile
                .LanguageCode = m_strLangCode
                .ShowMSG = m_blnShowErrMSG
                .WriteLog = m_blnWriteLog
                .ErrorLogFile = m_strErrorLogFile
                .SearchDesc = m_strSearchCaption
                .GridFont = Me.Font
                .ShowSearchFormWithEffect = m_blnShowSearchFormWithEffect
                ' The returned index is later used on dt.Rows, so it is taken as a row position in
                ' this same table.
                .SearchTable = dt
                .AddTableStyleColumn(m_SrhColStyleCollection)

                ' The default cursor is restored before the form is shown, so the user does not
                ' see the busy cursor while choosing.
                Me.Cursor = Cursors.Default
                intSrhResult = .ShowSearchForm()
                ' Stored even when negative, so after a cancelled search GetTableValue throws on
                ' the row lookup and returns an empty string until a new search sets a row.
                m_SearchedRow = intSrhResult
                If intSrhResult >= 0 Then
                    Me.Cursor = Cursors.AppStarting
                    If Not m_strTextEditOutputLayout Is Nothing AndAlso Not m_strTextEditOutputLayout.Equals(String.Empty) Then
                        GetSearchedResultValueInPattern(dt)
                    ElseIf Not m_strLabelDescOutputLayout Is Nothing AndAlso Not m_strLabelDescOutputLayout.Equals(String.Empty) Then
                        GetSearchedResultValueInPattern(dt)
                    Else
                        GetSearchedResultValue(dt)
                    End If
                    Me.Cursor = Cursors.Default
                End If
            End With
        Catch ex As Exception
            Try
                ClassErrorHandle(ex, "EstablishSearchForm")
            Catch ex1 As Exception
            End Try
        Finally
            ' Focus returns to the text box and the form is disposed whether the search completed,
            ' was cancelled or failed.
            Try
                txtEdit.Focus()
                Me.Cursor = Cursors.Default
                SearchFormObject.Dispose()
                SearchFormObject = Nothing
            Catch ex1 As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Splits a placeholder body at the first colon into a field and a format: "Price:0.00" gives
    ''' "Price" and "0.00", while "Price" gives "Price" with no format. ":0.00" gives two empty
    ''' strings because the colon is at position 0. Text after the first colon is kept whole, so
    ''' "Time:HH:mm" gives the format "HH:mm".
    ''' </summary>
    Private Sub GetVariableAndPattern(ByVal strVar As String, ByRef strVariable As String, ByRef strPattern As String)
        Dim intSymbolLoc As Integer = -1
        Dim intTypeDeclLoc As Integer = -1
        Dim intTypeDeclSymbolLen As Integer = ":".Length

        Try
            intSymbolLoc = strVar.IndexOf(":")
            Dim strVarType As String = ""
            Dim strVarPattern As String = ""
            strVariable = ""
            strPattern = ""
            If intSymbolLoc >= 0 Then
                If intSymbolLoc > 0 Then
                    strVariable = strVar.Substring(0, intSymbolLoc)
                    strPattern = strVar.Substring(intSymbolLoc + 1)
                End If
            Else
                strVariable = strVar
            End If
        Catch ex As Exception
            Try
                ClassErrorHandle(ex, "GetVariableAndPattern")
            Catch ex1 As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Formats one cell of the row, looked up by column name, according to the runtime type of its
    ''' value. Numbers and dates go through their ToString with the pattern as a .NET format string,
    ''' so a Decimal 12.5 with "0.00" gives "12.50" in the current culture's separator, and an empty
    ''' pattern gives the default text. Strings and chars go through FillStringPattern from the left
    ''' and Booleans ignore the pattern. Any other type, DBNull included, uses plain ToString, which
    ''' for DBNull is empty.
    ''' </summary>
    Private Function ConvertToRelevantDataType(ByVal myRow As DataRow, ByVal strField As String, ByVal strPattern As String) As String
        Dim sp As FillStringPattern.StringPattern = New StringPattern
        Dim strRtn As String = String.Empty
        Try
            Select Case myRow.Item(strField).GetType.FullName
                Case "System.String", "System.Char"
                    strRtn = sp.FillStringPattern(myRow.Item(strField).ToString, strPattern, FillStringPattern.FillStringDirection.FromLeft)
                Case "System.Boolean"
                    strRtn = myRow.Item(strField).ToString
                Case "System.DateTime"
                    Dim datVar As Date
                    datVar = Convert.ToDateTime(myRow.Item(strField))
                    strRtn = datVar.ToString(strPattern)
                Case "System.Int32"
                    Dim iVar As Integer
                    iVar = Convert.ToInt32(myRow.Item(strField))
                    strRtn = iVar.ToString(strPattern)
                Case "System.Int16"
                    Dim i16Var As Int16
                    i16Var = Convert.ToInt16(myRow.Item(strField))
                    strRtn = i16Var.ToString(strPattern)
                Case "System.Int64"
                    Dim i64Var As Int64
                    i64Var = Convert.ToInt64(myRow.Item(strField))
                    strRtn = i64Var.ToString(strPattern)

                Case "System.Single"
                    Dim sVar As Single
                    sVar = Convert.ToSingle(myRow.Item(strField))
                    strRtn = sVar.ToString(strPattern)
                Case "System.Double"
                    Dim dVar As Double
                    dVar = Convert.ToDouble(myRow.Item(strField))
                    strRtn = dVar.ToString(strPattern)
                Case "System.Decimal"
                    Dim decVar As Decimal
                    decVar = Convert.ToDecimal(myRow.Item(strField))
                    strRtn = decVar.ToString(strPattern)
                Case "System.UInt32"
                    Dim uVar As UInt32
                    uVar = Convert.ToUInt32(myRow.Item(strField))
                    strRtn = uVar.ToString(strPattern)
                Case "System.UInt16"
                    Dim uVar16 As UInt16
                    uVar16 = Convert.ToUInt16(myRow.Item(strField))
                    strRtn = uVar16.ToString(strPattern)
                Case "System.UInt64"
                    Dim uVar64 As UInt64
                    uVar64 = Convert.ToUInt64(myRow.Item(strField))
                    strRtn = uVar64.ToString(strPattern)
                Case Else
                    strRtn = myRow.Item(strField).ToString
            End Select
        Catch ex As Exception
            ' A missing column or a format string the value's type rejects lands here, and the
            ' result is an empty string.
            Try
                ClassErrorHandle(ex, "ConvertToRelevantDataType_By_FieldName")
                strRtn = String.Empty
            Catch ex1 As Exception
            End Try
        Finally
            Try
                sp = Nothing
            Catch ex1 As Exception
            End Try
        End Try
        ConvertToRelevantDataType = strRtn
    End Function

    ''' <summary>
    ''' Same conversion as the name overload, but the column is taken by ordinal; an ordinal outside
    ''' the row's columns throws and yields an empty string.
    ''' </summary>
    Private Function ConvertToRelevantDataType(ByVal myRow As DataRow, ByVal intField As Integer, ByVal strPattern As String) As String
        Dim sp As FillStringPattern.StringPattern = New StringPattern
        Dim strRtn As String = String.Empty
        Try
            Select Case myRow.Item(intField).GetType.FullName
                Case "System.String", "System.Char"
                    strRtn = sp.FillStringPattern(myRow.Item(intField).ToString, strPattern, FillStringPattern.FillStringDirection.FromLeft)
                Case "System.Boolean"
                    strRtn = myRow.Item(intField).ToString
                Case "System.DateTime"
                    Dim datVar As Date
                    datVar = Convert.ToDateTime(myRow.Item(intField))
                    strRtn = datVar.ToString(strPattern)
                Case "System.Int32"
                    Dim iVar As Integer
                    iVar = Convert.ToInt32(myRow.Item(intField))
                    strRtn = iVar.ToString(strPattern)
                Case "System.Int16"
                    Dim i16Var As Int16
                    i16Var = Convert.ToInt16(myRow.Item(intField))
                    strRtn = i16Var.ToString(strPattern)
                Case "System.Int64"
                    Dim i64Var As Int64
                    i64Var = Convert.ToInt64(myRow.Item(intField))
                    strRtn = i64Var.ToString(strPattern)
                Case "System.Single"
                    Dim sVar As Single
                    sVar = Convert.ToSingle(myRow.Item(intField))
                    strRtn = sVar.ToString(strPattern)
                Case "System.Double"
                    Dim dVar As Double
                    dVar = Convert.ToDouble(myRow.Item(intField))
                    strRtn = dVar.ToString(strPattern)
                Case "System.Decimal"
                    Dim decVar As Decimal
                    decVar = Convert.ToDecimal(myRow.Item(intField))
                    strRtn = decVar.ToString(strPattern)
                Case "System.UInt32"
                    Dim uVar As UInt32
                    uVar = Convert.ToUInt32(myRow.Item(intField))
                    strRtn = uVar.ToString(strPattern)
                Case "System.UInt16"
                    Dim uVar16 As UInt16
                    uVar16 = Convert.ToUInt16(myRow.Item(intField))
                    strRtn = uVar16.ToString(strPattern)
                Case "System.UInt64"
                    Dim uVar64 As UInt64
                    uVar64 = Convert.ToUInt64(myRow.Item(intField))
                    strRtn = uVar64.ToString(strPattern)
                Case Else
                    strRtn = myRow.Item(intField).ToString
            End Select
        Catch ex As Exception
            Try
                ClassErrorHandle(ex, "ConvertToRelevantDataType_By_FieldNo")
                strRtn = String.Empty
            Catch ex1 As Exception
            End Try
        Finally
            Try
                sp = Nothing
            Catch ex1 As Exception
            End Try
        End Try
        ConvertToRelevantDataType = strRtn
    End Function

    ''' <summary>
    ''' Reads the placeholder's field from the row chosen by the last search, so m_SearchedRow must
    ''' already point at a row of dt. A numeric variable is a column ordinal, otherwise a column
    ''' name. IsNumeric accepts text such as "1.5" that Int32.Parse rejects; that throws here and
    ''' the result is empty.
    ''' </summary>
    Public Function GetTableValue(ByVal dt As DataTable, ByVal strVariable As String, ByVal strPattern As String) As String
        GetTableValue = String.Empty
        Try
            If IsNumeric(strVariable) = True Then
                GetTableValue = ConvertToRelevantDataType(dt.Rows(m_SearchedRow), Int32.Parse(strVariable), strPattern)
            Else
                GetTableValue = ConvertToRelevantDataType(dt.Rows(m_SearchedRow), strVariable, strPattern)
            End If
        Catch ex As Exception
            Try
                ClassErrorHandle(ex, "GetTableValue")
                GetTableValue = String.Empty
            Catch ex1 As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Replaces the first placeholder in strIn with its formatted table value and returns the whole
    ''' text through strRtn. The placeholder runs from the first begin symbol to the first end
    ''' symbol, and the text before and after it is kept unchanged around the value. Without such a
    ''' pair in order, strIn is returned as is. strFieldVar and strFormatPattern are never written.
    ''' </summary>
    Private Sub GetOutputValue(ByVal dt As DataTable, ByVal strIn As String, ByRef strRtn As String, ByRef strFieldVar As String, ByRef strFormatPattern As String)
        Dim intSymbolLoc As Integer = -1
        Dim intTypeDeclLoc As Integer = -1
        Dim intStartPos As Integer = 0
        Dim intLen As Integer = m_cstrOutputVarBeginSymbol.Length
        Dim strTableName As String = ""
        Dim OutVar As System.Text.StringBuilder
        Dim strPrefix As String
        Dim strPostfix As String
        Dim strTableVar As String
        Dim strTableValue As String
        Dim strVariable As String = String.Empty
        Dim strPattern As String = String.Empty
        strTableValue = String.Empty
        strTableVar = String.Empty
        OutVar = New System.Text.StringBuilder(255)
        Try
            intSymbolLoc = strIn.IndexOf(m_cstrOutputVarBeginSymbol)
            intTypeDeclLoc = strIn.IndexOf(m_cstrOutputVarEndSymbol)
            strPrefix = String.Empty
            strPostfix = String.Empty
            strTableName = String.Empty
            ' The end symbol must start at least two characters after the begin symbol starts.
            ' Both positions are first occurrences, so an end symbol that appears earlier in the
            ' text than the first begin symbol means no substitution.
            If intSymbolLoc >= 0 And intTypeDeclLoc >= 0 And intTypeDeclLoc >= intSymbolLoc + 2 Then
                If intSymbolLoc > 0 Then
                    strPrefix = strIn.Substring(0, intSymbolLoc)
                End If
                ' The characters from intTypeDeclLoc + intLen to the end form the postfix; a count
                ' of zero or less means the placeholder closes the string and there is no postfix.
                intStartPos = (strIn.Length - (intTypeDeclLoc + intLen))
                If intStartPos > 0 Then
                    strPostfix = strIn.Substring(intTypeDeclLoc + intLen, intStartPos)
                End If
                ' The text strictly between the two symbols, a field with an optional ":format",
                ' is split and then looked up against the searched row.
                strTableVar = strIn.Substring(intSymbolLoc + intLen, intTypeDeclLoc - (intSymbolLoc + intLen))
                GetVariableAndPattern(strTableVar, strVariable, strPattern)
                strTableValue = GetTableValue(dt, strVariable, strPattern)
                OutVar.Append(strPrefix)
                OutVar.Append(strTableValue)
                OutVar.Append(strPostfix)
                strRtn = OutVar.ToString
            Else
                strRtn = strIn
            End If
        Catch ex As Exception
            Try
                ClassErrorHandle(ex, "GetOutputValue")
            Catch ex1 As Exception
            End Try
        Finally
            Try
                If Not OutVar Is Nothing Then
                    If OutVar.Length > 0 Then
                        OutVar.Remove(0, OutVar.Length)
                    End If
                End If
                OutVar = Nothing
            Catch ex As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Expands the label layout one placeholder per pass: each pass rewrites the leftmost
    ''' placeholder and rescans, until no begin/end pair in order remains, then trims the result. A
    ''' layout with two placeholders takes two passes. An empty or all-space layout gives an empty
    ''' string.
    ''' </summary>
    Private Function GetSearchedResultLabelDescOuputLayout(ByVal dt As DataTable) As String
        Dim strTempPattern As String = m_strLabelDescOutputLayout.Trim
        Dim intPrefixSymbolLoc As Integer = 0
        Dim intPostfixSymbolLoc As Integer = 0
        Dim strVariable As String = String.Empty
        Dim strPattern As String = String.Empty
        Dim strTmp As String = String.Empty
        GetSearchedResultLabelDescOuputLayout = String.Empty
        Try
            If Not strTempPattern Is Nothing AndAlso Not strTempPattern.Equals(String.Empty) Then
                While (True)
                    intPrefixSymbolLoc = strTempPattern.IndexOf(m_cstrOutputVarBeginSymbol)
                    intPostfixSymbolLoc = strTempPattern.IndexOf(m_cstrOutputVarEndSymbol)
                    If intPrefixSymbolLoc >= 0 And intPostfixSymbolLoc >= 0 And intPostfixSymbolLoc >= intPrefixSymbolLoc + 2 Then
                        GetOutputValue(dt, strTempPattern, strTmp, strVariable, strPattern)
                        strTempPattern = strTmp
                    Else
                        strTmp = strTempPattern.Trim
                        Exit While
                    End If
                End While
            End If
        Catch ex As Exception
            Try
                ClassErrorHandle(ex, "GetSearchedResultLabelDescOuputLayout")
                strTmp = String.Empty
            Catch ex1 As Exception
            End Try
        End Try
        GetSearchedResultLabelDescOuputLayout = strTmp
    End Function

    ''' <summary>
    ''' Same expansion as the label layout, applied to m_strTextEditOutputLayout and returned for
    ''' the text box.
    ''' </summary>
    Private Function GetSearchedResultTextOuputLayout(ByVal dt As DataTable) As String
        Dim strTempPattern As String = m_strTextEditOutputLayout.Trim
        Dim intPrefixSymbolLoc As Integer = 0
        Dim intPostfixSymbolLoc As Integer = 0
        Dim strVariable As String = String.Empty
        Dim strPattern As String = String.Empty
        Dim strTmp As String = String.Empty
        GetSearchedResultTextOuputLayout = String.Empty
        Try
            If Not strTempPattern Is Nothing AndAlso Not strTempPattern.Equals(String.Empty) Then
                While (True)
                    intPrefixSymbolLoc = strTempPattern.IndexOf(m_cstrOutputVarBeginSymbol)
                    intPostfixSymbolLoc = strTempPattern.IndexOf(m_cstrOutputVarEndSymbol)
                    If intPrefixSymbolLoc >= 0 And intPostfixSymbolLoc >= 0 And intPostfixSymbolLoc >= intPrefixSymbolLoc + 2 Then
                        GetOutputValue(dt, strTempPattern, strTmp, strVariable, strPattern)
                        strTempPattern = strTmp
                    Else
                        strTmp = strTempPattern.Trim
                        Exit While
                    End If
                End While
            End If
        Catch ex As Exception
            Try
                ClassErrorHandle(ex, "GetSearchedResultTextOuputLayout")
                strTmp = String.Empty
            Catch ex1 As Exception
            End Try
        End Try
        GetSearchedResultTextOuputLayout = strTmp
    End Function

    ''' <summary>
    ''' The text box and the label are handled independently. Each uses its own layout when that
    ''' layout is set and otherwise falls back to GetSearchedResultText or GetSearchedResultDesc. So
    ''' with only a label layout set, the text box still gets the delimiter-joined output columns.
    ''' </summary>
    Private Sub GetSearchedResultValueInPattern(ByVal dt As DataTable)
        Try
            Me.Cursor = Cursors.AppStarting

            If Not m_strTextEditOutputLayout Is Nothing AndAlso Not m_strTextEditOutputLayout.Equals(String.Empty) Then
                txtEdit.Text = GetSearchedResultTextOuputLayout(dt)
            Else
                GetSearchedResultText(dt)
            End If
            If Not m_strLabelDescOutputLayout Is Nothing AndAlso Not m_strLabelDescOutputLayout.Equals(String.Empty) Then
                lblDesc.Text = GetSearchedResultLabelDescOuputLayout(dt)
            Else
                GetSearchedResultDesc(dt)
            End If
        Catch ex As Exception
            Try
                ClassErrorHandle(ex, "GetSearchedResultValueInPattern")
            Catch ex1 As Exception
            End Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds the text box value from every search output column of the searched row, in collection
    ''' order, joined by m_strTextFieldDelimiter. With output columns holding "01" and "Red" and a
    ''' delimiter of " - ", the text becomes "01 - Red". An empty collection leaves the text box
    ''' untouched.
    ''' </summary>
    Private Sub GetSearchedResultText(ByVal dt As DataTable)
        Dim srhGrdColStyle As SearchGridColumnStyle
        Dim i As Integer
        Dim strValue As String = String.Empty
        Dim objValue As Object
        Dim sb As System.Text.StringBuilder
        sb = New System.Text.StringBuilder(255)
        Try
            Me.Cursor = Cursors.AppStarting
            If m_SrhColStyleCollection.Count > 0 Then
                ' Cleared first and filled only after the loop, so an error on any column leaves
                ' the text box empty rather than partly filled.
                txtEdit.Text = String.Empty
                For i = 0 To (m_SrhColStyleCollection.Count - 1)
                    srhGrdColStyle = m_SrhColStyleCollection.Item(i)
                    With srhGrdColStyle
                        If .IsSearchOutputColumn = True Then
                            ' The delimiter goes before every written column except the first,
                            ' including columns whose value is empty.
                            If sb.Length > 0 Then
                                sb.Append(m_strTextFieldDelimiter)
                            End If
                            ' Numeric names are column ordinals here with no name fallback, unlike
                            ' in the instant search, so an out-of-range ordinal or an unknown name
                            ' throws and ends the build through the handler.
                            If IsNumeric(.TableFieldName) Then
                                objValue = dt.Rows(m_SearchedRow).Item(Integer.Parse(.TableFieldName))
                            Else
                                objValue = dt.Rows(m_SearchedRow).Item(.TableFieldName)
                            End If
                            ' Used only when no ColumnFormat is set; the formatted branch works
                            ' from objValue itself.
                            strValue = GetDBFieldString(objValue)
                            ' The format is applied to the field's own value, so "0.00" reaches a
                            ' number and "dd/MM/yyyy" a date.
                            If Not (.ColumnFormat.Equals(String.Empty)) Then
                                ' A ColumnFormat of "0.00" turns the Decimal 3.5 into "3.50",
                                ' while a string value is written unchanged because strings ignore
                                ' format specifiers.
                                sb.Append(String.Format("{0:" + .ColumnFormat + "}", objValue))
                            Else
                                sb.Append(strValue)
                            End If
                        End If
                    End With
                Next
                txtEdit.Text = sb.ToString
            End If
        Catch ex As Exception
            Try
                ClassErrorHandle(ex, "GetSearchedResultText")
            Catch ex1 As Exception
            End Try
        Finally
            Try
                If Not sb Is Nothing Then
                    If sb.Length > 0 Then
                        sb.Remove(0, sb.Length)
                    End If
                End If
                sb = Nothing
            Catch ex As Exception
            End Try
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
