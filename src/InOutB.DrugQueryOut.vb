Imports System.Data.OleDb

Partial Module InOutB

    ''' <summary>
    ''' Builds one query from Sdata and the date range, fills a table, returns it through TAB and
    ''' returns its row count. Each drug row is inner-joined to a subquery that counts and sums its
    ''' shipment lines, so only drugs with at least one matching shipment line appear. Flags are
    ''' compared with the exact text "true".
    ''' </summary>
    Public Function DrugQueryData1InOut(ByRef st_dqddio1_CON As OleDbConnection, ByVal Sdata() As String, ByVal Ddate1 As Date, ByVal Ddate2 As Date, ByRef TAB As DataTable) As Integer

        Dim comDR As New OleDbCommand()
        Dim Iresult As Integer
        Dim adpDR As OleDbDataAdapter
        Dim dstDR As New DataSet()
        Dim Squerry() As String
        Dim querryALL As String

        adpDR = New OleDbDataAdapter()
        ReDim Squerry(3)
        querryALL = ""

        comDR.Connection = st_dqddio1_CON

        ' Each date is turned into text and converted back to Date, so the range covers whole
        ' days, from 00:00:00 on Ddate1 to 23:59:59 on Ddate2.
        Ddate1 = Format(Ddate1, "yyyy/MM/dd") & " 00:00:00"
        Ddate2 = Format(Ddate2, "yyyy/MM/dd") & " 23:59:59"

        'Squerry(0):GROUP BY ORDER BY、Squerry(1):HAVING 、Squerry(2):WHERE_by_outnouhin 、Squerry(3):WHERE_by_stocks

        '区分
        If Len(Sdata(0)) > 0 Then
            ' Val reads the leading number, so "2" gives OU_division=2 and non-numeric text gives
            ' 0. The condition goes into the shipment subquery.
            Squerry(2) = " OU_division=" & CStr(Val(Sdata(0)))
        End If
        '仕入数量
        If Len(Sdata(1)) > 0 Then
            If Len(Squerry(1)) > 0 Then
                Squerry(1) = Squerry(1) & " AND COUNT(OUD_ID)" & Sdata(1)
            Else
                ' Sdata(1) must hold an operator and a value. ">=3" gives COUNT(OUD_ID)>=3 in the
                ' HAVING clause, which keeps drugs with three or more shipment lines.
                Squerry(1) = " COUNT(OUD_ID)" & Sdata(1)
            End If
        End If
        '仕入金額
        If Len(Sdata(2)) > 0 Then
            If Len(Squerry(1)) > 0 Then
                Squerry(1) = Squerry(1) & " AND SUM(OUD_number)" & Sdata(2)
            Else
                Squerry(1) = " SUM(OUD_number)" & Sdata(2)
            End If
        End If
        '在庫数
        If Len(Sdata(3)) > 0 Then
            If Len(Squerry(3)) > 0 Then
                Squerry(3) = Squerry(3) & " AND END_period" & Sdata(3)
            Else
                Squerry(3) = " END_period" & Sdata(3)
            End If
        End If
        '在庫有り
        If Sdata(4) = "true" Then
            ' The in-stock test follows the mode that Sdata(6) picks. Lot rows test END_gross, and
            ' stock rows test ST_number.
            If Sdata(6) = "true" Then
                If Len(Squerry(3)) > 0 Then
                    Squerry(3) = Squerry(3) & " AND END_gross>0"
                Else
                    Squerry(3) = " END_gross>0"
                End If
            Else
                If Len(Squerry(3)) > 0 Then
                    Squerry(3) = Squerry(3) & " AND ST_number>0"
                Else
                    Squerry(3) = " ST_number>0"
                End If
            End If
        End If
        '在庫発注点以下
        If Sdata(9) = "true" Then
            If Len(Squerry(3)) > 0 Then
                Squerry(3) = Squerry(3) & " AND (RIGHT(DR_data,1)=1 OR RIGHT(DR_data,1)=4 OR RIGHT(DR_data,1)=6)"
            Else
                Squerry(3) = " (RIGHT(DR_data,1)=1 OR RIGHT(DR_data,1)=4 OR RIGHT(DR_data,1)=6)"
            End If
        End If
        '採用品のみ
        If Sdata(5) = "true" Then
            If Len(Squerry(3)) > 0 Then
                Squerry(3) = Squerry(3) & " AND DR_adopt"
            Else
                Squerry(3) = " DR_adopt"
            End If
        End If
        '入出庫日
        If Sdata(7) = "true" Then
            ' Receipt dates filter the outer rows. Shipment dates go into the subquery, so the
            ' count and sum cover only shipments in range, and drugs with none drop out through
            ' the inner join.
            If Sdata(8) = "true" Then
                '入庫日
                If Len(Squerry(3)) > 0 Then
                    Squerry(3) = Squerry(3) & " AND ST_date >=#" & CStr(Ddate1) & "# AND ST_date <=#" & CStr(Ddate2) & "#"
                Else
                    Squerry(3) = " ST_date >=#" & CStr(Ddate1) & "# AND ST_date <=#" & CStr(Ddate2) & "#"
                End If
            Else
                '出庫日
                If Len(Squerry(2)) > 0 Then
                    Squerry(2) = Squerry(2) & " AND OU_date >=#" & CStr(Ddate1) & "# AND OU_date <=#" & CStr(Ddate2) & "#"
                Else
                    Squerry(2) = " OU_date >=#" & CStr(Ddate1) & "# AND OU_date <=#" & CStr(Ddate2) & "#"
                End If
            End If
        End If

        '並べ替え条件がない場合
        If Len(Squerry(0)) = 0 Then
            ' Squerry(0) is set nowhere else, so results are always ordered by DR_furigana.
            Squerry(0) = " ORDER BY DR_furigana ASC"

        End If

        If Len(Squerry(1)) > 0 Then
            Squerry(1) = " HAVING" & Squerry(1)
        End If
        If Len(Squerry(2)) > 0 Then
            ' Keywords are added only after all conditions are joined. Squerry(2) takes AND
            ' because it follows the fixed OUD_ou_ID=OU_ID, so Sdata(0)="2" yields WHERE
            ' OUD_ou_ID=OU_ID AND OU_division=2.
            Squerry(2) = " AND" & Squerry(2)
        End If

        If Len(Squerry(3)) > 0 Then
            Squerry(3) = " WHERE " & Squerry(3)
        End If

        '端数処理
        If Sdata(6) = "true" Then
            ' Lot mode selects enterDrs lot columns, giving one row per receipt lot. The other
            ' branch selects ST_number instead. DISTINCT drops repeats produced by the joins.
            comDR.CommandText = _
            "SELECT DISTINCT END_lot,END_period,END_gross,ST_date,DR_name,DR_furigana,DR_unit,DR_yakka,DR_data,SubQuery.OU_count,SubQuery.OU_sum " & _
            "FROM (((enters INNER JOIN enterDrs ON enters.EN_ID=enterDrs.END_en_ID) INNER JOIN stocks ON enterDrs.END_dr_ID=stocks.ST_dr_ID) " & _
            "INNER JOIN drugs ON drugs.DR_ID=stocks.ST_dr_ID) INNER JOIN (SELECT DISTINCT OUD_dr_ID,COUNT(OUD_ID) AS OU_count,SUM(OUD_number) AS OU_sum " & _
            "FROM outDrs,outs WHERE OUD_ou_ID=OU_ID" & Squerry(2) & " GROUP BY OUD_dr_ID" & Squerry(1) & ") AS SubQuery ON drugs.DR_ID=SubQuery.OUD_dr_ID" & _
            Squerry(3) & Squerry(0)

        Else
            '通常
            comDR.CommandText = _
            "SELECT DISTINCT ST_date,ST_number,DR_name,DR_furigana,DR_unit,DR_yakka,DR_data,SubQuery.OU_count,SubQuery.OU_sum " & _
            "FROM (((enters INNER JOIN enterDrs ON enters.EN_ID=enterDrs.END_en_ID) INNER JOIN stocks ON enterDrs.END_dr_ID=stocks.ST_dr_ID) " & _
            "INNER JOIN drugs ON drugs.DR_ID=stocks.ST_dr_ID) INNER JOIN (SELECT DISTINCT OUD_dr_ID,COUNT(OUD_ID) AS OU_count,SUM(OUD_number) AS OU_sum " & _
            "FROM outDrs,outs WHERE OUD_ou_ID=OU_ID" & Squerry(2) & " GROUP BY OUD_dr_ID" & Squerry(1) & ") AS SubQuery ON drugs.DR_ID=SubQuery.OUD_dr_ID" & _
            Squerry(3) & Squerry(0)
        End If

        adpDR.SelectCommand = comDR
        adpDR.Fill(dstDR, "taDST")

        ' TAB receives the filled table, and the result is its row count, 0 when nothing matches.
        Iresult = dstDR.Tables("taDST").Rows.Count
        TAB = dstDR.Tables("taDST")

        If Not comDR Is Nothing Then
            comDR.Dispose()
        End If
        If Not adpDR Is Nothing Then
            adpDR.Dispose()
        End If
        If Not dstDR Is Nothing Then
            dstDR.Dispose()
        End If

        Return Iresult
    End Function

    ''' <summary>
    ''' Inserts a shipment header into outs and one outDrs line for each Sdispose entry, and deducts
    ''' each line from stock and lots, all in one transaction. Any exception rolls back everything
    ''' and leaves the result False. It becomes True only after Commit.
    ''' </summary>
    Public Function OutAddInOut(ByRef st_oaioCON As OleDbConnection) As Boolean

        Dim comOA As New OleDbCommand()
        Dim Itmp As Integer
        Dim Lmaxid As Long
        Dim Dirix As Decimal
        Dim DBReadOA As OleDbDataReader
        Dim trnOA As OleDbTransaction = Nothing
        Dim drLotSum As Long
        Dim LotSum As Long

        drLotSum = 0

        Try
            comOA.Connection = st_oaioCON

            ' Every command on this connection must carry trnOA, so comOA itself is passed on for
            ' the lot updates.
            trnOA = st_oaioCON.BeginTransaction(IsolationLevel.ReadCommitted)
            comOA.Transaction = trnOA

            '出庫ファイルに追加
            comOA.CommandText _
            = "INSERT INTO outs (OU_co_ID,OU_date,OU_division,OU_pay,OU_recerve) " & _
                "VALUES (" & CStr(Lother_ID) & ",'" & CStr(Dimput) & "'," & _
                            CStr(CInt(CShort(Val(mainF.FormInstance.mainDiviCO.Text)))) & "," & _
                            CStr(CInt(CShort(Val(mainF.FormInstance.PayMethodCO.Text)))) & ",'')"


            Itmp = comOA.ExecuteNonQuery()

            ' @@IDENTITY gives the last AutoNumber generated on this connection, here the outs row
            ' just inserted. That value becomes OUD_ou_ID on every line.
            comOA.CommandText = "SELECT @@IDENTITY AS max_ID"
            DBReadOA = comOA.ExecuteReader

            While DBReadOA.Read
                Lmaxid = CInt(DBReadOA.Item("max_ID"))
            End While
            ' The reader must be closed before comOA executes again in the loop.
            If Not DBReadOA.IsClosed Then
                DBReadOA.Close()
            End If

            ' The bound is inclusive, so IdispArray is the last index, not a count.
            For h As Integer = 0 To IdispArray

                ' Dirix is the quantity deducted. For state 1 it is Sdispose(21) times
                ' Sdispose(16), so 3 times 10 gives 30. Otherwise it is Sdispose(21) as it stands.
                If Val(Sdispose(17, h)) = 1 Then
                    '在庫
                    Dirix = CDec(Val(Sdispose(21, h))) * CDec(Val(Sdispose(16, h)))
                Else
                    '値引
                    Dirix = CDec(Val(Sdispose(21, h)))
                End If

                comOA.CommandText = _
                    "INSERT INTO outDrs (OUD_ou_ID,OUD_dr_ID,OUD_state,OUD_pa_ID,OUD_period,OUD_lot,OUD_price,OUD_number,OUD_amount) " & _
                     "VALUES (" & CStr(Lmaxid) & "," & CStr(Val(Sdispose(1, h))) & _
                                 "," & CStr(Val(Sdispose(17, h))) & _
                                 "," & CStr(Val(Sdispose(11, h))) & _
                                 ",'" & Replace(Sdispose(19, h), "'", "''") & "','" & Replace(Sdispose(18, h), "'", "''") & _
                                 "'," & CStr(Val(Sdispose(20, h))) & _
                                 "," & CStr(Val(Sdispose(21, h))) & _
                                 "," & CStr(Val(Sdispose(22, h))) & ")"

                Itmp = comOA.ExecuteNonQuery()

                ' CLng rounds each amount before summing, so 1200.4 and 300.6 give 1501.
                drLotSum = drLotSum + CLng(Val(Sdispose(22, h)))

                ' SHflug is always 3, the deducting path. Division 3 narrows the lots by the id in
                ' Sdispose(27) and by Lother_ID, and division 2 by that id alone. Other divisions
                ' search every lot of the drug.
                If CShort(Val(mainF.FormInstance.mainDiviCO.Text)) = 3 Then
                    Sdispose(23, h) = CStr(StockEnterAddDeduct12InOut(st_oaioCON, trnOA, CInt(Val(Sdispose(1, h))), Dimput, 3, CDec(Val(Sdispose(9, h))), Dirix, CInt(Val(Sdispose(27, h))), 0, Lother_ID, CShort(Val(mainF.FormInstance.mainDiviCO.Text)), comOA))
                ElseIf CShort(Val(mainF.FormInstance.mainDiviCO.Text)) = 2 Then
                    Sdispose(23, h) = CStr(StockEnterAddDeduct12InOut(st_oaioCON, trnOA, CInt(Val(Sdispose(1, h))), Dimput, 3, CDec(Val(Sdispose(9, h))), Dirix, CInt(Val(Sdispose(27, h))), 0, 0, CShort(Val(mainF.FormInstance.mainDiviCO.Text)), comOA))
                Else
                    Sdispose(23, h) = CStr(StockEnterAddDeduct12InOut(st_oaioCON, trnOA, CInt(Val(Sdispose(1, h))), Dimput, 3, CDec(Val(Sdispose(9, h))), Dirix, 0, 0, 0, CShort(Val(mainF.FormInstance.mainDiviCO.Text)), comOA))
                End If

            Next

            '売掛金または買掛金金額の計算
            If Bhanbai And (CShort(Val(mainF.FormInstance.mainDiviCO.Text)) = 3 Or CShort(Val(mainF.FormInstance.mainDiviCO.Text)) = 2) Then

                ' Any pay method other than 1 or 2 updates no balance. Both calls run before
                ' Commit, so an exception from either also rolls back the shipment.
                Select Case Val(mainF.PayMethodCO.Text)
                    Case 1
                        LotSum = ManagDealBalanceInOut("店", 1, 1, drLotSum)
                    Case 2
                        LotSum = ManagOtherLoanInOut(Sother_name, 2, drLotSum)
                End Select
            End If

            trnOA.Commit()
            OutAddInOut = True

        Catch ex As Exception
            ' ロールバック   
            If Not trnOA Is Nothing AndAlso Not trnOA.Connection Is Nothing Then
                trnOA.Rollback()
            End If
            MessageBox.Show(ex.Message)
        Finally
            ' オブジェクトの破棄
            If Not comOA Is Nothing Then
                comOA.Dispose()
            End If
        End Try
    End Function

End Module
