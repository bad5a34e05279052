Imports System.Reflection

' 主画面の発注・入庫・出庫伝票（M1-M5, M14）を、mainF 自身のハンドラを通して動かす。
' 相手先 ID：1 調剤、2 廃棄、3 卸A、4 卸B。医薬品 ID：1 ロキソニン（100 錠の箱）、2 ムコスタ（500 錠の箱）。
Public Class MainSlipTests

    ' 卸と医薬品・パッケージをプログラムの登録ルーチンで入れる
    Private Shared Sub Seed(Optional ByVal Bmore As Boolean = False)
        ' The program's own add routines run on one stock connection; partners 3 and 4 and drugs 1
        ' and 2 of the class header come from these calls.
        Dim con = MainB.OpenNewStockCON()
        ' The command is held as Object and created by reflection, so Connection is set
        ' late-bound; the drug and package routines below share it.
        Dim cmd = Activator.CreateInstance(GetType(MainB).Assembly.GetType("System.Data.OleDb.OleDbCommand"))
        cmd.Connection = con
        InOutB.OtherAddInOut(con, New Form, "卸A", "ｵﾛｼA", 2, "", "", "", "", "", "2024/01/05", 2, False)
        InOutB.OtherAddInOut(con, New Form, "卸B", "ｵﾛｼB", 2, "", "", "", "", "", "2024/01/05", 2, False)
        ' Loxonin gets drug ID 1 at price 10.1 and a package of 100 tablets; Mucosta is drug 2
        ' with 500 per package, and later tests multiply these by box counts (6 boxes → 600
        ' tablets).
        InOutB.DrugAddInOut(con, Nothing, cmd, "ロキソニン錠60mg", "ﾛｷｿﾆﾝ", "620098801", "016", 10.1F, "", "", "2024/01/05", "1149019F1", True, 0, False)
        InOutB.PackAddInOut(con, Nothing, cmd, 1, "4987123456784", "第一", "PTP", "10", "100", "2024/01/05", False)
        InOutB.DrugAddInOut(con, Nothing, cmd, "ムコスタ錠100mg", "ﾑｺｽﾀ", "620099001", "016", 11.3F, "", "", "2024/01/05", "2329021F1", True, 0, False)
        InOutB.PackAddInOut(con, Nothing, cmd, 2, "4987123400015", "大塚", "PTP", "10", "500", "2024/01/05", False)
        If Bmore Then
            ' DR_ID 10 まで（10 は 1 と先頭が同じ）
            For i = 3 To 10
                ' For i = 10 the code is 6200990010; drug 10 alone gets the package with JAN
                ' 4987123400107 that IssueRefusesBadQuantityAndJan scans.
                InOutB.DrugAddInOut(con, Nothing, cmd, "薬" & i, "ｸｽﾘ" & i, "62009900" & i, "016", 1.0F, "", "", "2024/01/05", "", True, 0, False)
            Next
            InOutB.PackAddInOut(con, Nothing, cmd, 10, "4987123400107", "某", "PTP", "10", "100", "2024/01/05", False)
        End If
        ' 相手先画面（otherF）が登録後にするように、主画面の相手先の一覧を作り直す
        Ui(Sub() IndicateB.OtherComboSetIndi(con, mainF.FormInstance.mainOtherCO0, 0, False, 1, 1))
        MainB.CloseNewStockCON(con)
        InOutB.DrugLelationClearInOut()
    End Sub

    ' 相手先を入れて Enter（J4）
    Private Shared Sub Partner(ByVal f As mainF, ByVal name As String)
        Key(f, "mainOtherCO0_KeyPress", f.mainOtherCO0, name)
    End Sub

    ' 発注伝票を一枚（医薬品名, 梱数 の組）
    Private Shared Sub Order(ByVal f As mainF, ByVal ParamArray lines() As String)
        f.orderB.PerformClick()
        f.startB.PerformClick()
        ' Declines the proposal of short-stock drugs, so the slip holds only the given lines.
        Answers.Enqueue("No")
        Partner(f, "卸A")
        ' lines holds name and box-count pairs, so an odd-length array would index past the end.
        For i = 0 To lines.Length - 1 Step 2
            Key(f, "MaindrugCO_KeyPress", f.mainDrugCO0, lines(i))
            Key(f, "mainNumberT_KeyPress", f.mainNumberT, lines(i + 1))
        Next
        ' Saves the slip; cancelB then returns the screen to idle for the next slip.
        f.syuryouB.PerformClick()
        f.cancelB.PerformClick()
    End Sub

    ' 入庫の一行（医薬品名 Enter、Lot、使用期限、適正在庫数、単価、数量 Enter）
    Private Shared Sub Line(ByVal f As mainF, ByVal drug As String, ByVal lot As String, ByVal period As String, ByVal price As String, ByVal number As String)
        Key(f, "MaindrugCO_KeyPress", f.mainDrugCO0, drug)
        Key(f, "mainLotT_KeyPress", f.mainLotT, lot)
        Key(f, "mainPeriodT_KeyPress", f.mainPeriodT, period)
        ' The optimal-stock field is typed only when it comes up empty, and then always 500, the
        ' value OrderSlipIsSaved later sees in its grid.
        If f.mainRegulaT.Text = "" Then Key(f, "mainRegulaT_KeyPress", f.mainRegulaT, "500")
        Key(f, "mainPriceT_KeyPress", f.mainPriceT, price)
        Key(f, "mainNumberT_KeyPress", f.mainNumberT, number)
    End Sub

    ' 入庫伝票を一枚（梱包品、未入庫注文品リストは出さない）
    Private Shared Sub Receipt(ByVal f As mainF, ByVal drug As String, ByVal lot As String, ByVal period As String, ByVal number As String, Optional ByVal other As String = "卸A")
        f.enterB.PerformClick()
        f.startB.PerformClick()
        ' Declines the list of unreceived order lines; the Clear after Partner drops the answer if
        ' no question was asked, so it cannot answer a later dialog.
        Answers.Enqueue("No")
        Partner(f, other)
        Answers.Clear()
        ' Unit price 1000 per box.
        Line(f, drug, lot, period, "1000", number)
        f.syuryouB.PerformClick()
        f.cancelB.PerformClick()
    End Sub

    ' 出庫を始めて相手先を選ぶ
    Private Shared Sub Issue(ByVal f As mainF, ByVal other As String)
        f.outB.PerformClick()
        f.startB.PerformClick()
        Partner(f, other)
    End Sub

    ' グリッドの一行をセルの値で（"|" 区切り）
    Private Shared Function Row(ByVal g As DataGridView, ByVal r As Integer) As String
        ' Null cells join as empty strings, so a blank cell shows as two bars side by side.
        Return String.Join("|", g.Rows(r).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))
    End Function

    ' 在庫データベースを引いて各行を "," 区切り、行は ";" 区切りで
    Private Shared Function Q(ByVal sql As String) As String
        Return String.Join(";", Rows("Stock.mdb", sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    ' 一覧のセルを書き換える（編集を終えてフォーカスが離れる）
    Private Shared Sub Cell(ByVal f As mainF, ByVal g As DataGridView, ByVal r As Integer, ByVal c As Integer, ByVal value As String)
        g.CurrentCell = g.Item(c, r)
        g.CurrentCell.Value = value
        ' The grid decides which LostFocus handler runs, the detail grid's or the open-order
        ' grid's; firing it stands in for the focus leaving the edit box.
        Fire(f, If(g Is f.mainShowDGV, "mainShowDGV_TextBox_LostFocus", "indicateDGV_TextBox_LostFocus"), Nothing, EventArgs.Empty)
    End Sub

    ' 明細の行をクリックして 削除(F6)
    Private Shared Sub DeleteRow(ByVal f As mainF, ByVal r As Integer)
        f.mainShowDGV.CurrentCell = f.mainShowDGV.Item(1, r)
        ' The MouseUp selects the clicked row, and delB then deletes the selected line.
        Fire(f, "mainShowDGV_MouseUp", f.mainShowDGV, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        f.delB.PerformClick()
    End Sub

    ''' <summary>M1：卸の在庫不足品の提案に一行足して発注を保存する。</summary>
    <Fact>
    Public Sub OrderSlipIsSaved()
        Dim f = FreshMain()
        Seed()
        Ui(Sub()
               ' Stock starts at 2 boxes × 100 = 200 Loxonin tablets.
               Receipt(f, "ロキソニン", "L1", "2035/6", "2")
               f.orderB.PerformClick()
               Assert.Equal("IxteNo8_2 [ 発注 ]", f.Text)
               f.startB.PerformClick()
               ' Accepting the short-stock proposal lists Loxonin before any drug is typed.
               Answers.Enqueue("Yes")
               Partner(f, "卸A")
               Assert.Equal("1-仕入", f.mainDiviCO.Text)
               Key(f, "MaindrugCO_KeyPress", f.mainDrugCO0, "ムコスタ")
               Assert.Equal("1-梱包品", f.mainStateCO.Text)
               Assert.Equal("4987123400015", f.mainJanT.Text)
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "4")
               Assert.Equal(13, f.mainShowDGV.ColumnCount)
               ' The proposed line: 2 boxes, current stock 200 and optimal stock 500 from Line;
               ' Mucosta has neither, so both read 0.
               Assert.Equal("1|ロキソニン錠60mg||10.1|錠|4987123456784|PTP|10|100|第一|2|200|500", Row(f.mainShowDGV, 0))
               Assert.Equal("2|ムコスタ錠100mg||11.3|錠|4987123400015|PTP|10|500|大塚|4|0|0", Row(f.mainShowDGV, 1))
               f.syuryouB.PerformClick()
               ' After saving, the cancel button turns into end-of-process and save is disabled.
               Assert.Equal("処理終了(F7)", f.cancelB.Text)
               Assert.False(f.syuryouB.Enabled)
           End Sub)
        Assert.Contains("卸A 様に関する、在庫不足医薬品を表示しますか?", Messages)
        ' One order for partner 3 (wholesaler A) in division 1.
        Assert.Equal("1,3,1", Q("SELECT OR_ID,OR_co_ID,OR_division FROM orders"))
        Assert.Equal("1,1,1,1,2,0;1,2,1,2,4,0", Q("SELECT ORD_or_ID,ORD_dr_ID,ORD_state,ORD_pa_ID,ORD_number,ORD_flug FROM orderDrs"))
        ' Ordering changes no stock: only the received Loxonin has a stock row.
        Assert.Equal("1,200", Q("SELECT ST_dr_ID,ST_number FROM stocks"))
    End Sub

    ''' <summary>M2：未入庫注文品リストから、一行を 0 にして 決定、残りを一部だけ入庫する。</summary>
    <Fact>
    Public Sub ReceiptAgainstOpenOrders()
        Dim f = FreshMain()
        Seed()
        Ui(Sub()
               Order(f, "ロキソニン", "10", "ムコスタ", "4")
               f.enterB.PerformClick()
               f.startB.PerformClick()
               ' Accepting the open-order list fills indicateDGV with both order lines.
               Answers.Enqueue("Yes")
               Partner(f, "卸A")
               Assert.Equal("2-掛買", f.PayMethodCO.Text)
               Dim g = f.indicateDGV
               Assert.Equal(2, g.RowCount)
               Assert.True(f.decisionB.Enabled)
               ' The row order of the open-order grid is not assumed, so m finds the Mucosta row.
               Dim m = If(CStr(g.Item(3, 0).Value) = "ムコスタ錠100mg", 0, 1)
               ' Column 14 is the quantity; 0 leaves Mucosta out of the slip while its order line
               ' stays open.
               Cell(f, g, m, 14, "0")
               Cell(f, g, 1 - m, 11, "L7")
               Cell(f, g, 1 - m, 12, "2028/1")
               Cell(f, g, 1 - m, 13, "900")
               Cell(f, g, 1 - m, 14, "6")
               f.decisionB.PerformClick()
               Assert.Equal(1, f.mainShowDGV.RowCount)
               ' 900 × 6 = 5400, plus 432 tax makes 5832; 6060 is 10.1 × 600 tablets, and 3.76 is
               ' (6060 − 5832) / 6060 in percent.
               Assert.Equal("1|ロキソニン錠60mg||10.1|錠|PTP|100|第一|L7|2028/01|900|6|5400|432|5832|6060|3.76", Row(f.mainShowDGV, 0))
               Assert.Equal("5,832", f.mainSumL.Text)
               f.syuryouB.PerformClick()
           End Sub)
        Assert.Equal("3,1,2", Q("SELECT EN_co_ID,EN_division,EN_pay FROM enters"))
        ' END_gross 600 is 6 boxes × 100 tablets.
        Assert.Equal("1,1,1,L7,2028/01,900,6,5832,600", Q("SELECT END_dr_ID,END_state,END_pa_ID,END_lot,END_period,END_price,END_number,END_amount,END_gross FROM enterDrs"))
        Assert.Equal("1,0,600", Q("SELECT ST_dr_ID,ST_regulations,ST_number FROM stocks"))
        ' Loxonin's order line stays open with 10 − 6 = 4 left; Mucosta's stays open with no
        ' remainder recorded.
        Assert.Equal("1,0,4;2,0,", Q("SELECT ORD_dr_ID,ORD_flug,ORD_recerve FROM orderDrs ORDER BY ORD_dr_ID"))
    End Sub

    ''' <summary>M3：調剤で二つのロットから、卸へ一つのロットを返品、期限切れのロットを廃棄。</summary>
    <Fact>
    Public Sub IssueReturnAndDisposal()
        Dim f = FreshMain()
        Seed()
        Ui(Sub()
               ' Lot L1 holds 200 tablets; lot L0 holds 100 and is already expired.
               Receipt(f, "ロキソニン", "L1", "2035/6", "2")
               Receipt(f, "ロキソニン", "L0", "2020/1", "1")
               ' 調剤：期限の早いロットが自動で選ばれ、錠で出す
               Issue(f, "調剤")
               Assert.Equal("1-調剤", f.mainDiviCO.Text)
               Assert.Equal("2-非梱包品", f.mainStateCO.Text)
               Key(f, "MaindrugCO_KeyPress", f.mainDrugCO0, "ロキソニン")
               ' The earlier-expiring lot L0 is picked even though its date has passed.
               Assert.Equal("L0|2020/01|10.1", f.mainLotT.Text & "|" & f.mainPeriodT.Text & "|" & f.mainPriceT.Text)
               ' 150 tablets exceed L0's 100, and the final lot figures show the other 50 taken
               ' from L1; 150 × 10.1 = 1515.
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "150")
               Assert.Equal("1,515", f.mainSumL.Text)
               f.syuryouB.PerformClick()
               f.cancelB.PerformClick()
               ' 返品：この卸のロットを選び、箱で出す（在庫を超える数は断られる）
               Issue(f, "卸A")
               Assert.Equal("3-返品", f.mainDiviCO.Text)
               Assert.Equal("1-梱包品", f.mainStateCO.Text)
               Key(f, "MaindrugCO_KeyPress", f.mainDrugCO0, "ロキソニン")
               ' Only the lot received from this wholesaler is offered.
               Assert.Equal(1, f.mainPackCO.Items.Count)
               Assert.Equal("L1|1000|個", f.mainLotT.Text & "|" & f.mainPriceT.Text & "|" & f.taniL.Text)
               ' Two boxes need 200 tablets, but L1 has only 150 left, so the quantity is refused.
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "2")
               Assert.Contains("数量が在庫量を超えています。", Messages)
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "1")
               ' 1000 + 80 tax = 1080; 1010 is 10.1 × 100, and -6.93 is (1010 − 1080) / 1010 in
               ' percent.
               Assert.Equal("1|ロキソニン錠60mg||10.1|錠|PTP|100|第一|L1|2035/06|1000|1|1000|80|1080|1010|-6.93", Row(f.mainShowDGV, 0))
               f.syuryouB.PerformClick()
               f.cancelB.PerformClick()
               ' 廃棄：期限切れのロットの一覧をそのまま保存
               Receipt(f, "ロキソニン", "L9", "2020/3", "1")
               f.outB.PerformClick()
               f.startB.PerformClick()
               Answers.Enqueue("Yes")
               Partner(f, "廃棄")
               Assert.Equal("4-廃棄", f.mainDiviCO.Text)
               ' L0 is used up, so only L9 is listed, with 100 tablets.
               Assert.Equal(1, f.mainShowDGV.RowCount)
               Assert.Equal("L9|100", f.mainShowDGV.Item(8, 0).Value & "|" & f.mainShowDGV.Item(11, 0).Value)
               f.syuryouB.PerformClick()
           End Sub)
        Assert.Contains("使用期限が経過した医薬品を表示しますか?", Messages)
        Assert.Equal("1,1,2,1,L0,150,1515;3,3,1,1,L1,1,1080;2,4,2,1,L9,100,1000",
                     Q("SELECT OU_co_ID,OU_division,OUD_state,OUD_pa_ID,OUD_lot,OUD_number,OUD_amount FROM outs,outDrs WHERE OU_ID=OUD_ou_ID ORDER BY OUD_ID"))
        ' L1 keeps 200 − 50 − 100 = 50 and is marked as returned; L0 and L9 are at 0, and L9 is
        ' marked as disposed.
        Assert.Equal("L1,50,返;L0,0,;L9,0,廃", Q("SELECT END_lot,END_gross,END_recerve FROM enterDrs ORDER BY END_ID"))
        Assert.Equal("50", Q("SELECT ST_number FROM stocks"))
    End Sub

    ''' <summary>M4：13 桁の JAN と GS1（ロット・使用期限入り）で入庫の明細を埋める。</summary>
    <Fact>
    Public Sub BarcodeFillsTheLine()
        Dim f = FreshMain()
        Seed()
        Ui(Sub()
               f.enterB.PerformClick()
               f.startB.PerformClick()
               Partner(f, "卸A")
               ' A 13-digit JAN picks both the drug and its package.
               Key(f, "mainJanT_KeyPress", f.mainJanT, "4987123456784")
               Assert.Equal("ロキソニン錠60mg", f.mainDrugCO0.Text)
               ' 一覧の行は Shift-JIS のバイト数で揃える（全角の「第一」は 4 バイト、残り 11 桁を空白で埋める）
               Assert.Equal("4987123456784  |PTP       |     100|第一" & Space(11), f.mainPackCO.Text)
               Key(f, "mainLotT_KeyPress", f.mainLotT, "L1")
               Key(f, "mainPeriodT_KeyPress", f.mainPeriodT, "2030/1")
               Key(f, "mainRegulaT_KeyPress", f.mainRegulaT, "5")
               Key(f, "mainPriceT_KeyPress", f.mainPriceT, "1000")
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "1")
               ' GS1 application identifiers: (01) is the 14-digit trade item number, (17) the
               ' expiry as YYMMDD and (10) the lot; the JAN field then shows Mucosta's registered
               ' 13-digit JAN.
               Key(f, "mainJanT_KeyPress", f.mainJanT, "(01)14987123400012(17)290630(10)AB12")
               Assert.Equal("ムコスタ錠100mg|4987123400015|AB12|2029/06", f.mainDrugCO0.Text & "|" & f.mainJanT.Text & "|" & f.mainLotT.Text & "|" & f.mainPeriodT.Text)
               Key(f, "mainRegulaT_KeyPress", f.mainRegulaT, "5")
               Key(f, "mainPriceT_KeyPress", f.mainPriceT, "2000")
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "2")
               f.syuryouB.PerformClick()
           End Sub)
        ' END_gross counts tablets: 1 × 100 and 2 × 500.
        Assert.Equal("1,1,L1,2030/01,1,100;2,2,AB12,2029/06,2,1000", Q("SELECT END_dr_ID,END_pa_ID,END_lot,END_period,END_number,END_gross FROM enterDrs"))
    End Sub

    ''' <summary>M5：保存できない行は 削除 で除き、数量をグリッドで直して保存する。最後の行を消すと総計も消える。</summary>
    <Fact>
    Public Sub CorrectAndDeleteLines()
        Dim f = FreshMain()
        Seed()
        Ui(Sub()
               f.enterB.PerformClick()
               f.startB.PerformClick()
               Partner(f, "卸A")
               Line(f, "ロキソニン", "L1", "2030/1", "1000", "2")
               ' 1000 × 2 = 2000, plus 160 tax.
               Assert.Equal("2,160", f.mainSumL.Text)
               DeleteRow(f, 0)
               Assert.Equal(0, f.mainShowDGV.RowCount)
               Assert.Equal("", f.mainSumL.Text)
               ' 医薬品なしの行は保存に失敗し、伝票は入力中のまま
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "1")
               Assert.Contains("医薬品データが読み込めませんでした。", Messages)
               f.syuryouB.PerformClick()
               ' The cancel button keeps its cancel label and save stays enabled, so the slip is
               ' still open.
               Assert.Equal("取消(F7)", f.cancelB.Text)
               Assert.True(f.syuryouB.Enabled)
               ' Removes the drugless line before the real lines are entered.
               DeleteRow(f, 0)
               Line(f, "ロキソニン", "L1", "2030/1", "1000", "2")
               Line(f, "ムコスタ", "M1", "2030/2", "2000", "1")
               ' Row 0 (Loxonin) goes from 2 to 3 boxes: 3000, 240 and 3240; with Mucosta's 2160
               ' the total is 5400.
               Cell(f, f.mainShowDGV, 0, 11, "3")
               Assert.Equal("3000|240|3240", String.Join("|", {12, 13, 14}.Select(Function(c) f.mainShowDGV.Item(c, 0).Value)))
               Assert.Equal("5,400", f.mainSumL.Text)
               DeleteRow(f, 1)
               Assert.Equal(1, f.mainShowDGV.RowCount)
               Assert.Equal("3,240", f.mainSumL.Text)
               f.syuryouB.PerformClick()
               Assert.Equal("処理終了(F7)", f.cancelB.Text)
           End Sub)
        Assert.Equal("1", Q("SELECT COUNT(*) FROM enters"))
        ' 3 boxes × 100 = 300 tablets.
        Assert.Equal("1,3,3240,300", Q("SELECT END_dr_ID,END_number,END_amount,END_gross FROM enterDrs"))
        Assert.Equal("300", Q("SELECT ST_number FROM stocks"))
    End Sub

    ''' <summary>M14：取消(F7) で何も保存せず待機に戻る。閉じる時は入力中なら二度聞く。</summary>
    <Fact>
    Public Sub CancelAndCloseTheProgram()
        Dim f = FreshMain()
        Seed()
        Ui(Sub()
               f.enterB.PerformClick()
               f.startB.PerformClick()
               Partner(f, "卸A")
               Line(f, "ロキソニン", "L1", "2030/1", "1000", "2")
               f.cancelB.PerformClick()
               Assert.Equal("IxteNo8_2", f.Text)
               Assert.Equal(0, DisposeB.IdispSuu)
               ' After cancel the grid holds only one blank row.
               Assert.Equal("", Row(f.mainShowDGV, 0))
               Assert.Equal("||", f.mainOtherCO0.Text & "|" & f.mainDrugCO0.Text & "|" & f.mainSumL.Text)
               Assert.True(f.orderB.Enabled AndAlso f.enterB.Enabled AndAlso f.outB.Enabled)
               Assert.False(f.startB.Enabled OrElse f.cancelB.Enabled)
               f.enterB.PerformClick()
               f.startB.PerformClick()
               Partner(f, "卸A")
               Line(f, "ロキソニン", "L1", "2030/1", "1000", "2")
               Messages.Clear()
               ' First Close: Yes to exit, then No to leaving unsaved data, so the form stays
               ' open.
               Answers.Enqueue("Yes") : Answers.Enqueue("No")
               f.Close()
               Assert.False(f.IsDisposed)
               ' Second Close: Yes to both questions, so the form is disposed.
               Answers.Enqueue("Yes") : Answers.Enqueue("Yes")
               f.Close()
               Assert.True(f.IsDisposed)
           End Sub)
        ' Distinct folds the questions repeated by the two Close calls.
        Assert.Equal({"アプリケーションを終了しますか ?", "保存していないデータがあります。保存しないで終了しますか ?"}, Messages.Distinct())
        Assert.Equal("0", Q("SELECT COUNT(*) FROM enters"))
    End Sub

    ''' <summary>注文の一部入庫：注文二行にまたがる入庫は前の行を閉じ、後の行に残りを残す。</summary>
    <Fact>
    Public Sub ReceiptSpanningTwoOrderLines()
        Dim f = FreshMain()
        Seed()
        Ui(Sub()
               Order(f, "ロキソニン", "10")
               Order(f, "ロキソニン", "10")
               ' 15 boxes close the first 10-box line and leave 5 on the second, even though the
               ' open-order list was declined.
               Receipt(f, "ロキソニン", "L1", "2035/6", "15")
               Assert.Equal("1,1,;2,0,5", Q("SELECT ORD_ID,ORD_flug,ORD_recerve FROM orderDrs"))
               Receipt(f, "ロキソニン", "L2", "2035/6", "5")
           End Sub)
        Assert.Equal("1,1,;2,1,", Q("SELECT ORD_ID,ORD_flug,ORD_recerve FROM orderDrs"))
        ' 20 boxes × 100 tablets.
        Assert.Equal("2000", Q("SELECT ST_number FROM stocks"))
    End Sub

    ''' <summary>出庫の数量と JAN の確かめ：空・数字以外・在庫超えは断り、32767 を超える数は通す。知らない JAN、他の卸の品の返品は断る。</summary>
    <Fact>
    Public Sub IssueRefusesBadQuantityAndJan()
        Dim f = FreshMain()
        Seed(True)
        Ui(Sub()
               ' Drug 10's lot K1 comes from wholesaler A; Loxonin's 500 boxes, 50000 tablets,
               ' come from wholesaler B.
               Receipt(f, "薬10", "K1", "2035/6", "1")
               Receipt(f, "ロキソニン", "L1", "2035/6", "500", "卸B")
               Issue(f, "調剤")
               Key(f, "MaindrugCO_KeyPress", f.mainDrugCO0, "ロキソニン")
               Messages.Clear()
               ' An empty quantity is ignored without a message.
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "")
               Assert.Empty(Messages)
               ' 4O holds a letter O, so it is not numeric; 60000 then exceeds the 50000 in stock.
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "4O")
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "60000")
               Assert.Equal({"数字以外のデータが入力されているか、数量が入力範囲を超えています。", "数量が在庫量を超えています。"}, Messages)
               Assert.Equal(0, DisposeB.IdispSuu)
               ' 40000 is above 32767 but within stock, and it is accepted.
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "40000")
               Assert.Equal("40000", f.mainShowDGV.Item(11, 0).Value)
               Key(f, "mainJanT_KeyPress", f.mainJanT, "4900000000003")
               Assert.Equal("JANコードが登録されていません。", Messages.Last())
               ' An unknown JAN is cleared from the field.
               Assert.Equal("", f.mainJanT.Text)
               f.cancelB.PerformClick()
               Issue(f, "卸A")
               ' Loxonin was received from wholesaler B, so returning it to A is refused.
               Key(f, "mainJanT_KeyPress", f.mainJanT, "4987123456784")
               Assert.Equal("在庫していないか、他の卸から入荷した医薬品です。", Messages.Last())
               Key(f, "mainJanT_KeyPress", f.mainJanT, "4987123400107")
               ' Drug 10's JAN fills its own lot K1, not anything of drug 1, whose ID starts with
               ' the same digit.
               Assert.Equal("K1", f.mainLotT.Text)
           End Sub)
    End Sub

    ''' <summary>発注に基本医薬品マスタの新しい医薬品を二度：二度目は登録済みの同じ医薬品・パッケージに付く（最後に登録したものではない）。</summary>
    <Fact>
    Public Sub OrderTakesNewMasterDrugOnce()
        Dim f = FreshMain()
        Seed()
        Ui(Sub()
               ' Creates the master databases and adds two drugs, each with one package.
               MainB.MAKE_RESE_DB(InitialB.SreseDB_De)
               MainB.MAKE_HOT_DB(InitialB.SmedisDB_De)
               Dim rc = MainB.OpenNewReseCON(), mc = MainB.OpenNewMedisCON()
               For Each d In {New String() {"610443001", "アムロジン錠５ｍｇ", "ｱﾑﾛｼﾞﾝ", "4987000000011"}, New String() {"612320001", "ガスター錠１０ｍｇ", "ｶﾞｽﾀｰ", "4987000000028"}}
                   ' The rows are 34 and 25 empty fields; only the indexes set here are filled,
                   ' with the name given in full-width form.
                   Dim r = Enumerable.Repeat("", 34).ToArray(), h = Enumerable.Repeat("", 25).ToArray()
                   r(2) = d(0) : r(4) = d(1) : r(6) = d(2) : r(7) = "016" : r(11) = "15.2"
                   InOutB.ReseAddInOut(rc, r)
                   h(0) = d(0) : h(5) = d(3) : h(8) = d(0) : h(10) = d(1) : h(11) = d(1) : h(12) = d(1) : h(14) = "PTP" : h(15) = "10" : h(17) = "100"
                   InOutB.HotAddInOut(mc, h)
               Next
               MainB.CloseNewReseCON(rc)
               MainB.CloseNewMedisCON(mc)
               f.orderB.PerformClick()
               f.startB.PerformClick()
               Answers.Enqueue("No")
               Partner(f, "卸A")
               ' Each drug not yet registered asks to be added and is answered Yes; Amlodin comes
               ' twice.
               For Each n In {"アムロジン", "ガスター", "アムロジン"}
                   Answers.Enqueue("Yes")
                   Key(f, "MaindrugCO_KeyPress", f.mainDrugCO0, n)
                   Key(f, "mainNumberT_KeyPress", f.mainNumberT, "1")
               Next
               f.syuryouB.PerformClick()
           End Sub)
        ' The second add of Amlodin fails; its name shows with a half-width 5mg.
        Assert.Contains("アムロジン錠5mgの追加に失敗しました。", Messages)
        ' Only DR_ID 3 and 4 were added, each with one package.
        Assert.Equal("3,アムロジン錠5mg,3,4987000000011;4,ガスター錠10mg,4,4987000000028", Q("SELECT DR_ID,DR_name,PA_ID,PA_jan FROM drugs,packings WHERE PA_dr_ID=DR_ID AND DR_ID>2"))
        ' The third line points back to 3,3, not to the latest registered 4,4.
        Assert.Equal("3,3;4,4;3,3", Q("SELECT ORD_dr_ID,ORD_pa_ID FROM orderDrs"))
    End Sub
End Class
