' Drops every key-up window message before the base combo box sees it; all other messages go
' through normal handling.
Imports System
Imports System.Windows.Forms

<Serializable()> Public Class NoKeyUpCombo
    Inherits System.Windows.Forms.ComboBox

    Private WM_KEYUP As Integer = 257

    Public Sub New()

    End Sub


    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        If m.Msg = WM_KEYUP Then

        Else
            MyBase.WndProc(m)
        End If

    End Sub

End Class
