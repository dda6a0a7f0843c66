''' <summary>
''' Shows a form's window through user32 ShowWindow with SW_SHOWNOACTIVATE, so it appears without
''' taking focus.
''' </summary>
Public Class User32
    Private Declare Function ShowWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    Private Const SW_SHOWNOACTIVATE As Long = 4
    Private Const SW_SHOWNA As Long = 8
    Private Const SW_HIDE As Long = 0

    Public Shared Sub MostrarJanelaSemFoco(form As Form)
        ShowWindow(form.Handle, SW_SHOWNOACTIVATE)
    End Sub
End Class
