' Lets the user key in a drug line's period, unit price and quantity on mainF, then handles the
' buttons that delete, start, save, preview and print a slip. Enter or Tab moves focus from period
' to price to quantity. Enter on the quantity box checks stock in SHmode 3, adds the line to
' mainShowDGV, recalculates totals and clears the boxes for the next drug. When saving, SHmode 1,
' 2 and 3 choose OrderAddInOut, EnterAddInOut and OutAddInOut. Lhistory_choiceID tells a loaded
' slip apart from new input. Print and preview share aa_PrintDiviSet, aa_PrintKind and
' aa_PrintMain through form-level counters and a PrintPage handler that is attached only for the
' call.
Imports System.Data.OleDb
Imports System.Drawing.Color
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class mainF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    '''[機能]数量入力（頓・在・搬・他のモード）「数量」からのキー操作
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mainPeriodT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mainPeriodT.KeyPress
        ' Asc of the typed character is compared with Keys.Enter (13) and Keys.Tab (9), which
        ' equal the carriage-return and tab character codes, so the Keys values work here as
        ' character codes.
        Dim Iasc As Integer = Asc(e.KeyChar)
        Dim Ddate As Date
        Dim DrugKeyRead As DataTable = Nothing
        Dim Ircd As Integer
        ' Enter acts only when the box holds text; Enter on an empty box is not handled and focus
        ' stays put, while Tab always jumps to the price box.
        If Iasc = System.Windows.Forms.Keys.Enter And mainPeriodT.Text <> "" Then
            Iasc = 0
            e.Handled = True
            Try
                '日付の確認　
                Ddate = DateChange(mainPeriodT.Text)
                ' A date is kept only when it is later than 1500/1/1; any other result empties the
                ' box, so the period ends up either as "yyyy/MM" or blank.
                If Ddate > DateValue("1500/1/1") Then
                    ' DateChange runs again on the same text and only year and month are
                    ' formatted, so the day part of a full date is dropped from the box.
                    mainPeriodT.Text = Format(DateChange(mainPeriodT.Text), "yyyy/MM")

                Else
                    mainPeriodT.Text = ""
                End If
                '在庫入庫は定価（薬価）の設定
                If SHmode = 2 Then '梱包サイズの個数を取得（在庫入庫の場合のみ使用）
                    ' Val reads only the leading number of the combo text, so a text such as
                    ' "1:..." counts as state 1.
                    If CShort(Val(mainStateCO.Text)) = 1 Then '新規梱包（医療品名単位）の場合
                        Dim StockCON As New OleDbConnection
                        StockCON = OpenNewStockCON()
                        ' Ircd is not examined; only the row count of DrugKeyRead decides whether
                        ' a price is filled in, and with no rows the price box keeps its earlier
                        ' text.
                        Ircd = InOutB.EnterData1InOut(StockCON, InOutB.Sother_name, 2, Format(1, ""), 4, Trim(mainDrugCO0.Text), 3, Now, Now, 1, 2, 2, False, "", "", DrugKeyRead, 0, 0)
                        If DrugKeyRead.Rows.Count > 0 Then
                            mainPriceT.Text = StrCheck(DrugKeyRead.Rows(0).Item("END_price"))
                        End If
                        CloseNewStockCON(StockCON)
                        ' For a new package the unit label is set to 個 rather than taken from the
                        ' drug's own unit.
                        taniL.Text = "個"
                    Else
                        ' A positive SIdrug_yakka is used; when it is 0 or below, the text of
                        ' Srese_yakka is shown instead.
                        If InOutB.SIdrug_yakka > 0 Then
                            mainPriceT.Text = Format(InOutB.SIdrug_yakka, "")
                        Else

                            mainPriceT.Text = InOutB.Srese_yakka
                        End If
                        taniL.Text = InvTaniFunc(InOutB.Sdrug_unit)
                    End If
                End If


                ' Focus goes back to mainRegulaT while it is still empty, otherwise on to the
                ' price; a disabled target leaves focus where it is.
                If Len(mainRegulaT.Text) < 1 Then
                    If mainRegulaT.Enabled Then
                        mainRegulaT.Focus()
                    End If
                Else '医薬品単位の数量入力　→　単価へのフォーカス
                    '単価のフォーカスへ
                    If mainPriceT.Enabled Then
                        mainPriceT.Focus()
                    End If
                End If

            Catch ex As Exception
                ' Any error in the date conversion or the lookup is shown, and focus returns to
                ' the period box so it can be corrected.
                MsgBox(ex.Message)
                mainPeriodT.Focus()
            End Try
        ElseIf Iasc = System.Windows.Forms.Keys.Tab Then
            Iasc = 0
            e.Handled = True
            If mainPriceT.Enabled Then '単価のフォーカスへ
                mainPriceT.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    '''[機能]数量入力（頓・在・搬・他のモード）「数量」からのキー操作
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mainPriceT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mainPriceT.KeyPress
        Dim Iasc As Integer = Asc(e.KeyChar)
        ' The price is not checked here; Enter with text or Tab only moves on, and the text
        ' reaches InputReadDisp as typed.
        If Iasc = System.Windows.Forms.Keys.Enter And mainPriceT.Text <> "" Then
            Iasc = 0
            e.Handled = True
            If mainNumberT.Enabled Then '数量入力のフォーカスへ
                mainNumberT.Focus()
            End If
        ElseIf Iasc = System.Windows.Forms.Keys.Tab Then
            Iasc = 0
            e.Handled = True
            If mainNumberT.Enabled Then '数量入力のフォーカスへ
                mainNumberT.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    '''[機能]数量入力（頓・在・搬・他のモード）「数量」からのキー操作
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mainNumberT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mainNumberT.KeyPress
        Dim Iasc As Integer = Asc(e.KeyChar)
        Dim eConR As OleDbDataReader
        Dim DrugKeyRead As DataTable = Nothing
        Dim i As Integer
        eConR = Nothing
        ' While SHcontinue is False, this handler ignores every key and does not mark it Handled,
        ' so characters still reach the box but Enter adds nothing.
        If SHcontinue = False Then
            Exit Sub
        End If
        '数量入力の場合
        If Iasc = System.Windows.Forms.Keys.Enter And mainNumberT.Text <> "" Then
            Iasc = 0
            e.Handled = True
            '数量入力・在庫数超え のチェック
            If Len(mainNumberT.Text) > 8 Or IsNumeric(mainNumberT.Text) = False Then
                MsgBox("数字以外のデータが入力されているか、数量が入力範囲を超えています。")
                Exit Sub
            End If
            '在庫超えのチェック
            Dim StockCON As New OleDbConnection
            ' One stock connection serves the stock check, the lookup and the add; every exit
            ' after this point closes it.
            StockCON = OpenNewStockCON()
            ' The stock check runs only in SHmode 3; in the other modes a line is added without
            ' comparing it with stock.
            If SHmode = 3 Then '1番目は個数
                If CShort(Val(mainStateCO.Text)) = 1 Then '新規梱包（医療品名単位）の場合
                    Dim sqlcom As OleDbCommand
                    Dim i5 As Boolean
                    sqlcom = New OleDbCommand
                    sqlcom.Connection = StockCON
                    ' END_ID is taken with Val from the start of mainPackCO.Text, so the combo
                    ' text must begin with the numeric ID for the right row to be found.
                    sqlcom.CommandText = "SELECT END_gross FROM enterDrs WHERE END_ID=" & CInt(Val(mainPackCO.Text))
                    i5 = False
                    eConR = sqlcom.ExecuteReader
                    Do While eConR.Read
                        ' The needed amount is the quantity times the number SeekStrRight returns
                        ' for the pack text with "|" and 4. For example, 3 × 10 = 30 against
                        ' END_gross 25 is refused, while END_gross 30 passes because the test is
                        ' strictly greater. Every returned row is tested.
                        If Val(mainNumberT.Text) * Val(SeekStrRight(mainPackCO.Text, "|", 4)) > CSng(eConR.Item("END_gross")) Then
                            MsgBox("数量が在庫量を超えています。")
                            i5 = True
                        End If
                    Loop
                    ' Reader and command are released before any exit, because the connection is
                    ' either reused below or closed.
                    If eConR.IsClosed = False Then eConR.Close()
                    If sqlcom IsNot Nothing Then sqlcom.Dispose()
                    If i5 Then '数量＞在庫数のとき
                        mainNumberT.Focus()
                        CloseNewStockCON(StockCON)
                        Exit Sub
                    End If
                ElseIf Val(mainNumberT.Text) > InOutB.DEst_num Then
                    MsgBox("数量が在庫量を超えています。")
                    mainNumberT.Focus()
                    CloseNewStockCON(StockCON)
                    Exit Sub
                End If
            End If
            Sdrug_buffer = "" '入院患者の薬剤ログのバッファークリア（追加ボタンと重複しないよう消しておく)

            anotherDrugB.Visible = False    'ほかの薬剤ボタン
            anotherPackB.Visible = False    'ほかの梱包ボタン
            taniL.Text = "" '単位表示のクリア
            ' A new-package line in SHmode 3 is read back from the pack through EnterData1InOut
            ' and shown by RecordRead3Disp. If that call does not return 1, no line is added, yet
            ' the boxes are still cleared below.
            If (CShort(Val(mainStateCO.Text)) = 1) And (SHmode = 3) Then
                i = EnterData1InOut(StockCON, Trim(mainPackCO.Text), 5, "", 1, "", 1, Now, Now, 3, 3, 2, False, "", "", DrugKeyRead, 0, 0)
                If i = 1 Then
                    RecordRead3Disp(StockCON, DrugKeyRead, 2, 1, 3)
                    ' The typed quantity is stored in slot 21 of the Sdispose entry at IdispArray,
                    ' next to the record just displayed.
                    Sdispose(21, IdispArray) = Trim(mainNumberT.Text)
                End If
            Else '数量の時「出庫及び「内科調剤」（発注・入庫・処置の場合）はこちら
                '登録処理
                InputReadDisp(Trim(mainRegulaT.Text), Format(CShort(Val(mainStateCO.Text)), ""), Trim(mainLotT.Text), Trim(mainPeriodT.Text), Trim(mainPriceT.Text), Trim(mainNumberT.Text), Senter_drID, Format(Val(Mid(mainStockDrL.Text, 6)), ""))
                ' Senter_drID belongs only to the line just added, so it is cleared to keep it off
                ' the next line.
                Senter_drID = ""

            End If

            '追加セット
            FG_mainShowIndi(Me, mainShowDGV, SHmode, 1, False)
            AmountSum()

            '表示クリア
            InOutB.DrugLelationClearInOut()

            ' The boxes and buttons are reset to state 2 and state 4 before focus moves, ready for
            ' the next drug.
            aa_BoxClear(2)
            aa_EnabledButtom(4)


            ' When SHdrugInputFlug is 1, focus returns to the drug combo, message 335 is sent to
            ' it and Bcommbo_open is set; otherwise focus goes to mainJanT.
            If SHdrugInputFlug = 1 Then '院内登録の場合　選択モード
                If mainDrugCO0.Enabled Then
                    mainDrugCO0.Focus()
                    SendMessage(mainDrugCO0.Handle.ToInt32, 335, 1, 0)
                    Bcommbo_open = True
                    Cursor.Current = Cursors.Default
                End If

            Else
                If mainJanT.Enabled Then '院内登録の場合　薬剤登録モード
                    mainJanT.Focus()
                End If
            End If

            CloseNewStockCON(StockCON)
        End If
    End Sub

    Private Sub mainPackCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mainPackCO.KeyPress
        Dim Iasc As Integer = Asc(e.KeyChar)
        ' Every key is marked Handled, so typed characters never reach the combo; only Enter and
        ' Tab do anything.
        e.Handled = True
        If Iasc = System.Windows.Forms.Keys.Enter Then
            Iasc = 0
            ' With no pack selected, SHmode 0 does nothing, SHmode 1 skips ahead to the quantity,
            ' and any other mode goes to the lot box.
            If mainPackCO.SelectedIndex < 0 Then '梱包に何も入っていないとき
                If SHmode = 0 Then
                    Exit Sub
                ElseIf SHmode = 1 Then '発注
                    If mainNumberT.Enabled Then '数量へのフォーカス
                        mainNumberT.Focus()
                    End If

                Else       '入庫処置の時
                    If mainLotT.Enabled Then 'ロットへのフォーカス
                        mainLotT.Focus()
                    End If
                End If

            Else
                ' With a selection, both connections are opened only for aa_ClickMainPackCO and
                ' closed right after it.
                Dim StockCON As New OleDbConnection
                Dim MedisCON As OleDbConnection
                StockCON = OpenNewStockCON()
                MedisCON = New OleDbConnection
                MedisCON = OpenNewMedisCON()     'Accessの操作で使うときConをつなぐ
                aa_ClickMainPackCO(StockCON, MedisCON, mainPackCO)
                CloseNewMedisCON(MedisCON)    'Accessの操作で使い終わったときConを切る
                CloseNewStockCON(StockCON)
            End If

        ElseIf Iasc = System.Windows.Forms.Keys.Tab Then
            Iasc = 0
            If mainLotT.Enabled Then 'ロットへのフォーカス
                mainLotT.Focus()
            End If
        End If
    End Sub

    Private Sub CLICK_mainDGV()
        ' Stores the grid's current cell for delB_Click; in SHmode 0, or with no current cell, the
        ' previous IclickCol and IclickRow stay as they were.
        If SHmode = 0 Then Exit Sub
        With mainShowDGV
            If IsNothing(.CurrentCell) Then Exit Sub
            IclickCol = .CurrentCell.ColumnIndex
            IclickRow = .CurrentCell.RowIndex
        End With

    End Sub


    Private Sub mainShowDGV_DblClick(sender As Object, e As System.EventArgs)
    End Sub
    ''' <summary>
    '''[機能]データグリッドをクリックし選択された情報を削除する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub delB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles delB.Click
        If SHmode = 0 Then
            Exit Sub
        Else

            '（1)画面上の削除の場合
            If Lhistory_choiceID = 0 Then
                ' -1 means no row has been picked since the last delete.
                If IclickRow > -1 Then
                    RowDelDisp(IclickRow)
                    FG_mainShowIndi(Me, mainShowDGV, SHmode, 2, False)
                    AmountSum()
                End If
                ' Resetting to -1 makes a second press without a new click do nothing, instead of
                ' deleting the row that moved up into the same index.
                IclickRow = -1
            Else

                '（2)指定ｵｰﾀﾞｰNOのデータを削除する（delT_Clickとの記述重複）
                Dim StockCON As New OleDbConnection
                StockCON = OpenNewStockCON()
                If SHmode = 1 Then
                    If OrderDeleteInOut(StockCON, Lhistory_choiceID) = False Then
                        MsgBox("削除に失敗しました。")
                        Exit Sub
                    End If

                ElseIf SHmode = 2 Then
                    If EnterDeleteInOut(StockCON, Lhistory_choiceID) = False Then
                        MsgBox("削除に失敗しました。")
                        Exit Sub
                    End If
                ElseIf SHmode = 3 Then
                    If OutDeleteInOut(StockCON, Lhistory_choiceID) = False Then
                        MsgBox("削除に失敗しました。")
                        Exit Sub
                    End If
                End If

                CloseNewStockCON(StockCON)
                ' After a successful delete, aa_AllReset(1) resets the screen so the removed slip
                ' no longer shows.
                aa_AllReset(1)
            End If

        End If

    End Sub
    ''' <summary>
    '''[機能]入出力ボタン「開始」クリック時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub startB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles startB.Click
        ' Redraws the grid header for the current mode, brings controlP to the front, relabels
        ' changeB and clears the display before new input begins.
        FG_mainTitleShowIndi(Me, mainShowDGV, SHmode, False)
        controlP.BringToFront()
        changeB.Text = "View(F10)"
        ClearDisp()
        Lhistory_choiceID = 0   '参照した伝票を新しい入力の削除(F6)で消さない
        ' Clears the boxes, sets button state 3, then focuses mainOtherCO0 and sends it message
        ' 335 so input starts there.
        aa_BoxClear(1)
        aa_EnabledButtom(3)
        If mainOtherCO0.Enabled Then
            mainOtherCO0.Focus()
            SendMessage(mainOtherCO0.Handle.ToInt32, 335, 1, 0)
            Cursor.Current = Cursors.Default
        End If
    End Sub
    ''' <summary>
    '''[機能]入力終了(syuryouB)ボタンクリック時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub syuryouB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles syuryouB.Click
        Cursor.Current = Cursors.WaitCursor '砂時計クリック
        ' Dimput joins only the date part of mainDateT with the current time of day. Text in
        ' mainDateT that CDate cannot read throws here, before any connection is opened.
        Dimput = CDate(Format(CDate(mainDateT.Text), "yyyy/MM/dd") & Format(Now, " HH:mm:ss"))
        '入力終了
        Dim InOutCON As New OleDbConnection
        Dim Bsave As Boolean = False
        InOutCON = OpenNewStockCON()
        ' Each mode redraws the grid with argument 2 before saving through its own add function;
        ' for any other SHmode, Bsave stays False and the buttons do not change.
        If SHmode = 1 Then
            FG_mainShowIndi(Me, mainShowDGV, SHmode, 2, False)
            Bsave = OrderAddInOut(InOutCON)
        ElseIf SHmode = 2 Then '院内入庫
            FG_mainShowIndi(Me, mainShowDGV, SHmode, 2, False)
            Bsave = EnterAddInOut(InOutCON)

        ElseIf SHmode = 3 Then '出庫の場合
            FG_mainShowIndi(Me, mainShowDGV, SHmode, 2, False)
            Bsave = OutAddInOut(InOutCON)
        End If
        CloseNewStockCON(InOutCON)

        '保存できなかった時は入力中のまま（明細を直して再保存できる）
        If Bsave Then aa_EnabledButtom(5)
    End Sub

    Private Sub mainRegulaT_Enter(sender As Object, e As System.EventArgs) Handles mainRegulaT.Enter
        ' Each Enter handler hands its own box to SelCtlTe when the box gains focus.
        SelCtlTe(mainRegulaT)

    End Sub
    Private Sub mainJanT_Enter(sender As Object, e As System.EventArgs) Handles mainJanT.Enter
        SelCtlTe(mainJanT)
    End Sub
    Private Sub mainLotT_Enter(sender As Object, e As System.EventArgs) Handles mainLotT.Enter
        SelCtlTe(mainLotT)
    End Sub
    Private Sub mainPeriodT_Enter(sender As Object, e As System.EventArgs) Handles mainPeriodT.Enter
        SelCtlTe(mainPeriodT)
    End Sub

    Private Sub mainPriceT_Enter(sender As Object, e As System.EventArgs) Handles mainPriceT.Enter
        mainPriceT.SelectAll() '単価については小数点の関係でSelCtlTeは使えない
    End Sub
    Private Sub mainNumberT_Enter(sender As Object, e As System.EventArgs) Handles mainNumberT.Enter
        SelCtlTe(mainNumberT)
    End Sub

    ''' <summary>
    '''[機能]入力操作中の操作クリアー　数量入力の本ボタン操作
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub anotherPackB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles anotherPackB.Click
        Dim ReseCON As New OleDbConnection
        ' BdrugRese is set before DrugHotComboSetIndi fills mainPackCO and packL with the packs
        ' for InOutB.Sdrug_code.
        BdrugRese = True
        ReseCON = OpenNewMedisCON()     'Accessの操作で使うときConをつなぐ
        DrugHotComboSetIndi(ReseCON, mainPackCO, packL, 1, 5, 5, InOutB.Sdrug_code)
        CloseNewMedisCON(ReseCON)    'Accessの操作で使い終わったときConを切る
        ' The combo is focused and sent message 335 only when packs were found; the button is
        ' hidden either way.
        If mainPackCO.Items.Count > 0 Then
            If mainPackCO.Enabled Then
                mainPackCO.Focus()
                SendMessage(mainPackCO.Handle.ToInt32, 335, 1, 0)
                Bcommbo_open = True
                Cursor.Current = Cursors.Default
            End If
        End If
        anotherPackB.Visible = False    'ほかの梱包ボタン


    End Sub

    ''' <summary>
    '''[機能]入力操作中の操作クリアー　数量入力のRESEボタン操作
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub anotherDrugB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles anotherDrugB.Click
        ' The lookup runs only for SHmode below 3; in SHmode 3 the handler only clears the buffer
        ' and hides the button.
        If SHmode < 3 Then

            Dim ReseCON As New OleDbConnection
            Dim Skana, Ssql As String
            ReseCON = OpenNewReseCON() '調剤オーダーマスターの獲得


            ' The search text comes from Sdrug_buffer through ChrCndA.
            Skana = ChrCndA(Sdrug_buffer) '入院患者履歴からのログのバッファー

            BdrugRese = True
            ' When KanaChoice returns a string as long as Skana, the text goes through ChrCndK and
            ' lookup type 4; otherwise the raw text is used with type 5.
            If Len(KanaChoice(Skana)) = Len(Skana) Then ' 発注・入荷の際の、検索の冒頭文字がすべてかなであるとき
                Ssql = ChrCndK(Skana)  'かなは前方一致とする
                DrugReseComboSetIndi(ReseCON, mainDrugCO1, False, False, False, 4, Ssql) '検索中の条件で中分類を検索（調剤オーダーマスター）
            Else
                DrugReseComboSetIndi(ReseCON, mainDrugCO1, False, False, False, 5, Skana) '検索中の条件で中分類を検索（調剤オーダーマスター）
            End If
            ' A single hit is chosen automatically and processed at once; several hits are shown
            ' for the user to pick; with none, nothing changes except that the buffer is cleared.
            If mainDrugCO1.Items.Count = 1 Then '当てはまるアイテムがひとつのとき
                Dim StockCON As OleDbConnection
                Dim MedisCON As New OleDbConnection
                StockCON = OpenNewStockCON()
                MedisCON = OpenNewMedisCON()     'Accessの操作で使うときConをつなぐ
                mainDrugCO0.Text = mainDrugCO1.Items.Item(0).ToString
                mainDrugCO1.Text = mainDrugCO1.Items.Item(0).ToString
                aa_ClickMainDrugCO(StockCON, MedisCON, ReseCON, mainDrugCO1)
                CloseNewMedisCON(MedisCON)    'Accessの操作で使い終わったときConを切る
                CloseNewStockCON(StockCON)

            ElseIf mainDrugCO1.Items.Count > 1 Then
                mainDrugCO0.Text = ""
                mainDrugCO1.Text = ""
                mainDrugCO1.BringToFront()

                If mainDrugCO1.Enabled Then
                    mainDrugCO1.Focus()
                    SendMessage(mainDrugCO1.Handle.ToInt32, 335, 1, 0)
                    Bcommbo_open = True
                    Cursor.Current = Cursors.Default
                End If
            End If
            ' ReseCON stays open during aa_ClickMainDrugCO, which receives it, and is closed only
            ' after both branches.
            CloseNewReseCON(ReseCON) '調剤オーダーマスターのクローズ
        End If
        Sdrug_buffer = "" '入院患者の薬剤ログのバッファークリア
        anotherDrugB.Visible = False    'ほかの薬剤ボタン

    End Sub

    Private Sub indicateDGV_DblClick(sender As Object, e As System.EventArgs)

    End Sub

    Private Sub editT_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Private Sub editT_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)

    End Sub

    Private Sub editT_Enter(sender As Object, e As System.EventArgs)

    End Sub

    Private Sub printB_Click(sender As Object, e As System.EventArgs) Handles printB.Click

        Try

            ' The print kind must be set first, because aa_PrintKind chooses the grid layout and
            ' paper from SHmainPrint.
            aa_PrintDiviSet() '印刷区分の設定
            Call aa_PrintKind() '印刷項目の設定
            ' The counters are reset here because this path attaches no BeginPrint handler.
            Irow_count = 0 '行数（1行欄外）
            Ipage_count = 1 'ページ数
            Irow_No = 1 '連番

            ' ReDim creates a fresh zeroed total for each grid column, so totals from an earlier
            ' print do not carry over.
            ReDim DOcolSum(mainShowDGV.ColumnCount - 1) '合計金の値

            '印刷　処理の開始
            AddHandler PrinDocu.PrintPage, AddressOf aa_PrintMain
            'プリントドキュメントをもちいて、プリントイベントを起動
            PrinDocu.Print()

            '終了イベントデリゲートの取り除き
            RemoveHandler PrinDocu.PrintPage, AddressOf aa_PrintMain
            ' aa_PrintKind reshapes the grid for the chosen form, so the screen layout for the
            ' current mode is restored after printing.
            FG_mainTitleShowIndi(Me, mainShowDGV, SHmode, False)
            FG_mainShowIndi(Me, mainShowDGV, SHmode, 2, False)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub
    ''' <summary>
    '''[機能]印刷区分の設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub aa_PrintKind()

        ' Each case reshapes the grid over rows 0 to IdispSuu-1 (case 2 leaves it as is) and lets
        ' PapersSizePrint set up the paper with that form's flag. SIyoko becomes 280 when the flag
        ' is True and 200 otherwise, in the millimetres set by aa_PrintMain. Cases 5, 7 and 8
        ' share ByokoBun. Any other SHmainPrint leaves everything unchanged.
        Select Case SHmainPrint
            Case 1 '調剤

                FG_mainTyumonIndi(Me, mainShowDGV, CShort(Val(mainDiviCO.Text)), 0, IdispSuu - 1)
                PapersSizePrint(SHpaperFlug, ByokoTyu) '用紙サイズの設定
                If ByokoTyu Then
                    SIyoko = 280
                Else
                    SIyoko = 200
                End If

            Case 2 '内科調剤
                PapersSizePrint(SHpaperFlug, ByokoRyo) '用紙サイズの設定
                If ByokoRyo Then
                    SIyoko = 280
                Else
                    SIyoko = 200
                End If

            Case 3 '発注書
                FG_mainNouhinIndi(Me, mainShowDGV, 0, IdispSuu - 1)
                PapersSizePrint(SHpaperFlug, ByokoNou) '用紙サイズの設定
                If ByokoNou Then
                    SIyoko = 280
                Else
                    SIyoko = 200
                End If

            Case 4 '返品伝票
                FG_mainHenpinIndi(Me, mainShowDGV, 0, IdispSuu - 1)
                PapersSizePrint(SHpaperFlug, ByokoHen) '用紙サイズの設定
                If ByokoHen Then
                    SIyoko = 280
                Else
                    SIyoko = 200
                End If

            Case 5 '院内払出し
                FG_mainBunkatuHaikiIndi(Me, mainShowDGV, 0, IdispSuu - 1)
                PapersSizePrint(SHpaperFlug, ByokoBun) '用紙サイズの設定
                If ByokoBun Then
                    SIyoko = 280
                Else
                    SIyoko = 200
                End If

            Case 6 '院内の入荷伝票
                FG_mainBunkatuHaikiIndi(Me, mainShowDGV, 0, IdispSuu - 1)
                PapersSizePrint(SHpaperFlug, ByokoHai) '用紙サイズの設定
                If ByokoHai Then
                    SIyoko = 280
                Else
                    SIyoko = 200
                End If


            Case 7 '院内 分割

                FG_mainBunkatuHaikiIndi(Me, mainShowDGV, 0, IdispSuu - 1)
                PapersSizePrint(SHpaperFlug, ByokoBun) '用紙サイズの設定
                If ByokoBun Then
                    SIyoko = 280
                Else
                    SIyoko = 200
                End If

            Case 8 '院内　分配入庫

                FG_mainBunkatuHaikiIndi(Me, mainShowDGV, 0, IdispSuu - 1)
                PapersSizePrint(SHpaperFlug, ByokoBun) '用紙サイズの設定
                If ByokoBun Then
                    SIyoko = 280
                Else
                    SIyoko = 200
                End If

        End Select

    End Sub

    Private Sub aa_PrintDiviSet()
        '名称        : aa_PrintDiviSet
        ' 機能      : 印刷区分の設定
        '戻値       ：なし
        'タイプ種類　印刷区分の設定
        '------------------------------------------------------------------------------------

        If tableRBti.Enabled And tableRBti.Checked Then '調剤表印刷
            ' A button counts only when it is both enabled and checked; the first match in this
            ' order wins, and with no match SHmainPrint keeps its previous value.
            SHmainPrint = 1
        ElseIf tableRBri.Enabled And tableRBri.Checked Then '調剤内科表印刷
            SHmainPrint = 2
        ElseIf tableRBno.Enabled And tableRBno.Checked Then '発注書印刷
            SHmainPrint = 3
        ElseIf tableRBhe.Enabled And tableRBhe.Checked Then '返品伝票
            SHmainPrint = 4
        ElseIf tableRBbu.Enabled And tableRBbu.Checked Then '院内払出し
            SHmainPrint = 5
        ElseIf tableRBha.Enabled And tableRBha.Checked Then '院内の入荷伝票
            SHmainPrint = 6
        ElseIf tableRBburi.Enabled And tableRBburi.Checked Then '院内分割伝票

            SHmainPrint = 7
        ElseIf tableRBbuno.Enabled And tableRBbuno.Checked Then '院内分配入荷
            SHmainPrint = 8
        End If


    End Sub
    ''' <summary>
    '''[機能]プリントドキュメントを「PrinDocu」を呼び出し　印刷書式を作る
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub aa_PrintMain(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        'ページをミリ単位に設定
        e.Graphics.PageUnit = GraphicsUnit.Millimeter


        '印刷対象モードの決定
        Select Case SHmainPrint
            ' Every form is drawn from mainShowDGV with a 10,10 origin, SIyoko as width and that
            ' form's own length, all in millimetres; only case 2 uses a fixed 280.
            Case 1 '調剤
                aa_PrintMainFG(e, mainShowDGV, 10, 10, SIyoko, SIlenTyu, SImagnification, 2) '新たにFGをｧｲﾝﾃﾞｯｸｽを用意して作るより、同じ様式だからｨﾝﾃﾞｯｸｽを流用すればよい
            Case 2 '内科調剤印刷
                aa_PrintMainFG(e, mainShowDGV, 10, 10, SIyoko, 280, SImagnification, 2)
            Case 3 '発注書印刷
                aa_PrintMainFG(e, mainShowDGV, 10, 10, SIyoko, SIlenNou, SImagnification, 2)
            Case 4 '返品伝票印刷
                aa_PrintMainFG(e, mainShowDGV, 10, 10, SIyoko, SIlenHen, SImagnification, 2)
            Case 5
                aa_PrintMainFG(e, mainShowDGV, 10, 10, SIyoko, SIlenBun, SImagnification, 2)
            Case 6
                aa_PrintMainFG(e, mainShowDGV, 10, 10, SIyoko, SIlenHai, SImagnification, 2)
            Case 7
                aa_PrintMainFG(e, mainShowDGV, 10, 10, SIyoko, SIlenBunri, SImagnification, 2)
            Case 8
                aa_PrintMainFG(e, mainShowDGV, 10, 10, SIyoko, SIlenBunno, SImagnification, 2)

        End Select
    End Sub

    '印刷の開始ごとに行数・ページ数・連番・合計を戻す（プレビュー画面の印刷ボタンからの印刷も先頭から）
    Private Sub aa_PrintBegin(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        Irow_count = 0
        Ipage_count = 1
        Irow_No = 1
        ' The totals array is recreated here as well, so a page count started by the preview does
        ' not add to a later print from the dialog.
        ReDim DOcolSum(mainShowDGV.ColumnCount - 1)
    End Sub

    ''' <summary>
    '''[機能]プレビュー ボタンクリックで実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub previewB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles previewB.Click
        ' A new dialog is created on each click, so the size and colour below are set every time.
        Dim PrePriView As New PrintPreviewDialog

        Try

            aa_PrintDiviSet() '印刷区分の設定
            Call aa_PrintKind() '印刷項目の設定

            Irow_count = 0 '行数（1行欄外）
            Ipage_count = 1 'ページ数
            Irow_No = 1 '連番


            ReDim DOcolSum(mainShowDGV.ColumnCount - 1) '合計金の値

            'プレビュー
            '印刷ドキュメントを元に印刷イベントをセット（PrintDocument.PrintPageイベント）
            AddHandler PrinDocu.PrintPage, AddressOf aa_PrintMain
            ' BeginPrint is attached only for preview, because the dialog can render the document
            ' more than once.
            AddHandler PrinDocu.BeginPrint, AddressOf aa_PrintBegin
            ' Places the dialog at the top-left of the screen at 1000 by 800 with a tinted
            ' background.
            PrePriView.Top = 0
            PrePriView.Left = 0
            PrePriView.Height = 800
            PrePriView.Width = 1000
            PrePriView.BackColor = Color.FromArgb(255, 200, 200, 255)
            PrePriView.PrintPreviewControl.InvalidatePreview()

            PrePriView.Document = PrinDocu

            '印刷処理のプレビューを実行
            PrePriView.ShowDialog()
            ' Mono のプレビュー画面は文書の PrintController を替えるので、印刷(F8)のために戻す
            PrinDocu.PrintController = New StandardPrintController
            ' Both handlers are removed so repeated clicks do not stack extra handlers that would
            ' draw each page twice.
            RemoveHandler PrinDocu.PrintPage, AddressOf aa_PrintMain
            RemoveHandler PrinDocu.BeginPrint, AddressOf aa_PrintBegin

            ' Restores the screen layout of the grid that aa_PrintKind changed for printing.
            FG_mainTitleShowIndi(Me, mainShowDGV, SHmode, False)
            FG_mainShowIndi(Me, mainShowDGV, SHmode, 2, False)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub
End Class
