' MAKE_STOCK_DB が作る Stock.mdb の規則と在庫更新を、プログラムの関数を通して確かめる。
' OleDb の型名はテスト側では System.Data の同名の型とぶつかるので、遅延バインディングで扱う。
Public Class DbStandInTests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID names a separate folder for each test instance, so no two tests share a
    ''' Stock.mdb. Dispose deletes the folder.
    ''' </summary>
    Private ReadOnly Sdir As String = Path.Combine(Path.GetTempPath(), "ixteno_db_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Con As Object
    Private ReadOnly Cmd As Object

    Public Sub New()
        Directory.CreateDirectory(Sdir)
        ' The program's module-level settings are set before the database is made. SstockDB_De
        ' points MAKE_STOCK_DB and OpenNewStockCON at this test's file.
        InitialB.I_db_connect = 1
        InitialB.BalwaysOpen = False
        InitialB.Bmsgbox = False
        InitialB.SstockDB_De = Path.Combine(Sdir, "Stock.mdb")
        ' MAKE_STOCK_DB が最後に出す MsgBox は、画面のスレッドで出して Gui が閉じる（ほかのスレッドから X を使わない。テストも Ui の中で動かす）
        Ui(Sub() MainB.MAKE_STOCK_DB(InitialB.SstockDB_De))
        ' Con stays open for the whole test and is closed in Dispose. Cmd is bound to Con and gets
        ' its SQL text at each use.
        Con = MainB.OpenNewStockCON()
        Cmd = NewCmd("")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection is closed before the folder is deleted with everything in it.
        MainB.CloseNewStockCON(Con)
        Directory.Delete(Sdir, True)
    End Sub

    Private Function NewCmd(ByVal Ssql As String) As Object
        ' The type is looked up in the program's assembly, so it is the same OleDbCommand the
        ' program uses. Connection and CommandText are then set late-bound.
        NewCmd = Activator.CreateInstance(GetType(MainB).Assembly.GetType("System.Data.OleDb.OleDbCommand"))
        NewCmd.Connection = Con
        NewCmd.CommandText = Ssql
    End Function

    Private Function Count(ByVal Sfrom As String) As Integer
        ' Sfrom is pasted after FROM, so a caller can append a WHERE clause. The single result
        ' row's column n gives the count.
        Dim rea = NewCmd("SELECT COUNT(*) AS n FROM " & Sfrom).ExecuteReader()
        rea.Read()
        Count = CInt(rea("n"))
        rea.Close()
    End Function

    ' 薬品を登録して、その DR_ID を返す
    Private Function AddDrug(ByVal Sname As String, ByVal Scode As String) As Integer
        ' Registration must return True. DrugData1InOut then looks the drug up by name, and the
        ' drug's ID is taken from InOutB.Ldrug_ID afterwards.
        Assert.True(InOutB.DrugAddInOut(Con, Nothing, Cmd, Sname, "ｶﾅ", Scode, "錠", 10.5F, "", "", "2024/01/05", Scode & "F1", True, 0, True))
        InOutB.DrugData1InOut(Con, Nothing, Nothing, Sname, 1, False, False)
        Return InOutB.Ldrug_ID
    End Function

    <Fact>
    Public Sub DuplicateDrugNameIsRefused()
        Ui(Sub()
               AddDrug("ロキソニン錠60mg", "620098801")
               AddDrug("ムコスタ錠100mg", "620099001")
               ' Renaming the second drug (code 620099001) to the first drug's name must throw.
               ' Afterwards only one row carries that name.
               Assert.ThrowsAny(Of Exception)(Function() InOutB.DrugUpdateInOut(Con, "ロキソニン錠60mg", "ｶﾅ", "620099001", "錠", 10.5F, "", "", "", "", True, 0))
               Assert.Equal(1, Count("drugs WHERE DR_name='ロキソニン錠60mg'"))
           End Sub)
    End Sub

    <Fact>
    Public Sub DeletingDrugTakesItsPackingsAndStock()
        Ui(Sub()
               Dim Idr As Integer = AddDrug("ロキソニン錠60mg", "620098801")
               Dim DEstock As Decimal
               ' The test adds one packing and one stock row. It then chooses the drug to delete
               ' through Ldrug_ID, and after the delete the drugs, packings and stocks tables must
               ' all be empty.
               Assert.True(InOutB.PackAddInOut(Con, Nothing, Cmd, Idr, "4987123456789", "第一", "PTP", "10", "100", "2024/01/05", False))
               InOutB.StockRenewAddDeductInOut(Idr, Now, 1, 0, 10, DEstock, Cmd)
               Assert.Equal(1, Count("stocks WHERE ST_dr_ID=" & Idr))
               InOutB.Ldrug_ID = Idr
               Assert.True(InOutB.DrugDeleteInOut(Con))
               Assert.Equal(0, Count("packings") + Count("stocks") + Count("drugs"))
           End Sub)
    End Sub

    <Fact>
    Public Sub PartnerUsedBySlipCannotBeDeleted()
        Ui(Sub()
               Dim fm As New Form
               InOutB.OtherAddInOut(Con, fm, "卸A", "ｵﾛｼA", 2, "", "", "", "", "", "2024/01/05", 0, False)
               InOutB.OtherAddInOut(Con, fm, "卸B", "ｵﾛｼB", 2, "", "", "", "", "", "2024/01/05", 0, False)
               ' Once 卸A is looked up, Lother_ID holds its ID. The order inserted below refers to
               ' that ID, so deleting 卸A returns False, while 卸B has no slip and can be deleted.
               InOutB.OtherData1InOut(Con, "卸A", True)
               NewCmd("INSERT INTO orders (OR_co_ID,OR_date,OR_division,OR_recerve) VALUES (" & InOutB.Lother_ID & ",'" & Now & "',1,'')").ExecuteNonQuery()
               Assert.False(InOutB.OtherDeleteInOut(Con))
               InOutB.OtherData1InOut(Con, "卸B", True)
               Assert.True(InOutB.OtherDeleteInOut(Con))
               Assert.Equal(1, Count("others WHERE OT_name='卸A'"))
               Assert.Equal(0, Count("others WHERE OT_name='卸B'"))
           End Sub)
    End Sub

    <Fact>
    Public Sub SubtractingNegativeQuantityChangesOnlyItsStockRow()
        Ui(Sub()
               Dim Idr1 As Integer = AddDrug("ロキソニン錠60mg", "620098801")
               Dim Idr2 As Integer = AddDrug("ムコスタ錠100mg", "620099001")
               Dim DEstock As Decimal
               ' Drug 1 starts with stock 10 and drug 2 with 20. The call with -5 returns 10 −
               ' (−5) = 15. Only drug 1's row changes, to 15 with 5 in ST_regulations, and drug 2
               ' stays at 20 with 0.
               InOutB.StockRenewAddDeductInOut(Idr1, Now, 1, 0, 10, DEstock, Cmd)
               InOutB.StockRenewAddDeductInOut(Idr2, Now, 1, 0, 20, DEstock, Cmd)
               Assert.Equal(15D, InOutB.StockRenewAddDeductInOut(Idr1, Now, 3, 5, -5, DEstock, Cmd))
               Assert.Equal(1, Count("stocks WHERE ST_dr_ID=" & Idr1 & " AND ST_number=15 AND ST_regulations=5"))
               Assert.Equal(1, Count("stocks WHERE ST_dr_ID=" & Idr2 & " AND ST_number=20 AND ST_regulations=0"))
           End Sub)
    End Sub

    ' 伝票の保存・削除は、トランザクションが始まらない（接続が開いていない）ときも例外を投げずに知らせて False を返す
    <Fact>
    Public Sub SlipWithoutOpenConnectionReportsFailure()
        ' This OleDbConnection is created but never opened. The message list is cleared first, so
        ' the three failing calls together must leave exactly three messages.
        Dim closed = Activator.CreateInstance(GetType(MainB).Assembly.GetType("System.Data.OleDb.OleDbConnection"))
        Messages.Clear()
        Ui(Sub()
               Assert.False(InOutB.OrderAddInOut(closed))
               Assert.False(InOutB.EnterAddInOut(closed))
               Assert.False(InOutB.OutDeleteInOut(closed, 1))
           End Sub)
        Assert.Equal(3, Messages.Count)
    End Sub

End Class
