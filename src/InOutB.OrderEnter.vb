' Lists order lines for display and records a goods receipt inside one database transaction.
' OrderData1InOut joins orders, order lines, partners and drugs, and narrows the join with up to
' three filters and a sort choice. It fills a table, hands the rows to DisposeB.RecordRead3Disp
' and moves a progress bar on progressF as it works. EnterAddInOut writes a receipt header, then
' walks each row of the module-level Sdispose grid. For each row it adds a missing drug or
' packing, writes a receipt line, updates stock and closes matching open order lines, oldest
' first. Both functions build SQL text by concatenation and run it on the caller's open OleDb
' connection.
Partial Module InOutB

    ''' <summary>
    ''' Returns the number of rows the query produced. The two value/flag text filters, the Iflug2
    ''' period or ORD_flug filter and the Iflug3 sort are built as separate fragments and joined
    ''' afterwards. Iprog_count is ByRef, so the caller's running progress total carries across
    ''' calls.
    ''' </summary>
    Public Function OrderData1InOut(ByRef st_odio1_CON As OleDb.OleDbConnection, _
                                ByVal Sdata As String, _
                                ByVal Iflug As Short, _
                                ByVal Sdata1 As String, _
                                ByVal Iflug1 As Short, _
                                ByVal Ddate1 As Date, _
                                ByVal Ddate2 As Date, _
                                ByVal Iflug2 As Short, _
                                ByVal Iflug3 As Short, _
                                ByVal Iflug4 As Short, _
                                ByRef Iprog_max As Integer, _
                                ByRef Iprog_count As Integer) As Integer

        ' Progress steps: T_LONG is added before the query and T_SYORU after each of the two later
        ' stages, so one call with progress on adds 900 + 2000 + 2000 = 4900 to Iprog_count.
        Const T_LONG = 900
        Const T_SYORU = 2000
        Dim Srecord As Integer
        Dim taDS As New DataSet
        Dim Crecord As New OleDb.OleDbCommand
        Dim taDA As OleDb.OleDbDataAdapter
        taDA = New OleDb.OleDbDataAdapter
        ' Index 0 holds the ORDER BY, index 1 the date or ORD_flug filter, and indexes 2 and 3 the
        ' two text filters; index 3 ends up holding the whole combined condition.
        Dim Swhere_As(3) As String

        Crecord.Connection = st_odio1_CON

        ' Assigning these strings back to the Date parameters pins the times, so the period runs
        ' from 00:00:00 on Ddate1's day to 23:59:59 on Ddate2's day.
        Ddate1 = Format(Ddate1, "yyyy/MM/dd") & " 00:00:00"
        Ddate2 = Format(Ddate2, "yyyy/MM/dd") & " 23:59:59"

        ' An Iflug3 other than 1 or 2 leaves index 0 as Nothing, which concatenates as an empty
        ' string, so the query then has no ORDER BY.
        Select Case Iflug3
            Case 1 'ソートフラグ=1(オーダー順)
                Swhere_As(0) = " ORDER BY OR_ID DESC,OR_ID ASC"
            Case 2 '          =2(ふりがな順)
                Swhere_As(0) = " ORDER BY OR_ID DESC,DR_furigana ASC"
        End Select

        Select Case Iflug2 '全表示フラグ
            Case 1 '=1（すべて）
                Swhere_As(1) = ""
            Case 2 '=2（期間）
                ' Both bounds are inclusive, so orders on the first and last day are included in
                ' full.
                Swhere_As(1) = " OR_date >=#" & Ddate1 & "# AND OR_date <=#" & Ddate2 & "#"
            Case 3 '=3（入庫済）
                Swhere_As(1) = " ORD_flug=0"
            Case 4 '=4（入庫済 ＆ 期間）
                Swhere_As(1) = " ORD_flug=0 AND OR_date >=#" & Ddate1 & "# AND OR_date <=#" & Ddate2 & "#"
        End Select

        ' An empty or "0" value turns this filter off whatever Iflug says. Name matches double any
        ' single quotes. Code and ID matches go through Val, so non-numeric text becomes 0.
        Select Case Sdata 'データセットより
            Case "", "0"
                Swhere_As(2) = ""
            Case Else
                Select Case Iflug
                    Case 1 '=-1（すべて表示）
                        Swhere_As(2) = ""
                    Case 2 '=2 and =arg2
                        Swhere_As(2) = " OT_name='" & Replace(Sdata, "'", "''") & "'"
                    Case 3 '      =3(得意先名)
                        Swhere_As(2) = " DR_name='" & Replace(Sdata, "'", "''") & "'"
                    Case 4 '      =4(得意先コード)
                        Swhere_As(2) = " OR_division=" & Val(Sdata)
                    Case 5 '      =5(オーダー№)
                        Swhere_As(2) = " OR_ID=" & Val(Sdata)
                End Select
        End Select

        ' Same rules as the first filter, applied to the Sdata1/Iflug1 pair.
        Select Case Sdata1 'データセットより
            Case "", "0"
                Swhere_As(3) = ""
            Case Else
                Select Case Iflug1
                    Case 1 '=-1（すべて表示）
                        Swhere_As(3) = ""
                    Case 2 '=2 and =arg2
                        Swhere_As(3) = " OT_name='" & Replace(Sdata1, "'", "''") & "'"
                    Case 3 '      =3(得意先名)
                        Swhere_As(3) = " DR_name='" & Replace(Sdata1, "'", "''") & "'"
                    Case 4 '      =4(得意先コード)
                        Swhere_As(3) = " OR_division=" & Val(Sdata1)
                    Case 5 '      =5(オーダー№)
                        Swhere_As(3) = " OR_ID=" & Val(Sdata1)
                End Select
        End Select

        ' Fragment 2 is joined onto 3, then fragment 1, and AND is inserted only when both sides
        ' are non-empty; each fragment already starts with a space. Example: Sdata1 "12" with
        ' Iflug1 5 and Iflug2 3 give " OR_ID=12 AND ORD_flug=0".
        If Len(Swhere_As(3)) > 0 And Len(Swhere_As(2)) > 0 Then
            Swhere_As(3) = Swhere_As(3) & " AND" & Swhere_As(2)
        Else
            Swhere_As(3) = Swhere_As(3) & Swhere_As(2)
        End If

        If Len(Swhere_As(3)) > 0 And Len(Swhere_As(1)) > 0 Then
            Swhere_As(3) = Swhere_As(3) & " AND" & Swhere_As(1)
        Else
            Swhere_As(3) = Swhere_As(3) & Swhere_As(1)
        End If

        '*****************************************************************************************
        If Len(Swhere_As(3)) > 0 Then
            ' The join conditions are always present, and the trailing AND is added only when a
            ' user condition follows it.
            Crecord.CommandText = _
            "SELECT * FROM orders,orderDrs,others,drugs" _
            & " WHERE OR_ID=ORD_or_ID AND OR_co_ID=OT_ID AND ORD_dr_ID=DR_ID AND" _
            & Swhere_As(3) _
            & Swhere_As(0)
        Else
            Crecord.CommandText = _
            "SELECT * FROM orders,orderDrs,others,drugs" _
            & " WHERE OR_ID=ORD_or_ID AND OR_co_ID=OT_ID AND ORD_dr_ID=DR_ID" _
            & Swhere_As(0)
        End If
        '*****************************************************************************************

        '処理街表示
        If Iprog_max > 0 Then
            ' The bar is drawn only when Iprog_max is positive and progressF is loaded. indicateP
            ' slides from -baseP.Width at count 0 to 0 when the count reaches Iprog_max. Example:
            ' width 300, max 9800, count 4900 gives Left -150. DoEvents lets the form repaint
            ' during this synchronous work.
            If Usefle.FormLoad("progressF") = True Then
                Iprog_count = Iprog_count + T_LONG
                progressF.indicateP.Left = (-(progressF.baseP.Width) + (progressF.baseP.Width * Iprog_count) / Iprog_max)
                Application.DoEvents()
            End If
        End If

        taDA.SelectCommand = Crecord
        taDA.Fill(taDS, "taDST")

        '処理街表示
        If Iprog_max > 0 Then
            If Usefle.FormLoad("progressF") = True Then
                Iprog_count = Iprog_count + T_SYORU
                progressF.indicateP.Left = (-(progressF.baseP.Width) + (progressF.baseP.Width * Iprog_count) / Iprog_max)
                Application.DoEvents()
            End If
        End If

        ' Captured before display so the row count can be returned once the DataSet is disposed.
        Srecord = taDS.Tables("taDST").Rows.Count

        If taDS.Tables("taDST").Rows.Count > 0 Then
            ' Skipped for an empty result, so the display routine sees only a table with rows.
            Call DisposeB.RecordRead3Disp(st_odio1_CON, taDS.Tables("taDST"), 1, Iflug4, 1)
        End If

        '処理街表示
        If Iprog_max > 0 Then
            If Usefle.FormLoad("progressF") = True Then
                Iprog_count = Iprog_count + T_SYORU
                progressF.indicateP.Left = (-(progressF.baseP.Width) + (progressF.baseP.Width * Iprog_count) / Iprog_max)
                Application.DoEvents()
            End If
        End If

        If Crecord IsNot Nothing Then Crecord.Dispose()
        If taDA IsNot Nothing Then taDA.Dispose()
        If taDS IsNot Nothing Then taDS.Dispose()

        Return (Srecord)
    End Function

    ''' <summary>
    ''' Returns True only after every row is written and the transaction commits; any exception
    ''' leads to a rollback. It reads Lother_ID, Dimput, IdispArray, Sdispose, bHanbai and
    ''' Sother_name from module state, plus controls on mainF. Sdispose is indexed (column, row),
    ''' and rows 0 through IdispArray inclusive are processed.
    ''' </summary>
    Public Function EnterAddInOut(ByRef st_eaioCON As OleDb.OleDbConnection) As Boolean
        Dim Srl, Irecord As Integer
        Dim Lmax_id As Long
        Dim Knum_max As Decimal
        Dim Crecord As New OleDb.OleDbCommand
        Dim rsSR As OleDb.OleDbDataReader
        Dim Ctrans As OleDb.OleDbTransaction
        Dim Lstock_sum As Long
        Dim Supd As New List(Of String)     '注文明細の更新（読取後にまとめて実行）

        Ctrans = Nothing
        Lstock_sum = 0

        Try
            Crecord.Connection = st_eaioCON
            ' Every command issued through Crecord is bound to this transaction, so the header,
            ' lines, stock changes and order updates commit or roll back together.
            Ctrans = st_eaioCON.BeginTransaction(IsolationLevel.ReadCommitted)
            Crecord.Transaction = Ctrans

            '入庫の登録**********************************************************************************************
            Crecord.CommandText = "INSERT INTO enters (EN_co_ID,EN_date,EN_division,EN_pay,EN_recerve) VALUES (" _
                  & Lother_ID & "," _
                  & "'" & Dimput & "'," _
                  & CShort(Val(mainF.FormInstance.mainDiviCO.Text)) & "," _
                  & CShort(Val(mainF.FormInstance.PayMethodCO.Text)) & "," _
                  & "'')"
            Irecord = Crecord.ExecuteNonQuery()

            '入庫のみのnumber値の取得
            Crecord.CommandText = "SELECT @@IDENTITY AS max_ID"
            ' @@IDENTITY gives the key generated by the header insert just above on this
            ' connection. Lmax_id links every receipt line to that header.
            rsSR = Crecord.ExecuteReader()
            While rsSR.Read()
                Lmax_id = CInt(rsSR.Item("max_ID"))
            End While
            If rsSR.IsClosed = False Then rsSR.Close()

            'mainF
            For Srl = 0 To IdispArray
                '未登録であれば
                If Val(Sdispose(0, Srl)) = 2 Then
                    ' Sdispose(0, Srl) = 2 marks a row whose drug must be added first. Column 1
                    ' then gets the drug ID: the highest DR_ID after a successful add, otherwise
                    ' the ID matched by name. If no name matches, column 1 keeps its previous
                    ' value.
                    If DrugAddInOut(st_eaioCON, _
                             Nothing, _
                             Crecord, _
                             Sdispose(2, Srl), _
                             Sdispose(3, Srl), _
                             Sdispose(4, Srl), _
                             Sdispose(5, Srl), _
                             Sdispose(6, Srl), _
                             Sdispose(7, Srl), _
                             Sdispose(8, Srl), _
                             Format(Dimput, "yyyy/MM/dd"), _
                             Sdispose(31, Srl), _
                             mainF.FormInstance.adoptCB.Checked, _
                             0, _
                             False) = True Then

                        'ドラッグののみのnumber取得
                        Crecord.CommandText = "SELECT MAX(DR_ID) AS max_ID FROM drugs"
                        rsSR = Crecord.ExecuteReader()

                        While rsSR.Read()
                            Sdispose(1, Srl) = CStr(rsSR.Item("max_ID"))
                        End While

                        If rsSR.IsClosed = False Then rsSR.Close()
                    Else
                        Crecord.CommandText = "SELECT DR_ID FROM drugs WHERE DR_name='" & Replace(Sdispose(2, Srl), "'", "''") & "'"
                        rsSR = Crecord.ExecuteReader()
                        While rsSR.Read()
                            Sdispose(1, Srl) = CStr(rsSR.Item("DR_ID"))
                        End While
                        If rsSR.IsClosed = False Then rsSR.Close()
                    End If
                End If

                '梱包未登録であれば
                If Val(Sdispose(10, Srl)) = 2 Then
                    ' Same pattern for the packing when column 10 is 2. Column 11 gets the highest
                    ' PA_ID after a successful add, or the ID matching the PA_jan value in column
                    ' 12. The add uses column 1, so the drug step must run first.
                    If PackAddInOut(st_eaioCON, _
                               Nothing, _
                                Crecord, _
                                Val(Sdispose(1, Srl)), _
                                Sdispose(12, Srl), _
                                Sdispose(13, Srl), _
                                Sdispose(14, Srl), _
                                Sdispose(15, Srl), _
                                Sdispose(16, Srl), _
                                Format(Dimput, "yyyy/MM/dd"), _
                                False) = True Then

                        'パックのみのnumber取得
                        Crecord.CommandText = "SELECT MAX(PA_ID) AS max_ID FROM packings"
                        rsSR = Crecord.ExecuteReader()
                        While rsSR.Read()
                            Sdispose(11, Srl) = CStr(rsSR.Item("max_ID"))
                        End While
                        If rsSR.IsClosed = False Then rsSR.Close()
                    Else
                        Crecord.CommandText = "SELECT PA_ID FROM packings WHERE PA_jan='" & Replace(Sdispose(12, Srl), "'", "''") & "'"
                        rsSR = Crecord.ExecuteReader()
                        While rsSR.Read()
                            Sdispose(11, Srl) = CStr(rsSR.Item("PA_ID"))
                        End While
                        If rsSR.IsClosed = False Then rsSR.Close()
                    End If
                End If

                ' This value becomes END_gross. When state column 17 is 1, the quantity in column
                ' 21 is multiplied by column 16, e.g. 3 × 10 = 30; any other state stores column
                ' 21 unchanged.
                If Val(Sdispose(17, Srl)) = 1 Then
                    Knum_max = CDec(Val(Sdispose(21, Srl))) * CDec(Val(Sdispose(16, Srl)))
                Else
                    Knum_max = CDec(Val(Sdispose(21, Srl)))
                End If

                '追加登録***********************
                Crecord.CommandText = "INSERT INTO enterDrs (END_en_ID,END_dr_ID,END_state,END_pa_ID," _
                                    & "END_period,END_lot,END_price,END_number,END_amount,END_gross) VALUES (" _
                                    & Lmax_id & "," _
                                    & Val(Sdispose(1, Srl)) & "," _
                                    & Val(Sdispose(17, Srl)) & "," _
                                    & Val(Sdispose(11, Srl)) & "," _
                                    & "'" & Replace(Sdispose(19, Srl), "'", "''") & "'," _
                                    & "'" & Replace(Sdispose(18, Srl), "'", "''") & "'," _
                                    & Val(Sdispose(20, Srl)) & "," _
                                    & Val(Sdispose(21, Srl)) & "," _
                                    & Val(Sdispose(22, Srl)) & "," _
                                    & Knum_max & ")"
                Irecord = Crecord.ExecuteNonQuery()

                ' Totals column 22, stored as END_amount, truncated to Long per row; the sum goes
                ' to the payment routines after the loop.
                Lstock_sum = Lstock_sum + CLng(Val(Sdispose(22, Srl)))

                'レコードの読み込み
                Sdispose(23, Srl) = CStr(StockEnterAddDeduct12InOut(st_eaioCON, _
                       Ctrans, _
                       CInt(Val(Sdispose(1, Srl))), _
                       Dimput, _
                       1, _
                       CDec(Val(Sdispose(9, Srl))), _
                       Knum_max, _
                       0, _
                       0, _
                       0, _
                       CShort(Val(mainF.FormInstance.mainDiviCO.Text)), _
                       Crecord))

                ' Reads open order lines (ORD_flug=0) for the same partner (column 25), drug,
                ' packing and state, oldest ORD_ID first, so the received quantity fills earlier
                ' orders before later ones.
                Crecord.CommandText = _
                "SELECT ORD_ID,ORD_number,ORD_recerve" _
                & " FROM orders,orderDrs" _
                & " WHERE OR_ID=ORD_or_ID" _
                & " AND ORD_flug=0" _
                & " AND OR_co_ID=" & Val(Sdispose(25, Srl)) _
                & " AND ORD_dr_ID=" & Val(Sdispose(1, Srl)) _
                & " AND ORD_pa_ID=" & Val(Sdispose(11, Srl)) _
                & " AND ORD_state=" & Val(Sdispose(17, Srl)) _
                & " ORDER BY ORD_ID ASC"

                rsSR = Crecord.ExecuteReader()

                ' Knum_max is reused here: it now holds the quantity still to allocate, taken from
                ' column 21 and not from the gross value written above.
                Knum_max = CDec(Val(Sdispose(21, Srl)))

                While rsSR.Read()
                    ' A line's outstanding amount is ORD_recerve when positive, otherwise its full
                    ' ORD_number. A negative remainder leaves the line open with ORD_recerve set
                    ' to the shortfall; otherwise the line is closed with ORD_flug=1. Example: 10
                    ' received against lines needing 4 and 8 closes the first, leaves 2 on the
                    ' second and stops.
                    If ValCheck(rsSR("ORD_recerve")) > 0 Then
                        Knum_max = Knum_max - ValCheck(rsSR("ORD_recerve"))

                        If Knum_max < 0 Then
                            Crecord.CommandText = _
                            "UPDATE orderDrs SET ORD_recerve='" & Format(-Knum_max, "") & "'" _
                            & " WHERE ORD_ID=" & Format(rsSR("ORD_ID"), "")
                        Else
                            Crecord.CommandText = _
                            "UPDATE orderDrs SET ORD_flug=1,ORD_recerve=''" _
                            & " WHERE ORD_ID=" & Format(rsSR("ORD_ID"), "")
                        End If
                    Else
                        Knum_max = Knum_max - CDec(rsSR("ORD_number"))

                        If Knum_max < 0 Then
                            Crecord.CommandText = _
                            "UPDATE orderDrs SET ORD_recerve='" & Format(-Knum_max, "") & "'" _
                            & " WHERE ORD_ID=" & Format(rsSR("ORD_ID"), "")
                        Else
                            Crecord.CommandText = _
                            "UPDATE orderDrs SET ORD_flug=1,ORD_recerve=''" _
                            & " WHERE ORD_ID=" & Format(rsSR("ORD_ID"), "")
                        End If
                    End If

                    ' Updates are queued rather than run at once because the reader is still open
                    ' on this connection, and OleDb runs no other command while a data reader is
                    ' open.
                    Supd.Add(Crecord.CommandText)
                    ' Stops at the first line that uses up the quantity; a surplus left after the
                    ' last open line is not recorded anywhere.
                    If Knum_max <= 0 Then Exit While
                End While
                If rsSR.IsClosed = False Then rsSR.Close()
                For Each Supd_sql As String In Supd
                    Crecord.CommandText = Supd_sql
                    Irecord = Crecord.ExecuteNonQuery()
                Next
                ' Cleared so the next row does not replay these updates.
                Supd.Clear()
            Next

            ' With bHanbai set, payment method 1 or 2 passes the summed amount to the matching
            ' routine; any other value passes it nowhere.
            If bHanbai = True Then
                Select Case Val(mainF.PayMethodCO.Text)
                    Case 1
                        ManagDealBalanceInOut("店", 2, 1, Lstock_sum)
                    Case 2
                        ManagOtherLoanInOut(Sother_name, 1, Lstock_sum)
                End Select
            End If

            ' Commit comes last, so an exception in any earlier step undoes the header and every
            ' line written through Crecord.
            Ctrans.Commit()
            EnterAddInOut = True

        Catch Sms As System.Exception
            ' A finished transaction has no Connection, so this skips the rollback when the
            ' transaction never started or has already completed.
            If Ctrans IsNot Nothing AndAlso Ctrans.Connection IsNot Nothing Then Ctrans.Rollback()
            ' The caller gets False and this message, not the exception.
            MessageBox.Show(Sms.Message)
        Finally
            If Crecord IsNot Nothing Then Crecord.Dispose()
        End Try
    End Function

End Module
