''' <summary>
''' Asks whether one grid cell may be edited. The handler of CheckCellEnabled sets EnableValue,
''' which starts True.
''' </summary>
Public Class DataGridEnableEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Row is the grid row index passed in from Paint or Edit. Column is the number given to the
    ''' column's constructor, not its position in the grid.
    ''' </summary>
    Private m_intRow As Integer
    Private m_intColumn As Integer
    Private m_blnEnableValue As Boolean

    Public Sub New(ByVal intRow As Integer, ByVal intColumn As Integer)
        m_intRow = intRow
        m_intColumn = intColumn
        ' Because the value starts True, a column with no CheckCellEnabled handler treats every
        ' cell as enabled, and a handler disables a cell only by setting False.
        m_blnEnableValue = True
    End Sub

    Public ReadOnly Property Row() As Integer
        Get
            Return m_intRow
        End Get
    End Property

    Public ReadOnly Property Column() As Integer
        Get
            Return m_intColumn
        End Get
    End Property

    ''' <summary>
    ''' When several handlers are attached, each one sees the value the one before it left, and
    ''' IsCellEnabled returns the last value set.
    ''' </summary>
    Public Property EnableValue() As Boolean
        Get
            Return m_blnEnableValue
        End Get
        Set(ByVal Value As Boolean)
            m_blnEnableValue = Value
        End Set
    End Property

End Class

Public Delegate Sub EnableCellEventHandler(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)
