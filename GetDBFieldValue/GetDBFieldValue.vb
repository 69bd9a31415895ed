''' <summary>
''' Every member is Shared and the class holds no fields. Each reader swallows all exceptions and
''' returns its type's default instead, so a wrong column name or index never surfaces as an error.
''' </summary>
<Serializable()> _
Public Class GetDBFieldValue
#Region "Read Datarow / String"
    '***************************************************************************
    ' Purpose:      Used to Read a Field from a Database.
    ' Accepts:      Dim dr as Datarow
    '               Dim strString as String
    '               strString=dr(x)
    ' Returns:      String or Empty String
    ' Date:         June 2003
    '***************************************************************************
    Public Shared Function GetDBFieldString(ByVal dr As DataRow, ByVal strColName As String) As String
        ' DBNull.Value.ToString() is an empty string, so a null field and an empty text field both
        ' return "". An unknown column name raises ArgumentException, which is caught here as
        ' well.
        Dim strReturn As String

        strReturn = ""
        Try
            strReturn = dr(strColName).ToString()
        Catch ex As Exception
            strReturn = ""
        End Try
        Return strReturn
    End Function
    ''' <summary>
    ''' An index outside the row's columns raises IndexOutOfRangeException, which is caught and
    ''' returned as "".
    ''' </summary>
    Public Shared Function GetDBFieldString(ByVal dr As DataRow, ByVal intCol As Integer) As String
        Dim strReturn As String

        strReturn = ""
        Try
            strReturn = dr(intCol).ToString()
        Catch ex As Exception
            strReturn = ""
        End Try
        Return strReturn
    End Function
    ''' <summary>
    ''' Nothing has no ToString, so the NullReferenceException is caught and "" is returned.
    ''' </summary>
    Public Shared Function GetDBFieldString(ByVal obj As Object) As String
        Dim strReturn As String

        strReturn = ""
        Try
            strReturn = obj.ToString()
        Catch ex As Exception
            strReturn = ""
        End Try
        Return strReturn
    End Function
    '*************************************************************************
    ' Purpose:      Used to Read a Field from a PGSQL and Return a BOOLEAN
    ' Accepts:      Dim dr As DataRow
    '               Dim blnBoolean as Boolean = GetDBFieldBoolean(dr, X)
    ' Date:         April 2004
    '*************************************************************************
    Public Shared Function GetDBFieldBoolean(ByVal dr As DataRow, ByVal intCol As Integer) As Boolean
        Dim blnReturn As Boolean

        blnReturn = False
        Try
            ' Only a value whose runtime type is exactly System.Boolean is read. A stored 1,
            ' "True" or "t" returns False, as does DBNull, so False cannot tell a real false from
            ' a missing or differently typed field.
            If dr(intCol).GetType().FullName.Equals("System.Boolean") Then
                blnReturn = Convert.ToBoolean(dr(intCol))
            End If
        Catch ex As Exception
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    '*************************************************************************
    ' Purpose:      Used to Read a Field from a PGSQL and Return a BOOLEAN
    ' Accepts:      Dim dr As DataRow
    '               Dim blnBoolean as Boolean = GetDBFieldBoolean(dr, X)
    ' Date:         April 2004
    '*************************************************************************
    Public Shared Function GetDBFieldBoolean(ByVal dr As DataRow, ByVal strColName As String) As Boolean
        Dim blnReturn As Boolean

        blnReturn = False
        Try
            ' Same exact-type test as the index overload. An unknown column name raises
            ' ArgumentException, which is caught and returned as False.
            If dr(strColName).GetType().FullName.Equals("System.Boolean") Then
                blnReturn = Convert.ToBoolean(dr(strColName))
            End If
        Catch ex As Exception
            blnReturn = False
        End Try
        Return blnReturn
    End Function
    '*************************************************************************
    ' Purpose:      Used to Read a Field from a PGSQL and Return a BOOLEAN
    ' Accepts:      Dim obj As Object
    '               Dim blnBoolean as Boolean = GetDBFieldBoolean(obj)
    ' Date:         April 2004
    '*************************************************************************
    Public Shared Function GetDBFieldBoolean(ByVal obj As Object) As Boolean
        Dim blnReturn As Boolean

        blnReturn = False
        Try
            ' Nothing has no type to test, so the NullReferenceException from GetType is caught
            ' and False is returned.
            If obj.GetType().FullName.Equals("System.Boolean") Then
                blnReturn = Convert.ToBoolean(obj)
            End If
        Catch ex As Exception
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    '*************************************************************************
    ' Purpose:      Used to Read a Field from a PGSQL and Return an INTEGER
    ' Accepts:      Dim dr As DataRow
    '               Dim intValue as Integer=GetDBFieldInteger(dr, X)
    ' Date:         June 2003
    '*************************************************************************
    Public Shared Function GetDBFieldInteger(ByVal dr As DataRow, ByVal strColName As String) As Integer
        ' This goes through the text form and Integer.Parse, so it differs from GetDBFieldInt32. A
        ' Decimal 12.5 becomes "12.5" and fails to 0, where Convert.ToInt32 would give 12. A
        ' Boolean becomes "True" and fails to 0, not 1. Parsing uses the current culture.
        Dim intReturn As Integer

        intReturn = 0
        Try
            intReturn = Integer.Parse(dr(strColName).ToString())
        Catch ex As Exception
            intReturn = 0
        End Try
        Return intReturn
    End Function
    Public Shared Function GetDBFieldInteger(ByVal dr As DataRow, ByVal intCol As Integer) As Integer
        Dim intReturn As Integer

        intReturn = 0
        Try
            intReturn = Integer.Parse(dr(intCol).ToString())
        Catch ex As Exception
            intReturn = 0
        End Try
        Return intReturn
    End Function
    ''' <summary>
    ''' Nothing has no ToString, so the NullReferenceException is caught and 0 is returned.
    ''' </summary>
    Public Shared Function GetDBFieldInteger(ByVal obj As Object) As Integer
        Dim intReturn As Integer

        intReturn = 0
        Try
            intReturn = Integer.Parse(obj.ToString())
        Catch ex As Exception
            intReturn = 0
        End Try
        Return intReturn
    End Function

    '*************************************************************************
    ' Purpose:      Used to Read a Field from a PGSQL and Return a LONG
    ' Accepts:      Dim dr As DataRow
    '               Dim lngLong as Long = GetDBFieldLong(dr, X)
    ' Date:         June 2003
    '*************************************************************************
    Public Shared Function GetDBFieldLong(ByVal dr As DataRow, ByVal strColName As String) As Long
        ' Same text-and-parse route as GetDBFieldInteger but with Int64 range. "3000000000" parses
        ' here, yet "1.0" or "1E3" still fail to 0.
        Dim lngReturn As Long

        lngReturn = 0
        Try
            lngReturn = Long.Parse(dr(strColName).ToString())
        Catch ex As Exception
            lngReturn = 0
        End Try
        Return lngReturn
    End Function
    Public Shared Function GetDBFieldLong(ByVal dr As DataRow, ByVal intCol As Integer) As Long
        Dim lngReturn As Long

        lngReturn = 0
        Try
            lngReturn = Long.Parse(dr(intCol).ToString())
        Catch ex As Exception
            lngReturn = 0
        End Try
        Return lngReturn
    End Function
    Public Shared Function GetDBFieldLong(ByVal obj As Object) As Long
        Dim lngReturn As Long

        lngReturn = 0
        Try
            lngReturn = Long.Parse(obj.ToString())
        Catch ex As Exception
            lngReturn = 0
        End Try
        Return lngReturn
    End Function
#End Region
#Region "Read Datarow / 32bit,64bit,16bit filed"
    '****************************************************************************
    ' Purpose:      Used to read a PGSQL field.
    ' Accepts:      Field Data as DataRow
    ' Returns:      Integer
    ' Used:         To Read a PGSQL field and return it as an Integer - 32bit
    ' Date:         Aug 2003
    '****************************************************************************
    Public Shared Function GetDBFieldInt32(ByVal dr As DataRow, ByVal intCol As Integer) As Integer
        Dim intTemp As Integer

        intTemp = 0
        Try
            intTemp = Convert.ToInt32(dr(intCol))
        Catch ex As Exception
            intTemp = 0
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldInt32(ByVal dr As DataRow, ByVal strColName As String) As Integer
        Dim intTemp As Integer

        intTemp = 0
        Try
            intTemp = Convert.ToInt32(dr(strColName))
        Catch ex As Exception
            intTemp = 0
        End Try
        Return intTemp
    End Function
    ''' <summary>
    ''' Convert.ToInt32 turns Nothing into 0 without an exception, so Nothing, DBNull and a stored 0
    ''' all give the same result.
    ''' </summary>
    Public Shared Function GetDBFieldInt32(ByVal obj As Object) As Integer
        Dim intTemp As Integer

        intTemp = 0
        Try
            intTemp = Convert.ToInt32(obj)
        Catch ex As Exception
            intTemp = 0
        End Try
        Return intTemp
    End Function
    '****************************************************************************
    ' Purpose:      Used to read a PGSQL field.
    ' Accepts:      Field Data as DataRow
    ' Returns:      Long Integer
    ' Used:         To Read a PGSQL field and return it as a Long Integer - 64bit
    ' Date:         Aug 2003
    '****************************************************************************
    Public Shared Function GetDBFieldInt64(ByVal dr As DataRow, ByVal intCol As Integer) As Long
        Dim intTemp As Long

        intTemp = 0
        Try
            intTemp = Convert.ToInt64(dr(intCol))
        Catch ex As Exception
            intTemp = 0
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldInt64(ByVal dr As DataRow, ByVal strColName As String) As Long
        Dim intTemp As Long

        intTemp = 0
        Try
            intTemp = Convert.ToInt64(dr(strColName))
        Catch ex As Exception
            intTemp = 0
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldInt64(ByVal obj As Object) As Long
        Dim intTemp As Long

        intTemp = 0
        Try
            intTemp = Convert.ToInt64(obj)
        Catch ex As Exception
            intTemp = 0
        End Try
        Return intTemp
    End Function
    '****************************************************************************
    ' Purpose:      Used to read a PGSQL field.  Returns 0 if field is Null
    ' Accepts:      Field Data as DataRow
    ' Returns:      Short
    ' Used:         To Read a PGSQL field and return it as a Short - 16bit
    ' Date:         Aug 2003
    '****************************************************************************
    Public Shared Function GetDBFieldInt16(ByVal dr As DataRow, ByVal intCol As Integer) As Int16
        Dim intTemp As Int16

        intTemp = 0
        Try
            intTemp = Convert.ToInt16(dr(intCol))
        Catch ex As Exception
            intTemp = 0
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldInt16(ByVal dr As DataRow, ByVal strColName As String) As Int16
        Dim intTemp As Int16

        intTemp = 0
        Try
            intTemp = Convert.ToInt16(dr(strColName))
        Catch ex As Exception
            intTemp = 0
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldInt16(ByVal obj As Object) As Int16
        Dim intTemp As Int16

        intTemp = 0
        Try
            intTemp = Convert.ToInt16(obj)
        Catch ex As Exception
            intTemp = 0
        End Try
        Return intTemp
    End Function

    '****************************************************************************
    ' Purpose:      Used to read a PGSQL field for a uint.
    ' Accepts:      Field Data as DataRow
    ' Returns:      uint
    ' Used:         To Read a PGSQL field and return it as an uint - 32bit
    ' Date:         Nov 2003
    '****************************************************************************
    Public Shared Function GetDBFieldUInt32(ByVal dr As DataRow, ByVal intCol As Integer) As UInt32
        ' Negative input such as -1 raises OverflowException and returns 0, as do values above
        ' UInt32.MaxValue. UInt32.Parse("0") is simply zero.
        Dim intTemp As UInt32 = UInt32.Parse("0")

        Try
            intTemp = Convert.ToUInt32(dr(intCol))
        Catch ex As Exception
            intTemp = UInt32.Parse("0")
        End Try
        Return intTemp
    End Function
    '****************************************************************************
    ' Purpose:      Used to read a PGSQL field. 
    ' Accepts:      Field Data as DataRow
    ' Returns:      uint
    ' Used:         To Read a PGSQL field and return it as a uint - 32bit
    ' Date:         Nov 2003
    '****************************************************************************
    Public Shared Function GetDBFieldUInt32(ByVal dr As DataRow, ByVal strColName As String) As UInt32
        Dim intTemp As UInt32 = UInt32.Parse("0")

        Try
            intTemp = Convert.ToUInt32(dr(strColName))
        Catch ex As Exception
            intTemp = UInt32.Parse("0")
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldUInt32(ByVal obj As Object) As UInt32
        Dim intTemp As UInt32 = UInt32.Parse("0")

        Try
            intTemp = Convert.ToUInt32(obj)
        Catch ex As Exception
            intTemp = UInt32.Parse("0")
        End Try
        Return intTemp
    End Function
    '****************************************************************************
    ' Purpose:      Used to read a PGSQL field.  
    ' Accepts:      Field Data as DataRow
    ' Returns:      ulong
    ' Used:         To Read a PGSQL field and return it as a ulong - 64bit
    ' Date:         Nov 2003
    '****************************************************************************
    Public Shared Function GetDBFieldUInt64(ByVal dr As DataRow, ByVal intCol As Integer) As UInt64
        ' Negative values and values above UInt64.MaxValue overflow and return 0.
        Dim intTemp As UInt64 = UInt64.Parse("0")

        Try
            intTemp = Convert.ToUInt64(dr(intCol))
        Catch ex As Exception
            intTemp = UInt64.Parse("0")
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldUInt64(ByVal dr As DataRow, ByVal strColName As String) As UInt64
        Dim intTemp As UInt64 = UInt64.Parse("0")

        Try
            intTemp = Convert.ToUInt64(dr(strColName))
        Catch ex As Exception
            intTemp = UInt64.Parse("0")
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldUInt64(ByVal obj As Object) As UInt64
        Dim intTemp As UInt64 = UInt64.Parse("0")

        Try
            intTemp = Convert.ToUInt64(obj)
        Catch ex As Exception
            intTemp = UInt64.Parse("0")
        End Try
        Return intTemp
    End Function


    '****************************************************************************
    ' Purpose:      Used to read a PGSQL field.  
    ' Accepts:      Field Data as DataRow
    ' Returns:      ushort
    ' Used:         To Read a PGSQL field and return it as a ushort - 16bit
    ' Date:         Nov 2003
    '****************************************************************************
    Public Shared Function GetDBFieldUInt16(ByVal dr As DataRow, ByVal intCol As Integer) As UInt16
        ' Accepts only 0 to 65535; -1 or 70000 overflow and return 0.
        Dim intTemp As UInt16 = UInt16.Parse("0")

        Try
            intTemp = Convert.ToUInt16(dr(intCol))
        Catch ex As Exception
            intTemp = UInt16.Parse("0")
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldUInt16(ByVal dr As DataRow, ByVal strColName As String) As UInt16
        Dim intTemp As UInt16 = UInt16.Parse("0")

        Try
            intTemp = Convert.ToUInt16(dr(strColName))
        Catch ex As Exception
            intTemp = UInt16.Parse("0")
        End Try
        Return intTemp
    End Function
    Public Shared Function GetDBFieldUInt16(ByVal obj As Object) As UInt16
        Dim intTemp As UInt16 = UInt16.Parse("0")

        Try
            intTemp = Convert.ToUInt16(obj)
        Catch ex As Exception
            intTemp = UInt16.Parse("0")
        End Try
        Return intTemp
    End Function

#End Region
#Region "Read Datarow / Miscellaneaous fields"
    '******************************************************************************
    ' Purpose:      Used to read a PGSQL field and return a Double or 0
    '               if Field is Null.
    ' Accepts:      Field Data as Object
    ' Returns:      Double
    ' Date:         Jan 2003
    '******************************************************************************
    Public Shared Function GetDBFieldDouble(ByVal dr As DataRow, ByVal intCol As Integer) As Double
        Dim dblTemp As Double

        dblTemp = 0
        Try
            dblTemp = Convert.ToDouble(dr(intCol))
        Catch ex As Exception
            dblTemp = 0
        End Try
        Return dblTemp
    End Function
    Public Shared Function GetDBFieldDouble(ByVal dr As DataRow, ByVal strColName As String) As Double
        Dim dblTemp As Double

        dblTemp = 0
        Try
            dblTemp = Convert.ToDouble(dr(strColName))
        Catch ex As Exception
            dblTemp = 0
        End Try
        Return dblTemp
    End Function
    Public Shared Function GetDBFieldDouble(ByVal obj As Object) As Double
        Dim dblTemp As Double

        dblTemp = 0
        Try
            dblTemp = Convert.ToDouble(obj)
        Catch ex As Exception
            dblTemp = 0
        End Try
        Return dblTemp
    End Function

    '******************************************************************************
    ' Purpose:      Used to read a PGSQL field and return a DateTime or an empty
    '               DateTime if Field is Null.
    ' Accepts:      Field Data as Object
    ' Returns:      DateTime
    ' Date:         Jan 2003
    '******************************************************************************
    Public Shared Function GetDBFieldDateTime(ByVal dr As DataRow, ByVal intCol As Integer) As DateTime
        ' Assigning Nothing to a DateTime stores DateTime.MinValue, which is what a null, missing
        ' or unparseable field returns. Callers must test for DateTime.MinValue, not Nothing.
        ' String values are parsed with the current culture, so day and month order depends on the
        ' machine settings.
        Dim dtTemp As DateTime

        dtTemp = Nothing
        Try
            dtTemp = Convert.ToDateTime(dr(intCol))
        Catch ex As Exception
            dtTemp = Nothing
        End Try
        Return dtTemp
    End Function
    Public Shared Function GetDBFieldDateTime(ByVal dr As DataRow, ByVal strColName As String) As DateTime
        Dim dtTemp As DateTime

        dtTemp = Nothing
        Try
            dtTemp = Convert.ToDateTime(dr(strColName))
        Catch ex As Exception
            dtTemp = Nothing
        End Try
        Return dtTemp
    End Function
    Public Shared Function GetDBFieldDateTime(ByVal obj As Object) As DateTime
        Dim dtTemp As DateTime

        dtTemp = Nothing
        Try
            dtTemp = Convert.ToDateTime(obj)
        Catch ex As Exception
            dtTemp = Nothing
        End Try
        Return dtTemp
    End Function

    '******************************************************************************
    ' Purpose:      Used to read a PGSQL field and return a Decimal or 0
    '               if Field is Null.
    ' Accepts:      Field Data as Object
    ' Returns:      Decimal
    ' Date:         Jan 2003
    '******************************************************************************
    Public Shared Function GetDBFieldDecimal(ByVal dr As DataRow, ByVal intCol As Integer) As Decimal
        ' A Double NaN or infinity and values beyond Decimal's range raise OverflowException and
        ' return 0.
        Dim decTemp As Decimal

        decTemp = 0
        Try
            decTemp = Convert.ToDecimal(dr(intCol))
        Catch ex As Exception
            decTemp = 0
        End Try
        Return decTemp
    End Function
    Public Shared Function GetDBFieldDecimal(ByVal dr As DataRow, ByVal strColName As String) As Decimal
        Dim decTemp As Decimal

        decTemp = 0
        Try
            decTemp = Convert.ToDecimal(dr(strColName))
        Catch ex As Exception
            decTemp = 0
        End Try
        Return decTemp
    End Function
    Public Shared Function GetDBFieldDecimal(ByVal obj As Object) As Decimal
        Dim decTemp As Decimal

        decTemp = 0
        Try
            decTemp = Convert.ToDecimal(obj)
        Catch ex As Exception
            decTemp = 0
        End Try
        Return decTemp
    End Function
    '****************************************************************************
    ' Purpose:      Used to read a PGSQL field.  
    ' Accepts:      Field Data as DataRow
    ' Returns:      char
    ' Used:         To Read a PGSQL field and return it as a char
    ' Date:         Nov 2003
    '****************************************************************************
    Public Shared Function GetDBFieldChar(ByVal dr As DataRow, ByVal intCol As Integer) As Char
        ' The fallback is a space, not Chr(0), so a stored space and a failed read look the same.
        ' Convert.ToChar accepts a string of exactly one character; "AB" or "" falls back to a
        ' space, and a Double or Boolean cannot be converted at all.
        Dim chTemp As Char

        chTemp = " "c
        Try
            chTemp = Convert.ToChar(dr(intCol))
        Catch ex As Exception
            chTemp = " "c
        End Try
        Return chTemp
    End Function
    Public Shared Function GetDBFieldChar(ByVal dr As DataRow, ByVal strColName As String) As Char
        Dim chTemp As Char

        chTemp = " "c
        Try
            chTemp = Convert.ToChar(dr(strColName))
        Catch ex As Exception
            chTemp = " "c
        End Try
        Return chTemp
    End Function
    ''' <summary>
    ''' With Nothing, Convert.ToChar returns Chr(0) instead of throwing. So this overload gives
    ''' Chr(0) there, and a space only for failed conversions such as DBNull or a multi-character
    ''' string.
    ''' </summary>
    Public Shared Function GetDBFieldChar(ByVal obj As Object) As Char
        Dim chTemp As Char

        chTemp = " "c
        Try
            chTemp = Convert.ToChar(obj)
        Catch ex As Exception
            chTemp = " "c
        End Try
        Return chTemp
    End Function

    '****************************************************************************
    ' Purpose:      Used to read a PGSQL field.  
    ' Accepts:      Field Data as DataRow
    ' Returns:      byte
    ' Used:         To Read a PGSQL field and return it as a byte - 8bit
    ' Date:         Nov 2003
    '****************************************************************************
    Public Shared Function GetDBFieldByte(ByVal dr As DataRow, ByVal intCol As Integer) As Byte
        ' Accepts only 0 to 255; 256 or -1 overflow and return 0.
        Dim bytTemp As Byte = 0

        Try
            bytTemp = Convert.ToByte(dr(intCol))
        Catch ex As Exception
            bytTemp = 0
        End Try
        Return bytTemp
    End Function
    Public Shared Function GetDBFieldByte(ByVal dr As DataRow, ByVal strColName As String) As Byte
        Dim bytTemp As Byte = 0

        Try
            bytTemp = Convert.ToByte(dr(strColName))
        Catch ex As Exception
            bytTemp = 0
        End Try
        Return bytTemp
    End Function
    Public Shared Function GetDBFieldByte(ByVal obj As Object) As Byte
        Dim bytTemp As Byte = 0

        Try
            bytTemp = Convert.ToByte(obj)
        Catch ex As Exception
            bytTemp = 0
        End Try
        Return bytTemp
    End Function
#End Region

End Class
