' Reconciles the stock database's drugs table with the reses master table, and starts data imports
' from a timer and a button. The sync handler reads drugs on the stock connection and reses on a
' second connection. It writes every update under one transaction, which is committed after the
' last row or rolled back on any exception. Rows it cannot match automatically are handed to the
' modal synchroF dialog. The handler sets synchroREA, SsynchroID and IsynchroFlug before each
' ShowDialog and reads SsynchroID afterwards to choose an outcome. The timer and import button
' both send data loading to ReadNsipsRenDisp or ReadRenDisp, depending on BconnectNsips.
Imports System.Data.OleDb
Imports ADOX

Partial Public Class mainF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tries to bind each drugs row with DR_flug below 10 to a reses row, in three stages: an exact
    ''' R_ID match on DR_resecode, then a name fragment plus a code prefix, then the code prefix
    ''' alone. Each change and each unresolved row is logged to Msg2.
    ''' </summary>
    Private Sub synchronizeM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles synchronizeM.Click
        '医薬品マスタとの同期
        Dim K, i As Integer
        Dim J, N As Integer
        Dim r, msyoid As Integer
        Dim Kid As String = ""
        ' Becomes True once the name-fragment stage has dealt with a row; while it stays False,
        ' the code-prefix stage runs for that row.
        Dim Bsynchro As Boolean
        Dim Msg, Sname As String
        ' Collects one line per changed or unresolved drug, and is shown only after the commit.
        Dim Msg2 As String = ""
        Dim kcoms As OleDbCommand
        Dim kconnect As OleDbConnection
        Dim kread As OleDbDataReader
        Dim jread As OleDbDataReader
        Dim mconnect As OleDbConnection
        Dim mread As OleDbDataReader
        ' One dialog instance is reused for every candidate prompt and for the final log display.
        Dim wsynchroF As New synchroF

        '修正
        Dim coms1, coms4, coms5 As OleDbCommand
        Dim connect1 As OleDbConnection
        ' Starts as Nothing so the Catch block can tell whether a transaction was ever begun.
        Dim mytransaction As OleDbTransaction = Nothing

        If MsgBox("在庫データベースと医薬品マスタの同期を行います。よろしいですか?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If


        connect1 = New OleDbConnection
        ' The object from the previous line is replaced by the helper's connection, which must
        ' already be open because BeginTransaction is called on it next.
        connect1 = OpenNewStockCON()

        coms1 = New OleDbCommand
        coms4 = New OleDbCommand
        coms5 = New OleDbCommand
        kconnect = New OleDbConnection
        ' reses is only read, through a separate connection that is not part of the stock
        ' transaction.
        kconnect = OpenNewReseCON()
        kcoms = New OleDbCommand

        Try

            ' Once a transaction is pending, OleDb refuses commands on this connection that don't
            ' carry it, which is why all three stock commands are given it below.
            mytransaction = connect1.BeginTransaction(IsolationLevel.ReadCommitted)

            coms1.Transaction = mytransaction
            coms4.Transaction = mytransaction
            coms5.Transaction = mytransaction

            coms1.Connection = connect1
            coms4.Connection = connect1
            coms5.Connection = connect1

            kcoms.Connection = kconnect

            ' The shared log is emptied before any dialog opens, and it is filled from Msg2 only
            ' after the commit.
            SsynchroLOG = ""

            ' Counts every drugs row, including those with DR_flug of 10 or more that the loop
            ' skips. With 120 rows of which 20 are hidden, the bar's maximum is 120 but it stops
            ' at 100.
            coms4.CommandText = "SELECT COUNT(*) as Cut FROM drugs"
            kread = coms4.ExecuteReader
            Do While kread.Read
                K = CInt(kread.Item("Cut"))
            Loop
            If Not kread.IsClosed Then kread.Close()

            ' With no drugs rows, the method goes straight to the commit and the completion
            ' message.
            If K > 0 Then
                With synchroPB
                    .Visible = True
                    .Maximum = K
                End With

                ' DR_flug<10 leaves out rows that were set to 10 by an earlier "invisible" choice.
                coms4.CommandText = "SELECT * FROM drugs WHERE DR_flug<10 ORDER BY DR_ID"
                kread = coms4.ExecuteReader

                Do While kread.Read
                    kcoms.CommandText = "SELECT COUNT(*) as Cut FROM reses WHERE R_ID=?"
                    kcoms.Parameters.Clear()
                    kcoms.Parameters.AddWithValue("@R_ID", Format(kread.Item("DR_resecode"), ""))
                    ' COUNT(*) always returns one row, so msyoid is refreshed for every drug.
                    mread = kcoms.ExecuteReader
                    Do While mread.Read
                        msyoid = CInt(mread.Item("Cut"))
                    Loop
                    If Not mread.IsClosed Then mread.Close()

                    Bsynchro = False

                    ' Only a count of exactly one is treated as a direct match; a count of zero or
                    ' of two or more falls through to the fuzzy stages.
                    If msyoid = 1 Then
                        kcoms.CommandText = "SELECT * FROM reses WHERE R_ID=?"
                        kcoms.Parameters.Clear()
                        kcoms.Parameters.AddWithValue("@R_ID", Format(kread.Item("DR_resecode"), ""))
                        mread = kcoms.ExecuteReader
                        Do While mread.Read
                            Msg = ""
                            ' Five fields are compared, and Msg gathers a label for each one that
                            ' differs. Furigana is written by the update but is not compared, so a
                            ' difference in kana alone does not cause an update.
                            If CStr(kread.Item("DR_name")) <> CStr(mread.Item("R_name")) Then
                                Msg = "医薬品名　"
                            End If
                            ' Prices are compared as Single, so 12.30 and 12.3 count as equal.
                            If CSng(kread.Item("DR_yakka")) <> CSng(mread.Item("R_yakka")) Then
                                Msg = Msg & "薬価　"
                            End If
                            If Format(kread.Item("DR_keikaDate"), "") <> Format(mread.Item("R_keikaDate"), "") Then
                                Msg = Msg & "経過措置　"
                            End If
                            If Format(kread.Item("DR_data"), "") <> Format(mread.Item("R_data"), "") Then
                                Msg = Msg & "データ　"
                            End If
                            If Format(kread.Item("DR_standard"), "") <> Format(mread.Item("R_kizyunCode"), "") Then
                                Msg = Msg & "厚労省コード　"
                            End If
                            ' The row is rewritten only when at least one compared field differs.
                            If Len(Msg) > 0 Then
                                coms1.CommandText = "UPDATE drugs SET DR_name=?,DR_furigana=?,DR_yakka=?,DR_keikaDate=?,DR_data=?,DR_standard=? WHERE DR_ID=?"
                                coms1.Parameters.Clear()
                                coms1.Parameters.AddWithValue("@DR_name", Format(mread.Item("R_name"), ""))
                                coms1.Parameters.AddWithValue("@DR_furigana", Format(mread.Item("R_kana"), ""))
                                coms1.Parameters.AddWithValue("@DR_yakka", CSng(mread.Item("R_yakka")))
                                coms1.Parameters.AddWithValue("@DR_keikaDate", Format(mread.Item("R_keikaDate"), ""))
                                coms1.Parameters.AddWithValue("@DR_data", Format(mread.Item("R_data"), ""))
                                coms1.Parameters.AddWithValue("@DR_standard", Format(mread.Item("R_kizyunCode"), ""))
                                coms1.Parameters.AddWithValue("@DR_ID", kread.Item("DR_ID"))
                                i = coms1.ExecuteNonQuery

                                ' The log keeps the old stock name (padded through StrBL with 40)
                                ' together with the list of changed fields.
                                Msg2 = Msg2 & StrBL(Format(kread.Item("DR_name"), ""), 40) & Msg & "　更新" & vbCrLf

                            End If
                        Loop
                        If Not mread.IsClosed Then mread.Close()
                    Else
                        r = 0
                        ' KanaChoice turns the stock name into a search fragment.
                        Sname = KanaChoice(Format(kread.Item("DR_name"), ""))
                        ' The fragment is used only if it is longer than 4 characters and longer
                        ' than 40% of the full name. For a 20-character name it needs at least 9
                        ' characters, and for an 8-character name it needs at least 5.
                        If Len(Sname) > 4 And Len(Sname) > Len(Format(kread.Item("DR_name"), "")) * 0.4F Then
                            ' A candidate's R_name must contain the fragment, and the first nine
                            ' characters of its code must equal those of DR_standard.
                            kcoms.CommandText = "SELECT COUNT(*) as Cut FROM reses WHERE Instr(R_name,?)>0 AND Left(R_kizyunCode,9)=Left(?, 9)"
                            kcoms.Parameters.Clear()
                            kcoms.Parameters.AddWithValue("@R_name", Sname)
                            kcoms.Parameters.AddWithValue("@R_kizyunCode", Format(kread.Item("DR_standard"), ""))
                            mread = kcoms.ExecuteReader
                            Do While mread.Read
                                r = CInt(mread.Item("Cut"))
                            Loop
                            If Not mread.IsClosed Then mread.Close()
                            ' A single candidate is applied without asking, while two or more are
                            ' offered in the dialog.
                            If r > 0 Then
1:                              kcoms.CommandText = "SELECT * FROM reses WHERE Instr(R_name,?)>0 AND Left(R_kizyunCode,9)=Left(?, 9) ORDER BY R_kana"
                                kcoms.Parameters.Clear()
                                kcoms.Parameters.AddWithValue("@R_kana", Sname)
                                kcoms.Parameters.AddWithValue("@R_kizyunCode", Format(kread.Item("DR_standard"), ""))
                                mread = kcoms.ExecuteReader
                                If r = 1 Then '新規で選択した場合
                                    Do While mread.Read
                                        J = 0
                                        ' The count covers every drugs row, the current one
                                        ' included. If this row already carries the candidate's
                                        ' name, J is at least 1 and nothing is written.
                                        coms5.CommandText = "SELECT COUNT(*) as Cut FROM drugs WHERE DR_name=? OR DR_resecode=?"
                                        coms5.Parameters.Clear()
                                        coms5.Parameters.AddWithValue("@DR_name", Format(mread.Item("R_name"), ""))
                                        coms5.Parameters.AddWithValue("@DR_resecode", Format(mread.Item("R_ID"), ""))
                                        jread = coms5.ExecuteReader
                                        Do While jread.Read
                                            J = CInt(jread.Item("Cut"))
                                        Loop
                                        If Not jread.IsClosed Then jread.Close()

                                        If J = 0 Then
                                            ' Rebinds DR_resecode to the candidate's R_ID and
                                            ' copies the master's fields over the stock row.
                                            coms1.CommandText = "UPDATE drugs SET DR_resecode=?,DR_name=?,DR_furigana=?,DR_yakka=?,DR_keikaDate=?,DR_data=?,DR_standard=? WHERE DR_ID=?"
                                            coms1.Parameters.Clear()
                                            coms1.Parameters.AddWithValue("@DR_resecode", Format(mread.Item("R_ID"), ""))
                                            coms1.Parameters.AddWithValue("@DR_name", Format(mread.Item("R_name"), ""))
                                            coms1.Parameters.AddWithValue("@DR_furigana", Format(mread.Item("R_kana"), ""))
                                            coms1.Parameters.AddWithValue("@DR_yakka", mread.Item("R_yakka"))
                                            coms1.Parameters.AddWithValue("@DR_keikaDate", Format(mread.Item("R_keikaDate"), ""))
                                            coms1.Parameters.AddWithValue("@DR_data", Format(mread.Item("R_data"), ""))
                                            coms1.Parameters.AddWithValue("@DR_standard", Format(mread.Item("R_kizyunCode"), ""))
                                            coms1.Parameters.AddWithValue("@DR_ID", kread.Item("DR_ID"))
                                            i = coms1.ExecuteNonQuery
                                            Msg2 = Msg2 & StrBL(Format(kread.Item("DR_name"), ""), 40) & "　　請求コード・その他のデータ更新" & vbCrLf
                                        End If
                                        ' Set even when the duplicate check blocked the update, so
                                        ' the code-prefix stage is skipped for this row.
                                        Bsynchro = True
                                    Loop
                                    If Not mread.IsClosed Then mread.Close()
                                Else
                                    '１つを選択
                                    mconnect = New OleDbConnection
                                    ' This connection is open only while the dialog is shown, and
                                    ' is passed to DrugData1InOut together with the stock
                                    ' connection and transaction.
                                    mconnect = OpenNewMedisCON()
                                    ' The candidate reader stays open and is shared through
                                    ' synchroREA while the modal dialog runs, and it is closed
                                    ' after the dialog returns.
                                    synchroREA = mread '同期のための検索用
                                    Kid = Format(kread.Item("DR_ID"), "")
                                    ' Called for the current DR_ID before the dialog, and paired
                                    ' with Drug_ClearInOut after every outcome.
                                    i = DrugData1InOut(connect1, mconnect, mytransaction, Format(kread.Item("DR_ID"), ""), 2, False, False)
                                    IsynchroFlug = 1
                                    ' Emptied before each prompt so that a choice left from the
                                    ' previous drug is not reused.
                                    SsynchroID = ""
                                    wsynchroF.ShowDialog()
                                    If Not mread.IsClosed Then mread.Close()
                                    CloseNewMedisCON(mconnect)
                                    ' A numeric value is taken as a chosen R_ID, "invisible" hides
                                    ' the row, and anything else keeps the stock data as it is.
                                    If IsNumeric(SsynchroID) Then
                                        kcoms.CommandText = "SELECT * FROM reses WHERE R_ID=?"
                                        kcoms.Parameters.Clear()
                                        kcoms.Parameters.AddWithValue("@R_ID", SsynchroID)
                                        mread = kcoms.ExecuteReader
                                        Do While mread.Read
                                            J = 0
                                            coms5.CommandText = "SELECT COUNT(*) as Cut FROM drugs WHERE DR_name=? OR DR_resecode=?"
                                            coms5.Parameters.Clear()
                                            coms5.Parameters.AddWithValue("@DR_name", Format(mread.Item("R_name"), ""))
                                            coms5.Parameters.AddWithValue("@DR_resecode", Format(mread.Item("R_ID"), ""))
                                            jread = coms5.ExecuteReader
                                            Do While jread.Read
                                                J = CInt(jread.Item("Cut"))
                                            Loop
                                            If Not jread.IsClosed Then jread.Close()

                                            If J = 0 Then

                                                coms1.CommandText = "UPDATE drugs SET DR_resecode=?,DR_name=?,DR_furigana=?,DR_yakka=?,DR_keikaDate=?,DR_data=?,DR_standard=? WHERE DR_ID=?"
                                                coms1.Parameters.Clear()
                                                coms1.Parameters.AddWithValue("@DR_resecode", Format(mread.Item("R_ID"), ""))
                                                coms1.Parameters.AddWithValue("@DR_name", Format(mread.Item("R_name"), ""))
                                                coms1.Parameters.AddWithValue("@DR_furigana", Format(mread.Item("R_kana"), ""))
                                                coms1.Parameters.AddWithValue("@DR_yakka", mread.Item("R_yakka"))
                                                coms1.Parameters.AddWithValue("@DR_keikaDate", Format(mread.Item("R_keikaDate"), ""))
                                                coms1.Parameters.AddWithValue("@DR_data", Format(mread.Item("R_data"), ""))
                                                coms1.Parameters.AddWithValue("@DR_standard", Format(mread.Item("R_kizyunCode"), ""))
                                                coms1.Parameters.AddWithValue("@DR_ID", kread.Item("DR_ID"))
                                                i = coms1.ExecuteNonQuery
                                                Msg2 = Msg2 & StrBL(Format(kread.Item("DR_name"), ""), 40) & "　　請求コード・その他のデータ更新を選択" & vbCrLf
                                            Else
                                                ' The chosen master drug is already in stock.
                                                ' Jumping to label 1 reruns the candidate query and
                                                ' reopens the dialog for the same drug, since r is
                                                ' still above one.
                                                MsgBox("在庫医薬品に、選択した医薬品が存在します。")
                                                '同じものがあります。
                                                If Not mread.IsClosed Then mread.Close()
                                                GoTo 1
                                            End If
                                            Bsynchro = True
                                        Loop
                                        If Not mread.IsClosed Then mread.Close()
                                    ElseIf SsynchroID = "invisible" Then
                                        ' A flag of 10 keeps the row out of the query at the top
                                        ' of later runs.
                                        coms1.CommandText = "UPDATE drugs SET DR_flug=10 WHERE DR_ID=?"
                                        coms1.Parameters.Clear()
                                        coms1.Parameters.AddWithValue("@DR_ID", kread.Item("DR_ID"))
                                        i = coms1.ExecuteNonQuery
                                        Msg2 = Msg2 & StrBL(Format(kread.Item("DR_name"), ""), 40) & "　　を今後、入力時や同期時に表示しないを選択" & vbCrLf
                                        Bsynchro = True
                                    Else
                                        ' Covers an empty SsynchroID, such as when the dialog
                                        ' closes without a choice. Nothing is written, and only
                                        ' the decision is logged.
                                        Msg2 = Msg2 & StrBL(Format(kread.Item("DR_name"), ""), 40) & "　　請求コード・その他のデータの継続を選択" & vbCrLf
                                        Bsynchro = True
                                    End If

                                    ' Runs after every dialog outcome, so nothing prepared for
                                    ' this drug carries over to the next one.
                                    Call Drug_ClearInOut()
                                    If Not synchroREA.IsClosed Then synchroREA.Close()
                                End If
                            End If
                        End If

                        r = 0
                        ' This stage runs when the name stage found no usable fragment or no
                        ' candidates. It matches on the first nine code characters alone.
                        If Not Bsynchro Then
                            '２、厚労省コードの分析に入る
                            kcoms.CommandText = "SELECT COUNT(*) as Cut FROM reses WHERE Left(R_kizyunCode,9)=Left(?, 9)"
                            kcoms.Parameters.Clear()
                            kcoms.Parameters.AddWithValue("@R_kizyunCode", Format(kread.Item("DR_standard"), ""))
                            mread = kcoms.ExecuteReader
                            Do While mread.Read
                                r = CInt(mread.Item("Cut"))
                            Loop
                            If Not mread.IsClosed Then mread.Close()

                            If r > 0 Then
' Re-entered from the duplicate branch below, after mconnect has been closed, so a new connection
' is opened here.
retry:                          '同一項目の数を超える場合の２回目実行

                                mconnect = New OleDbConnection
                                mconnect = OpenNewMedisCON()

                                kcoms.CommandText = "SELECT * FROM reses WHERE  Left(R_kizyunCode,9)=Left(?, 9) ORDER BY R_kana"
                                kcoms.Parameters.Clear()
                                kcoms.Parameters.AddWithValue("@R_kizyunCode", Format(kread.Item("DR_standard"), ""))
                                mread = kcoms.ExecuteReader


                                synchroREA = mread '同期のための検索用
                                Kid = Format(kread.Item("DR_ID"), "")
                                i = DrugData1InOut(connect1, mconnect, mytransaction, Format(kread.Item("DR_ID"), ""), 2, False, False)
                                IsynchroFlug = 1
                                SsynchroID = ""
                                ' Unlike the name stage, this stage has no automatic path, so even
                                ' a single candidate is shown in the dialog.
                                wsynchroF.ShowDialog()
                                If Not mread.IsClosed Then mread.Close()
                                If IsNumeric(SsynchroID) Then
                                    kcoms.CommandText = "SELECT * FROM reses WHERE R_ID=?"
                                    kcoms.Parameters.Clear()
                                    kcoms.Parameters.AddWithValue("@R_ID", SsynchroID)
                                    mread = kcoms.ExecuteReader
                                    Do While mread.Read
                                        J = 0
                                        coms5.CommandText = "SELECT COUNT(*) as Cut FROM drugs WHERE DR_name=? OR DR_resecode=?"
                                        coms5.Parameters.Clear()
                                        coms5.Parameters.AddWithValue("@DR_name", Format(mread.Item("R_name"), ""))
                                        coms5.Parameters.AddWithValue("@DR_resecode", Format(mread.Item("R_ID"), ""))
                                        jread = coms5.ExecuteReader
                                        Do While jread.Read
                                            J = CInt(jread.Item("Cut"))
                                        Loop
                                        If Not jread.IsClosed Then jread.Close()


                                        If J = 0 Then

                                            coms1.CommandText = "UPDATE drugs SET DR_resecode=?,DR_name=?,DR_furigana=?,DR_yakka=?,DR_keikaDate=?,DR_data=?,DR_standard=? WHERE DR_ID=?"
                                            coms1.Parameters.Clear()
                                            coms1.Parameters.AddWithValue("@DR_resecode", Format(mread.Item("R_ID"), ""))
                                            coms1.Parameters.AddWithValue("@DR_name", Format(mread.Item("R_name"), ""))
                                            coms1.Parameters.AddWithValue("@DR_furigana", Format(mread.Item("R_kana"), ""))
                                            coms1.Parameters.AddWithValue("@DR_yakka", mread.Item("R_yakka"))
                                            coms1.Parameters.AddWithValue("@DR_keikaDate", Format(mread.Item("R_keikaDate"), ""))
                                            coms1.Parameters.AddWithValue("@DR_data", Format(mread.Item("R_data"), ""))
                                            coms1.Parameters.AddWithValue("@DR_standard", Format(mread.Item("R_kizyunCode"), ""))
                                            coms1.Parameters.AddWithValue("@DR_ID", kread.Item("DR_ID"))
                                            i = coms1.ExecuteNonQuery
                                            Msg2 = Msg2 & StrBL(Format(kread.Item("DR_name"), ""), 40) & "　　請求コード・その他のデータ更新を選択" & vbCrLf

                                        Else
                                            MsgBox("在庫医薬品に、選択した医薬品が存在します。")
                                            '同じものがあります。
                                            If Not mread.IsClosed Then mread.Close()
                                            CloseNewMedisCON(mconnect)
                                            ' The Medis connection is closed before the jump
                                            ' because the retry label opens a new one.
                                            GoTo retry
                                        End If
                                    Loop
                                    If Not mread.IsClosed Then mread.Close()
                                ElseIf SsynchroID = "invisible" Then
                                    ' Uses the same hiding flag as the name stage.
                                    coms1.CommandText = "UPDATE drugs SET DR_flug=10 WHERE DR_ID=?"
                                    coms1.Parameters.Clear()
                                    coms1.Parameters.AddWithValue("@DR_ID", kread.Item("DR_ID"))
                                    i = coms1.ExecuteNonQuery
                                    Msg2 = Msg2 & StrBL(Format(kread.Item("DR_name"), ""), 40) & "　　今後、同期時に表示しないを選択" & vbCrLf
                                Else
                                    Msg2 = Msg2 & StrBL(Format(kread.Item("DR_name"), ""), 40) & "　　請求コード・その他のデータの継続を選択" & vbCrLf
                                End If
                                CloseNewMedisCON(mconnect)
                                Call Drug_ClearInOut()
                                If Not synchroREA.IsClosed Then synchroREA.Close()
                            Else
                                ' With no code-prefix candidates the row is left unchanged and
                                ' logged for manual correction.
                                Msg2 = Msg2 & StrBL(Format(kread.Item("DR_name"), ""), 40) & "　に関して、医薬品マスタに同様の医薬品が見つかりませんでした。手修正してください。" & vbCrLf
                            End If

                        End If
                    End If

                    ' Caps the progress value at K, so it can never go past the bar's maximum.
                    If N < K Then N = N + 1
                    With synchroPB
                        .Value = N
                    End With
                    ' Other queued UI messages, clicks included, are also processed here while the
                    ' transaction is still open.
                    Application.DoEvents() '閉じたウィンドウが再表示されます。

                Loop
            End If

            ' The commit comes only after every row has been handled, so a failure on any row
            ' undoes all updates made during this run.
            mytransaction.Commit()

            IsynchroFlug = 1
            SsynchroLOG = Msg2
            ' The log dialog opens only if at least one line was recorded.
            If Len(SsynchroLOG) > 0 Then wsynchroF.ShowDialog()

            MsgBox("同期が終了しました。")

        Catch ex As Exception
            ' If the failure came before BeginTransaction returned, there is nothing to roll back.
            If mytransaction IsNot Nothing Then
                mytransaction.Rollback()
            End If
            MessageBox.Show(ex.Message)
        Finally
            ' Runs after both success and failure, and is followed by closing both connections
            ' through their helpers.
            If coms1 IsNot Nothing Then
                coms1.Dispose()
            End If
            If coms4 IsNot Nothing Then
                coms4.Dispose()
            End If
            If coms5 IsNot Nothing Then
                coms5.Dispose()
            End If
            If kcoms IsNot Nothing Then
                kcoms.Dispose()
            End If
            CloseNewStockCON(connect1)
            CloseNewReseCON(kconnect)
        End Try

        ' Placed after the Try block, so the bar is hidden whether the sync finished or was rolled
        ' back.
        synchroPB.Visible = False


    End Sub

    ''' <summary>
    ''' Automatic import tick, which passes 1 to the reader routine.
    ''' </summary>
    Private Sub connectTI_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles connectTI.Tick
        Dim nud As Boolean
        ' Nothing happens unless automatic connection is enabled.
        If BconnectAuto = False Then Exit Sub
        ' The nested single-line If exits only when Bpayment is False and BtimerFlug is True
        ' together.
        If Bpayment = False Then If BtimerFlug = True Then Exit Sub

        ' BconnectNsips chooses which reader routine loads the data.
        If BconnectNsips = True Then
            nud = ReadNsipsRenDisp(1) 'データの読み込み
        Else
            Call ReadRenDisp(1)
        End If

    End Sub

    ''' <summary>
    ''' Manual import, using the same choice of reader as the timer but passing 2 instead of 1.
    ''' </summary>
    Private Sub importB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles importB.Click
        Dim nud As Boolean

        If BconnectNsips = True Then
            nud = ReadNsipsRenDisp(2) 'データの読み込み
        Else
            Call ReadRenDisp(2)
        End If
    End Sub
End Class
