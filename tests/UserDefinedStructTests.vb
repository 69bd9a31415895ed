Imports UserDefinedStruct

Public Class UserDefinedStructTests

    <Fact>
    Public Sub QueryOperatorIsCheckedAndUpperCased()
        Dim q As New SearchColumnQuery
        ' A lower-case operator is stored upper-cased, and an operator outside the accepted set,
        ' such as BETWEEN, throws ArgumentException.
        q.QueryOperator = "not like"
        Assert.Equal("NOT LIKE", q.QueryOperator)
        Assert.Throws(Of ArgumentException)(Sub() q.QueryOperator = "BETWEEN")
        ' Nothing is ignored, and the earlier operator stays.
        q.QueryOperator = Nothing
        Assert.Equal("NOT LIKE", q.QueryOperator)
    End Sub

    <Fact>
    Public Sub CollectionsRefuseNothingAndOtherTypes()
        Dim queries As New SearchColumnQueryCollection
        Dim styles As New SearchGridColumnStyleCollection
        Dim q As New SearchColumnQuery("Code", "Code")
        ' Add reports -1 for Nothing or an object of the wrong type instead of throwing.
        Assert.Equal(-1, queries.Add(Nothing))
        Assert.Equal(-1, CType(queries, IList).Add("text"))
        Assert.Equal(-1, CType(styles, IList).Add(q))
        ' Inserting the wrong type is skipped without an error, so styles stays empty.
        CType(styles, IList).Insert(0, q)
        queries.Add(q)
        ' Setting an item to Nothing leaves the stored query in place.
        queries(0) = Nothing
        Assert.Same(q, queries(0))
        Assert.Equal(0, queries.IndexOf(q))
        Assert.False(CType(queries, IList).Contains("Code"))
        Assert.Equal(1, queries.Count)
        Assert.Equal(0, styles.Count)
        ' Add returns the new item's index, 1, behind the query already held.
        Assert.Equal(1, CType(queries, IList).Add(New SearchColumnQuery("Name", "Name")))
        styles.Add(New SearchGridColumnStyle)
        Assert.Equal(1, CType(styles, IList).Add(New SearchGridColumnStyle))
    End Sub

End Class
