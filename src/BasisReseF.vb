Imports System.Data.OleDb

Public Class BasisReseF

    '厚労省医薬品マスタの読込（既存のデータは置き換える）
    Private Sub readB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readB.Click
        Dim Sline() As String
        Dim Sdata() As String
        Dim Iline As Integer
        Dim Icount As Integer = 0
        Dim reCON As OleDbConnection
        Dim reCMD As OleDbCommand

        If reseOFD.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        'データベースがなければ作成する
        If My.Computer.FileSystem.FileExists(SreseDB_De) = False Then
            Call MAKE_RESE_DB(SreseDB_De)
            If BalwaysOpen = True Then
                reseConnect.ConnectionString = ReadConnectDbMain(SreseDB_De, "")
            End If
        End If

        'マスタファイルはShift_JIS
        Sline = IO.File.ReadAllLines(reseOFD.FileName, System.Text.Encoding.GetEncoding("shift_jis"))

        If FormLoad("progressF") = False Then progressF.Show()      'プログレスフォームを開く
        progressF.indicateP.Left = -progressF.baseP.Width
        progressF.memoL.Text = "データ読み込み中、しばらくお待ちください。"

        reCON = MainB.OpenNewReseCON()
        '前のマスタを削除
        reCMD = New OleDbCommand("DELETE FROM reses", reCON)
        reCMD.ExecuteNonQuery()
        reCMD.Dispose()

        For Iline = 0 To UBound(Sline)
            '項目を囲む " を取り除き、カンマで分ける
            Sdata = Split(Replace(Sline(Iline), """", ""), ",")
            Try
                If ReseAddInOut(reCON, Sdata) Then Icount += 1
            Catch ex As Exception
                '項目の足りない行、重複する行は読み飛ばす
            End Try
            progressF.indicateP.Left = -progressF.baseP.Width + progressF.baseP.Width * (Iline + 1) / (UBound(Sline) + 1)
            Application.DoEvents()
        Next
        MainB.CloseNewReseCON(reCON)

        If FormLoad("progressF") = True Then progressF.Close()      'プログレスフォームを閉じる

        MsgBox(Icount & " 件の医薬品を読み込みました。（全 " & UBound(Sline) + 1 & " 行）")
    End Sub

    Private Sub owariB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles owariB.Click
        Me.Close()
    End Sub
End Class
