' A serializable list that accepts only non-Nothing strings, stored in a private ArrayList and
' exposed through IList. Each IList member that takes an Object rejects Nothing and non-String
' values, then forwards to the matching String overload, which checks for Nothing again before
' calling the ArrayList. Rejected input in Add, Contains and IndexOf comes back as -1 or False. In
' Insert, Remove and the indexer setters it is silently ignored. After Dispose the inner list is
' Nothing, so Add, Contains and IndexOf fall into their Catch blocks, while Count and the indexer
' throw.
Option Explicit On 
Option Strict On

Imports System
Imports System.Collections
Imports System.Runtime
Imports System.Security
Imports System.Security.Permissions


<Serializable()> _
Public Class StringList
    Implements IList
    Implements IDisposable

#Region "Member"

    ''' <summary>
    ''' The only storage. It is created by the constructor and set to Nothing by Dispose. Every path
    ''' that adds or replaces an entry filters out Nothing and non-strings, so it holds only
    ''' strings.
    ''' </summary>
    Private m_ArrayList As ArrayList

#End Region

#Region "Dispose"

    ''' <summary>
    ''' Clears the list and then drops the reference. The IsNot Nothing check lets a second call
    ''' pass without touching a missing list, and any exception is swallowed.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Try
            If m_ArrayList IsNot Nothing Then
                m_ArrayList.Clear()
            End If

            m_ArrayList = Nothing
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "#Constructors"

    Sub New()
        InitialVar()
    End Sub

    ''' <summary>
    ''' Called from the constructor so the list exists before any other member is used.
    ''' </summary>
    Private Sub InitialVar()
        m_ArrayList = New ArrayList
    End Sub
#End Region

#Region "ICollection interface"

    ''' <summary>
    ''' No Try block here, so an ArrayList error, such as a target array too small for Count items
    ''' after index, reaches the caller.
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
    ''' Locks should be taken on this wrapper object, not the inner ArrayList, which callers cannot
    ''' reach.
    ''' </summary>
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Me
        End Get
    End Property

#End Region

#Region "IEnumerable interface"
    ''' <summary>
    ''' Hands out the inner list's own enumerator, so changing the list while enumerating makes that
    ''' enumerator fail on its next step.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_ArrayList.GetEnumerator
    End Function
#End Region


#Region "IList Interface"

    ''' <summary>
    ''' Returns the new item's position: on an empty list the first Add returns 0 and the next
    ''' returns 1. The value -1 signals a rejected Nothing or a failure.
    ''' </summary>
    Public Overloads Function Add(ByVal value As String) As Integer
        Try
            If value Is Nothing Then
                Return -1
            End If

            Return m_ArrayList.Add(value)
        Catch ex As Exception
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' IList entry point. An Integer 5, for example, is refused with -1 and nothing is added.
    ''' </summary>
    Public Function _Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Try
            If value Is Nothing Then
                Return -1
            End If

            If TypeOf value Is String = False Then
                Return -1
            End If


            Return Add(CType(value, String))
        Catch ex As Exception
            Return -1
        End Try
    End Function


    Public Overloads Sub Clear()
        Try
            m_ArrayList.Clear()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' IList form that simply delegates to Clear.
    ''' </summary>
    Overloads Sub _Clear() Implements System.Collections.IList.Clear
        Try
            Clear()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' ArrayList.Contains compares with String.Equals, so the match is by value and case-sensitive.
    ''' </summary>
    Public Overloads Function Contains(ByVal value As String) As Boolean
        Try
            If value Is Nothing Then
                Return False
            End If

            Return m_ArrayList.Contains(value)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function _Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Try
            If value Is Nothing Then
                Return False
            End If

            If TypeOf value Is String = False Then
                Return False
            End If

            Return Contains(CType(value, String))
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Gives the first match: for {"a", "b", "a"}, IndexOf("a") returns 0.
    ''' </summary>
    Public Overloads Function IndexOf(ByVal value As String) As Integer
        Try
            If value Is Nothing Then
                Return -1
            End If

            Return m_ArrayList.IndexOf(value)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public Function _IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Try
            If value Is Nothing Then
                Return -1
            End If

            If TypeOf value Is String = False Then
                Return -1
            End If

            Return IndexOf(CType(value, String))
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Valid indexes run from 0 to Count, where Count appends at the end. A negative index is
    ''' ignored silently. An index above Count makes ArrayList throw, and the exception is rethrown.
    ''' </summary>
    Public Overloads Sub Insert(ByVal index As Integer, ByVal value As String)
        Try
            If value Is Nothing Then
                Exit Sub
            End If

            If index < 0 Then
                Exit Sub
            End If

            m_ArrayList.Insert(index, value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub _Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        Try
            If value Is Nothing Then
                Exit Sub
            End If

            If TypeOf value Is String = False Then
                Exit Sub
            End If

            If index < 0 Then
                Exit Sub
            End If

            Insert(index, CType(value, String))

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
    ''' The getter throws for an index outside 0 to Count - 1. Assigning Nothing leaves the old
    ''' string in place.
    ''' </summary>
    Default Public Overloads Property Item(ByVal index As Integer) As String
        Get
            Return CType(m_ArrayList(index), String)
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                Exit Property
            End If

            m_ArrayList(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Private, so it is reachable only through an IList reference. Non-string assignments are
    ''' dropped without an error.
    ''' </summary>
    Private Property _Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return m_ArrayList(index)
        End Get
        Set(ByVal value As Object)
            If value Is Nothing Then
                Exit Property
            End If

            If TypeOf value Is String = False Then
                Exit Property
            End If

            m_ArrayList(index) = value
        End Set
    End Property


    ''' <summary>
    ''' Removes only the first equal string. A value not in the list leaves it unchanged.
    ''' </summary>
    Public Overloads Sub Remove(ByVal value As String)
        Try
            If value Is Nothing Then
                Exit Sub
            End If

            m_ArrayList.Remove(value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub _Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Try
            If value Is Nothing Then
                Exit Sub
            End If

            If TypeOf value Is String = False Then
                Exit Sub
            End If

            Remove(CType(value, String))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Applies no filtering, so a negative index or one at or above Count throws.
    ''' </summary>
    Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        Try
            m_ArrayList.RemoveAt(index)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#End Region

End Class
