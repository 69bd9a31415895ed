' Holds the display settings of one grid column (field, header text, width, format string, Windows
' Forms alignment and adjustment mode) together with two independent flags, plus a typed list to
' hold a grid's columns. A SearchGridColumnStyle gets defaults from InitialVar, and the full
' constructor then overwrites them. Its setters store any value without checks.
' SearchGridColumnStyleCollection wraps an ArrayList, and its IList members reject Nothing and
' other types before forwarding to typed overloads.
Imports System.Windows.Forms

#Region "Represents a Search records column style that holds the properties of a grid column"
''' <summary>
''' Marked Serializable. Unlike SearchColumnQuery, no property here filters its input, so
''' TableFieldName accepts Nothing and "".
''' </summary>
<Serializable()> _
Public Class SearchGridColumnStyle
    Implements IDisposable

#Region "Variables Declaration"
    ''' <summary>
    ''' Both start as String.Empty and become Nothing only when a caller passes Nothing to the
    ''' constructor or a setter.
    ''' </summary>
    Dim m_strFieldName, m_strHeaderName As String
    ''' <summary>
    ''' Has no range check. Both constructors default it to 0, and negative values are stored as
    ''' given.
    ''' </summary>
    Dim m_intColWidth As Integer
    Dim m_strColFormat As String
    ''' <summary>
    ''' Assigning Nothing in InitialVar gives HorizontalAlignment its 0 member, Left.
    ''' </summary>
    Dim m_ColAlignment As HorizontalAlignment
    ''' <summary>
    ''' Starts at AutoColumnAdjustment, but the full constructor requires the caller to choose a
    ''' value.
    ''' </summary>
    Dim m_ColAdjustment As enumColumnAdjustment
    ''' <summary>
    ''' Both flags default to False and are set independently of each other.
    ''' </summary>
    Dim m_IsShownInDesc, m_IsSearchOutputColumn As Boolean
    Dim m_blnLoadCapFromResourceXML As Boolean
    Dim m_strLangCapContainer, m_strLangCapIdentity As String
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

    Public Property IsSearchOutputColumn() As Boolean
        Get
            Return m_IsSearchOutputColumn
        End Get
        Set(ByVal Value As Boolean)
            m_IsSearchOutputColumn = Value
        End Set
    End Property

    Public Property IsShowInDescriptionLabel() As Boolean
        Get
            Return m_IsShownInDesc
        End Get
        Set(ByVal Value As Boolean)
            m_IsShownInDesc = Value
        End Set
    End Property

    Public Property TableFieldName() As String
        Get
            Return m_strFieldName
        End Get
        Set(ByVal Value As String)
            m_strFieldName = Value
        End Set
    End Property

    Public Property HeaderName() As String
        Get
            Return m_strHeaderName
        End Get
        Set(ByVal Value As String)
            m_strHeaderName = Value
        End Set
    End Property

    Public Property ColumnAlignment() As HorizontalAlignment
        Get
            Return m_ColAlignment
        End Get
        Set(ByVal Value As HorizontalAlignment)
            m_ColAlignment = Value
        End Set
    End Property

    Public Property ColumnAdjustment() As enumColumnAdjustment
        Get
            Return m_ColAdjustment
        End Get
        Set(ByVal Value As enumColumnAdjustment)
            m_ColAdjustment = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the value as given, including zero and negative widths.
    ''' </summary>
    Public Property ColumnWidth() As Integer
        Get
            Return m_intColWidth
        End Get
        Set(ByVal Value As Integer)
            m_intColWidth = Value
        End Set
    End Property

    Public Property ColumnFormat() As String
        Get
            Return m_strColFormat
        End Get
        Set(ByVal Value As String)
            m_strColFormat = Value
        End Set
    End Property
#End Region

#Region "IDisposable Methods"
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
        Catch
        End Try
    End Sub
#End Region

#Region "Constructor "
    Public Sub New()
        Call InitialVar()
    End Sub

    ''' <summary>
    ''' The field, header, alignment and adjustment are required. The optional values match the
    ''' InitialVar defaults, so New(f, h, HorizontalAlignment.Right,
    ''' enumColumnAdjustment.UserDefinedColumnAdjustment) leaves width 0, format "" and both flags
    ''' False.
    ''' </summary>
    Public Sub New(ByVal strFieldName As String, ByVal strHeaderName As String, ByVal ColAlignment As HorizontalAlignment, ByVal ColAdjustment As enumColumnAdjustment, _
                   Optional ByVal intColWidth As Integer = 0, Optional ByVal strColFormat As String = "", Optional ByVal blnIsSearchOutputColumn As Boolean = False, _
                   Optional ByVal blnIsShownInDesc As Boolean = False, Optional ByVal strQueryValue As String = "", Optional ByVal blnLoadCapFromResourceXML As Boolean = False, _
                   Optional ByVal strLangCapContainer As String = "", Optional ByVal strLangCapIdentity As String = "")
        ' InitialVar runs first, then the lines below overwrite every field, so the result doesn't
        ' depend on those defaults.
        Call Me.New()
        m_strFieldName = strFieldName
        m_strHeaderName = strHeaderName
        m_ColAlignment = ColAlignment
        m_ColAdjustment = ColAdjustment
        m_intColWidth = intColWidth
        m_strColFormat = strColFormat
        m_IsShownInDesc = blnIsShownInDesc
        m_IsSearchOutputColumn = blnIsSearchOutputColumn
        m_blnLoadCapFromResourceXML = blnLoadCapFromResourceXML
        m_strLangCapContainer = strLangCapContainer
        m_strLangCapIdentity = strLangCapIdentity
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Sets the values a parameterless instance exposes: empty text, width 0, Left alignment,
    ''' AutoColumnAdjustment, and every flag False.
    ''' </summary>
    Private Sub InitialVar()
        m_strFieldName = String.Empty
        m_strHeaderName = String.Empty
        m_intColWidth = 0
        m_strColFormat = String.Empty
        m_ColAlignment = Nothing
        m_ColAdjustment = enumColumnAdjustment.AutoColumnAdjustment
        m_IsShownInDesc = False
        m_IsSearchOutputColumn = False
        m_blnLoadCapFromResourceXML = False
        m_strLangCapContainer = String.Empty
        m_strLangCapIdentity = String.Empty
    End Sub
#End Region

End Class

#End Region

#Region "Collection Wrapper for the Search Grid Column Style class"
''' <summary>
''' Has the same wrapper shape as SearchColumnQueryCollection, but typed for SearchGridColumnStyle.
''' Items keep the order of the Add and Insert calls, and duplicates are kept.
''' </summary>
<Serializable()> _
Public Class SearchGridColumnStyleCollection
    Implements IDisposable, IList

#Region "Variable Declaration"
    Private m_ArrayList As ArrayList
#End Region

#Region "IDisposable Methods"
    ''' <summary>
    ''' Clears and drops the inner list. Errors here are swallowed, so a second Dispose doesn't
    ''' throw; the Clear on Nothing fails inside the Try.
    ''' </summary>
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
    ''' Locks taken on SyncRoot lock this wrapper, not the inner ArrayList.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_ArrayList.GetEnumerator()
    End Function

    ''' <summary>
    ''' Returns the index that ArrayList.Add assigns, which equals Count before the call; for
    ''' example, it returns 2 when two styles are already held. Nothing gives -1.
    ''' </summary>
    Public Function Add(ByVal value As SearchGridColumnStyle) As Integer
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
    ''' Nothing or a value that is not a SearchGridColumnStyle gives -1, and the list stays
    ''' unchanged.
    ''' </summary>
    Public Function _Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Try
            If value Is Nothing Then Return -1
            If Not TypeOf value Is SearchGridColumnStyle Then Return -1
            Return Add(DirectCast(value, SearchGridColumnStyle))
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
    ''' Matches by reference, since SearchGridColumnStyle defines no Equals. Two styles for the same
    ''' field are distinct items.
    ''' </summary>
    Public Function Contains(ByVal value As SearchGridColumnStyle) As Boolean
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
            If Not TypeOf value Is SearchGridColumnStyle Then Return False
            Return Me.Contains(DirectCast(value, SearchGridColumnStyle))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function IndexOf(ByVal value As SearchGridColumnStyle) As Integer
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
            If Not TypeOf value Is SearchGridColumnStyle Then Return -1
            Return Me.IndexOf(DirectCast(value, SearchGridColumnStyle))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' A negative index or Nothing is dropped silently. An index greater than Count throws
    ''' ArgumentOutOfRangeException, which is rethrown to the caller.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As SearchGridColumnStyle)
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
            If Not TypeOf value Is SearchGridColumnStyle Then Exit Sub
            If index < 0 Then Exit Sub
            Call Me.Insert(index, DirectCast(value, SearchGridColumnStyle))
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
    ''' The getter returns the stored style. Assigning Nothing is ignored, so no slot can be blanked
    ''' through the indexer.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As SearchGridColumnStyle
        Get
            Return CType(m_ArrayList.Item(index), SearchGridColumnStyle)
        End Get
        Set(ByVal value As SearchGridColumnStyle)
            If value Is Nothing Then Exit Property
            m_ArrayList.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' The untyped setter skips values of other types without error, and the getter returns the
    ''' same object as Item.
    ''' </summary>
    Public Property _Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_ArrayList.Item(index)
        End Get
        Set(ByVal value As Object)
            If value Is Nothing Then Exit Property
            If Not TypeOf value Is SearchGridColumnStyle Then Exit Property
            m_ArrayList.Item(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Removes the first match by reference. A missing value leaves the list unchanged.
    ''' </summary>
    Public Sub Remove(ByVal value As SearchGridColumnStyle)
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
            If Not TypeOf value Is SearchGridColumnStyle Then Exit Sub
            Call Me.Remove(DirectCast(value, SearchGridColumnStyle))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Does no index filtering. ArrayList throws for a negative index and for any index at or above
    ''' Count.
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
