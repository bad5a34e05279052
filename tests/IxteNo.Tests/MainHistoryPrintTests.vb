Imports System.Drawing.Printing
Imports System.Reflection

' 主画面の履歴参照・印刷・プレビュー・csv出力・不足品／不動品・医薬品マスタとの同期（M6-M11）
Public Class MainHistoryPrintTests

    Friend Shared Function Field(ByVal f As mainF, ByVal name As String) As Object
        ' The private instance field is read by reflection. A wrong name makes GetField return
        ' Nothing, and the call to GetValue then throws.
        Return GetType(mainF).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    Friend Shared Function Cells(ByVal g As DataGridView, ByVal col As Integer) As String()
        ' FormattedValue is used so that values compare as the grid shows them.
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(col).FormattedValue)).ToArray()
    End Function

    ' 卸A・薬局B と医薬品2品（包装つき）をプログラムの登録の関数で作り、主画面の相手先一覧を作り直す
    Friend Shared Sub Seed(ByVal f As mainF)
        ' Seed opens its own stock connection and closes it at the end. The packings refer to drug
        ' IDs 1 and 2, so they rely on the two drugs being the first rows in the empty database
        ' FreshMain leaves.
        Dim con = MainB.OpenNewStockCON()
        Dim cmd As Object = Activator.CreateInstance(GetType(MainB).Assembly.GetType("System.Data.OleDb.OleDbCommand"))
        cmd.Connection = con
        InOutB.OtherAddInOut(con, f, "卸A", "ｵﾛｼA", 2, "03-1111", "100-0001", "東京都千代田区1", "", "", "2024/01/05", 2, True)
        InOutB.OtherAddInOut(con, f, "薬局B", "ﾔｯｷｮｸB", 3, "03-2222", "100-0002", "東京都千代田区2", "", "", "2024/01/05", 1, True)
        InOutB.DrugAddInOut(con, Nothing, cmd, "ロキソニン錠60mg", "ﾛｷｿﾆﾝ", "620098801", "007", 10.1F, "", "00000000000001", "2024/01/05", "1149019F1560", True, 0, True)
        InOutB.DrugAddInOut(con, Nothing, cmd, "ムコスタ錠100mg", "ﾑｺｽﾀ", "620099001", "007", 11.4F, "", "00000000000001", "2024/01/05", "2329021F1021", True, 0, True)
        InOutB.PackAddInOut(con, Nothing, cmd, 1, "4987123456789", "第一", "PTP", "10", "100", "2024/01/05", False)
        InOutB.PackAddInOut(con, Nothing, cmd, 2, "4987123456796", "大塚", "PTP", "10", "100", "2024/01/05", False)
        IndicateB.OtherComboSetIndi(con, f.mainOtherCO0, 0, False, 1, 1, "")
        MainB.CloseNewStockCON(con)
    End Sub

    ' 主画面で伝票を1枚入力して保存する（mode 1 発注 2 入庫 3 出庫）。lines は 医薬品名, 数量 の順。
    ' 入庫は Lot・使用期限 2030/12・単価 1000・適正在庫 250。day は年月日、state は状態
    Friend Shared Sub Slip(ByVal f As mainF, ByVal mode As Integer, ByVal partner As String, ByVal lines() As String,
                           Optional ByVal day As String = Nothing, Optional ByVal state As String = Nothing)
        ' mode indexes the array of button names, so 1, 2 and 3 pick orderB, enterB and outB, and
        ' index 0 is never used. Controls.Find searches nested containers too.
        CType(f.Controls.Find({"", "orderB", "enterB", "outB"}(mode), True)(0), Button).PerformClick()
        f.startB.PerformClick()
        If day IsNot Nothing Then f.mainDateT.Text = day
        ' The answer is queued before the partner is picked, so it is the first one available for
        ' the message box that the order mode shows.
        If mode = 1 Then Answers.Enqueue("No") '在庫不足医薬品は表示しない
        Pick(f, f.mainOtherCO0, "mainOtherCO_SelectionChangeCommitted", partner)
        If state IsNot Nothing Then f.mainStateCO.Text = state
        ' lines holds name and quantity pairs, so the loop steps by 2. For
        ' {"ロキソニン","2","ムコスタ","3"}, i is 0 and then 2, which gives lots L0 and L2.
        For i = 0 To lines.Length - 1 Step 2
            Pick(f, f.mainDrugCO0, "MaindrugCO_SelectionChangeCommitted", lines(i))
            If mode = 2 Then
                Key(f, "mainLotT_KeyPress", f.mainLotT, "L" & i)
                Key(f, "mainPeriodT_KeyPress", f.mainPeriodT, "2030/12")
                Key(f, "mainPriceT_KeyPress", f.mainPriceT, "1000")
                ' The proper stock value is set directly, with no KeyPress, unlike the other
                ' fields.
                f.mainRegulaT.Text = "250"
            End If
            Key(f, "mainNumberT_KeyPress", f.mainNumberT, lines(i + 1))
        Next
        f.syuryouB.PerformClick()
    End Sub

    ' 厚労省マスタ（Rese.mdb）を作り、(請求コード, 名称, カナ, 薬価, 基準コード) の行を入れる
    Friend Shared Sub Master(ByVal ParamArray rows()() As String)
        ' Rese.mdb is made at the program's configured path, and each row is then written through
        ' ReseAddInOut.
        MainB.MAKE_RESE_DB(InitialB.SreseDB_De)
        Dim con = MainB.OpenNewReseCON()
        For Each r In rows
            ' d has 34 slots laid out like a master file line (compare ReseLines in BasisTests): 2
            ' code, 4 name, 6 kana, 7 fixed at 1, 11 price, 31 standard code. All other slots stay
            ' Nothing.
            Dim d(33) As String
            d(2) = r(0) : d(4) = r(1) : d(6) = r(2) : d(7) = "1" : d(11) = r(3) : d(31) = r(4)
            InOutB.ReseAddInOut(con, d)
        Next
        MainB.CloseNewReseCON(con)
    End Sub

    ' 履歴参照の一覧の行をクリックして伝票を開く（参照しますか? に はい）
    Private Shared Sub Reopen(ByVal f As mainF, ByVal row As Integer)
        ' The current cell is set by hand because Fire calls the handler directly and no real
        ' click moves the selection.
        f.indicateDGV.CurrentCell = f.indicateDGV(0, row)
        Answers.Enqueue("Yes")
        Fire(f, "indicateDGV_CellClick", f.indicateDGV, New DataGridViewCellEventArgs(0, row))
    End Sub

    ' 帳票を選んで印刷(F8)。プリンタの代わりにプレビュー用のコントローラーで受け、1ページの画像を返す
    Private Shared Function Print(ByVal f As mainF, ByVal rb As RadioButton) As Image
        rb.Checked = True
        ' PreviewPrintController keeps the pages as images in memory. Assert.Single then requires
        ' that exactly one page was printed.
        Dim pc As New PreviewPrintController
        MainB.PrinDocu.PrintController = pc
        f.printB.PerformClick()
        Return Assert.Single(pc.GetPreviewPageInfo()).Image
    End Function

    ' 印刷した列の合計（aa_PrintMain が集める DOcolSum）
    Private Shared Function Sums(ByVal f As mainF, ByVal ParamArray cols() As Integer) As Double()
        Dim d = CType(Field(f, "DOcolSum"), Double())
        Return cols.Select(Function(c) d(c)).ToArray()
    End Function

    ''' <summary>
    ''' The dark pixels (brightness under 0.5) are collected row by row from the top down to yEnd,
    ''' or over the whole image when yEnd is negative. The fixed order lets two images be compared
    ''' with Assert.Equal.
    ''' </summary>
    Private Shared Function Ink(ByVal img As Image, Optional ByVal yEnd As Integer = -1) As List(Of Point)
        Dim b = CType(img, Bitmap)
        Ink = New List(Of Point)
        For y = 0 To If(yEnd < 0, b.Height - 1, yEnd)
            For x = 0 To b.Width - 1
                If b.GetPixel(x, y).GetBrightness() < 0.5 Then Ink.Add(New Point(x, y))
            Next
        Next
    End Function

    ' 表題だけを aa_PrintMainFG と同じ位置・字体で描き、その黒い点がすべてページでも黒いこと
    Private Shared Sub AssertTitle(ByVal f As mainF, ByVal page As Image, ByVal title As String)
        Dim bai = PrintB.SImagnification
        ' The reference title is drawn on a blank bitmap of the page's size, in millimetres and at
        ' scale bai. Only its top quarter is scanned, so extra ink on the page is allowed, but a
        ' missing or shifted title fails.
        Using bmp As New Bitmap(page.Width, page.Height), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.PageUnit = GraphicsUnit.Millimeter
            Dim font As New Font("ＭＳ Ｐゴシック", CInt(20 * bai), FontStyle.Bold)
            Dim e As New PrintPageEventArgs(g, Rectangle.Empty, Rectangle.Empty, MainB.PrinDocu.DefaultPageSettings)
            g.DrawString(title, font, Brushes.Black, PrintB.CenterX(e, title, font, 10 * bai, CSng(Field(f, "SIyoko")) * bai), CInt(10 * bai))
            Dim pg = CType(page, Bitmap)
            Dim dots = Ink(bmp, bmp.Height \ 4)
            Assert.NotEmpty(dots)
            Assert.All(dots, Sub(p) Assert.True(pg.GetPixel(p.X, p.Y).GetBrightness() < 0.5, title))
        End Using
    End Sub

    ' M6：履歴参照で伝票の行が新しい順に出る。行から伝票を開き、削除(F6)で伝票と在庫が戻る
    <Fact>
    Public Sub HistoryReopensAndDeletesSlip()
        Dim f = FreshMain()
        Ui(Sub()
               Seed(f)
               ' Slip 1 has two lines and slip 2 has one. History lists the newest slip first, and
               ' slip 1's lines are in furigana order, so row 2 is slip 1's ロキソニン line.
               Slip(f, 2, "卸A", {"ロキソニン", "2", "ムコスタ", "3"})
               f.cancelB.PerformClick()
               Slip(f, 2, "卸A", {"ムコスタ", "5"})
               f.cancelB.PerformClick()
               f.enterB.PerformClick()
               f.historyB.PerformClick()
               Assert.Equal({"ムコスタ錠100mg", "ムコスタ錠100mg", "ロキソニン錠60mg"}, Cells(f.indicateDGV, 3))
               Reopen(f, 2)
               Assert.Contains("No 1 の入庫データを参照しますか?", Messages.Last())
               Assert.Equal({"ムコスタ錠100mg", "ロキソニン錠60mg"}, Cells(f.mainShowDGV, 1)) 'ふりがな順
               ' The total is (2 + 3) × 1000 = 5000 plus 8% tax of 400, shown with a thousands
               ' separator.
               Assert.Equal("5,400", f.mainSumL.Text)
               Assert.True(f.delB.Enabled)
               Answers.Enqueue("Yes")
               f.delB.PerformClick()
               Assert.Equal(0, MainB.SHmode)
               Assert.Equal({""}, Cells(f.mainShowDGV, 0)) '表は空の1行
           End Sub)
        ' Only slip 2 remains. Each unit entered counts 100 in ST_number, so ロキソニン drops to 0 and
        ' ムコスタ keeps 5 × 100 = 500.
        Assert.Equal(2L, Rows("Stock.mdb", "SELECT EN_ID FROM enters").Rows.Cast(Of DataRow).Single()(0))
        Assert.Equal({0.0, 500.0}, Rows("Stock.mdb", "SELECT ST_number FROM stocks ORDER BY ST_dr_ID").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
    End Sub

    ' 参照した伝票の後に開始(F4)して入れた行を削除(F6)しても、参照した伝票は消えない
    <Fact>
    Public Sub DeletingNewLineAfterReopenKeepsSavedSlip()
        Dim f = FreshMain()
        Ui(Sub()
               Seed(f)
               Slip(f, 2, "卸A", {"ロキソニン", "2"})
               f.cancelB.PerformClick()
               f.enterB.PerformClick()
               f.historyB.PerformClick()
               Reopen(f, 0)
               ' F4 starts a new slip after the reopened slip 1. The line entered there is
               ' selected with a simulated left mouse-up and then deleted, leaving the grid empty.
               f.startB.PerformClick()
               Pick(f, f.mainOtherCO0, "mainOtherCO_SelectionChangeCommitted", "卸A")
               Pick(f, f.mainDrugCO0, "MaindrugCO_SelectionChangeCommitted", "ムコスタ")
               Key(f, "mainLotT_KeyPress", f.mainLotT, "X")
               Key(f, "mainPeriodT_KeyPress", f.mainPeriodT, "2030/12")
               Key(f, "mainPriceT_KeyPress", f.mainPriceT, "1000")
               Key(f, "mainNumberT_KeyPress", f.mainNumberT, "1")
               f.mainShowDGV.CurrentCell = f.mainShowDGV(0, 0)
               Fire(f, "mainShowDGV_MouseUp", f.mainShowDGV, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
               f.delB.PerformClick()
               Assert.Equal(0, f.mainShowDGV.RowCount)
           End Sub)
        ' No receipt-delete message may appear, and slip 1 must still have its one line in
        ' enterDrs.
        Assert.DoesNotContain("入庫データを削除します。", Messages)
        Assert.Equal(1, Rows("Stock.mdb", "SELECT * FROM enterDrs WHERE END_en_ID=1").Rows.Count)
    End Sub

    ' 入庫の履歴を区分で絞ると伝票の区分（EN_division）で絞られる（状態ではない）
    <Fact>
    Public Sub ReceiptHistoryFiltersByDivision()
        Dim f = FreshMain()
        Ui(Sub()
               Seed(f)
               ' The state on the 卸A slip must not affect the filter. Each division yields just
               ' one slip, and column 2 shows the division without its two-character prefix.
               Slip(f, 2, "卸A", {"ロキソニン", "50"}, state:="2-非梱包品")
               f.cancelB.PerformClick()
               Slip(f, 2, "薬局B", {"ムコスタ", "3"})
               f.cancelB.PerformClick()
               For Each d In {"1-仕入", "2-零売"}
                   f.enterB.PerformClick()
                   f.mainDiviCO.Text = d
                   f.historyB.PerformClick()
                   Assert.Equal({If(d = "1-仕入", "ロキソニン錠60mg", "ムコスタ錠100mg")}, Cells(f.indicateDGV, 3))
                   Assert.Equal({Mid(d, 3)}, Cells(f.indicateDGV, 2))
                   f.cancelB.PerformClick()
               Next
           End Sub)
    End Sub

    ' M7：印刷(F8)。発注・入庫・出庫の帳票の表題と、印刷した合計が伝票の行と合う
    <Fact>
    Public Sub PrintGivesSlipOfEachMode()
        Dim f = FreshMain()
        Ui(Sub()
               Seed(f)
               Slip(f, 2, "卸A", {"ロキソニン", "2", "ムコスタ", "3"})
               ' tableRBti is disabled for a receipt slip; the order slip further down finds it
               ' checked.
               Assert.False(f.tableRBti.Enabled)
               AssertTitle(f, Print(f, f.tableRBno), "物品受領書")
               Assert.Equal({5000.0, 400.0, 5400.0}, Sums(f, 6, 7, 8)) '金額・税額・税込金額（2×1000＋3×1000、8%）
               Assert.Equal(17, f.mainShowDGV.ColumnCount) '印刷の後は入力の表に戻る
               f.cancelB.PerformClick()
               Slip(f, 3, "薬局B", {"ロキソニン", "5", "ムコスタ", "7"})
               AssertTitle(f, Print(f, f.tableRBno), "納　品　書")
               ' 50.5 + 79.8 = 130.3 is printed as 131, with tax of 10, so the total is 141.
               Assert.Equal({131.0, 10.0, 141.0}, Sums(f, 6, 7, 8)) '薬価 10.1×5、11.4×7
               Assert.Equal("141", f.mainSumL.Text)
               f.cancelB.PerformClick()
               Slip(f, 1, "卸A", {"ロキソニン", "4"})
               ' The order slip checks tableRBti without any action by the test.
               Assert.True(f.tableRBti.Checked)
               AssertTitle(f, Print(f, f.tableRBti), "注　文　書")
               Assert.Equal({4.0}, Sums(f, 5)) '数量
           End Sub)
    End Sub

    ' 分割付票・廃棄処分票・分割付票兼領収書・分割受領書：表題と、金額・税額・税込金額の3つの合計
    <Fact>
    Public Sub SplitAndDisposalSlipsGiveTitleAndThreeTotals()
        Dim f = FreshMain()
        Ui(Sub()
               Seed(f)
               Slip(f, 2, "卸A", {"ロキソニン", "2", "ムコスタ", "3"})
               f.cancelB.PerformClick()
               Slip(f, 3, "薬局B", {"ロキソニン", "5", "ムコスタ", "7"})
               ' Each of the four forms is printed from the same sale slip. Their totals sit one
               ' column further right (7, 8, 9) than on the delivery note, with the same 131, 10
               ' and 141.
               For Each k In {(f.tableRBbu, "分 割 付 票"), (f.tableRBha, "廃棄処分票"), (f.tableRBburi, "分割付票 兼 領収書"), (f.tableRBbuno, "分割受領書")}
                   AssertTitle(f, Print(f, k.Item1), k.Item2)
                   Assert.Equal({131.0, 10.0, 141.0}, Sums(f, 7, 8, 9))
               Next
           End Sub)
    End Sub

    ' M8：プレビューに伝票の行と合計が出て、プレビュー画面から印刷しても印刷(F8)と同じページになる
    <Fact>
    Public Sub PreviewShowsSlipAndPrintsFromPreview()
        Dim f = FreshMain()
        Dim direct As Image = Nothing, fromPreview As Image = Nothing, shown As Double() = Nothing
        Ui(Sub()
               Seed(f)
               Slip(f, 2, "卸A", {"ロキソニン", "2", "ムコスタ", "3"})
               direct = Print(f, f.tableRBno)
               ' This handler runs while the preview is modal. It refreshes the preview so the
               ' page gets drawn, then reads DOcolSum, then prints the dialog's own document
               ' through a second controller.
               Gui.Dialog = Sub(d)
                                Dim pv = CType(d, PrintPreviewDialog)
                                pv.PrintPreviewControl.Refresh()
                                Application.DoEvents()
                                shown = Sums(f, 6, 7, 8)
                                Dim pc As New PreviewPrintController '画面の印刷ボタンと同じく文書を印刷する
                                pv.Document.PrintController = pc
                                pv.Document.Print()
                                fromPreview = pc.GetPreviewPageInfo()(0).Image
                                d.Close()
                            End Sub
               f.previewB.PerformClick()
               ' Closing the preview must restore the 17-column input grid, just as printing does.
               Assert.Equal(17, f.mainShowDGV.ColumnCount)
           End Sub)
        Assert.Equal({5000.0, 400.0, 5400.0}, shown)
        ' The page printed from the preview must have the same dark pixels, in the same places, as
        ' the page printed with F8.
        Assert.Equal(Ink(direct), Ink(fromPreview))
    End Sub

    ' M7・M8：プレビューを閉じた後の印刷(F8)もプリンタ（CUPS の既定のキュー）に届く
    <Fact>
    Public Sub PrintAfterPreviewReachesPrinter()
        Dim f = FreshMain()
        Ui(Sub()
               Seed(f)
               Slip(f, 2, "卸A", {"ロキソニン", "2"})
               f.tableRBno.Checked = True
               Gui.Dialog = Sub(d)
                                CType(d, PrintPreviewDialog).PrintPreviewControl.Refresh()
                                Application.DoEvents()
                                d.Close()
                            End Sub
               f.previewB.PerformClick()
               ' The newest CUPS job number before and after F8 shows that the print reached a
               ' queue after the preview had been closed.
               Dim last = LastJob()
               f.printB.PerformClick()
               Assert.True(LastJob() > last)
           End Sub)
    End Sub

    ' プリンタ（CUPS）が受けた最後の印刷ジョブの番号
    Private Shared Function LastJob() As Integer
        Using p = Process.Start(New ProcessStartInfo("lpstat", "-W all -o") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' lpstat prints one job per line, starting with queue-number. The number after the
            ' last hyphen of the first word is taken, and with no lines the result is 0.
            Return p.StandardOutput.ReadToEnd().Split({ChrW(10)}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) CInt(l.Split(" "c)(0).Split("-"c).Last())).DefaultIfEmpty(0).Max()
        End Using
    End Function

    ' M9：csv出力で表の行がそのまま1行ずつ書かれる
    <Fact>
    Public Sub CsvExportWritesGridRows()
        Dim f = FreshMain()
        Dim csv = Path.Combine(DataDir, "out.csv")
        Ui(Sub()
               Seed(f)
               Slip(f, 2, "卸A", {"ロキソニン", "2", "ムコスタ", "3"})
               Assert.True(f.csvoutB.Visible)
               Gui.Dialog = Sub(d)
                                ' The save dialog's name box starts as INPUT.CSV. The handler
                                ' replaces it with a path in the data folder and presses Save.
                                d.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "INPUT.CSV").Text = csv
                                d.Controls.OfType(Of Button)().First(Function(c) c.Text = "Save").PerformClick()
                            End Sub
               f.csvoutB.PerformClick()
           End Sub)
        Assert.Contains("出力が終了しました。", Messages)
        ' The tax figures are 2000 → 160 → 2160 and 3000 → 240 → 3240. At drug price, 200 × 10.1 =
        ' 2020 and 300 × 11.4 = 3420. The last column is (2020 − 2160) / 2020 = −6.93% and (3420 −
        ' 3240) / 3420 = 5.26%.
        Assert.Equal({"1,ロキソニン錠60mg,内用薬,10.1,本,PTP,100,第一,L0,2030/12,1000,2,2000,160,2160,2020,-6.93",
                      "2,ムコスタ錠100mg,内用薬,11.4,本,PTP,100,大塚,L2,2030/12,1000,3,3000,240,3240,3420,5.26"}, File.ReadAllLines(csv))
    End Sub

    ' M10：不足品（在庫数 ≦ 適正数）と不動品（2か月以上動きがない）。見出しと値がそろい、行をクリックできる
    <Fact>
    Public Sub ShortageAndDeadStockLists()
        Dim f = FreshMain()
        ' old is one year back, so ロキソニン's only movement is over two months old and it appears in
        ' both lists. ムコスタ is received today at 300, which is above 250.
        Dim old = DateAdd(DateInterval.Year, -1, Today)
        Ui(Sub()
               Seed(f)
               Slip(f, 2, "卸A", {"ロキソニン", "2"}, Format(old, "yyyy年M月d日")) '200 ≦ 250、1年前
               f.cancelB.PerformClick()
               Slip(f, 2, "卸A", {"ムコスタ", "3"}) '300 ＞ 250、今日
               f.cancelB.PerformClick()
               f.changeB.PerformClick()
               For Each b In {f.shortageB, f.unshakableB}
                   b.PerformClick()
                   Dim g = f.indicateDGV
                   ' Columns 1 and 5–9 are checked for both buttons, so the two lists must share
                   ' the same headers and layout. The second row is the total, with its label in
                   ' column 6 and 2020 (200 × 10.1) in column 7.
                   Assert.Equal({"医薬品名", "適正数", "在庫数", "金額", "登録日", "最終更新日"}, {1, 5, 6, 7, 8, 9}.Select(Function(c) g.Columns(c).HeaderText))
                   Assert.Equal({"ロキソニン錠60mg", "250", "200", "2020", "2024年 01月 05日", Format(old, "yyyy年 MM月 dd日")}, {1, 5, 6, 7, 8, 9}.Select(Function(c) CStr(g(c, 0).FormattedValue)))
                   Assert.Equal({"合計", "2020"}, {CStr(g(6, 1).Value), CStr(g(7, 1).Value)})
                   g.CurrentCell = g(1, 0)
                   ' Clicking the first row must not throw. The current cell is set first because
                   ' the handler is called directly.
                   Fire(f, "indicateDGV_CellClick", g, New DataGridViewCellEventArgs(1, 0))
               Next
           End Sub)
    End Sub

    ' M11：医薬品マスタとの同期。請求コードが同じものは差を更新し、コードのない医薬品は名前のかなで
    ' 候補が一つならそのマスタの行に置き換える（カナ名称がマスタで略されていても）
    <Fact>
    Public Sub SynchroniseUpdatesFromMaster()
        Dim f = FreshMain()
        Dim log = ""
        Ui(Sub()
               Seed(f)
               Dim con = MainB.OpenNewStockCON()
               Dim cmd As Object = Activator.CreateInstance(GetType(MainB).Assembly.GetType("System.Data.OleDb.OleDbCommand"))
               cmd.Connection = con
               ' The code 111111111 appears in no master row, so matching by code cannot find this
               ' drug. The expected result shows it replaced by the サワイ row.
               InOutB.DrugAddInOut(con, Nothing, cmd, "ロキソプロフェンナトリウム錠60mg", "ﾛｷｿﾌﾟﾛﾌｪﾝ", "111111111", "007", 9.8F, "", "", "2024/01/05", "1149019F1999", True, 0, True)
               MainB.CloseNewStockCON(con)
               ' ロキソニン's master row keeps its code but has price 10.4 instead of 10.1. ムコスタ has no
               ' master row at all.
               Master({"620098801", "ロキソニン錠60mg", "ﾛｷｿﾆﾝｼﾞｮｳ60MG", "10.4", "1149019F1560"},
                      {"620098802", "ロキソプロフェンナトリウム錠60mg「サワイ」", "ﾛｷｿﾌﾟﾛﾌｪﾝNaｼﾞｮｳ60mg", "9.8", "1149019F1234"})
               Dim h As Action(Of Form) = Nothing
               ' The handler puts itself back as Gui.Dialog each time because Answer clears Dialog
               ' before calling it. Every window it sees adds its caption and viewT text to log
               ' and is then closed.
               h = Sub(d)
                       Gui.Dialog = h
                       log &= d.Text & d.Controls.Find("viewT", True)(0).Text
                       d.Close()
                   End Sub
               Gui.Dialog = h
               Answers.Enqueue("Yes")
               f.synchronizeM.PerformClick()
               ' Dialog is cleared so the next test cannot inherit this handler.
               Gui.Dialog = Nothing
           End Sub)
        Assert.Contains("同期が終了しました。", Messages)
        Assert.Contains("請求コード・その他のデータ更新", log)
        ' Rows are in DR_ID order. ロキソニン takes 10.4, ムコスタ is unchanged, and drug 3 takes the
        ' master's name, code and price.
        Assert.Equal({"ロキソニン錠60mg|620098801|10.4", "ムコスタ錠100mg|620099001|11.4", "ロキソプロフェンナトリウム錠60mg「サワイ」|620098802|9.8"},
                     Rows("Stock.mdb", "SELECT DR_name,DR_resecode,DR_yakka FROM drugs ORDER BY DR_ID").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Sub
End Class
