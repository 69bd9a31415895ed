Imports System.Reflection

''' <summary>
''' Sends keys to a control the way the message loop does: pre-processing first, then the window
''' procedure. SendKeys needs a window manager's active window, which Xvfb alone has not.
''' </summary>
Friend Module KeyInput

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_CHAR As Integer = &H102

    Private Sub Deliver(ByVal ctl As Control, ByVal intMsg As Integer, ByVal intParam As Integer)
        Dim m As Message = Message.Create(ctl.Handle, intMsg, New IntPtr(intParam), IntPtr.Zero)
        If Not ctl.PreProcessMessage(m) Then
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, New Object() {m})
        End If
    End Sub

    Public Sub PressKey(ByVal ctl As Control, ByVal key As Keys)
        Deliver(ctl, WM_KEYDOWN, CInt(key))
    End Sub

    Public Sub TypeText(ByVal ctl As Control, ByVal strText As String)
        For Each c As Char In strText
            Deliver(ctl, WM_CHAR, AscW(c))
        Next
    End Sub

End Module
