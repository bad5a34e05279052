' Handles the main form closing by asking the user to confirm exit, and asking again if SHcontinue
' is nonzero, meaning unsaved data. Either No sets e.Cancel and keeps the form open. Otherwise it
' closes other open forms for which FormLoad is True, and closes the three connections when
' BalwaysOpen is set. An On Error handler handles runtime errors along the way.
Option Strict Off
Option Explicit On 

Partial Public Class mainF
	Inherits System.Windows.Forms.Form

    Private Sub mainF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '実行中のアプリケーションを終了しますか
        '************************
        Dim CancelF As Boolean 'このイベントがキャンセルされるかどうかを示す値。 
        Dim flag As Boolean
        Dim reason As System.Windows.Forms.CloseReason '終了イベントを発生させた原因

        CancelF = e.Cancel
        reason = e.CloseReason
        Dim i As Integer
        Dim err_no As Integer
        Dim last As Integer
        i = 0
        flag = False
        last = 0
        err_no = 0
        last = My.Application.OpenForms.Count

        On Error GoTo mainF_Closing1
        ' All three passes test the same SHcontinue value, so flag ends True whenever it is
        ' nonzero.
        For i = 0 To 2
            If (SHcontinue <> 0) Then
                flag = True
            End If
        Next
        If (MsgBox("アプリケーションを終了しますか ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Me.Text) = MsgBoxResult.No) Then
            CancelF = True
            e.Cancel = CancelF
            Exit Sub
        End If
        ' データを保存しましたか
        If (flag = True) Then
            If (MsgBox("保存していないデータがあります。保存しないで終了しますか ?", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.No) Then
                CancelF = True
                e.Cancel = CancelF
                Exit Sub
            End If
        End If
        ' Runs from the highest index down to 1, so index 0 is never closed by this loop.
        For i = last - 1 To 1 Step -1
            If (My.Application.OpenForms.Item(i) IsNot Me) And (FormLoad(My.Application.OpenForms.Item(i).Name) = True) Then
                My.Application.OpenForms.Item(i).Close()
            End If
        Next i
        If (BalwaysOpen = True) Then
            If stockConnect IsNot Nothing Then
                stockConnect.Close()
            End If
            If medisConnect IsNot Nothing Then
                medisConnect.Close()
            End If
            If reseConnect IsNot Nothing Then
                reseConnect.Close()
            End If
        End If
        Exit Sub
        '
mainF_Closing1:
        ' Errors 9, 58 and 75 resume at the next statement with no message.
        If Err.Number = 9 Then
            Resume Next
        End If
        If Err.Number = 58 Or Err.Number = 75 Then
            Resume Next
        Else
            err_no = CShort(MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore))
        End If
        ' The AbortRetryIgnore box returns 3 for Abort, which ends the program, 4 for Retry, which
        ' reruns the failing statement, and 5 for Ignore, which skips it.
        Select Case err_no
            Case 3
                Cursor.Current = Cursors.Default
                End
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        e.Cancel = CancelF
    End Sub
End Class
