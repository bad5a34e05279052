Imports System.Data.OleDb

Public Class BasisReseF

    '厚労省医薬品マスタの読込（前のデータは置き換える）
    Private Sub readB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readB.Click
        ' A cancelled file dialog exits before any database file is created or connection opened.
        Dim reCON As OleDbConnection

        If reseOFD.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        'データベースがなければ作成する
        If My.Computer.FileSystem.FileExists(SreseDB_De) = False Then
            ' The database is created only when its file is missing, and with BalwaysOpen set the
            ' shared reseConnect connection string is rebuilt for the new file.
            Call MAKE_RESE_DB(SreseDB_De)
            If BalwaysOpen = True Then
                reseConnect.ConnectionString = ReadConnectDbMain(SreseDB_De, "")
            End If
        End If

        reCON = MainB.OpenNewReseCON()
        ' ReseAddInOut is given as the callback and receives the connection opened just above,
        ' which is closed once the import returns.
        Call ReadMasterMain(reseOFD.FileName, "reses", reCON, Function(con, Sdata) ReseAddInOut(con, Sdata))
        MainB.CloseNewReseCON(reCON)
    End Sub

    Private Sub owariB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles owariB.Click
        Me.Close()
    End Sub
End Class
