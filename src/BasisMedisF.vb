Imports System.Data.OleDb

Public Class BasisMedisF

    'MEDIS医薬品マスタの読込（前のデータは置き換える）
    Private Sub readB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles readB.Click
        ' A cancelled file dialog exits here, before any database file is created or connection
        ' opened.
        Dim meCON As OleDbConnection

        If medisOFD.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        'データベースがなければ作成する
        If My.Computer.FileSystem.FileExists(SmedisDB_De) = False Then
            ' The database is created only when its file is missing, and with BalwaysOpen set the
            ' shared medisConnect connection string is rebuilt for the new file.
            Call MAKE_HOT_DB(SmedisDB_De)
            If BalwaysOpen = True Then
                medisConnect.ConnectionString = ReadConnectDbMain(SmedisDB_De, "")
            End If
        End If

        meCON = MainB.OpenNewMedisCON()
        ' HotAddInOut is given as the callback and receives the connection opened just above,
        ' which is closed once the import returns.
        Call ReadMasterMain(medisOFD.FileName, "hots", meCON, Function(con, Sdata) HotAddInOut(con, Sdata))
        MainB.CloseNewMedisCON(meCON)
    End Sub

    Private Sub owariB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles owariB.Click
        Me.Close()
    End Sub
End Class
