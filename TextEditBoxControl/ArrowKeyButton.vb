''' <summary>
''' The search button. Its KeyDown sees the arrow keys, which a plain Button loses to focus
''' navigation before KeyDown.
''' </summary>
Public Class ArrowKeyButton
    Inherits System.Windows.Forms.Button

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

End Class
