Imports SearchCriteriaClass
Imports UserDefinedStruct

Public Class SearchCriteriaTests

    Private Shared Function NewQuery(ByVal strField As String, ByVal enumType As enumColumnDataType, ByVal strDefault As String, ByVal blnAllowChange As Boolean) As SearchColumnQuery
        Return New SearchColumnQuery(strField, strField, "=", strDefault, "", False, "", "", blnAllowChange, enumType)
    End Function

    Private Shared Function Find(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    <Fact>
    Public Sub OkHandsBackOperatorsAndValues()
        Dim col As New SearchColumnQueryCollection
        col.Add(NewQuery("Name", enumColumnDataType.StringType, "", True))
        col.Add(NewQuery("Qty", enumColumnDataType.IntgerType, "5", True))
        col.Add(NewQuery("Code", enumColumnDataType.StringType, "X", False))
        Dim sc As New SearchCriteria
        sc.ShowMSG = False
        sc.LanguageCode = "en-us"
        sc.SearchQueryCriteriaCollection = col
        Dim frm As frmQueryCriteria = sc.SearchCriteriaFormObject
        Dim log As String = ""
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               Try
                                   Find(Of DataGrid)(frm, "dgCriteria").CurrentCell = New DataGridCell(0, 1)
                                   Dim cbo As NoKeyUpCombo = Find(Of DataGrid)(frm, "dgCriteria").Controls.OfType(Of NoKeyUpCombo)().First()
                                   cbo.SelectedItem = "LIKE"
                                   Find(Of DataGrid)(frm, "dgCriteria")(0, 2) = "Ab%"
                               Catch ex As Exception
                                   log &= ex.ToString
                               End Try
                               Find(Of Button)(frm, "btnOK").PerformClick()
                           End Sub
        t.Start()
        Dim blnResult As Boolean
        Dim result As SearchColumnQueryCollection = col
        sc.ShowSearchForm(blnResult, result)
        Assert.Equal("", log & If(sc.LastException Is Nothing, "", sc.LastException.ToString))
        Assert.True(blnResult)
        Assert.Equal("LIKE", result.Item(0).QueryOperator)
        Assert.Equal("Ab%", result.Item(0).QueryValue)
        Assert.Equal("5", result.Item(1).QueryValue)
    End Sub

End Class
