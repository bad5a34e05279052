Imports System.Data.OleDb

Public Class BasisMedisF

    'MEDIS医薬品マスタの読込（既存のデータは置き換える）
    Private Sub readB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readB.Click
        Dim Sline() As String
        Dim Sdata() As String
        Dim Iline As Integer
        Dim Icount As Integer = 0
        Dim meCON As OleDbConnection
        Dim meCMD As OleDbCommand

        If medisOFD.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        'データベースがなければ作成する
        If My.Computer.FileSystem.FileExists(SmedisDB_De) = False Then
            Call MAKE_HOT_DB(SmedisDB_De)
            If BalwaysOpen = True Then
                medisConnect.ConnectionString = ReadConnectDbMain(SmedisDB_De, "")
            End If
        End If

        'マスタファイルはShift_JIS
        Sline = IO.File.ReadAllLines(medisOFD.FileName, System.Text.Encoding.GetEncoding("shift_jis"))

        If FormLoad("progressF") = False Then progressF.Show()      'プログレスフォームを開く
        progressF.indicateP.Left = -progressF.baseP.Width
        progressF.memoL.Text = "データ読み込み中、しばらくお待ちください。"

        meCON = MainB.OpenNewMedisCON()
        '前のマスタを削除
        meCMD = New OleDbCommand("DELETE FROM hots", meCON)
        meCMD.ExecuteNonQuery()
        meCMD.Dispose()

        For Iline = 0 To UBound(Sline)
            '項目を囲む " を取り除き、カンマで分ける
            Sdata = Split(Replace(Sline(Iline), """", ""), ",")
            Try
                If HotAddInOut(meCON, Sdata) Then Icount += 1
            Catch ex As Exception
                '項目の足りない行、重複する行は読み飛ばす
            End Try
            progressF.indicateP.Left = -progressF.baseP.Width + progressF.baseP.Width * (Iline + 1) / (UBound(Sline) + 1)
            Application.DoEvents()
        Next
        MainB.CloseNewMedisCON(meCON)

        If FormLoad("progressF") = True Then progressF.Close()      'プログレスフォームを閉じる

        MsgBox(Icount & " 件の医薬品を読み込みました。（全 " & UBound(Sline) + 1 & " 行）")
    End Sub

    Private Sub owariB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles owariB.Click
        Me.Close()
    End Sub
End Class
