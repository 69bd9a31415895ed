' A DataGrid that tracks one row selected by a row-header click and ignores left-button drags.
' oldSelectedRow holds that row, or -1 after a cell click or a failed click, and every cell or
' row-header click unselects it first, so an earlier header selection does not linger.
Option Strict On
Option Explicit On
Imports System.Windows.Forms

<Serializable()> Public Class DataGridSelectSingleRow
    Inherits DataGrid
    Private oldSelectedRow As Integer = 0

    Const WM_KEYDOWN As Integer = &H100
    Const WM_KEYUP As Integer = &H101

    ''' <summary>
    ''' Skipping the base handler for left-button moves keeps a drag from selecting more rows.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)

        If e.Button = MouseButtons.Left Then
            'DO NOTHING INSTEAD OF DEFAULT ACTION
        Else
            MyBase.OnMouseMove(e)
        End If

    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)

        Dim pi As DataGrid.HitTestInfo

        Try

            pi = HitTest(New Point(e.X, e.Y))

            If pi.Type = DataGrid.HitTestType.ColumnHeader Then
                'DO NOTHING 
            ElseIf pi.Type = DataGrid.HitTestType.Cell Then
                If oldSelectedRow > -1 Then
                    UnSelect(oldSelectedRow)
                End If
                oldSelectedRow = -1
                MyBase.OnMouseDown(e)
            ElseIf pi.Type = DataGrid.HitTestType.RowHeader Then

                If oldSelectedRow > -1 Then
                    UnSelect(oldSelectedRow)

                End If

                ' With Shift held, the base handler is bypassed; setting CurrentCell just moves to
                ' the clicked row.
                If CBool(System.Windows.Forms.Control.ModifierKeys And Keys.Shift) = False Then
                    MyBase.OnMouseDown(e)
                Else
                    CurrentCell = New DataGridCell(pi.Row, pi.Column)
                End If

                [Select](pi.Row)
                oldSelectedRow = pi.Row
            Else
                MyBase.OnMouseDown(e)
            End If

        Catch ex As Exception

            ' On any failure the tracked row is forgotten and the base handler takes the click.
            oldSelectedRow = -1

            MyBase.OnMouseDown(e)

        End Try

    End Sub

End Class
