Option Strict Off
Option Explicit On

' user32.dll の代わり（Windows 以外でのみコンパイル）
' SendMessage と SetWindowPos を、ハンドルから見つけたコントロールへの .NET の操作で行う。
' 呼び出し側と同じ Integer の引数を受ける。
Partial Module Usefle

    'CB_SHOWDROPDOWN：コンボボックスのリストを開く(wParam 1)・閉じる(wParam 0)
    Public Function SendMessage(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Dim objC As Control = Control.FromHandle(New IntPtr(hWnd))
        If wMsg = CB_SHOWDROPDOWN AndAlso TypeOf objC Is ComboBox Then
            DirectCast(objC, ComboBox).DroppedDown = (wParam <> 0)
            Return 1
        End If
        Return 0
    End Function

    'hWndInsertAfter -1(HWND_TOPMOST)：フォームを常に一番上に表示　-2(HWND_NOTOPMOST)：解除
    Public Function SetWindowPos(ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
        ' X, Y, cx, cy and wFlags go unused here; Windows SetWindowPos also moves and sizes the
        ' window unless wFlags forbids it.
        Dim objC As Control = Control.FromHandle(New IntPtr(hWnd))
        If objC Is Nothing OrElse objC.FindForm Is Nothing Then Return 0
        If hWndInsertAfter = -1 Then objC.FindForm.TopMost = True
        If hWndInsertAfter = -2 Then objC.FindForm.TopMost = False
        Return 1
    End Function

End Module
