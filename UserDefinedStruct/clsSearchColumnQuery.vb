' Defines a criteria column that holds a table field, its caption, the operator and value entered
' for it, and whether the user may change it, plus a typed list that stores these columns. A
' SearchColumnQuery starts from the InitialVar defaults. Either the full constructor or the
' property setters then overwrite them, and only the QueryOperator and TableFieldName setters
' filter their input. SearchColumnQueryCollection wraps an ArrayList and stores only
' SearchColumnQuery items. Each of its IList members checks for Nothing and for the item type,
' then forwards to a typed overload.
#Region " Enumeration "
<Serializable()> _
Public Enum enumColumnAdjustment As Short
    AutoColumnAdjustment = 1
    UserDefinedColumnAdjustment = 2
End Enum

<Serializable()> _
Public Enum enumColumnDataType As Short
    UnSpecifiedType = 0
    StringType = 1
    DateTimeType = 2
    IntgerType = 3
    NumericType = 4
End Enum
#End Region

#Region "Represents a Search records column style that holds the properties of a query column"
''' <summary>
''' Marked Serializable, so every field, including the entered QueryValue and the AllowChange flag,
''' is part of a serialized instance.
''' </summary>
<Serializable()> _
Public Class SearchColumnQuery
    Implements IDisposable

#Region "Variables Declaration"
    ''' <summary>
    ''' The QueryOperator setter accepts a value only when it equals one whole entry of this
    ''' "|"-separated list, so "NOT LIKE" is accepted and "LIK" or "= <" is not.
    ''' </summary>
    Const m_cstrQueryOperator As String = "=|<|<=|>|>=|<>|LIKE|NOT LIKE|IN|NOT IN|ANY|SOME|ALL|EXISTS"
    ''' <summary>
    ''' Every string field is String.Empty after the parameterless constructor, except
    ''' m_strQueryOperator, which starts as "=". A caller passing Nothing to the full constructor
    ''' stores Nothing in the matching field.
    ''' </summary>
    Dim m_strFieldName, m_strDisplayName, m_strDefaultValue, m_strQueryOperator, m_strQueryValue As String
    Dim m_typQueryColumn As enumColumnDataType
    ''' <summary>
    ''' This flag and the container and identity strings are only stored and returned here; no shown
    ''' code reads them to load a caption.
    ''' </summary>
    Dim m_blnLoadCapFromResourceXML As Boolean
    Dim m_strLangCapContainer, m_strLangCapIdentity As String
    ''' <summary>
    ''' Defaults to True in both constructors.
    ''' </summary>
    Dim m_AllowChange As Boolean
#End Region

#Region "Properties Declaration"
    Public Property IsLoadCaptionFromResourceXML() As Boolean
        Get
            Return m_blnLoadCapFromResourceXML
        End Get
        Set(ByVal Value As Boolean)
            m_blnLoadCapFromResourceXML = Value
        End Set
    End Property

    Public Property LanguageCaptionIdentity() As String
        Get
            Return m_strLangCapIdentity
        End Get
        Set(ByVal Value As String)
            m_strLangCapIdentity = Value
        End Set
    End Property

    Public Property LanguageCaptionContainerName() As String
        Get
            Return m_strLangCapContainer
        End Get
        Set(ByVal Value As String)
            m_strLangCapContainer = Value
        End Set
    End Property

    Public Property QueryColumnDataType() As enumColumnDataType
        Get
            Return m_typQueryColumn
        End Get
        Set(ByVal Value As enumColumnDataType)
            m_typQueryColumn = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored text unchanged. After the setter runs it is upper case, but
    ''' after the full constructor it keeps whatever case was passed.
    ''' </summary>
    Public Property QueryOperator() As String
        Get
            Return m_strQueryOperator
        End Get
        Set(ByVal Value As String)
            ' Nothing is ignored and the current operator stays. An empty value, which the criteria
            ' dialog hands back for a row left without an operator, clears it. Any other value is
            ' accepted when it equals an entry of the list, ignoring case, and it is stored
            ' upper-cased, so "like" becomes "LIKE". A value that is not listed throws
            ' ArgumentException and leaves the operator unchanged.
            If Not Value Is Nothing Then
                ' The list is split afresh on every set into 14 entries, and each entry is matched
                ' whole. So "not in" upper-cases to "NOT IN" and is found, while " LIKE" with a
                ' leading space matches no entry and throws.
                If Value.Equals(String.Empty) OrElse Array.IndexOf(m_cstrQueryOperator.Split(CChar("|")), Value.ToUpper) >= 0 Then
                    m_strQueryOperator = Value.ToUpper
                Else
                    Throw New ArgumentException("Invalid Query Operator")
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing and "" are ignored here, so the field name can't be cleared through this property.
    ''' The full constructor assigns strFieldName without this check.
    ''' </summary>
    Public Property TableFieldName() As String
        Get
            Return m_strFieldName
        End Get
        Set(ByVal Value As String)
            If Not Value Is Nothing AndAlso Not Value.Equals(String.Empty) Then
                m_strFieldName = Value
            End If
        End Set
    End Property

    Public Property FieldDisplayName() As String
        Get
            Return m_strDisplayName
        End Get
        Set(ByVal Value As String)
            m_strDisplayName = Value
        End Set
    End Property

    Public Property DefaultFieldValue() As String
        Get
            Return m_strDefaultValue
        End Get
        Set(ByVal Value As String)
            m_strDefaultValue = Value
        End Set
    End Property

    Public Property QueryValue() As String
        Get
            Return m_strQueryValue
        End Get
        Set(ByVal Value As String)
            m_strQueryValue = Value
        End Set
    End Property

    Public Property AllowChange() As Boolean
        Get
            Return m_AllowChange
        End Get
        Set(ByVal Value As Boolean)
            m_AllowChange = Value
        End Set
    End Property
#End Region

#Region "Constructor "
    ''' <summary>
    ''' Applies only the InitialVar defaults: empty strings, operator "=", AllowChange True and
    ''' StringType.
    ''' </summary>
    Public Sub New()
        Call InitialVar()
    End Sub

    ''' <summary>
    ''' Runs InitialVar through Me.New, then overwrites fields from the arguments. Because
    ''' strQueryOperator defaults to "", New("Code", "Code") ends with an empty operator rather than
    ''' the "=" that InitialVar set.
    ''' </summary>
    Public Sub New(ByVal strFieldName As String, ByVal strDisplayName As String, Optional ByVal strQueryOperator As String = "", Optional ByVal strDefaultValue As String = "", _
                   Optional ByVal strQuery As String = "", Optional ByVal blnLoadCapFromResourceXML As Boolean = False, Optional ByVal strLangCapContainer As String = "", _
                   Optional ByVal strLangCapIdentity As String = "", Optional ByVal blnAllowChange As Boolean = True, Optional ByVal eColumnDataType As enumColumnDataType = enumColumnDataType.StringType)
        Call Me.New()
        m_strFieldName = strFieldName
        m_strDisplayName = strDisplayName
        m_strDefaultValue = strDefaultValue

        ' An empty or Nothing strQuery leaves m_strQueryValue at the String.Empty it got from
        ' InitialVar, so QueryValue never starts as Nothing from this constructor.
        If Not strQuery Is Nothing AndAlso Not strQuery.Equals(String.Empty) Then
            m_strQueryValue = strQuery
        End If

        m_blnLoadCapFromResourceXML = blnLoadCapFromResourceXML
        m_strLangCapContainer = strLangCapContainer
        m_strLangCapIdentity = strLangCapIdentity
        ' Assigned straight to the field, so the list check and upper-casing of the QueryOperator
        ' setter don't apply; "like" stays lower case.
        m_strQueryOperator = strQueryOperator
        m_AllowChange = blnAllowChange
        m_typQueryColumn = eColumnDataType
    End Sub
#End Region

#Region "IDisposable Methods"
    ''' <summary>
    ''' Releases nothing, because the instance holds only strings, Booleans and an enum. Every
    ''' property stays readable after the call.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
        Catch
        End Try
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Shared by both constructors. The full constructor relies on these values for any field it
    ''' leaves unset, which in practice is only m_strQueryValue when strQuery is empty.
    ''' </summary>
    Private Sub InitialVar()
        m_strFieldName = String.Empty
        m_strDisplayName = String.Empty
        m_strDefaultValue = String.Empty
        m_strQueryValue = String.Empty
        m_blnLoadCapFromResourceXML = False
        m_strLangCapContainer = String.Empty
        m_strLangCapIdentity = String.Empty
        m_strQueryOperator = "="
        m_AllowChange = True
        m_typQueryColumn = enumColumnDataType.StringType
    End Sub
#End Region

End Class
#End Region

#Region "Collection Wrapper for the column Query class"
''' <summary>
''' Each IList member whose name starts with an underscore checks for Nothing and for the item type
''' before calling the public typed member. This stops the untyped interface from storing a foreign
''' object.
''' </summary>
<Serializable()> _
Public Class SearchColumnQueryCollection
    Implements IDisposable, IList

#Region "Variable Declaration"
    ''' <summary>
    ''' Created in the constructor and set to Nothing by Dispose. After that, Count, Item and
    ''' GetEnumerator throw, while Add returns -1 and Contains returns False because their Try
    ''' blocks catch the failure.
    ''' </summary>
    Private m_ArrayList As ArrayList
#End Region

#Region "IDisposable Methods"
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            m_ArrayList.Clear()
            m_ArrayList = Nothing
        Catch
        End Try
    End Sub
#End Region

#Region "Constructor"
    Public Sub New()
        Call InitialVar()
    End Sub
#End Region

#Region "Initial Variable"
    Private Sub InitialVar()
        m_ArrayList = New System.Collections.ArrayList
    End Sub
#End Region

#Region "Implemented Method define in the interface"
    ''' <summary>
    ''' Passes through to ArrayList.CopyTo, so a null array, a negative index or a too-short array
    ''' throws exactly as it would there.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        m_ArrayList.CopyTo(array, index)
    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return m_ArrayList.Count
        End Get
    End Property

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return m_ArrayList.IsSynchronized
        End Get
    End Property

    ''' <summary>
    ''' Returns the collection itself rather than the inner list's SyncRoot, so callers lock on this
    ''' object. IsSynchronized still reports the plain ArrayList's False.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' This is the inner ArrayList's enumerator, so adding, inserting or removing items during a
    ''' For Each makes the next step throw InvalidOperationException.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_ArrayList.GetEnumerator()
    End Function

    ''' <summary>
    ''' Returns the new item's index, for example 0 for the first add. Nothing or any failure gives
    ''' -1 without raising an exception. Duplicates are kept, so one instance can appear twice.
    ''' </summary>
    Public Function Add(ByVal value As SearchColumnQuery) As Integer
        Try
            If value Is Nothing Then
                Return -1
            End If
            Return m_ArrayList.Add(CObj(value))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' A value that is not a SearchColumnQuery yields -1 rather than an exception, and the list is
    ''' left unchanged.
    ''' </summary>
    Public Function _Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Try
            If value Is Nothing Then Return -1
            If Not TypeOf value Is SearchColumnQuery Then Return -1
            Return Add(DirectCast(value, SearchColumnQuery))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Sub Clear()
        Try
            Call m_ArrayList.Clear()
        Catch
        End Try
    End Sub

    Public Sub _Clear() Implements System.Collections.IList.Clear
        Try
            Call Me.Clear()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' SearchColumnQuery does not override Equals, so ArrayList.Contains matches by reference. A
    ''' different instance with the same field name is not found.
    ''' </summary>
    Public Function Contains(ByVal value As SearchColumnQuery) As Boolean
        Try
            If value Is Nothing Then Return False
            Return m_ArrayList.Contains(CObj(value))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function _Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Try
            If value Is Nothing Then Return False
            If Not TypeOf value Is SearchColumnQuery Then Return False
            Return Me.Contains(DirectCast(value, SearchColumnQuery))
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Matches by reference, as Contains does, and returns the first position when an instance was
    ''' added more than once.
    ''' </summary>
    Public Function IndexOf(ByVal value As SearchColumnQuery) As Integer
        Try
            If value Is Nothing Then Return -1
            Return Me.m_ArrayList.IndexOf(CObj(value))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Function _IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Try
            If value Is Nothing Then Return -1
            If Not TypeOf value Is SearchColumnQuery Then Return -1
            Return Me.IndexOf(DirectCast(value, SearchColumnQuery))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' A negative index or a Nothing value is ignored without error. An index above Count raises
    ''' ArgumentOutOfRangeException from ArrayList, which is rethrown. An index equal to Count
    ''' appends.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As SearchColumnQuery)
        Try
            If value Is Nothing Then Exit Sub
            If index < 0 Then Exit Sub
            Call m_ArrayList.Insert(index, CObj(value))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub _Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        Try
            If value Is Nothing Then Exit Sub
            If Not TypeOf value Is SearchColumnQuery Then Exit Sub
            If index < 0 Then Exit Sub
            Call Me.Insert(index, DirectCast(value, SearchColumnQuery))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return m_ArrayList.IsFixedSize
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
        Get
            Return m_ArrayList.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' The setter ignores Nothing, so a slot can't be blanked through the indexer. An out-of-range
    ''' index throws from ArrayList in both the getter and the setter.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As SearchColumnQuery
        Get
            Return CType(m_ArrayList.Item(index), SearchColumnQuery)
        End Get
        Set(ByVal value As SearchColumnQuery)
            If value Is Nothing Then Exit Property
            m_ArrayList.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Setting a value of another type is skipped without error, so every stored item stays a
    ''' SearchColumnQuery.
    ''' </summary>
    Public Property _Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_ArrayList.Item(index)
        End Get
        Set(ByVal value As Object)
            If value Is Nothing Then Exit Property
            If Not TypeOf value Is SearchColumnQuery Then Exit Property
            m_ArrayList.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Removes only the first occurrence, matched by reference. A value not in the list leaves it
    ''' unchanged.
    ''' </summary>
    Public Sub Remove(ByVal value As SearchColumnQuery)
        Try
            If value Is Nothing Then Exit Sub
            Call m_ArrayList.Remove(CObj(value))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub _Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Try
            If value Is Nothing Then Exit Sub
            If Not TypeOf value Is SearchColumnQuery Then Exit Sub
            Call Me.Remove(DirectCast(value, SearchColumnQuery))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Insert, a negative index is not filtered here. ArrayList raises
    ''' ArgumentOutOfRangeException for it and for any index at or above Count.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        Try
            Call m_ArrayList.RemoveAt(index)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class

#End Region
