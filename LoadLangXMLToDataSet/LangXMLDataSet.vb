' Loads language caption XML from a file path, Stream, XmlReader or TextReader into a DataSet and
' looks up the TextMSG and ToolTip values for a given language code, container name and identity
' name. Each source-specific overload parses a fresh DataSet through GetDataSetFromXML, takes the
' name of its first table and passes it to a DataSet overload. The DataSet overload builds a
' DataTable.Select filter from the three keys, with their quotes escaped, and reads the matching
' rows through GetDBFieldString. The class keeps no state between calls, so every call on a raw
' source parses the whole XML again. The String variants read only the first matching row, while
' the ArrayList and StringList variants collect every match into paired lists.
Imports System.IO
Imports System.Xml

Imports System.Text

Imports GetDBFieldValue.GetDBFieldValue
Imports StringArrayList


''' <summary>
''' The class has no fields and every member is Shared, so callers never need an instance and no
''' call can change what another call sees.
''' </summary>
<Serializable()> _
Public Class LangXMLDataSet


#Region "XML To DataSet"
   
   ' Get DataSet From XML file
   ' Return Type: DataSet
   Public Overloads Shared Function GetDataSetFromXML(ByVal strXMLFile As String, Optional ByVal strDataSetName As String = "LangCapDS") As DataSet
      ' The DataSet is created outside the Try so the Catch can drop the reference. The name is
      ' set before ReadXml so it is in place while the data loads. XmlReadMode.Auto uses an inline
      ' schema or DiffGram if the XML carries one and otherwise infers tables and columns from the
      ' element structure. The names LangCode, ContainerName, IdentityName, TextMSG and ToolTip
      ' must therefore exist in the XML for the lookups below to work.
      Dim DS As DataSet = New DataSet()
      Try

         ' Every wrapper passes "LangCapDS" as the name.
         DS.DataSetName = strDataSetName
         ' A missing file, bad path or malformed XML makes ReadXml throw, which the Catch below
         ' passes on to the caller.
         DS.ReadXml(strXMLFile, XmlReadMode.Auto)
      Catch ex As Exception
         ' Clearing the local before rethrowing means a half-filled DataSet is never returned. The
         ' caller gets either a fully read DataSet or an exception, never Nothing.
         DS = Nothing
         Throw ex
      End Try
      Return DS
   End Function

   ' Method Overload 1
   ' Get DataSet From XML file
   ' Return Type: DataSet
   Public Overloads Shared Function GetDataSetFromXML(ByVal strmXML As Stream, Optional ByVal strDataSetName As String = "LangCapDS") As DataSet
      ' ReadXml reads the stream from its current position. A caller that has already read from
      ' the stream or wants to read it twice must reposition it first.
      Dim DS As DataSet = New DataSet()
      Try
         DS.DataSetName = strDataSetName
         DS.ReadXml(strmXML, XmlReadMode.Auto)
      Catch ex As Exception
         DS = Nothing
         Throw ex
      End Try
      Return DS
   End Function

   'Get DataSet from XML Reader Object
   Public Overloads Shared Function GetDataSetFromXML(ByVal rdXML As XmlReader, Optional ByVal strDataSetName As String = "LangCapDS") As DataSet
      ' ReadXml starts at the reader's current node. A reader already moved past the data yields
      ' an empty or partial DataSet rather than an error.
      Dim DS As DataSet = New DataSet()
      Try
         DS.DataSetName = strDataSetName
         DS.ReadXml(rdXML, XmlReadMode.Auto)
      Catch ex As Exception
         DS = Nothing
         Throw ex
      End Try
      Return DS
   End Function

   'Get DataSet from TextReader Object
   Public Overloads Shared Function GetDataSetFromXML(ByVal trXML As TextReader, Optional ByVal strDataSetName As String = "LangCapDS") As DataSet
      ' The TextReader is consumed from its current position, so each reader can feed only one
      ' load unless the caller recreates it.
      Dim DS As DataSet = New DataSet()
      Try
         DS.DataSetName = strDataSetName
         DS.ReadXml(trXML, XmlReadMode.Auto)
      Catch ex As Exception
         DS = Nothing
         Throw ex
      End Try
      Return DS
   End Function

#End Region

#Region "Get MSG"

   'Get Language Text Message ByLangCode
   Public Overloads Shared Function GetLangTextMSG(ByVal trXml As TextReader, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String) As String
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty
      Dim strLangTextMSG As String = String.Empty

      Try
         ' The explicit check turns a missing reader into an exception with a readable message
         ' before any parsing is attempted.
         If (trXml Is Nothing) Then
            Throw New NullReferenceException("Text Reader Object is refered to null reference !")
         End If

         ' A new DataSet is parsed on every call. For many lookups against the same XML, loading
         ' once with GetDataSetFromXML and calling the DataSet overload avoids reparsing.
         DS = GetDataSetFromXML(trXml, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            ' The first table is used regardless of its name, so the default "langcaption" never
            ' applies on this path. With an inferred schema, the repeated row element becomes that
            ' table. If the XML yields no table at all, Tables(0) throws IndexOutOfRangeException.
            strTableName = DS.Tables(0).TableName
            strLangTextMSG = GetLangTextMSG(DS, strLangCode, strContainerName, strIdentity, strTableName)
         End If

      Catch ex As Exception
         ' Resetting the result has no visible effect, because the exception propagates and the
         ' caller never receives a return value from this path.
         strLangTextMSG = String.Empty
         Throw ex
      End Try
      Return strLangTextMSG
   End Function

   'Get Language Text Message ByLangCode
   Public Overloads Shared Function GetLangTextMSG(ByVal rdXml As XmlReader, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String) As String
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty
      Dim strLangTextMSG As String = String.Empty

      Try
         If (rdXml Is Nothing) Then
            Throw New NullReferenceException("XML Reader Object is refered to null reference !")
         End If

         ' Same flow as the TextReader overload: load, take the first table's name, delegate to
         ' the DataSet overload.
         DS = GetDataSetFromXML(rdXml, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            strLangTextMSG = GetLangTextMSG(DS, strLangCode, strContainerName, strIdentity, strTableName)
         End If

      Catch ex As Exception
         strLangTextMSG = String.Empty
         Throw ex

      End Try
      Return strLangTextMSG
   End Function

   'Get Language Text Message ByLangCode
   Public Overloads Shared Function GetLangTextMSG(ByVal strmXML As Stream, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String) As String
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty
      Dim strLangTextMSG As String = String.Empty

      Try
         If (strmXML Is Nothing) Then
            Throw New NullReferenceException("XML stream is refered null reference!")
         End If

         ' The stream is not rewound before loading, so the lookup sees only the XML from the
         ' current position onward.
         DS = GetDataSetFromXML(strmXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            strLangTextMSG = GetLangTextMSG(DS, strLangCode, strContainerName, strIdentity, strTableName)
         End If

      Catch ex As Exception
         strLangTextMSG = String.Empty
         Throw ex
      End Try
      Return strLangTextMSG
   End Function

   'Get Language Text Message ByLangCode From XML file
   Public Overloads Shared Function GetLangTextMSG(ByVal strXMLFile As String, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String) As String
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty
      Dim strLangTextMSG As String = String.Empty

      Try
         ' File.Exists also returns False for a Nothing or empty path, an invalid path, or a file
         ' the process cannot access. All of these are reported as not found here, and the path is
         ' carried in the exception.
         If (Not (File.Exists(strXMLFile))) Then
            Throw New FileNotFoundException(String.Format("Source XML File: {0} not found !", strXMLFile), strXMLFile)
         End If

         DS = GetDataSetFromXML(strXMLFile, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            strLangTextMSG = GetLangTextMSG(DS, strLangCode, strContainerName, strIdentity, strTableName)
         End If

      Catch ex As Exception
         strLangTextMSG = String.Empty
         Throw ex
      End Try
      Return strLangTextMSG
   End Function


   'Get Language Text Message

   Public Overloads Shared Function GetLangTextMSG(ByVal DS As DataSet, _
                                                   ByVal strLangCode As String, _
                                                   ByVal strContainerName As String, _
                                                   ByVal strIdentity As String, _
                                                   Optional ByVal strTableName As String = "langcaption") As String
      ' The filter has the form LangCode = 'x' and ContainerName = 'y' and IdentityName = 'z'.
      ' Each key is trimmed and its single quotes are doubled so a quote inside a value cannot end
      ' the literal. For example, keys " en ", "frmMain" and "btn'Ok" give LangCode = 'en' and
      ' ContainerName = 'frmMain' and IdentityName = 'btn''Ok'. A Nothing key fails at .Trim with
      ' a NullReferenceException.
      Dim strFind As StringBuilder = New StringBuilder(255)
      Dim tblLangCaption As DataTable
      Dim dataRows() As DataRow
      Dim strTextMSG As String

      Try
         ' The trim applies only to the search keys. A stored value with surrounding spaces is
         ' compared as stored, and string comparison follows the table's CaseSensitive setting.
         strFind.Append("LangCode = '")
         strFind.Append(strLangCode.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("ContainerName = '")
         strFind.Append(strContainerName.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("IdentityName = '")
         strFind.Append(strIdentity.Trim.Replace("'", "''"))
         strFind.Append("'")

         'Get the LangCaption table
         tblLangCaption = DS.Tables(strTableName)

         'Find in the table
         dataRows = tblLangCaption.Select(strFind.ToString())
         ' If strTableName names no table, the table lookup above returns Nothing and Select has
         ' already raised a NullReferenceException, which the Catch rethrows. Only the first
         ' returned row is used, so duplicate key rows after it are ignored.
         If (dataRows.Length > 0) Then
            ' A missing TextMSG column makes the row indexer throw ArgumentException. The raw
            ' field value, which may be DBNull, is passed through GetDBFieldString before being
            ' returned.
            strTextMSG = GetDBFieldString(dataRows(0)("TextMSG"))
         Else
            ' No matching row yields an empty string, which a caller cannot tell apart from a row
            ' whose TextMSG converts to empty.
            strTextMSG = String.Empty
         End If

      Catch ex As Exception
         ' The result is cleared before rethrowing, but the caller only sees the exception.
         strTextMSG = String.Empty
         Throw ex
      Finally
         ' Releasing the builder in Finally runs on both the success and the failure path.
         strFind = Nothing
      End Try
      Return strTextMSG
   End Function

#End Region

#Region "Get ToolTip"

   'Get Language ToolTip Message ByLangCode
   Public Overloads Shared Function GetLangToolTip(ByVal trXML As TextReader, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String) As String
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty
      Dim strLangToolTip As String = String.Empty

      Try
         If (trXML Is Nothing) Then
            Throw New NullReferenceException("XML reader object is refered to null reference !")
         End If

         ' Each tooltip lookup reparses the TextReader into a new DataSet, just as the message
         ' overloads do.
         DS = GetDataSetFromXML(trXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            ' As in the message overloads, the first table's name is passed on, whatever that
            ' table is called.
            strTableName = DS.Tables(0).TableName
            strLangToolTip = GetLangToolTip(DS, strLangCode, strContainerName, strIdentity, strTableName)
         End If

      Catch ex As Exception
         strLangToolTip = String.Empty
         Throw ex
      End Try
      Return strLangToolTip
   End Function


   'Get Language ToolTip Message ByLangCode
   Public Overloads Shared Function GetLangToolTip(ByVal rdXML As XmlReader, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String) As String
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty
      Dim strLangToolTip As String = String.Empty

      Try
         If (rdXML Is Nothing) Then
            Throw New NullReferenceException("XML reader object is refered to null reference !")
         End If

         ' Mirrors the TextReader tooltip overload, with the XmlReader read from its current node.
         DS = GetDataSetFromXML(rdXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            strLangToolTip = GetLangToolTip(DS, strLangCode, strContainerName, strIdentity, strTableName)
         End If

      Catch ex As Exception
         strLangToolTip = String.Empty
         Throw ex

      End Try
      Return strLangToolTip
   End Function


   'Get Language ToolTip Message ByLangCode

   Public Overloads Shared Function GetLangToolTip(ByVal strmXML As Stream, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String) As String
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty
      Dim strLangToolTip As String = String.Empty

      Try
         If (strmXML Is Nothing) Then
            Throw New NullReferenceException("XML Stream object is refered to null reference !")
         End If

         ' The stream is read from its current position, and the first table found drives the
         ' lookup.
         DS = GetDataSetFromXML(strmXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            strLangToolTip = GetLangToolTip(DS, strLangCode, strContainerName, strIdentity, strTableName)
         End If

      Catch ex As Exception
         strLangToolTip = String.Empty
         Throw ex

      End Try
      Return strLangToolTip
   End Function


   'Get Language ToolTip Message ByLangCode From XML file
   Public Overloads Shared Function GetLangToolTip(ByVal strXMLFile As String, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String) As String
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty
      Dim strLangToolTip As String = String.Empty

      Try
         If (Not (File.Exists(strXMLFile))) Then
            ' A missing file here raises a plain IOException without the path.
            ' FileNotFoundException derives from IOException, so a handler for IOException covers
            ' both this and the message overload.
            Throw New IOException("Source XML File Not Found !")
         End If

         DS = GetDataSetFromXML(strXMLFile, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            strLangToolTip = GetLangToolTip(DS, strLangCode, strContainerName, strIdentity, strTableName)
         End If

      Catch ex As Exception
         strLangToolTip = String.Empty
         Throw ex
      End Try
      Return strLangToolTip
   End Function


   'Get Language ToolTip
   Public Overloads Shared Function GetLangToolTip(ByVal DS As DataSet, _
                                                   ByVal strLangCode As String, _
                                                   ByVal strContainerName As String, _
                                                   ByVal strIdentity As String, _
                                                   Optional ByVal strTableName As String = "langcaption") As String
      ' The filter is built exactly as in the DataSet overload of GetLangTextMSG. Only the column
      ' read from the first matching row differs.
      Dim strFind As StringBuilder = New StringBuilder(255)
      Dim tblLangCaption As DataTable
      Dim dataRows() As DataRow
      Dim strToolTip As String

      Try
         strFind.Append("LangCode = '")
         strFind.Append(strLangCode.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("ContainerName = '")
         strFind.Append(strContainerName.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("IdentityName = '")
         strFind.Append(strIdentity.Trim.Replace("'", "''"))
         strFind.Append("'")

         'Get the LangCaption table
         tblLangCaption = DS.Tables(strTableName)

         'Find in the table
         dataRows = tblLangCaption.Select(strFind.ToString())
         ' Select returns an empty array, not Nothing, when nothing matches, so this length test
         ' is the only branch needed.
         If (dataRows.Length > 0) Then
            ' A missing ToolTip column makes the row indexer throw ArgumentException, which the
            ' Catch rethrows.
            strToolTip = GetDBFieldString(dataRows(0)("ToolTip"))
         Else
            ' An empty tooltip is returned both for no match and for a matching row whose ToolTip
            ' converts to empty.
            strToolTip = String.Empty
         End If

      Catch ex As Exception
         strToolTip = String.Empty
         Throw ex
      Finally
         strFind = Nothing
      End Try
      Return strToolTip
   End Function

#End Region

#Region "Get Text & ToolTip"
   ' TextReader
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal trXML As TextReader, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String, ByRef strText As String, ByRef strToolTip As String)
      ' strText and strToolTip are ByRef outputs. They are written only by the DataSet overload,
      ' so if loading fails they keep whatever the caller passed in.
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (trXML Is Nothing) Then
            Throw New NullReferenceException("Text reader is refered to null reference !")
         End If

         DS = GetDataSetFromXML(trXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            ' Passing the ByRef parameters straight through lets the DataSet overload write the
            ' caller's variables directly.
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, strText, strToolTip, strTableName)
         End If

      Catch ex As Exception
         ' Only the local table name is reset. If the DataSet overload failed, it has already
         ' cleared both outputs. If loading failed, the outputs are left as the caller passed
         ' them.
         strTableName = String.Empty
         Throw ex
      End Try
   End Sub

   ' XmlReader
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal rdXML As XmlReader, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String, ByRef strText As String, ByRef strToolTip As String)
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (rdXML Is Nothing) Then
            Throw New NullReferenceException("XML reader is refered to null reference !")
         End If

         DS = GetDataSetFromXML(rdXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            ' Same flow as the TextReader overload: load, take the first table's name, and fill
            ' both outputs from one row.
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, strText, strToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
      End Try
   End Sub

   'Stream
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal strmXML As Stream, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String, ByRef strText As String, ByRef strToolTip As String)
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (strmXML Is Nothing) Then
            Throw New NullReferenceException("XML stream is refered to null reference !")
         End If

         DS = GetDataSetFromXML(strmXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            ' Both outputs come from the same first matching row, so text and tooltip always
            ' belong to one identity.
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, strText, strToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
      End Try
   End Sub


   'Get Language Text Message ByLangCode From XML file
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal strXMLFile As String, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String, ByRef strText As String, ByRef strToolTip As String)
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (Not (File.Exists(strXMLFile))) Then
            ' As in the tooltip file overload, a missing path is reported as a plain IOException
            ' before any parsing.
            Throw New IOException("Source XML File Not Found !")
         End If

         DS = GetDataSetFromXML(strXMLFile, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, strText, strToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
      End Try
   End Sub


   'Get Language Text Message

   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal DS As DataSet, _
                                                     ByVal strLangCode As String, _
                                                     ByVal strContainerName As String, _
                                                     ByVal strIdentity As String, _
                                                     ByRef strText As String, _
                                                     ByRef strToolTip As String, _
                                                     Optional ByVal strTableName As String = "langcaption")
      ' One Select serves both outputs, so this reads both columns at the cost of a single filter
      ' instead of calling GetLangTextMSG and GetLangToolTip separately.
      Dim strFind As StringBuilder = New StringBuilder(255)
      Dim tblLangCaption As DataTable
      Dim dataRows() As DataRow

      Try
         strFind.Append("LangCode = '")
         strFind.Append(strLangCode.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("ContainerName = '")
         strFind.Append(strContainerName.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("IdentityName = '")
         strFind.Append(strIdentity.Trim.Replace("'", "''"))
         strFind.Append("'")

         'Get the LangCaption table
         tblLangCaption = DS.Tables(strTableName)

         'Find in the table
         dataRows = tblLangCaption.Select(strFind.ToString())
         ' Both fields come from the first matching row, and any later duplicates are ignored.
         If (dataRows.Length > 0) Then
            strText = GetDBFieldString(dataRows(0)("TextMSG"))
            strToolTip = GetDBFieldString(dataRows(0)("ToolTip"))
         Else
            ' With no match both outputs are set to empty strings, so values the caller passed in
            ' are never left behind on success.
            strText = String.Empty
            strToolTip = String.Empty
         End If

      Catch ex As Exception
         ' Both outputs are cleared before rethrowing. A caller that catches the exception
         ' therefore sees empty strings rather than stale values from an earlier call.
         strText = String.Empty
         strToolTip = String.Empty
         Throw ex
      Finally
         strFind = Nothing
      End Try
   End Sub

   '------------------------------------------------------
   'ArrayList
   'TextReader
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal trXML As TextReader, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String, ByRef arrText As ArrayList, ByRef arrToolTip As ArrayList)
      ' The list outputs are ByRef so the DataSet overload can replace a Nothing argument with a
      ' new list that the caller then receives.
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (trXML Is Nothing) Then
            Throw New NullReferenceException("Text reader is refered to null reference !")
         End If

         DS = GetDataSetFromXML(trXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            ' The lists pass straight through, and all filling, clearing and creation happen in
            ' the DataSet overload.
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, arrText, arrToolTip, strTableName)
         End If

      Catch ex As Exception
         ' If the failure happens while loading, the caller's lists are untouched. Only failures
         ' inside the DataSet overload clear them.
         strTableName = String.Empty
         Throw ex
       End Try
   End Sub

   ' XmlReader
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal rdXML As XmlReader, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String, ByRef arrText As ArrayList, ByRef arrToolTip As ArrayList)
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (rdXML Is Nothing) Then
            Throw New NullReferenceException("XML reader is refered to null reference !")
         End If

         DS = GetDataSetFromXML(rdXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            ' Same flow as the TextReader list overload, with the XmlReader read from its current
            ' node.
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, arrText, arrToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
      End Try
   End Sub

   'Stream
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal strmXML As Stream, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String, ByRef arrText As ArrayList, ByRef arrToolTip As ArrayList)
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (strmXML Is Nothing) Then
            Throw New NullReferenceException("XML stream is refered to null reference !")
         End If

         DS = GetDataSetFromXML(strmXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            ' The stream is read from its current position, and all matching rows are collected by
            ' the DataSet overload.
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, arrText, arrToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
      End Try
   End Sub

   'Get Language Text Message ByLangCode From XML file
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal strXMLFile As String, ByVal strLangCode As String, ByVal strContainerName As String, ByVal strIdentity As String, ByRef arrText As ArrayList, ByRef arrToolTip As ArrayList)
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (Not (File.Exists(strXMLFile))) Then
            Throw New IOException("Source XML File Not Found !")
         End If

         ' The file is checked and loaded as in the other file overloads, then every matching row
         ' is collected.
         DS = GetDataSetFromXML(strXMLFile, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, arrText, arrToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
      End Try
  End Sub


   'Get Language Text Message
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal DS As DataSet, _
                                                     ByVal strLangCode As String, _
                                                     ByVal strContainerName As String, _
                                                     ByVal strIdentity As String, _
                                                     ByRef arrText As ArrayList, _
                                                     ByRef arrToolTip As ArrayList, _
                                                     Optional ByVal strTableName As String = "langcaption")
      ' The outputs are prepared before the filter is built. Any earlier contents are discarded
      ' even if the lookup later fails or finds nothing, and an empty result means two empty lists
      ' rather than Nothing.
      Dim strFind As StringBuilder = New StringBuilder(255)
      Dim tblLangCaption As DataTable
      Dim dataRows() As DataRow

      Try
            ' Because arrText is ByRef, the new list created here replaces the caller's Nothing
            ' and stays visible after the call.
            If (arrText Is Nothing) Then
               arrText = New ArrayList()
            End If
            arrText.Clear()

            If (arrToolTip Is Nothing) Then
               arrToolTip = New ArrayList()
            End If
            arrToolTip.Clear()

         'Create the condition to find data in the datatable
         strFind.Append("LangCode = '")
         ' The filter is the same three-key filter as in the single-value overloads, with trimmed
         ' keys and doubled quotes.
         strFind.Append(strLangCode.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("ContainerName = '")
         strFind.Append(strContainerName.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("IdentityName = '")
         strFind.Append(strIdentity.Trim.Replace("'", "''"))
         strFind.Append("'")

         'Get the LangCaption table
         tblLangCaption = DS.Tables(strTableName)

            'Find in the table
            dataRows = tblLangCaption.Select(strFind.ToString())
            ' Every matching row is added, not just the first, in the order Select returns them.
            ' Entries at the same index in arrText and arrToolTip come from the same row. For
            ' example, three rows sharing the three keys give two lists of three items each,
            ' indices 0 to 2.
            If (dataRows.Length > 0) Then
               Dim intIndex As Integer = 0
               While (intIndex <= dataRows.Length - 1)
                  ' A missing column throws on the first row, after the lists were already
                  ' cleared, so the Catch leaves them empty.
                  arrText.Add(GetDBFieldString(dataRows(intIndex)("TextMSG")))
                  arrToolTip.Add(GetDBFieldString(dataRows(intIndex)("ToolTip")))
                  intIndex += 1
               End While
            End If

      Catch ex As Exception
         ' The inner Try guards the clearing so that any error it raises cannot replace the
         ' original exception, which is rethrown next.
         Try
            arrText.Clear()
            arrToolTip.Clear()
         Catch
         End Try
         ' After a failure the caller keeps list objects that are empty, not Nothing, unlike the
         ' StringList overload below.
         Throw ex
      Finally
         strFind = Nothing
      End Try
   End Sub

   '---------------------------------------------------
   ' StringList
   'TextReader
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal trXML As TextReader, ByVal strLangCode As String, _
                                                     ByVal strContainerName As String, ByVal strIdentity As String, _
                                                     ByRef slText As StringList, ByRef slToolTip As StringList)
      ' Same flow as the ArrayList variant, but the outputs are StringList objects that are filled
      ' through their Clear and Add members.
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (trXML Is Nothing) Then
            Throw New NullReferenceException("Text reader is refered to null reference !")
         End If

         DS = GetDataSetFromXML(trXML, "LangCapDS")
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            ' The first table's name is passed on, and the DataSet overload fills or creates both
            ' StringList outputs.
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, slText, slToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
       End Try
   End Sub

   ' XmlReader
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal rdXML As XmlReader, ByVal strLangCode As String, _
                                                     ByVal strContainerName As String, ByVal strIdentity As String, _
                                                     ByRef slText As StringList, ByRef slToolTip As StringList)
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (rdXML Is Nothing) Then
            Throw New NullReferenceException("XML reader is refered to null reference !")
         End If

         DS = GetDataSetFromXML(rdXML, "LangCapDS")
         ' Same flow as the TextReader StringList overload, with the XmlReader read from its
         ' current node.
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, slText, slToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
      End Try
   End Sub

   'Stream
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal strmXML As Stream, ByVal strLangCode As String, _
                                                     ByVal strContainerName As String, ByVal strIdentity As String, _
                                                     ByRef slText As StringList, ByRef slToolTip As StringList)
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (strmXML Is Nothing) Then
            Throw New NullReferenceException("XML stream is refered to null reference !")
         End If

         DS = GetDataSetFromXML(strmXML, "LangCapDS")
         ' The stream is read from its current position before the first table's rows are
         ' collected.
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, slText, slToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
      End Try
   End Sub

   'Get Language Text Message ByLangCode From XML file
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal strXMLFile As String, ByVal strLangCode As String, _
                                                     ByVal strContainerName As String, ByVal strIdentity As String, _
                                                     ByRef slText As StringList, ByRef slToolTip As StringList)
      Dim DS As DataSet = Nothing
      Dim strTableName As String = String.Empty

      Try
         If (Not (File.Exists(strXMLFile))) Then
            Throw New IOException("Source XML File Not Found !")
         End If

         DS = GetDataSetFromXML(strXMLFile, "LangCapDS")
         ' The file is checked, loaded and passed on as in the other file overloads.
         If (Not (DS) Is Nothing) Then
            strTableName = DS.Tables(0).TableName
            GetLangTextAndToolTip(DS, strLangCode, strContainerName, strIdentity, slText, slToolTip, strTableName)
         End If

      Catch ex As Exception
         strTableName = String.Empty
         Throw ex
      End Try
   End Sub


   'Get Language Text Message
   Public Overloads Shared Sub GetLangTextAndToolTip(ByVal DS As DataSet, ByVal strLangCode As String, _
                                                     ByVal strContainerName As String, ByVal strIdentity As String, _
                                                     ByRef slText As StringList, ByRef slToolTip As StringList, _
                                                     Optional ByVal strTableName As String = "langcaption")
      ' The preparation matches the ArrayList overload: missing lists are created and existing
      ' ones emptied before the filter runs.
      Dim strFind As StringBuilder = New StringBuilder(255)
      Dim tblLangCaption As DataTable
      Dim dataRows() As DataRow

      Try
            ' Because slText is ByRef, a StringList created here is handed back to the caller.
            If (slText Is Nothing) Then
               slText = New StringList()
            End If
            slText.Clear()

            If (slToolTip Is Nothing) Then
               slToolTip = New StringList()
            End If
            slToolTip.Clear()

         'Create the condition to find data in the datatable
         strFind.Append("LangCode = '")
         strFind.Append(strLangCode.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("ContainerName = '")
         strFind.Append(strContainerName.Trim.Replace("'", "''"))
         strFind.Append("'")

         strFind.Append(" and ")

         strFind.Append("IdentityName = '")
         strFind.Append(strIdentity.Trim.Replace("'", "''"))
         strFind.Append("'")

         'Get the LangCaption table
         tblLangCaption = DS.Tables(strTableName)

            'Find in the table
            dataRows = tblLangCaption.Select(strFind.ToString())
            ' Every matching row is added, in Select order, and index i of slText and slToolTip
            ' always comes from the same row.
            If (dataRows.Length > 0) Then
               Dim intIndex As Integer = 0
               While (intIndex <= dataRows.Length - 1)
                  slText.Add(GetDBFieldString(dataRows(intIndex)("TextMSG")))
                  slToolTip.Add(GetDBFieldString(dataRows(intIndex)("ToolTip")))
                  intIndex += 1
               End While
            End If

      Catch ex As Exception
         ' Unlike the ArrayList overload, a failure here empties both lists and then sets both
         ' ByRef arguments to Nothing. Callers must therefore check for Nothing after catching the
         ' exception. The inner Try keeps the clearing from masking the original exception.
         Try
            If (Not (slText) Is Nothing) Then
               slText.Clear()
            End If
            slText = Nothing
            If (Not (slToolTip) Is Nothing) Then
               slToolTip.Clear()
            End If
            slToolTip = Nothing
         Catch
         End Try
         Throw ex
      Finally
         ' The builder reference is dropped in Finally on every path, matching the other DataSet
         ' overloads.
         strFind = Nothing
      End Try
   End Sub
#End Region

End Class
