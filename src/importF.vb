Imports System.Threading

''' <summary>
''' Shows the text held in Sout_log and lets the user save it to a text file or trigger a manual
''' data refresh; both actions are enabled only when Bpayment is set. On load the form calls
''' FormEnabled with False and, when Bconnect and BconnectAuto are both set, sets BtimerFlug. On
''' close it undoes both: it calls FormEnabled with True, clears BtimerFlug and re-enables
''' mainF.connectTI.
''' </summary>
Public Class importF

    Private Sub importF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Bconnect Then
            If BconnectAuto Then
                mainF.connectTI.Enabled = True
                BtimerFlug = False
            End If
        End If
        Call FormEnabled("importF", True)
    End Sub

    Private Sub importF_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        '二重起動の阻止
        Dim objMutex As New Mutex(False, Application.ProductName)
        ' WaitOne(0, False) tests the product-named mutex without blocking; if another holder owns
        ' it, the application exits.
        If objMutex.WaitOne(0, False) = False Then
            MsgBox("二重起動はできません。")
            Application.Exit()
        End If
        objMutex.Close()

        Call Frm_Center(Me)
        '出庫に使用する医薬品マスターの印字
        If Bpayment Then
            dataRT.Text = Sout_log
            dbupdateB.Enabled = True
            writeB.Enabled = True
        Else
            dbupdateB.Enabled = False
            writeB.Enabled = False
        End If
        If Bconnect Then
            If BconnectAuto Then
                ' FormClosed clears this flag and re-enables mainF.connectTI.
                BtimerFlug = True
            End If
        End If
        ' Paired with FormEnabled(True) in FormClosed; both calls must stay.
        Call FormEnabled("importF", False)
        Me.BringToFront()
    End Sub


    '内容の保存
    Private Sub writeB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles writeB.Click
        Dim Boutsyo As String
        Dim Bprint As Integer
        On Error GoTo L0
        fileSaveSFD.Title = "出庫内容の保存先"
        fileSaveSFD.Filter = "テキスト ファイル (*.txt)|*.txt|すべてのファイル (*.*)|*.*"
        fileSaveSFD.FilterIndex = 1
        fileSaveSFD.FileName = "AtOutLog.txt"
        If fileSaveSFD.ShowDialog() <> DialogResult.OK Then Exit Sub 'キャンセルのときは書かない
        Boutsyo = fileSaveSFD.FileName
        ' FreeFile supplies an unused file number, which FileOpen, PrintLine and FileClose all
        ' share.
        Bprint = FreeFile()
        FileOpen(Bprint, Boutsyo, OpenMode.Output)
        ' Trim drops leading and trailing spaces from the whole text, and PrintLine ends the
        ' output with a newline.
        PrintLine(Bprint, Trim(dataRT.Text))
        FileClose(Bprint)
        Exit Sub

L0:
        ' These are runtime errors 58 (file already exists) and 75 (path/file access error); the
        ' handler skips the failing statement and continues.
        If Err.Number = 58 Or Err.Number = 75 Then
            '既に作成されている場合
            Resume Next
        End If
        ' For any other error, the number and its message are shown, and the file number is closed
        ' before leaving.
        MsgBox(Err.Number & " - " & ErrorToString(Err.Number))
        FileClose(Bprint)
    End Sub

    Private Sub owariB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles owariB.Click
        If Me IsNot Nothing Then
            Me.Close()
        End If
    End Sub

    Private Sub dbupdateB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles dbupdateB.Click

        '出庫のデータは在庫にむしゃりんこしている。
        '手動でデータの更新をおこなうため、最新のデータにする必要がある。
        If BconnectNsips Then
            ' BconnectNsips chooses which reader refreshes the data; both readers are passed 3.
            If Not ReadNsipsRenDisp(3) Then

            End If
        Else
            Call ReadRenDisp(3)
        End If

        ' Allows only one refresh per opening of the dialog.
        dbupdateB.Enabled = False

        ' After the refresh, mainF's cancel handler runs with a Nothing sender.
        mainF.cancelB_Click(Nothing, New System.EventArgs())
    End Sub
End Class
