''' <summary>
''' A text box column that asks CheckCellEnabled before it paints or edits a cell. A disabled cell
''' is painted on the column's brush and is not edited.
''' </summary>
Public Class DataGridEnableTextBoxColumn
    Inherits DataGridTextBoxColumn

    Public Event CheckCellEnabled As EnableCellEventHandler

    Private m_intColumn As Integer
    Private m_brhDisabled As Brush

    Public Sub New(ByVal intColumn As Integer, ByVal brhDisabled As Brush)
        MyBase.New()
        m_intColumn = intColumn
        m_brhDisabled = brhDisabled
    End Sub

    Protected Function IsCellEnabled(ByVal intRow As Integer) As Boolean
        Dim e As New DataGridEnableEventArgs(intRow, m_intColumn)

        RaiseEvent CheckCellEnabled(Me, e)
        Return e.EnableValue
    End Function

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        If Not IsCellEnabled(rowNum) Then
            backBrush = m_brhDisabled
        End If
        MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
    End Sub

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        If IsCellEnabled(rowNum) Then
            MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
        End If
    End Sub

End Class
