' Ignores mouse presses that land on a column header, so the base grid never receives them;
' presses elsewhere pass through unchanged.
Imports System.Windows.Forms
Imports System.Drawing

Public Class NoSortDataGrid
    Inherits DataGrid

    Public Sub New()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim hti As System.Windows.Forms.DataGrid.HitTestInfo
        Try
            hti = Me.HitTest(New Point(e.X, e.Y))
            If hti.Type = DataGrid.HitTestType.ColumnHeader Then
            Else
                MyBase.OnMouseDown(e)
            End If
        Catch ex As Exception
            ' If hit testing itself fails, the press is still forwarded; a failure after a
            ' successful hit test is swallowed.
            If hti Is Nothing Then MyBase.OnMouseDown(e)
        End Try
    End Sub
End Class
