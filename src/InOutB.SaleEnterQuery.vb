' Records prescription-drug purchases and returns in an Access database, reverses those records,
' and runs filtered queries over entry records. SaleAddInOut reads one row of the module-level
' Sdispose table and finds or creates the trading partner, either a customer or a supplier. It
' then makes sure the item exists in stocks and inserts a purchases or sales row, all inside one
' transaction. SaleDelInOut reverses such a record by adjusting supplier payables and deleting the
' matching rows. Both methods branch on MainB.SHmode (2 for purchasing, 3 for returns) and use the
' Sother_tel, Sother_name and Sother_add values when a new partner row is needed. EnterData1InOut
' builds a WHERE clause from up to four optional filters and a sort order over a four-table join,
' then either displays the result through RecordRead3Disp or hands the table back through TAB.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Partial Module InOutB
    ''' <summary>
    ''' SHdata selects the Sdispose row to record, SHdevi selects the payment kind within the
    ''' current SHmode, and Sother is the partner name used for the lookup.
    ''' </summary>
    Public Sub SaleAddInOut(ByVal SHdata As Short, ByVal SHdevi As Short, ByVal Sother As String)
        '処方薬一覧の売上等入力時、在庫の有無をチェックし、無ければ在庫一覧に新規登録する
        '取引先マスターに無ければ新規登録する
        Dim I_kaiin_num, I_kaiin_weri, I_kaiin_pay As Integer
        Dim S_SHOchi, S_sres, S_tor As String
        Dim T_cn As New System.Data.OleDb.OleDbConnection
        Dim T_cmd As New System.Data.OleDb.OleDbCommand
        Dim T_dr As System.Data.OleDb.OleDbDataReader = Nothing
        Dim T_tas As System.Data.OleDb.OleDbTransaction = Nothing
        Dim F_yaku_tanka As Single
        S_SHOchi = ""
        S_sres = ""
        S_tor = ""
        ' Nothing is written when the item code in column 4 is shorter than two characters or the
        ' paid amount in column 22 is below 1.
        If Len(Sdispose(4, SHdata)) < 2 Or Val(Sdispose(22, SHdata)) < 1 Then Exit Sub
        Try
            ' Truncates the unit cost to one decimal place: 12.36 becomes Int(123.6 + 0.1) / 10 =
            ' 12.3. The added 0.1 stops a value such as 12.3, whose tenfold product can land just
            ' under 123, from losing a tenth.
            F_yaku_tanka = CSng(Int(Val(Sdispose(20, SHdata)) * 10 + 0.1)) / 10  '仕入値st=仕入原価

            I_kaiin_num = CInt(Val(Sdispose(21, SHdata)))      '数量
            I_kaiin_pay = CInt(Val(Sdispose(22, SHdata)))  '支払額kBB=仕入金額（税込）
            ' Tax is whatever the payment exceeds cost times quantity; for example, a payment of
            ' 1100 with cost 100 and quantity 10 gives 1100 - 1000 = 100.
            I_kaiin_weri = CInt(I_kaiin_pay - F_yaku_tanka * I_kaiin_num) '消費税額=支払額-仕入原価*数量
            ' Mode 2 with SHdevi 1 is a credit purchase and with SHdevi 2 a cash purchase. Mode 3
            ' with SHdevi 2 is a cash return and with SHdevi 3 a return only. Any other pairing
            ' inside modes 2 and 3 exits before the database is touched. SHmode values other than
            ' 2 and 3 are not filtered here.
            Select Case MainB.SHmode
                Case 2
                    Select Case SHdevi
                        Case 1
                            S_tor = "掛買"
                        Case 2
                            S_tor = "現金"
                        Case 3
                            '使用無し
                            Exit Sub
                        Case Else
                            Exit Sub
                    End Select
                Case 3
                    Select Case SHdevi
                        Case 1, 4
                            Exit Sub
                        Case 2
                            S_tor = "現金"
                        Case 3
                            S_tor = "返品のみ"
                        Case Else
                            Exit Sub
                    End Select
            End Select
            T_cmd.Connection = T_cn
            ' コネクションオブジェクトの設定
            T_cn.ConnectionString = MainB.ReadConnectDbMain("C:\YR_MISE\kanriDB.mdb", "")
            '*****************************************
            ' オープン・トランザクション
            ' -----------------------------------------
            ' コネクションのオープン
            If T_cn IsNot Nothing AndAlso T_cn.State <> ConnectionState.Open Then ' 接続されていない
                T_cn.Open() ' オープン（接続）
            End If
            ' The partner insert or payables update, the stock insert and the final record insert
            ' all share this transaction, so any failure rolls all of them back in the Catch
            ' block.
            T_tas = T_cn.BeginTransaction(IsolationLevel.ReadCommitted)   ' トランザクションの開始
            T_cmd.Transaction = T_tas
            ' A cash return is charged to a customer, so the customers table is searched by name,
            ' and a new customer keyed by Sother_tel is created when none matches.
            If MainB.SHmode = 3 And SHdevi = 2 Then '返品処理の現金の時
                T_cmd.CommandText = "SELECT CU_custTelID FROM customeres WHERE CU_customer='" & Replace(Sother, "'", "''") & "'"
                T_dr = T_cmd.ExecuteReader
                If T_dr.Read Then
                    S_SHOchi = T_dr("CU_custTelID")
                    T_dr.Close()
                Else
                    T_dr.Close()
                    ' A new customer starts with distinction '＊', today's date as its
                    ' registration, zero receivables and point code 'c'.
                    T_cmd.CommandText = "INSERT INTO customeres (CU_custTelID,CU_customer,CU_address,CU_distinction,CU_registration,CU_receivables,CU_point) VALUES ('" & Replace(Sother_tel, "'", "''") & "','" & Replace(Sother_name, "'", "''") & "','" & Replace(Sother_add, "'", "''") & "','＊','" & Format(Now, "yyyy/MM/dd") & "',0,'c')"
                    T_cmd.ExecuteNonQuery()
                    S_SHOchi = Sother_tel
                End If
            Else
                ' Every other case goes through the suppliers table, and S_SHOchi ends up holding
                ' the supplier's phone ID, which later keys the purchases row.
                T_cmd.CommandText = "SELECT SU_suppTelID FROM supplieres WHERE SU_supplier='" & Replace(Sother, "'", "''") & "'"
                T_dr = T_cmd.ExecuteReader
                If T_dr.Read Then
                    S_SHOchi = T_dr("SU_suppTelID")
                    T_dr.Close()
                    ' Only credit purchases and return-only entries change payables. For example,
                    ' with payables of 5000 and a payment of 1100, a credit purchase gives 6100
                    ' and a return gives 3900. Cash purchases leave payables as they are.
                    If S_tor = "掛買" Or S_tor = "返品のみ" Then '返品のみの時
                        If MainB.SHmode = 2 Then '掛買の時
                            T_cmd.CommandText = "UPDATE supplieres SET SU_payables=SU_payables+" & I_kaiin_pay & " WHERE SU_suppTelID='" & Replace(S_SHOchi, "'", "''") & "'"
                        ElseIf MainB.SHmode = 3 Then '返品の時
                            T_cmd.CommandText = "UPDATE supplieres SET SU_payables=SU_payables-" & I_kaiin_pay & " WHERE SU_suppTelID='" & Replace(S_SHOchi, "'", "''") & "'"
                        End If
                        T_cmd.ExecuteNonQuery()
                    End If
                Else
                    T_dr.Close()
                    ' A supplier created by a credit purchase starts with the payment as its
                    ' payables; one created any other way starts at 0.
                    If S_tor = "掛買" Then
                        T_cmd.CommandText = "INSERT INTO supplieres (SU_suppTelID,SU_supplier,SU_address,SU_payables) VALUES ('" & Replace(Sother_tel, "'", "''") & "','" & Replace(Sother_name, "'", "''") & "','" & Replace(Sother_add, "'", "''") & "'," & I_kaiin_pay & ")"
                    Else
                        T_cmd.CommandText = "INSERT INTO supplieres (SU_suppTelID,SU_supplier,SU_address,SU_payables) VALUES ('" & Replace(Sother_tel, "'", "''") & "','" & Replace(Sother_name, "'", "''") & "','" & Replace(Sother_add, "'", "''") & "',0)"
                    End If
                    T_cmd.ExecuteNonQuery()
                    S_SHOchi = Sother_tel
                End If
            End If
            '在庫有り無し確認処理
            T_cmd.CommandText = "SELECT ST_goodID FROM stocks WHERE ST_goodID='" & Replace(Sdispose(4, SHdata), "'", "''") & "'"
            ' Checks the item code against stocks. A missing item is added with its name cut to 20
            ' characters and kind 処方薬, so the record inserted below always has a stock row to
            ' reference.
            T_dr = T_cmd.ExecuteReader
            If T_dr.Read Then
                S_sres = T_dr("ST_goodID")
                T_dr.Close()
            Else
                T_dr.Close()
                S_sres = Sdispose(4, SHdata)
                T_cmd.CommandText = "INSERT INTO stocks (ST_goodID,ST_goods,ST_kind) VALUES ('" & Replace(S_sres, "'", "''") & "','" & Replace(Microsoft.VisualBasic.Left(Sdispose(2, SHdata), 20), "'", "''") & "','処方薬')"
                T_cmd.ExecuteNonQuery()
            End If

            ' A purchase stores positive cost, quantity, tax and total, with S_tor as the means of
            ' payment.
            If MainB.SHmode = 2 Then '掛買なら
                '買入データ0basic
                T_cmd.CommandText = "INSERT INTO purchases (SU_suppTelID,PU_date,ST_goodID,PU_cost,PU_number,PU_tax,PU_sumcost,PU_meanspay) VALUES ('" & Replace(S_SHOchi, "'", "''") & "','" & Format(Now, "yyyy/MM/dd") & "','" & Replace(S_sres, "'", "''") & "'," & F_yaku_tanka & "," & I_kaiin_num & "," & I_kaiin_weri & "," & I_kaiin_pay & ",'" & S_tor & "')"
            ElseIf MainB.SHmode = 3 Then '返品なら
                If SHdevi = 2 Then '現金のみ
                    ' A cash return is written to sales: price is unit cost times quantity and
                    ' sale price is the amount paid, e.g. 100 × 10 = 1000 against 1100.
                    T_cmd.CommandText = "INSERT INTO sales (CU_custTelID,SA_date,ST_goodID,SA_goodsName,SA_number,SA_price,SA_saleprice,SA_meansreceiv) VALUES ('" & Replace(S_SHOchi, "'", "''") & "','" & Format(Now, "yyyy/MM/dd") & "','" & Replace(S_sres, "'", "''") & "','" & Replace(Microsoft.VisualBasic.Left(Sdispose(2, SHdata), 20), "'", "''") & "'," & I_kaiin_num & "," & F_yaku_tanka * I_kaiin_num & "," & I_kaiin_pay & ",'" & S_tor & "')"
                ElseIf SHdevi = 3 Then '返品のみ
                    ' A return-only entry goes to purchases with quantity, tax and total negated
                    ' (10 becomes -10) while the unit cost stays positive, so sums over purchases
                    ' net the return out.
                    T_cmd.CommandText = "INSERT INTO purchases (SU_suppTelID,PU_date,ST_goodID,PU_cost,PU_number,PU_tax,PU_sumcost,PU_meanspay) VALUES ('" & Replace(S_SHOchi, "'", "''") & "','" & Format(Now, "yyyy/MM/dd") & "','" & Replace(S_sres, "'", "''") & "'," & F_yaku_tanka & "," & -I_kaiin_num & "," & -I_kaiin_weri & "," & -I_kaiin_pay & ",'" & S_tor & "')"
                End If
            End If
            ' Runs whichever insert was chosen above. Only this statement and the partner and
            ' stock steps before it are committed.
            T_cmd.ExecuteNonQuery()
            ' トランザクションのコミット 
            T_tas.Commit()
        Catch ex As Exception
            ' エラーとエラーメッセージを表示する
            Windows.Forms.MessageBox.Show(ex.ToString)
            ' トランザクションのロールバック
            If T_tas Is Nothing Then
            Else
                ' The error has already been shown in a message box and is not rethrown, so the
                ' caller cannot tell whether the entry was saved.
                T_tas.Rollback()
            End If
        Finally
            ' コマンドオブジェクトのDispose
            T_cmd.Dispose()
            ' コネクションのクローズと破棄
            If T_cn IsNot Nothing AndAlso T_cn.State = System.Data.ConnectionState.Open Then ' 接続している
                T_cn.Close() ' クローズ（切断）
            End If
            ' Runs on success and failure alike; the command and connection exist only for this
            ' call.
            T_cn.Dispose() ' リソースの破棄
            '*****************************************
        End Try
    End Sub
    ''' <summary>
    ''' Reverses a SaleAddInOut entry. Sdate and Srese must equal the stored date text (yyyy/MM/dd)
    ''' and item code exactly, because the DELETE compares them as strings.
    ''' </summary>
    Public Sub SaleDelInOut(ByVal SHdevi As Short, ByVal Sdate As String, ByVal Srese As String, ByVal Iamount As Integer, ByVal Sother As String)
        '処方薬一覧の売上等入力時、データを削除する
        Dim S_SHOchi As String
        Dim T_cn As New System.Data.OleDb.OleDbConnection
        Dim T_cmd As New System.Data.OleDb.OleDbCommand
        Dim T_dr As System.Data.OleDb.OleDbDataReader = Nothing
        Dim T_tas As System.Data.OleDb.OleDbTransaction = Nothing
        Dim I_kaiin_pay As Integer
        Try
            Select Case MainB.SHmode
                Case 2
                    Select Case SHdevi
                        Case 1
                            ' Undoes the payables change made when the entry was added. Credit
                            ' purchases subtract Iamount (6100 - 1100 = 5000), return-only entries
                            ' add it back, and cash entries add 0.
                            I_kaiin_pay = -Iamount
                        Case 2
                            I_kaiin_pay = 0
                        Case 3
                            '使用無し
                            Exit Sub
                    End Select
                Case 3
                    Select Case SHdevi
                        Case 1, 4
                            Exit Sub
                        Case 2
                            I_kaiin_pay = 0
                        Case 3
                            I_kaiin_pay = Iamount
                    End Select
            End Select
            T_cmd.Connection = T_cn
            ' コネクションオブジェクトの設定
            T_cn.ConnectionString = MainB.ReadConnectDbMain("C:\YR_MISE\kanriDB.mdb", "")
            '*****************************************
            ' オープン・トランザクション
            ' -----------------------------------------
            ' コネクションのオープン
            If T_cn IsNot Nothing AndAlso T_cn.State <> ConnectionState.Open Then ' 接続されていない
                T_cn.Open() ' オープン（接続）
            End If
            T_tas = T_cn.BeginTransaction(IsolationLevel.ReadCommitted)   ' トランザクションの開始
            T_cmd.Transaction = T_tas
            ' A cancelled cash return is removed from sales through the customer's phone ID. If no
            ' customer has that name, a message is shown and the transaction commits with nothing
            ' changed.
            If MainB.SHmode = 3 And SHdevi = 2 Then '現金の処方データのキャンセルの時
                T_cmd.CommandText = "SELECT CU_custTelID FROM customeres WHERE CU_customer='" & Replace(Sother, "'", "''") & "'"
                T_dr = T_cmd.ExecuteReader
                If T_dr.Read Then
                    S_SHOchi = T_dr("CU_custTelID")
                    T_dr.Close()
                    T_cmd.CommandText = "DELETE FROM sales WHERE CU_custTelID='" & Replace(S_SHOchi, "'", "''") & "' AND SA_date='" & Replace(Sdate, "'", "''") & "' AND ST_goodID='" & Replace(Srese, "'", "''") & "'"
                    T_cmd.ExecuteNonQuery()
                Else
                    T_dr.Close()
                    MsgBox("salesテーブルのデータを削除出来ませんでした。")
                End If
            Else
                ' For every supplier-side entry, the payables UPDATE runs even when the adjustment
                ' is 0, then the purchases row is deleted.
                T_cmd.CommandText = "SELECT SU_suppTelID FROM supplieres WHERE SU_supplier='" & Replace(Sother, "'", "''") & "'"
                T_dr = T_cmd.ExecuteReader
                If T_dr.Read Then
                    S_SHOchi = T_dr("SU_suppTelID")
                    T_dr.Close()
                    'デリートのみ
                    T_cmd.CommandText = "UPDATE supplieres SET SU_payables=SU_payables+" & I_kaiin_pay & " WHERE SU_suppTelID='" & Replace(S_SHOchi, "'", "''") & "'"
                    T_cmd.ExecuteNonQuery()
                    ' Removes every purchases row with this supplier, date and item, so several
                    ' same-day entries of one item all go at once, while payables move only by one
                    ' Iamount.
                    T_cmd.CommandText = "DELETE FROM purchases WHERE SU_suppTelID='" & Replace(S_SHOchi, "'", "''") & "' AND PU_date='" & Replace(Sdate, "'", "''") & "' AND ST_goodID='" & Replace(Srese, "'", "''") & "'"
                    T_cmd.ExecuteNonQuery()
                Else
                    T_dr.Close()
                    ' When the supplier is not found, no row changes and the empty transaction is
                    ' still committed.
                    MsgBox("purchsasテーブルのデータを削除出来ませんでした。")
                End If
            End If
            ' トランザクションのコミット 
            T_tas.Commit()
        Catch ex As Exception
            ' エラーとエラーメッセージを表示する
            Windows.Forms.MessageBox.Show(ex.ToString)
            ' トランザクションのロールバック
            If T_tas Is Nothing Then
            Else
                T_tas.Rollback()
            End If
        Finally
            ' コマンドオブジェクトのDispose
            T_cmd.Dispose()
            ' コネクションのクローズと破棄
            If T_cn IsNot Nothing AndAlso T_cn.State = System.Data.ConnectionState.Open Then ' 接続している
                T_cn.Close() ' クローズ（切断）
            End If
            T_cn.Dispose() ' リソースの破棄
            '*****************************************
        End Try
    End Sub
    ''' <summary>
    ''' Returns the number of rows matched. Iflug4 chooses between displaying the rows (1) and
    ''' returning the table through TAB (2), and Iprog_max/Iprog_count drive the shared progress
    ''' bar.
    ''' </summary>
    Public Function EnterData1InOut(ByRef st_edio1_CON As OleDbConnection, ByVal Sdata As String, ByVal Iflug As Short, ByVal Sdata1 As String, ByVal Iflug1 As Short, ByVal Sdata2 As String, ByVal Iflug5 As Short, ByVal Ddate1 As Date, ByVal Ddate2 As Date, ByVal Iflug2 As Short, ByVal Iflug3 As Short, ByVal Iflug4 As Short, ByVal Bsql As Boolean, ByVal Ssql1 As String, ByVal Ssql2 As String, ByRef TAB As DataTable, ByRef Iprog_max As Integer, ByRef Iprog_count As Integer) As Integer
        Dim Sdata3(4), EN1_sql As String
        Dim EN1_cmd As New OleDbCommand
        Dim EN1_taD As OleDbDataAdapter = New OleDbDataAdapter
        Dim EN1_dts As DataSet = New DataSet
        EN1_sql = ""
        EN1_cmd.Connection = st_edio1_CON

        ' Widens the range to whole days, from 00:00:00 on the first day to 23:59:59 on the last.
        Ddate1 = CDate(Format(Ddate1, "yyyy/MM/dd") & " 00:00:00")
        ' The upper bound ends at 23:59:59, so EN_date values within that last second are
        ' excluded.
        Ddate2 = CDate(Format(Ddate2, "yyyy/MM/dd") & " 23:59:59")
        '配列０が最後に繋げるソート事項項目、１はその他条件項目
        Select Case Iflug3
            ' Iflug3 picks the ORDER BY clause; any other value leaves Sdata3(0) as Nothing, which
            ' concatenates as an empty string and gives no ordering.
            Case 1
                Sdata3(0) = " ORDER BY EN_ID ASC"
            Case 2
                Sdata3(0) = " ORDER BY EN_ID DESC"
            Case 3
                Sdata3(0) = " ORDER BY EN_ID ASC,DR_furigana ASC"
            Case 4
                Sdata3(0) = " ORDER BY EN_ID DESC,DR_furigana ASC"
            Case 5
                Sdata3(0) = " ORDER BY DR_furigana ASC"
        End Select
        ' Iflug2 sets the date-range and END_gross sign filter. The dates go into Access #...#
        ' literals through their default string conversion.
        Select Case Iflug2
            Case 1  '全項目
                Sdata3(1) = ""
            Case 2  '日付期間
                Sdata3(1) = " EN_date >=#" & Ddate1 & "# AND EN_date <=#" & Ddate2 & "#"
            Case 3
                Sdata3(1) = " END_gross>0"
            Case 4
                Sdata3(1) = " END_gross<=0"
            Case 5
                Sdata3(1) = " END_gross>0 AND EN_date >=#" & Ddate1 & "# AND EN_date <=#" & Ddate2 & "#"
            Case 6
                Sdata3(1) = " END_gross<=0 AND EN_date >=#" & Ddate1 & "# AND EN_date <=#" & Ddate2 & "#"
        End Select
        ' An empty Sdata or "0" disables this filter whatever Iflug says. Numeric IDs go through
        ' Val, so non-numeric text becomes 0.
        If Sdata = "" Or Sdata = "0" Then
            Sdata3(2) = ""
        Else
            Select Case Iflug
                Case 1
                    Sdata3(2) = ""
                Case 2  '対象者名
                    Sdata3(2) = " OT_name='" & Replace(Sdata, "'", "''") & "'"
                Case 3  '対象者名
                    Sdata3(2) = " DR_name='" & Replace(Sdata, "'", "''") & "'"
                Case 4  '対象者ID：能率性がないので一つづつサーチしとってもどうもない
                    Sdata3(2) = " EN_division=" & Val(Sdata)
                Case 5  '患者ID：能率性がないので一つづつサーチしとってもどうもない
                    Sdata3(2) = " END_ID=" & Val(Sdata)
            End Select
        End If
        If Sdata1 = "" Or Sdata1 = "0" Then
            Sdata3(3) = ""
        Else
            Select Case Iflug1
                Case 1
                    Sdata3(3) = ""
                Case 2  '対象者名
                    Sdata3(3) = " OT_name='" & Replace(Sdata1, "'", "''") & "'"
                Case 3  '対象者名
                    Sdata3(3) = " DR_name='" & Replace(Sdata1, "'", "''") & "'"
                Case 4  '対象者ID：能率性がないので一つづつサーチしとってもどうもない
                    Sdata3(3) = " END_state=" & Val(Sdata1)
                Case 5  '患者ID：能率性がないので一つづつサーチしとってもどうもない
                    Sdata3(3) = " EN_ID=" & Val(Sdata1)
            End Select
        End If
        If Sdata2 = "" Or Sdata2 = "0" Then
            Sdata3(4) = ""
        Else
            Select Case Iflug5
                Case 1
                    Sdata3(4) = ""
                Case 2  '対象者名
                    Sdata3(4) = " OT_name='" & Replace(Sdata2, "'", "''") & "'"
                Case 3  '対象者名
                    Sdata3(4) = " DR_name='" & Replace(Sdata2, "'", "''") & "'"
                Case 4  '対象者ID：能率性がないので一つづつサーチしとってもどうもない
                    Sdata3(4) = " EN_division=" & Val(Sdata2)
                Case 5  '患者ID：能率性がないので一つづつサーチしとってもどうもない
                    Sdata3(4) = " EN_ID=" & Val(Sdata2)
                Case 6  '負債期間
                    ' The END_period text is compared with Ddate1 formatted as yyyy/MM, a string
                    ' comparison that follows date order only for values in that form. Rows with
                    ' an empty period are excluded.
                    Sdata3(4) = " len(END_period)>0 AND END_period<'" & Format(Ddate1, "yyyy/MM") & "'"
                Case 7  '負債期間
                ' Case 7 adds no condition, but it still changes how the rows are displayed
                ' further down.
                Case 8  '対象者ID：能率性がないので一つづつサーチしとってもどうもない
                    Sdata3(4) = " END_state=" & Val(Sdata2)
            End Select
        End If
        ' The filters are joined in the order 4, 3, 2, 1, and " AND" goes in only when text is
        ' already present. For example, Sdata3(3) = " EN_ID=5" with Sdata3(1) = " END_gross>0"
        ' gives " EN_ID=5 AND END_gross>0".
        If Len(EN1_sql) > 0 And Len(Sdata3(4)) > 0 Then
            EN1_sql = EN1_sql & " AND" & Sdata3(4)
        Else
            EN1_sql = EN1_sql & Sdata3(4)
        End If
        If Len(EN1_sql) > 0 And Len(Sdata3(3)) > 0 Then
            EN1_sql = EN1_sql & " AND" & Sdata3(3)
        Else
            EN1_sql = EN1_sql & Sdata3(3)
        End If
        If Len(EN1_sql) > 0 And Len(Sdata3(2)) > 0 Then
            EN1_sql = EN1_sql & " AND" & Sdata3(2)
        Else
            EN1_sql = EN1_sql & Sdata3(2)
        End If
        If Len(EN1_sql) > 0 And Len(Sdata3(1)) > 0 Then
            EN1_sql = EN1_sql & " AND" & Sdata3(1)
        Else
            EN1_sql = EN1_sql & Sdata3(1)
        End If
        If Bsql = True Then
            ' With Bsql set, SqlInOut supplies the whole command text, which is also shown in the
            ' query form; Sdata3(0) is not appended on this path.
            EN1_sql = SqlInOut(2, EN1_sql, Ssql1, Ssql2)
            queryF.QueryFormInstance.TextBox1.Text = EN1_sql
            EN1_cmd.CommandText = EN1_sql
        Else
            ' Each condition begins with a space, so appending it right after "AND" still yields
            ' valid SQL, and the sort clause always goes last.
            If Len(EN1_sql) > 0 Then
                'SELECT FORSTは最後の条件に並び変え事項を必ず繋げる
                EN1_cmd.CommandText = "SELECT * FROM enters,enterDrs,others,drugs WHERE EN_ID=END_en_ID AND EN_co_ID=OT_ID AND END_dr_ID=DR_ID AND" & EN1_sql & Sdata3(0)
            Else
                EN1_cmd.CommandText = "SELECT * FROM enters,enterDrs,others,drugs WHERE EN_ID=END_en_ID AND EN_co_ID=OT_ID AND END_dr_ID=DR_ID" & Sdata3(0)
            End If
        End If
        ' The progress bar moves only while progressF is loaded. The indicator's Left runs from
        ' -width toward 0; for example, a width of 300 with count 2900 of 5800 gives -150.
        ' DoEvents repaints it during the long query.
        If Iprog_max > 0 Then
            If Usefle.FormLoad("progressF") Then '終了を確認
                Iprog_count = Iprog_count + 900
                progressF.indicateP.Left = 0 - progressF.baseP.Width + progressF.baseP.Width * Iprog_count / Iprog_max
                Application.DoEvents()
            End If
        End If
        EN1_taD.SelectCommand = EN1_cmd
        EN1_taD.Fill(EN1_dts, "taDST")
        ' The row count is returned whichever display mode follows.
        EnterData1InOut = EN1_dts.Tables("taDST").Rows.Count
        If Iprog_max > 0 Then
            If Usefle.FormLoad("progressF") Then '終了を確認
                Iprog_count = Iprog_count + 2000
                progressF.indicateP.Left = 0 - progressF.baseP.Width + progressF.baseP.Width * Iprog_count / Iprog_max
                Application.DoEvents()
            End If
        End If
        '画面表示
        Select Case Iflug4
            ' Iflug5 picks the RecordRead3Disp arguments: the period filter (6) uses one set,
            ' cases 7 and 8 another, and all other values a default. In mode 1 the rows are
            ' dropped afterwards; in mode 2 the table is handed to the caller.
            Case 1
                If EN1_dts.Tables("taDST").Rows.Count > 0 Then
                    If Iflug5 = 6 Then
                        RecordRead3Disp(st_edio1_CON, EN1_dts.Tables("taDST"), 2, 4, 1)
                    ElseIf Iflug5 = 7 Or Iflug5 = 8 Then
                        RecordRead3Disp(st_edio1_CON, EN1_dts.Tables("taDST"), 2, 1, 2)
                    Else
                        RecordRead3Disp(st_edio1_CON, EN1_dts.Tables("taDST"), 2, 1, 1)
                    End If
                End If
                ' Clearing and resetting releases the displayed rows and schema before the dataset
                ' is disposed.
                EN1_dts.Clear()
                EN1_dts.Reset()
            Case 2
                TAB = EN1_dts.Tables("taDST")
        End Select
        If Not EN1_taD Is Nothing Then EN1_taD.Dispose()
        If Not EN1_dts Is Nothing Then EN1_dts.Dispose()
        If Not EN1_cmd Is Nothing Then EN1_cmd.Dispose()
        ' The three progress steps add 900 + 2000 + 2000 = 4900 per call, which the caller's
        ' Iprog_max is expected to cover.
        If Iprog_max > 0 Then
            If Usefle.FormLoad("progressF") Then '終了を確認
                Iprog_count = Iprog_count + 2000
                progressF.indicateP.Left = 0 - progressF.baseP.Width + progressF.baseP.Width * Iprog_count / Iprog_max
                Application.DoEvents()
            End If
        End If
    End Function
End Module
