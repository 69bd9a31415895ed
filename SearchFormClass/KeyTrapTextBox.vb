''' <summary>
''' A TextBox laid over a grid cell. It keeps Enter and the arrow keys, which a DataGrid takes for
''' its own moves, so that they reach the box's KeyDown.
''' </summary>
<Serializable()> Public Class KeyTrapTextBox
    Inherits System.Windows.Forms.TextBox

    Private Const WM_KEYDOWN As Integer = &H100

    Private Shared Function IsTrappedKey(ByVal keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Enter, Keys.Up, Keys.Down, Keys.Left, Keys.Right
                Return True
        End Select
        Return False
    End Function

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Return IsTrappedKey(keyData) OrElse MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Function ProcessKeyMessage(ByRef m As Message) As Boolean
        ' These keys skip the grid's key preview and go straight to KeyDown.
        If m.Msg = WM_KEYDOWN AndAlso IsTrappedKey(CType(m.WParam.ToInt32() And &HFFFF, Keys)) Then
            Return ProcessKeyEventArgs(m)
        End If
        Return MyBase.ProcessKeyMessage(m)
    End Function

End Class
