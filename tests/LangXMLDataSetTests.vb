Imports System.Xml
Imports LoadLangXMLToDataSet
Imports StringArrayList

Public Class LangXMLDataSetTests

    ''' <summary>
    ''' Holds two langcaption rows for the same container and control, differing only in LangCode.
    ''' ReadXml names the table after the repeated element.
    ''' </summary>
    Private Const m_cstrXML As String = "<LangCapDS><langcaption><LangCode>en-us</LangCode><ContainerName>frmMain</ContainerName>" &
        "<IdentityName>btnGo</IdentityName><TextMSG>Go</TextMSG><ToolTip>Start now</ToolTip></langcaption>" &
        "<langcaption><LangCode>fr-fr</LangCode><ContainerName>frmMain</ContainerName>" &
        "<IdentityName>btnGo</IdentityName><TextMSG>Aller</TextMSG><ToolTip>Commencer</ToolTip></langcaption></LangCapDS>"

    <Fact>
    Public Sub ReadsCaptionsFromEverySource()
        ' The Finally block removes the temp file even when an assertion fails.
        Dim strFile As String = Path.GetTempFileName()
        File.WriteAllText(strFile, m_cstrXML)
        Try
            ' Covers the four sources in turn: a file path, a Stream, an XmlReader and a
            ' TextReader.
            Assert.Equal("Go", LangXMLDataSet.GetLangTextMSG(strFile, "en-us", "frmMain", "btnGo"))
            Assert.Equal("Commencer", LangXMLDataSet.GetLangToolTip(New MemoryStream(Text.Encoding.UTF8.GetBytes(m_cstrXML)), "fr-fr", "frmMain", "btnGo"))
            ' "FR-FR" still finds the fr-fr row, so the language code is matched without regard to
            ' case.
            Assert.Equal("Aller", LangXMLDataSet.GetLangTextMSG(XmlReader.Create(New StringReader(m_cstrXML)), "FR-FR", "frmMain", "btnGo"))
            Assert.Equal("Start now", LangXMLDataSet.GetLangToolTip(New StringReader(m_cstrXML), "en-us", "frmMain", "btnGo"))
            Assert.Equal(2, LangXMLDataSet.GetDataSetFromXML(strFile).Tables("langcaption").Rows.Count)
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub TextAndToolTipTogetherAsStringsAndLists()
        Dim ds As DataSet = LangXMLDataSet.GetDataSetFromXML(New StringReader(m_cstrXML))
        ' Both texts come back through ByRef arguments.
        Dim strText As String = Nothing, strToolTip As String = Nothing
        LangXMLDataSet.GetLangTextAndToolTip(ds, "en-us", "frmMain", "btnGo", strText, strToolTip)
        Assert.Equal("Go|Start now", strText & "|" & strToolTip)
        ' arrToolTip starts with "old" but afterwards holds only "Commencer", so the list is not
        ' appended to.
        Dim arrText As ArrayList = Nothing, arrToolTip As New ArrayList From {"old"}
        LangXMLDataSet.GetLangTextAndToolTip(New StringReader(m_cstrXML), "fr-fr", "frmMain", "btnGo", arrText, arrToolTip)
        Assert.Equal(New Object() {"Aller"}, arrText.ToArray())
        Assert.Equal(New Object() {"Commencer"}, arrToolTip.ToArray())
        Dim slText As StringList = Nothing, slToolTip As StringList = Nothing
        LangXMLDataSet.GetLangTextAndToolTip(ds, "en-us", "frmMain", "btnGo", slText, slToolTip)
        Assert.Equal("Go|Start now", slText(0) & "|" & slToolTip(0))
        ' With no matching row, strings come back empty, and a StringList comes back empty but not
        ' Nothing.
        LangXMLDataSet.GetLangTextAndToolTip(ds, "de-de", "frmMain", "btnGo", strText, strToolTip)
        LangXMLDataSet.GetLangTextAndToolTip(ds, "en-us", "frmMain", "btnStop", slText, slToolTip)
        Assert.Equal("|", strText & "|" & strToolTip)
        Assert.Equal(0, slText.Count)
        ' Container and control must both match, so a different container gives "".
        Assert.Equal("", LangXMLDataSet.GetLangTextMSG(ds, "en-us", "frmOther", "btnGo"))
    End Sub

    <Fact>
    Public Sub MissingFileRaisesAsEachOverloadSays()
        Dim strMissing As String = Path.Combine(Path.GetTempPath(), "no-such-caption-file.xml")
        Dim strText As String = Nothing, strToolTip As String = Nothing
        ' Assert.Throws checks the exact type: only GetLangTextMSG raises FileNotFoundException,
        ' while the other two raise a plain IOException.
        Assert.Throws(Of FileNotFoundException)(Function() LangXMLDataSet.GetLangTextMSG(strMissing, "en-us", "frmMain", "btnGo"))
        Assert.Throws(Of IOException)(Function() LangXMLDataSet.GetLangToolTip(strMissing, "en-us", "frmMain", "btnGo"))
        Assert.Throws(Of IOException)(Sub() LangXMLDataSet.GetLangTextAndToolTip(strMissing, "en-us", "frmMain", "btnGo", strText, strToolTip))
    End Sub

End Class
