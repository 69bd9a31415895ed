''' <summary>
''' A column edited through ColumnComboBox, laid over the cell. The item chosen is written to the
''' cell at once; leaving the combo hides it. Cells follow the same CheckCellEnabled rule and brush
''' as DataGridEnableTextBoxColumn.
''' </summary>
Public Class DataGridComboBoxColumn
    Inherits DataGridEnableTextBoxColumn

    Private m_cboColumn As NoKeyUpCombo
    Private m_source As CurrencyManager
    Private m_intRowNum As Integer

    Public Sub New(ByVal intColumn As Integer, ByVal brhDisabled As Brush)
        MyBase.New(intColumn, brhDisabled)
        m_cboColumn = New NoKeyUpCombo
        m_cboColumn.Visible = False
        AddHandler m_cboColumn.SelectedIndexChanged, AddressOf ComboSelectedIndexChanged
        AddHandler m_cboColumn.Leave, AddressOf LeaveComboBox
    End Sub

    Public ReadOnly Property ColumnComboBox() As NoKeyUpCombo
        Get
            Return m_cboColumn
        End Get
    End Property

    ' Only a choice made while the combo is shown is written; Edit selects the cell's value while
    ' the combo is still hidden.
    Private Sub ComboSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_cboColumn.Visible AndAlso m_cboColumn.SelectedIndex >= 0 Then
            SetColumnValueAtRow(m_source, m_intRowNum, m_cboColumn.Text)
            Invalidate()
        End If
    End Sub

    Private Sub LeaveComboBox(ByVal sender As Object, ByVal e As EventArgs)
        m_cboColumn.Hide()
        Invalidate()
    End Sub

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        If Not IsCellEnabled(rowNum) Then Exit Sub

        m_source = source
        m_intRowNum = rowNum
        With m_cboColumn
            .Visible = False
            .Parent = Me.DataGridTableStyle.DataGrid
            .Bounds = New Rectangle(bounds.X, bounds.Y, bounds.Width, .Height)
            .SelectedIndex = .FindStringExact(GetDBFieldValue.GetDBFieldValue.GetDBFieldString(GetColumnValueAtRow(source, rowNum)))
            If cellIsVisible Then
                .Visible = True
                .BringToFront()
                .Focus()
            End If
        End With
    End Sub

End Class
