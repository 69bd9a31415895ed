' Defines the argument objects a text edit box passes to its event handlers: one carrying search
' settings (query conditions, data source and its type, grid column styles, query table name), one
' carrying error details, and a cancellable one carrying error details with a language code. Each
' class is a plain holder: values go in through a constructor or property setters and come back
' through the getters, with no state shared between instances. In the search arguments, the
' setters refuse Nothing and empty collections, while the five-value constructor stores whatever
' it is given. The two error classes start every property-backed string at String.Empty, so a
' handler reading an unset field gets an empty string rather than Nothing.
Imports System.ComponentModel
Imports UserDefineEnum
Imports UserDefinedStruct

#Region "TextEditBoxEventArgs.vb  Define Event Arguments"

''' <summary>
''' Define the event arguments for TextEditBox
''' </summary>
<Serializable()> _
Public Class TextEditBoxEventArgs
    Inherits EventArgs

#Region "Members Variables"
    ''' <summary>
    ''' Conditions for the search; this stays Nothing until a non-empty collection is assigned or
    ''' the constructor supplies one.
    ''' </summary>
    Private m_srhQryCollection As UserDefinedStruct.SearchColumnQueryCollection
    Private m_DataSource As Object
    ''' <summary>
    ''' Holds the enum's zero value when only the parameterless constructor is used.
    ''' </summary>
    Private m_DataSourceType As UserDefineEnum.enumDataSourceType
    Private m_srhColStyleCollection As UserDefinedStruct.SearchGridColumnStyleCollection
    Private m_strTableName As String
#End Region

#Region "Properties"
    ''' <summary>
    ''' Gets or sets 'SearchColumnQueries' property value.
    ''' </summary>
    ''' <remarks>
    ''' SearchColumnQueries is a SearchColumnQueryCollection which specifies the query condition for a 
    ''' search form.
    ''' </remarks>
    Public Property SearchColumnQueries() As UserDefinedStruct.SearchColumnQueryCollection
        Get
            ' Both branches return the field as it is, so an unset collection comes back as
            ' Nothing.
            If Not m_srhQryCollection Is Nothing Then
                Return m_srhQryCollection
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As UserDefinedStruct.SearchColumnQueryCollection)
            'Set event 'SearchColumnQueries' value
            If Not (Value Is Nothing) Then
                ' Nothing or an empty collection is ignored and the previous value is kept; e.g.
                ' assigning a collection with Count 0 after one with 3 entries leaves the 3-entry
                ' collection in place.
                If (Value.Count() > 0) Then
                    m_srhQryCollection = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Column styles for the search grid, following the same keep-previous-value rule as
    ''' SearchColumnQueries.
    ''' </summary>
    Public Property SearchGridColumnStyles() As UserDefinedStruct.SearchGridColumnStyleCollection
        Get
            If Not m_srhColStyleCollection Is Nothing Then
                Return m_srhColStyleCollection
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As UserDefinedStruct.SearchGridColumnStyleCollection)
            If Not (Value Is Nothing) Then
                ' An empty style collection is skipped, so this property can never be cleared
                ' through the setter once it is filled.
                If (Value.Count() > 0) Then
                    m_srhColStyleCollection = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets 'DataSourceType' property value.
    ''' </summary>
    Public Property DataSourceType() As UserDefineEnum.enumDataSourceType
        Get
            Return m_DataSourceType
        End Get
        Set(ByVal Value As UserDefineEnum.enumDataSourceType)
            m_DataSourceType = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets 'DataSource' property value.
    ''' </summary>
    Public Property DataSource() As Object
        Get
            If Not m_DataSource Is Nothing Then
                Return m_DataSource
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Object)
            ' Assigning Nothing leaves the previous source in place, so a data source cannot be
            ' cleared through this property once set.
            If Not (Value Is Nothing) Then
                m_DataSource = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' There are no checks here: Nothing or an empty name is stored as given.
    ''' </summary>
    Public Property QueryTableName() As String
        Get
            Return m_strTableName
        End Get
        Set(ByVal Value As String)
            m_strTableName = Value
        End Set
    End Property

#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Writes the fields directly, so unlike the setters it accepts Nothing and empty collections;
    ''' e.g. passing an empty query collection stores it, and SearchColumnQueries then returns that
    ''' empty collection.
    ''' </summary>
    Public Sub New(ByVal srhQryCollection As UserDefinedStruct.SearchColumnQueryCollection, _
                   ByVal DataSource As Object, ByVal DataSourceType As UserDefineEnum.enumDataSourceType, _
                   ByVal srhColStyleCollection As UserDefinedStruct.SearchGridColumnStyleCollection, ByVal strTableName As String)
        ' Runs the base EventArgs constructor before the fields are filled.
        Me.New()
        Me.m_srhQryCollection = srhQryCollection
        Me.m_DataSource = DataSource
        Me.m_DataSourceType = DataSourceType
        Me.m_srhColStyleCollection = srhColStyleCollection
        Me.m_strTableName = strTableName
    End Sub
#End Region

End Class

''' <summary>
''' Error details raised by the text edit box: a tag, a message, a language code and the name of the
''' object in error.
''' </summary>
<Serializable()> _
Public Class TextEditBoxErrorEventArgs
    Inherits EventArgs
#Region "Member Variable"
    Private m_strErrorMSG As String
    Private m_strErrorTag As String
    Private m_strLangCode As String
    Private m_strErrorObjectName As String

#End Region

#Region "Property"
    Public Property ErrorObjectName() As String
        Get
            Return m_strErrorObjectName
        End Get
        Set(ByVal Value As String)
            Try
                m_strErrorObjectName = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property ErrorTag() As String
        Get
            Return m_strErrorTag
        End Get
        Set(ByVal Value As String)
            Try
                m_strErrorTag = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property ErrorMessage() As String
        Get
            Return m_strErrorMSG
        End Get
        Set(ByVal Value As String)
            Try
                m_strErrorMSG = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property LangCode() As String
        Get
            Return m_strLangCode
        End Get
        Set(ByVal Value As String)
            Try
                m_strLangCode = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
#End Region
#Region "Constructor"
    ''' <summary>
    ''' Empties all four strings, so an args object built without values reads as String.Empty, not
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        Me.InitialVar()
    End Sub

    Public Sub New(ByVal strErrorTag As String, ByVal strErrorMsg As String, ByVal strLangCode As String, ByVal strErrorObjectName As String)
        ' Runs InitialVar first; the arguments then overwrite every field, so a Nothing argument
        ' is stored as Nothing.
        Me.New()
        Me.m_strErrorTag = strErrorTag
        Me.m_strErrorMSG = strErrorMsg
        Me.m_strLangCode = strLangCode
        Me.m_strErrorObjectName = strErrorObjectName
    End Sub
#End Region

#Region "InitialVar"
    ''' <summary>
    ''' Used by both constructors; the four-argument one reaches it through Me.New().
    ''' </summary>
    Private Sub InitialVar()
        Me.m_strErrorTag = String.Empty
        Me.m_strErrorMSG = String.Empty
        Me.m_strLangCode = String.Empty
        Me.m_strErrorObjectName = String.Empty
    End Sub
#End Region

End Class

#Region "TextEditBoxCancelEventArgs.vb  Define Cancel Event Arguments"
''' <summary>
''' Define the cancel event arguments for TextEditBox
''' </summary>
<Serializable()> _
Public Class TextEditBoxCancelEventArgs
    Inherits CancelEventArgs
#Region "Member Variable"
    ''' <summary>
    ''' These add error details alongside the Cancel flag inherited from CancelEventArgs, which
    ''' handlers can set.
    ''' </summary>
    Private m_strErrorMSG As String
    Private m_strErrorTag As String
    Private m_strLangCode As String
    Private m_strObjectName As String

#End Region

#Region "Property"
    Public Property ErrorTag() As String
        Get
            Return m_strErrorTag
        End Get
        Set(ByVal Value As String)
            Try
                m_strErrorTag = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property ErrorMessage() As String
        Get
            Return m_strErrorMSG
        End Get
        Set(ByVal Value As String)
            Try
                m_strErrorMSG = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
    Public Property LangCode() As String
        Get
            Return m_strLangCode
        End Get
        Set(ByVal Value As String)
            Try
                m_strLangCode = Value
            Catch ex As Exception
                Throw ex
            End Try
        End Set
    End Property
#End Region
#Region "Constructor"
    Public Sub New()
        Me.InitialVar()
    End Sub

    ''' <summary>
    ''' Only the language code is taken; ErrorTag and ErrorMessage stay String.Empty until a handler
    ''' sets them.
    ''' </summary>
    Public Sub New(ByVal strLangCode As String)
        Me.New()
        Me.m_strLangCode = strLangCode
    End Sub
#End Region

#Region "InitialVar"
    ''' <summary>
    ''' Resets the three property-backed strings; it is called from the parameterless constructor,
    ''' which the language-code constructor chains to.
    ''' </summary>
    Private Sub InitialVar()
        Me.m_strErrorTag = String.Empty
        Me.m_strErrorMSG = String.Empty
        Me.m_strLangCode = String.Empty
    End Sub
#End Region

End Class

#End Region

#End Region
