Imports FontUtility
Imports GetDBFieldValue

Public Class FontAndFieldTests

    <Fact>
    Public Sub FontFamilyFallsBackToSansSerif()
        ' The generic serif family is installed, so its own name must come back unchanged.
        Dim strInstalled As String = FontFamily.GenericSerif.Name
        Assert.Equal(strInstalled, FontUtilityClass.CheckFontFamily(strInstalled).Name)
        ' An unknown family name falls back to the generic sans-serif family.
        Assert.Equal(FontFamily.GenericSansSerif.Name, FontUtilityClass.CheckFontFamily("No Such Font Family 0815").Name)
    End Sub

    <Fact>
    Public Sub FontOfSizeAndStyleOrNothing()
        Dim fnt As Font = FontUtilityClass.SetupFontClass(FontFamily.GenericSansSerif.Name, 12, FontStyle.Bold)
        Assert.Equal(12.0F, fnt.Size)
        Assert.True(fnt.Bold)
        ' A size of zero or below gives Nothing rather than raising.
        Assert.Null(FontUtilityClass.SetupFontClass(FontFamily.GenericSansSerif.Name, 0))
        Assert.Null(FontUtilityClass.SetupFontClass(FontFamily.GenericSansSerif.Name, -1, FontStyle.Italic))
    End Sub

    ''' <summary>
    ''' Builds one row with columns C0 to C14. Each column is typed by its value's runtime type, so
    ''' every reader meets its native type. C13 holds DBNull in a String column, and C14 holds text
    ''' that no numeric, date or Boolean reader can convert.
    ''' </summary>
    Private Shared Function TypedRow() As DataRow
        Dim dt As New DataTable
        Dim values() As Object = {"text", True, 42, 3000000000L, CShort(7), CUShort(8), CUInt(9), CULng(10), 1.5, 2.25D, New Date(2020, 1, 2), "c", CByte(200), DBNull.Value, "not a value"}
        For i As Integer = 0 To values.Length - 1
            dt.Columns.Add("C" & i, If(values(i) Is DBNull.Value, GetType(String), values(i).GetType()))
        Next
        ' Rows.Add takes the values in column order and returns the new row.
        Return dt.Rows.Add(values)
    End Function

    <Fact>
    Public Sub ReadsEachTypeByNameIndexAndObject()
        Dim dr As DataRow = TypedRow()
        ' Each reader has three forms: by column name, by index, and by the raw field object.
        Assert.Equal("text", GetDBFieldValue.GetDBFieldValue.GetDBFieldString(dr, "C0"))
        Assert.Equal("text", GetDBFieldValue.GetDBFieldValue.GetDBFieldString(dr, 0))
        Assert.Equal("text", GetDBFieldValue.GetDBFieldValue.GetDBFieldString(dr("C0")))
        Assert.True(GetDBFieldValue.GetDBFieldValue.GetDBFieldBoolean(dr, "C1"))
        Assert.True(GetDBFieldValue.GetDBFieldValue.GetDBFieldBoolean(dr, 1))
        Assert.True(GetDBFieldValue.GetDBFieldValue.GetDBFieldBoolean(dr("C1")))
        Assert.Equal(42, GetDBFieldValue.GetDBFieldValue.GetDBFieldInteger(dr, "C2"))
        Assert.Equal(42, GetDBFieldValue.GetDBFieldValue.GetDBFieldInt32(dr, 2))
        ' 3000000000 is beyond Int32's range, so this checks a true 64-bit read.
        Assert.Equal(3000000000L, GetDBFieldValue.GetDBFieldValue.GetDBFieldLong(dr, "C3"))
        Assert.Equal(3000000000L, GetDBFieldValue.GetDBFieldValue.GetDBFieldInt64(dr("C3")))
        Assert.Equal(CShort(7), GetDBFieldValue.GetDBFieldValue.GetDBFieldInt16(dr, "C4"))
        Assert.Equal(CUShort(8), GetDBFieldValue.GetDBFieldValue.GetDBFieldUInt16(dr, 5))
        Assert.Equal(CUInt(9), GetDBFieldValue.GetDBFieldValue.GetDBFieldUInt32(dr, "C6"))
        Assert.Equal(CULng(10), GetDBFieldValue.GetDBFieldValue.GetDBFieldUInt64(dr("C7")))
        Assert.Equal(1.5, GetDBFieldValue.GetDBFieldValue.GetDBFieldDouble(dr, "C8"))
        Assert.Equal(2.25D, GetDBFieldValue.GetDBFieldValue.GetDBFieldDecimal(dr, 9))
        Assert.Equal(New Date(2020, 1, 2), GetDBFieldValue.GetDBFieldValue.GetDBFieldDateTime(dr, "C10"))
        Assert.Equal("c"c, GetDBFieldValue.GetDBFieldValue.GetDBFieldChar(dr, 11))
        Assert.Equal(CByte(200), GetDBFieldValue.GetDBFieldValue.GetDBFieldByte(dr("C12")))
    End Sub

    <Fact>
    Public Sub NullMissingOrUnconvertibleGivesTheDefault()
        Dim dr As DataRow = TypedRow()
        ' DBNull, an unknown column name and an out-of-range index all give "" instead of raising.
        Assert.Equal("", GetDBFieldValue.GetDBFieldValue.GetDBFieldString(dr, "C13"))
        Assert.Equal("", GetDBFieldValue.GetDBFieldValue.GetDBFieldString(dr, "Missing"))
        Assert.Equal("", GetDBFieldValue.GetDBFieldValue.GetDBFieldString(dr, 99))
        Assert.Equal(0, GetDBFieldValue.GetDBFieldValue.GetDBFieldInt32(dr, 99))
        ' The three columns cover a null value, unconvertible text and a missing column.
        For Each col As String In New String() {"C13", "C14", "Missing"}
            Assert.False(GetDBFieldValue.GetDBFieldValue.GetDBFieldBoolean(dr, col))
            Assert.Equal(0, GetDBFieldValue.GetDBFieldValue.GetDBFieldInteger(dr, col))
            Assert.Equal(0, GetDBFieldValue.GetDBFieldValue.GetDBFieldInt32(dr, col))
            Assert.Equal(0L, GetDBFieldValue.GetDBFieldValue.GetDBFieldLong(dr, col))
            Assert.Equal(0L, GetDBFieldValue.GetDBFieldValue.GetDBFieldInt64(dr, col))
            Assert.Equal(CShort(0), GetDBFieldValue.GetDBFieldValue.GetDBFieldInt16(dr, col))
            Assert.Equal(CUShort(0), GetDBFieldValue.GetDBFieldValue.GetDBFieldUInt16(dr, col))
            Assert.Equal(CUInt(0), GetDBFieldValue.GetDBFieldValue.GetDBFieldUInt32(dr, col))
            Assert.Equal(CULng(0), GetDBFieldValue.GetDBFieldValue.GetDBFieldUInt64(dr, col))
            Assert.Equal(0.0, GetDBFieldValue.GetDBFieldValue.GetDBFieldDouble(dr, col))
            Assert.Equal(0D, GetDBFieldValue.GetDBFieldValue.GetDBFieldDecimal(dr, col))
            ' The date default is Date.MinValue, and the Char default below is a space, not a null
            ' character.
            Assert.Equal(Date.MinValue, GetDBFieldValue.GetDBFieldValue.GetDBFieldDateTime(dr, col))
            Assert.Equal(" "c, GetDBFieldValue.GetDBFieldValue.GetDBFieldChar(dr, col))
            Assert.Equal(CByte(0), GetDBFieldValue.GetDBFieldValue.GetDBFieldByte(dr, col))
        Next
        ' Only a stored Boolean reads as one; the text "True" does not.
        Assert.False(GetDBFieldValue.GetDBFieldValue.GetDBFieldBoolean("True"))
        ' Nothing reads as 0.
        Assert.Equal(0, GetDBFieldValue.GetDBFieldValue.GetDBFieldInteger(Nothing))
    End Sub

End Class
