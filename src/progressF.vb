''' <summary>
''' Places the form horizontally centred on the primary screen and vertically at one fifth of the
''' spare height, using 0 on any axis where the form is larger than the screen. It then passes its
''' handle and these bounds to Usefle.SetWindowPos.
''' </summary>
Public Class progressF
    Private Sub progressF_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        With Me
            'フォームが画面中央に表示されるようにする
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width < .Width Then
                .Left = 0
            Else
                .Left = CInt((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - .Width) / 2)
            End If
            If System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height < .Height Then
                .Top = 0
            Else
                .Top = CInt((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height - .Height) / 5)
            End If
        End With

        ''フォームを常に一番上に表示する
        Usefle.SetWindowPos(Handle.ToInt32, -1, Left, Top, Width, Height, 0)

    End Sub
End Class
