Imports System.Reflection
Imports System.Text

''' <summary>
''' 集計処理（queryF）・クエリ設定（sqlF）・設定（establishF）・接続設定（establishAddF）を mainF のメニューから開き、
''' それぞれのハンドラで動かす。集計する伝票は mainF の入力で保存する。
''' </summary>
Public Class ReportSettingsTests
    ''' <summary>
    ''' The Ini files are read in Shift_JIS, matching the Japanese text written by the settings
    ''' forms.
    ''' </summary>
    Private Shared ReadOnly SJis As Encoding = Encoding.GetEncoding("shift_jis")
    ''' <summary>
    ''' The queries in sql.dat are lines of bar-separated fields. T1 shows how they map: the
    ''' category (1 when saved under stockB, 2 for the receipt query here), then the title, sql1T,
    ''' sql2T, fgTitleT and fileNameT.
    ''' </summary>
    Private Shared ReadOnly SqlDat As String = Path.Combine(DataDir, "AtData", "sql.dat")

    ''' <summary>プログラムの接続につないだコマンド（OleDb の型はテストから名指しできない）。</summary>
    Private Shared Function Cmd(ByVal con As Object, ByVal sql As String) As Object
        ' The function name serves as the return variable; the command is bound late because it is
        ' typed Object, and con must already be open.
        Cmd = Activator.CreateInstance(GetType(MainB).Assembly.GetType("System.Data.OleDb.OleDbCommand"))
        Cmd.Connection = con
        Cmd.CommandText = sql
    End Function

    ''' <summary>mainF で一行の伝票を入力し、終了(F5)で保存する。</summary>
    Private Shared Sub Slip(ByVal f As mainF, ByVal mode As Button, ByVal sDate As String, ByVal partner As String, ByVal drug As String, ByVal qty As String)
        ' The mode button has to be clicked before start, so the slip opens as a receipt or an
        ' issue depending on which button is passed.
        mode.PerformClick()
        f.startB.PerformClick()
        f.mainDateT.Text = sDate
        Pick(f, f.mainOtherCO0, "mainOtherCO_SelectionChangeCommitted", partner)
        Pick(f, f.mainDrugCO0, "MaindrugCO_SelectionChangeCommitted", drug)
        f.mainStateCO.Text = "2-非梱包品"
        f.mainLotT.Text = "L1" : f.mainPeriodT.Text = "2027/03" : f.mainPriceT.Text = "10" : f.mainNumberT.Text = qty
        ' Enter in the quantity field commits the line. Only then does syuryouB have a line to
        ' save, and cancelB clears the screen for the next slip.
        Fire(f, "mainNumberT_KeyPress", f.mainNumberT, New KeyPressEventArgs(ChrW(13)))
        f.syuryouB.PerformClick()
        f.cancelB.PerformClick()
    End Sub

    ''' <summary>
    ''' 新しいデータフォルダに卸 2 社と医薬品 2 品（ロキソニンは採用品）を登録し、入庫 2 枚
    ''' （5/1 東邦薬品 ロキソニン 100、5/3 スズケン ムコスタ 20）と出庫 1 枚（5/2 調剤 ロキソニン 30）を保存する。
    ''' </summary>
    Private Shared Function Data() As mainF
        Dim f = FreshMain()
        Ui(Sub()
            Dim con = MainB.OpenNewStockCON()
            For Each p In {"東邦薬品", "スズケン"}
                Assert.True(InOutB.OtherAddInOut(con, f, p, "ｵﾛｼ", 2, "", "", "", "", "", "2024/01/05", 2, True))
            Next
            ' The two drugs differ in the flag after the standard code; True is given for ロキソニン,
            ' the adopted drug that epi lists on its own.
            Assert.True(InOutB.DrugAddInOut(con, Nothing, Cmd(con, ""), "ロキソニン錠60mg", "ﾛｷｿﾆﾝ", "620098801", "016", 10.1F, "", "00000000000001", "2024/01/05", "1149019F1", True, 0, True))
            Assert.True(InOutB.DrugAddInOut(con, Nothing, Cmd(con, ""), "ムコスタ錠100mg", "ﾑｺｽﾀ", "620099001", "016", 12.5F, "", "00000000000001", "2024/01/05", "2329021F1", False, 0, True))
            ' otherF が追加の後にするように、mainF の相手先一覧を読み直す
            IndicateB.OtherComboSetIndi(con, f.mainOtherCO0, 0, False, 1, 1, "")
            MainB.CloseNewStockCON(con)
            Slip(f, f.enterB, "2024/05/01", "東邦薬品", "ロキソニン", "100")
            Slip(f, f.enterB, "2024/05/03", "スズケン", "ムコスタ", "20")
            ' The issue slip goes to 調剤, a partner that is not added above, so the fresh database
            ' must already hold it.
            Slip(f, f.outB, "2024/05/02", "調剤", "ロキソニン", "30")
        End Sub)
        ' Messages from setup are cleared, so assertions such as Assert.Empty see only the
        ' report's own messages.
        Messages.Clear()
        Return f
    End Function

    ''' <summary>メニューからモーダルの画面を開き、Load が済んでから act で動かして閉じる。</summary>
    Private Shared Sub Open(Of T As Form)(ByVal menu As MenuItem, ByVal act As Action(Of T))
        Dim err As Exception = Nothing
        Dim run As Action(Of Form) = Nothing
        run = Sub(d)
            ' Load の途中（DoEvents やメッセージの中）なら、次の機会に回す
            If New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "OnLoad") Then Dialog = run : Exit Sub
            ' タイマーの外で動かす（中で開くメッセージや画面にも答えられるように）
            d.BeginInvoke(Sub()
                Try
                    ' act runs through BeginInvoke from the form's own loop. A failure is stored
                    ' rather than thrown, so it cannot break out of the modal loop.
                    act(DirectCast(d, T))
                Catch ex As Exception
                    err = ex
                End Try
                ' Close runs whether or not act threw, so the modal form always ends and
                ' PerformClick below returns.
                d.Close()
            End Sub)
        End Sub
        Dialog = run
        ' The click returns only after d has closed, so err has been set by then if act failed.
        Ui(Sub() menu.PerformClick())
        ' The inner exception's text, with its stack trace, is placed in the message so the
        ' original failure shows in the test output.
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    ''' <summary>owner の上に開くモーダルの画面（ファイルのダイアログ、プレビュー）を act に渡す。</summary>
    Private Shared Sub OnDialog(ByVal owner As Form, ByVal act As Action(Of Form))
        Dim h As Action(Of Form) = Nothing
        h = Sub(d)
            ' The owner form coming through again just re-arms the handler. The first other form
            ' is handed to act, and after that the handler is not set again, so it acts once.
            If d Is owner Then Dialog = h Else act(d)
        End Sub
        Dialog = h
    End Sub

    ''' <summary>csv出力を押し、保存のダイアログで file を選んで、書かれた行を返す。</summary>
    Private Shared Function Csv(ByVal q As queryF) As String()
        ' The output path is fixed, and the file is deleted after reading, so each call reads only
        ' what the current click wrote.
        Dim file = Path.Combine(DataDir, "out.csv")
        OnDialog(q, Sub(d)
            d.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
            d.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
        End Sub)
        q.outputB.PerformClick()
        ' The lines are read after outputB returns, because the save dialog is answered inside
        ' that click.
        Csv = IO.File.ReadAllLines(file)
        IO.File.Delete(file)
    End Function

    ''' <summary>結果の表の行（セルを | でつなぐ）。</summary>
    Private Shared Function Grid(ByVal q As queryF) As String()
        ' CStr of an empty cell gives an empty string, so blank columns show as adjacent bars, as
        ' in "||合計".
        Return q.queryShowDGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))).ToArray()
    End Function

    Private Shared Function Heads(ByVal q As queryF) As String
        Return String.Join("|", q.queryShowDGV.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
    End Function

    ''' <summary>Q1：在庫(F1) → 実行(F6) で医薬品ごとの在庫と金額、合計の行が出る。</summary>
    <Fact>
    Public Sub StockReportListsDrugsWithTotals()
        Open(Of queryF)(Data().stockQueryM, Sub(q)
            q.stockB.PerformClick()
            q.practiceB.PerformClick()
            Assert.Equal("在庫表", q.titleT.Text)
            Dim g = Grid(q)
            Assert.Equal(3, g.Length)
            ' ムコスタ: 20 × 12.5 = 250.
            Assert.StartsWith("1|ムコスタ錠100mg|内用薬|12.5|錠|0|20.0|250|", g(0))
            ' ロキソニン: 100 received − 30 issued = 70, and 70 × 10.1 = 707.
            Assert.StartsWith("2|ロキソニン錠60mg|内用薬|10.1|錠|0|70.0|707|", g(1))
            ' The total row adds 20 + 70 = 90 units and 250 + 707 = 957.
            Assert.Contains("|合計|90|957|", g(2))
        End Sub)
    End Sub

    ''' <summary>Q2：入庫(F2) → 実行 で入庫の明細が新しい順に出て、金額が合計される。</summary>
    <Fact>
    Public Sub ReceiptReportListsReceipts()
        Open(Of queryF)(Data().stockQueryM, Sub(q)
            q.enterB.PerformClick()
            q.practiceB.PerformClick()
            Assert.Equal("入庫履歴", q.titleT.Text)
            ' Tax is 8%, the default rate seen in GeneralSettingsAreSavedToIni: 200 → 16 → 216 and
            ' 1000 → 80 → 1080, totalling 1200, 96 and 1296. The 5/3 slip comes first because the
            ' list runs newest first.
            Assert.Equal({"1|2024/05/03|スズケン|仕入|ムコスタ錠100mg|錠|||L1|2027/03|非梱包|10|20|200|16|216|True",
                          "2|2024/05/01|東邦薬品|仕入|ロキソニン錠60mg|錠|||L1|2027/03|非梱包|10|100|1000|80|1080|True",
                          "||||||||||||合計|1200|96|1296|True"}, Grid(q))
        End Sub)
    End Sub

    ''' <summary>Q3：出庫(F3) → 実行 で出庫の明細が出る。</summary>
    <Fact>
    Public Sub IssueReportListsIssues()
        Open(Of queryF)(Data().stockQueryM, Sub(q)
            q.outB.PerformClick()
            q.practiceB.PerformClick()
            Assert.Equal("出庫履歴", q.titleT.Text)
            ' The issue line carries no tax, so the amount and the total with tax are both 300.
            Assert.Equal("1|2024/05/02|調剤|調剤|ロキソニン錠60mg|錠|||L1|2027/03|非梱包|10|30|300|0|300|True", Grid(q)(0))
        End Sub)
    End Sub

    ''' <summary>Q4：出庫医薬品ABC(F4) → 実行 で出庫された医薬品だけが回数・数量つきで出る。</summary>
    <Fact>
    Public Sub AbcListsIssuedDrugs()
        Open(Of queryF)(Data().stockQueryM, Sub(q)
            q.abcB.PerformClick()
            q.practiceB.PerformClick()
            Dim g = Grid(q)
            Assert.Equal(2, g.Length)
            ' Only ロキソニン was issued, once, 30 units. Its stock value is 70 × 10.1 = 707, the tax
            ' of 56.56 is rounded to 57, and 707 + 57 = 764. The last-updated column may hold any
            ' text.
            Assert.Matches("^1\|ロキソニン錠60mg\|[^|]+\|1\|30\|\|\|錠\|10.1\|70\|707\|57\|764\|True$", g(0))
            Assert.StartsWith("||合計|1|30|", g(1))
        End Sub)
    End Sub

    ''' <summary>Q5：医薬品履歴(F5) で選んだ医薬品の入出庫が新しい順に、24 時間制の時刻つきで出る。</summary>
    <Fact>
    Public Sub HistoryShowsMovesOfOneDrug()
        Dim f = Data()
        Ui(Sub()
            Dim con = MainB.OpenNewStockCON()
            ' A time is given to the first receipt, so the history row shows it as 15:30 in
            ' 24-hour form.
            Cmd(con, "UPDATE enters SET EN_date=#2024/05/01 15:30:00# WHERE EN_ID=1").ExecuteNonQuery()
            MainB.CloseNewStockCON(con)
        End Sub)
        Open(Of queryF)(f.stockQueryM, Sub(q)
            q.historyB.PerformClick()
            Pick(q, q.quDrugCO0, Nothing, "ロキソニン")
            q.practiceB.PerformClick()
            Assert.Equal("ロキソニン錠60mg に関する、入出庫履歴", q.titleT.Text)
            Dim g = Grid(q)
            ' The issue row's time is whenever the slip was saved, so only its HH:mm shape is
            ' matched.
            Assert.Matches("^1\|2024/05/02 \d\d:\d\d\|調剤\|調剤\|非梱包\|L1\|2027/03\|10\|30\|300\|True$", g(0))
            Assert.Equal("2|2024/05/01 15:30|仕入|東邦薬品|非梱包|L1|2027/03|10|100|1080|True", g(1))
        End Sub)
    End Sub

    ''' <summary>Q6：クエリを選んで実行すると、件数が出て、出力列の列だけが並ぶ。</summary>
    <Fact>
    Public Sub SavedQueryRuns()
        Dim f = Data()
        ' The query is saved under the stock category with the columns 医薬品名 and 在庫数, so running it
        ' shows just those two columns plus the mark column.
        IO.File.WriteAllLines(SqlDat, {"|1|在庫一覧|医薬品名,在庫数||医薬品名,在庫数|zaiko.csv|"})
        Open(Of queryF)(f.stockQueryM, Sub(q)
            q.stockB.PerformClick()
            q.sqlCH.Checked = True
            Pick(q, q.quSqlCO, "quSqlCO_SelectionChangeCommitted", "在庫一覧")
            q.practiceB.PerformClick()
            Assert.Equal("医薬品名|在庫数|印", Heads(q))
            Assert.Equal({"ムコスタ錠100mg|20|True", "ロキソニン錠60mg|70|True"}, Grid(q))
        End Sub)
        Assert.Contains("データ数  2 件", Messages)
    End Sub

    ''' <summary>Q7：印刷(F8) と印刷プレビューがページを描く。合計行のない 1 件だけの棚卸表も印刷する。</summary>
    <Fact>
    Public Sub PrintAndPreviewDrawPages()
        Dim f = Data()
        Dim pages = 0
        ' PrintPage is counted on the shared PrinDocu, and the handler is removed after Open, so
        ' other tests do not count pages.
        Dim count As Printing.PrintPageEventHandler = Sub(o, e) pages += 1
        AddHandler MainB.PrinDocu.PrintPage, count
        Open(Of queryF)(f.stockQueryM, Sub(q)
            q.stockB.PerformClick()
            q.tanaCH.Checked = True
            ' The effect filter leaves only ロキソニン, so the grid has one row and no total row.
            Pick(q, q.quEffectiveCO, Nothing, "解熱鎮痛消炎剤")
            q.practiceB.PerformClick()
            Assert.Equal("解熱鎮痛消炎剤 に関する、在庫表", q.titleT.Text)
            Assert.Single(Grid(q))
            q.printB.PerformClick()
            Assert.Equal(1, pages)
            ' The preview dialog is closed once DoEvents has let it render. That rendering raises
            ' PrintPage again, giving the second page counted below.
            OnDialog(q, Sub(d)
                Application.DoEvents()
                d.Close()
            End Sub)
            q.previewB.PerformClick()
        End Sub)
        RemoveHandler MainB.PrinDocu.PrintPage, count
        Assert.Equal(2, pages)
        Assert.Empty(Messages)
    End Sub

    ''' <summary>
    ''' Q8：csv出力は表の行ごとに値をカンマでつなぎ（行末にカンマを付けない）、合計の行は書かない。
    ''' 合計の行のないクエリの結果は最後の行まで書く。
    ''' </summary>
    <Fact>
    Public Sub CsvWritesDataRowsWithoutTrailingComma()
        Dim f = Data()
        IO.File.WriteAllLines(SqlDat, {"|1|在庫一覧|医薬品名,在庫数||医薬品名,在庫数|zaiko.csv|"})
        Open(Of queryF)(f.stockQueryM, Sub(q)
            q.stockB.PerformClick()
            q.practiceB.PerformClick()
            Dim lines = Csv(q)
            Assert.Equal(2, lines.Length)
            ' A data row starts with the drug name, without the row number shown in the grid. Only
            ' 2 lines are written because the grid's total row is skipped.
            Assert.Matches("^ムコスタ錠100mg,内用薬,12.5,錠,0,20.0,250,.0,,2024年 01月 05日,[^,]+日$", lines(0))
            q.cancelB.PerformClick()
            q.stockB.PerformClick()
            q.sqlCH.Checked = True
            Pick(q, q.quSqlCO, "quSqlCO_SelectionChangeCommitted", "在庫一覧")
            q.practiceB.PerformClick()
            ' The saved query's result has no total row, so both of its rows are written.
            Assert.Equal({"ムコスタ錠100mg,20", "ロキソニン錠60mg,70"}, Csv(q))
        End Sub)
    End Sub

    ''' <summary>
    ''' Q9：epi は期間の日ごとに採用品の調剤出庫数を並べ、csv出力はその行だけを書く。
    ''' 日付の部品の時刻（後ろの日付が前の日付より早い時刻）によらず終わりの日まで並べる。
    ''' </summary>
    <Fact>
    Public Sub EpiListsDailyUsageOfAdoptedDrugs()
        Open(Of queryF)(Data().stockQueryM, Sub(q)
            ' The start time of 09:00:01 is later in the day than the end time of 09:00:00. Every
            ' day from 4/30 to 5/2 must still be listed, giving three day rows.
            q.quDateFrontDTP.Checked = True : q.quDateFrontDTP.Value = #4/30/2024 9:00:01 AM#
            q.quDateBackDTP.Checked = True : q.quDateBackDTP.Value = #5/2/2024 9:00:00 AM#
            q.epiB.PerformClick()
            Assert.Equal(4, Grid(q).Length)
            ' The grid holds one row more than the three days; its fourth row is 5/2 with the 30
            ' units issued that day. Only the adopted ロキソニン is listed, and days without issues
            ' show 0.00.
            Assert.Equal("20240502||1149019F1||||30.00|ロキソニン錠60mg||", Grid(q)(3))
            Assert.Equal({"20240430,,1149019F1,,,,0.00,ロキソニン錠60mg,",
                          "20240501,,1149019F1,,,,0.00,ロキソニン錠60mg,",
                          "20240502,,1149019F1,,,,30.00,ロキソニン錠60mg,"}, Csv(q))
        End Sub)
    End Sub

    ''' <summary>Q10：見出しを右クリックして「はい」でその列が消える（名前が見出しと違う後発回数の列も）。</summary>
    <Fact>
    Public Sub RightClickOnHeaderRemovesColumn()
        Open(Of queryF)(Data().stockQueryM, Sub(q)
            q.abcB.PerformClick()
            q.practiceB.PerformClick()
            ' 列 col の見出しを右ボタンでクリックし（押す・離す・クリック。表自身がイベントを起こす）、「はい」と答える
            Dim rightClick = Sub(col As Integer)
                                 Answers.Enqueue("Yes")
                                 ' Row −1 gives the rectangle of the column's header cell, and the
                                 ' point 5 pixels inside it makes the grid treat the click as a
                                 ' header click.
                                 Dim r = q.queryShowDGV.GetCellDisplayRectangle(col, -1, False)
                                 Dim m As New MouseEventArgs(MouseButtons.Right, 1, r.X + 5, r.Y + 5, 0)
                                 ' Down, up and click are raised in that order, as a real right
                                 ' click would raise them, so the grid's own hit testing produces
                                 ' the header click event.
                                 For Each h In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
                                     GetType(DataGridView).GetMethod(h, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(q.queryShowDGV, {m})
                                 Next
                             End Sub
            rightClick(5)
            Assert.Equal("No|医薬品名|最終更新日|出庫回数|出庫数量|後発数量|単位|薬価|在庫数|金額|税額|税込金額|印", Heads(q))
            ' 合計する列の番号は丸ごと一つ下がる（13 の中の 3 は書き換えない）
            MainB.Btyou_VD = True
            q.practiceB.PerformClick()
            rightClick(0)
            ' The shared flag is put back so later tests see its normal value.
            MainB.Btyou_VD = False
            ' SsumRow is private and is read through reflection; the list shows each summed
            ' column's index after column 0 was removed.
            Assert.Equal("2,3,4,5,6,8,9,10,11,12", GetType(queryF).GetField("SsumRow", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(q))
        End Sub)
        ' The first message names the column by the name the delete handler uses, not by its
        ' header text.
        Assert.Equal({"後発回数 列を削除しますか?", "No 列を削除しますか?"}, Messages)
    End Sub

    ''' <summary>日付と相手先の条件：入庫の集計は期間と相手先で絞られ、見出しにそれが出る。</summary>
    <Fact>
    Public Sub ReportFiltersByDateAndPartner()
        Open(Of queryF)(Data().stockQueryM, Sub(q)
            q.enterB.PerformClick()
            ' The range covers 5/1 to 5/2, so only the 5/1 receipt remains, plus the total row.
            q.quDateFrontDTP.Checked = True : q.quDateFrontDTP.Value = #5/1/2024#
            q.quDateBackDTP.Checked = True : q.quDateBackDTP.Value = #5/2/2024#
            q.practiceB.PerformClick()
            Assert.Equal("入庫日 2024年 5月 1日 から 2024年 5月 2日 に関する、入庫履歴", q.titleT.Text)
            Assert.Equal(2, Grid(q).Length)
            Assert.Contains("|ロキソニン錠60mg|", Grid(q)(0))
            q.cancelB.PerformClick()
            q.enterB.PerformClick()
            ' Filtering by partner keeps only the スズケン receipt, plus the total row.
            Pick(q, q.quOtherCO0, "quOtherCO0_SelectionChangeCommitted", "スズケン")
            q.practiceB.PerformClick()
            Assert.Equal("スズケン様 に関する、入庫履歴", q.titleT.Text)
            Assert.Equal(2, Grid(q).Length)
            Assert.Contains("|ムコスタ錠100mg|", Grid(q)(0))
            ' 区分・相手先・医薬品の三つで絞ると、相手先も医薬品名も見出しに出し、表には出さない
            Pick(q, q.quDiviCO, Nothing, "仕入")
            Pick(q, q.quDrugCO0, Nothing, "ムコスタ")
            q.practiceB.PerformClick()
            ' With all three filters set, the partner and drug name move to the title, so the
            ' columns go from the date straight to the unit.
            Assert.StartsWith("No|入荷日|単位|", Heads(q))
        End Sub)
    End Sub

    ''' <summary>Jet の式（IIf、Format）を使う SELECT のクエリは、Exchange に画面の条件（在庫のある物）が入って動く。</summary>
    <Fact>
    Public Sub SavedQueryWithJetExpression()
        Dim f = Data()
        ' The Exchange token in the stored SQL is where the screen's conditions are inserted
        ' before the query runs.
        IO.File.WriteAllLines(SqlDat, {"|1|在庫判定|SELECT DR_name,IIf(ST_number>=50,'多','少') AS 判定,Format(ST_date,'yyyy') AS 年 FROM drugs,stocks WHERE DR_ID=ST_dr_ID Exchange ORDER BY DR_furigana||医薬品名,判定,年|hantei.csv|"})
        Ui(Sub()
            Dim con = MainB.OpenNewStockCON()
            ' Every stock gets a 2025 date, and drug 2 is then set to 0 in stock with a 2023 date,
            ' so each row shows its own year and verdict.
            Cmd(con, "UPDATE stocks SET ST_date=#2025/04/01#").ExecuteNonQuery()
            Cmd(con, "UPDATE stocks SET ST_number=0,ST_date=#2023/04/01# WHERE ST_dr_ID=2").ExecuteNonQuery()
            MainB.CloseNewStockCON(con)
        End Sub)
        Open(Of queryF)(f.stockQueryM, Sub(q)
            q.stockB.PerformClick()
            ' With stockCH checked, only rows with stock remain: ロキソニン with 70, and 70 ≥ 50 gives
            ' 多.
            q.stockCH.Checked = True
            q.sqlCH.Checked = True
            Pick(q, q.quSqlCO, "quSqlCO_SelectionChangeCommitted", "在庫判定")
            q.practiceB.PerformClick()
            Assert.Equal({"ロキソニン錠60mg|多|2025|True"}, Grid(q))
            q.stockCH.Checked = False
            q.practiceB.PerformClick()
            ' With the stock condition off, ムコスタ sorts first by furigana, ﾑ before ﾛ, and its 0 in
            ' stock gives 少.
            Assert.Equal("ムコスタ錠100mg|少|2023|True", Grid(q)(0))
        End Sub)
    End Sub

    ''' <summary>T1：クエリ設定で分類の一覧を出し、ツールの項目を挿入して追加、選んで修正・削除する。閉じると sql.dat に書かれる。</summary>
    <Fact>
    Public Sub SavedQueriesAreAddedEditedAndDeleted()
        Dim f = FreshMain()
        ' A fresh data folder starts with an empty sql.dat.
        Assert.Equal("", IO.File.ReadAllText(SqlDat))
        ' The only existing query is in the receipt category, so the stock list starts empty.
        IO.File.WriteAllLines(SqlDat, {"|2|入庫一覧|医薬品名,数量||医薬品名,数量|nyuko.csv|"})
        Open(Of sqlF)(f.sqlM, Sub(q)
            q.stockB.PerformClick()
            Assert.Empty(q.titleCO.Items)
            q.addB.PerformClick()
            q.titleCO.Text = "在庫薬価"
            ' The events are raised in the order the form expects: focus, then the comma KeyUp,
            ' then the list click. The field chosen from the list is inserted after the comma.
            Fire(q, "sql1T_Enter", q.sql1T, EventArgs.Empty)
            q.sql1T.Text = "医薬品名,"
            Fire(q, "sql1T_KeyUp", q.sql1T, New KeyEventArgs(Keys.Oemcomma))
            q.fildeLI.SelectedItem = "薬価"
            Fire(q, "fildeLI_MouseUp", q.fildeLI, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            Assert.Equal("医薬品名,薬価", q.sql1T.Text)
            q.fgTitleT.Text = "医薬品名,薬価" : q.fileNameT.Text = "yakka.csv"
            q.okB.PerformClick()
            Assert.Equal({"在庫薬価"}, q.titleCO.Items.Cast(Of String))
        End Sub)
        ' The new query is written as the second line, after the receipt query that was already in
        ' the file.
        Assert.Equal("|1|在庫薬価|医薬品名,薬価||医薬品名,薬価|yakka.csv|", IO.File.ReadAllLines(SqlDat)(1))
        Open(Of sqlF)(f.sqlM, Sub(q)
            q.stockB.PerformClick()
            q.updateB.PerformClick()
            Pick(q, q.titleCO, "titleCO_SelectionChangeCommitted", "在庫薬価")
            Assert.Equal("医薬品名,薬価", q.sql1T.Text)
            q.sql2T.Text = "ORDER BY 医薬品名"
            Answers.Enqueue("Yes")
            q.okB.PerformClick()
        End Sub)
        ' The text of sql2T goes into the fifth field, between the column list and the headings.
        Assert.Equal("|1|在庫薬価|医薬品名,薬価|ORDER BY 医薬品名|医薬品名,薬価|yakka.csv|", IO.File.ReadAllLines(SqlDat)(1))
        Open(Of sqlF)(f.sqlM, Sub(q)
            q.enterB.PerformClick()
            Pick(q, q.titleCO, "titleCO_SelectionChangeCommitted", "入庫一覧")
            q.deleteB.PerformClick()
            Answers.Enqueue("Yes")
            q.okB.PerformClick()
        End Sub)
        ' Deleting the receipt query leaves only the stock query in the file.
        Assert.Equal({"|1|在庫薬価|医薬品名,薬価|ORDER BY 医薬品名|医薬品名,薬価|yakka.csv|"}, IO.File.ReadAllLines(SqlDat))
    End Sub

    ''' <summary>
    ''' 修正・削除はクエリを選んでからだけ：選ばずに ＯＫ は失敗し、続けての削除も次のクエリを消さない。
    ''' 最後のクエリを消すと sql.dat も空になる。
    ''' </summary>
    <Fact>
    Public Sub SqlEditAndDeleteActOnlyOnAPickedQuery()
        Dim f = FreshMain()
        Messages.Clear()
        Dim saved = {"|1|在庫一覧|医薬品名,在庫数||医薬品名,在庫数|zaiko.csv|", "|1|在庫薬価|医薬品名,薬価||医薬品名,薬価|yakka.csv|"}
        IO.File.WriteAllLines(SqlDat, saved)
        Open(Of sqlF)(f.sqlM, Sub(q)
            q.stockB.PerformClick()
            q.updateB.PerformClick()
            q.titleCO.Text = "別名"
            ' No query has been picked, so both the update and the delete fail with the messages
            ' below, and the file stays as saved.
            q.okB.PerformClick()
            q.deleteB.PerformClick()
            q.okB.PerformClick()
        End Sub)
        Assert.Equal({"更新に失敗しました。", "削除に失敗しました。"}, Messages)
        Assert.Equal(saved, IO.File.ReadAllLines(SqlDat))
        For Each t In {"在庫一覧", "在庫薬価"}
            Open(Of sqlF)(f.sqlM, Sub(q)
                q.stockB.PerformClick()
                Pick(q, q.titleCO, "titleCO_SelectionChangeCommitted", t)
                ' The second delete in the same session must not remove the remaining query, so
                ' each pass removes exactly one line.
                For i = 1 To 2
                    q.deleteB.PerformClick()
                    Answers.Enqueue("Yes")
                    q.okB.PerformClick()
                Next
            End Sub)
            Assert.Equal(If(t = "在庫一覧", {saved(1)}, New String() {}), IO.File.ReadAllLines(SqlDat))
        Next
        ' 同じクエリ名が入庫にもあるとき、在庫で選べば在庫のクエリを開く
        IO.File.WriteAllLines(SqlDat, {saved(0), "|2|在庫一覧|数量||数量|nyuko.csv|"})
        Open(Of sqlF)(f.sqlM, Sub(q)
            q.stockB.PerformClick()
            Pick(q, q.titleCO, "titleCO_SelectionChangeCommitted", "在庫一覧")
            Assert.Equal("zaiko.csv", q.fileNameT.Text)
        End Sub)
    End Sub

    ''' <summary>クエリ名のないクエリは追加されない（コードのメッセージで断る）。</summary>
    <Fact>
    Public Sub SavedQueryWithoutTitleIsRefused()
        Dim f = FreshMain()
        Messages.Clear()
        Open(Of sqlF)(f.sqlM, Sub(q)
            q.outB.PerformClick()
            q.addB.PerformClick()
            q.sql1T.Text = "医薬品名" : q.fgTitleT.Text = "医薬品名"
            ' The form stays in add mode and reports two messages, the missing input and the
            ' failed add, and sql.dat stays empty.
            q.okB.PerformClick()
            Assert.Equal("IxteNo8_2 クエリー編集 [ 追加 ]", q.Text)
        End Sub)
        Assert.Equal({"入力不足箇所があります。", "追加に失敗しました。"}, Messages)
        Assert.Equal("", IO.File.ReadAllText(SqlDat))
    End Sub

    ''' <summary>T2：設定を変えて閉じると Ini.dat に書かれ、ReadIni で読み直しても残る。接続法はすぐに切り替わる。</summary>
    <Fact>
    Public Sub GeneralSettingsAreSavedToIni()
        Dim f = FreshMain()
        Messages.Clear()
        Open(Of establishF)(f.estabM, Sub(q)
            ' A fresh Ini.dat holds the default store name and the 8% tax.
            Assert.Equal("○○薬局", q.nameT.Text)
            Assert.Equal("8", q.taxT.Text)
            q.nameT.Text = "みどり薬局" : q.taxT.Text = "10" : q.bunT.Text = "50"
            q.drugSeekRB2.Checked = True : q.PasizeRB2.Checked = True
            q.connect1_RB.Checked = True
            ' Choosing the first connection method takes effect as soon as the button is checked,
            ' before anything is saved, as the provider prefix of a new connection shows.
            Assert.Equal(1, InitialB.I_db_connect)
            Dim con = MainB.OpenNewStockCON()
            Assert.StartsWith("Provider=Microsoft.Jet.OLEDB.4.0;", con.ConnectionString)
            MainB.CloseNewStockCON(con)
            ' The print length of 50 is refused with the 80mm message, and 80 is kept, as ReadIni
            ' shows below.
            q.syuryouB.PerformClick()
        End Sub)
        Assert.Equal({"印刷長は、80mm以下にはできません。"}, Messages)
        Dim lines = IO.File.ReadAllLines(Path.Combine(DataDir, "AtData", "Ini.dat"), SJis)
        Assert.Equal({"IK,みどり薬局,999-9999,0000-11-2222,○○県○○市○○町1-1-10,*****@mail.example,", "IS,1,2,1,1,1,2,", "ID,0.1,190,120,120,80,190,120,120,", "CN,1,"},
                     {lines(0), lines(2), lines(4), lines(6)})
        Ui(Sub()
            ' Resetting first makes ReadIni fill the values from the file rather than keeping what
            ' was set in memory.
            InitialB.ResetIni()
            InitialB.ReadIni()
        End Sub)
        Assert.Equal({"みどり薬局", "0.1", "2", "2", "80", "1"}, {InitialB.SstoreName, CStr(InitialB.SItax), CStr(InitialB.SHdrugSeekFlug), CStr(InitialB.SHpaperFlug), CStr(InitialB.SIlenBun), CStr(InitialB.I_db_connect)})
    End Sub

    ''' <summary>
    ''' T3：連動ファイルを入れると解析ができ、区切り・コード・位置が埋まる。各連動・在庫DB・TaData の設定は
    ''' 閉じると IniAdd.dat に書かれ、ReadIniAdd で読み直しても残る。
    ''' </summary>
    <Fact>
    Public Sub ConnectionSettingsAreSavedToIniAdd()
        Dim f = FreshMain()
        Dim link = Path.Combine(DataDir, "link.csv")
        ' Each line has a record tag, a drug code and two numbers, and both codes appear twice, so
        ' the analysis can find the code and number columns.
        IO.File.WriteAllLines(link, {"DR,620098801,1,14", "DR,620099001,2,21", "DR,620098801,3,28", "DR,620099001,2,14"})
        Ui(Sub()
            ' The health ministry database is built with the two codes used in the link file, so
            ' the analysis can see that column 2 holds those codes.
            MainB.MAKE_RESE_DB(InitialB.SreseDB_De)
            Dim con = MainB.OpenNewReseCON()
            For Each c In {"620098801", "620099001"}
                Dim a(33) As String
                a(2) = c : a(4) = "薬" & c
                Assert.True(InOutB.ReseAddInOut(con, a))
            Next
            MainB.CloseNewReseCON(con)
        End Sub)
        Messages.Clear()
        Open(Of establishAddF)(f.addM, Sub(q)
            ' Analysis stays disabled until a link file is named and its LostFocus handler has
            ' run.
            Assert.False(q.analysisB.Enabled)
            q.connectFileT.Text = link
            Fire(q, "connectFileT_LostFocus", q.connectFileT, EventArgs.Empty)
            q.analysisB.PerformClick()
            ' The analysis chose CSV and drug-code matching, with tag DR and columns 1, 3 and 2.
            Assert.Equal({"True", "True", "DR", "1", "3", "2"}, {CStr(q.connectKcsvRB.Checked), CStr(q.connectDreseRB.Checked), q.connYomiSikiT.Text, q.connYomiDrugT.Text, q.connYomiSuuT.Text, q.connYomiRyou1T.Text})
            ' A folder that ends in a backslash is refused with a message and cleared.
            q.fileOutT.Text = "/tmp/out\"
            Fire(q, "fileOutT_LostFocus", q.fileOutT, EventArgs.Empty)
            Assert.Equal("", q.fileOutT.Text)
            q.fileOutCH.Checked = True : q.fileOutT.Text = "/tmp/out"
            q.hanbaiCH.Checked = True : q.hanbaiT.Text = "/tmp/hanbai.mdb"
            q.st_openCH.Checked = True
            q.tyouDataT.Text = "/tmp/TaData"
            q.nsipsFolderT.Text = "/tmp/SIPS1" : q.updateAddRB.Checked = True : q.reSubtractRB.Checked = True : q.LumpAddRB.Checked = True
            q.syuryouB.PerformClick()
        End Sub)
        Assert.Equal({"フォルダ名の右端の「\」は必要ありません。"}, Messages)
        ' Each setting group is written as one tagged line. The SA line keeps the default stock
        ' database path, because only the checkbox was changed.
        Assert.Equal({"IR," & link & ",False,True,1,1,DR,1,3,2,0,0,0,0,True,/tmp/out,", "HA,True,/tmp/hanbai.mdb,",
                      "SA,True," & InitialB.SstockDB_De & ",", "TA,/tmp/TaData,", "NS,True,/tmp/SIPS1,2,3,2,"},
                     IO.File.ReadAllLines(Path.Combine(DataDir, "AtData", "IniAdd.dat"), SJis))
        Ui(Sub()
            InitialB.ResetIniAdd()
            InitialB.ReadIniAdd()
        End Sub)
        Assert.Equal({link, "3", "/tmp/out", "True", "/tmp/TaData", "/tmp/SIPS1", "3"}, {InitialB.SconnectName, CStr(InitialB.SHconnectSuuIti), InitialB.SconnectOutFolder, CStr(InitialB.BalwaysOpen), InitialB.StyouFolder, InitialB.SnsipsFolder, CStr(InitialB.InsipsRe)})
        ' BalwaysOpen is shared and was set to True by st_openCH above, so it is reset for later
        ' tests.
        InitialB.BalwaysOpen = False
    End Sub

    ''' <summary>
    ''' T4：Pass.dat が合わずに起動すると「連動に関して」が出る。入れたパスワードは Pass.dat に書かれるが、
    ''' 一致するものはないので解除されない。
    ''' </summary>
    <Fact>
    Public Sub UnlockPromptRefusesPassword()
        FreshMain()
        Dim pass = Path.Combine(DataDir, "Pass.dat")
        ' The pass file is given content that matches nothing, so mainF starts locked.
        IO.File.WriteAllText(pass, "WRONG")
        Ui(Sub()
            ' The Yes answers the prompt that the restarted mainF shows about the link feature.
            Answers.Enqueue("Yes")
            IxteNo.My.MyProject.Forms.mainF.Close()
            IxteNo.My.MyProject.Forms.mainF.Show()
        End Sub)
        Assert.False(MainB.Bpayment)
        ' The label shows the first 12 serial characters in groups of four. Inserting at 8 first
        ' keeps index 4 valid, so "ABCDEFGHIJKL" becomes "ABCD-EFGH-IJKL".
        Dim serial = Strings.Left(IO.File.ReadAllText(Path.Combine(DataDir, "Serial.dat")), 12)
        Messages.Clear()
        Open(Of establishAddF)(IxteNo.My.MyProject.Forms.mainF.addM, Sub(q)
            Assert.True(q.shareB.Visible)
            Assert.False(q.tyouGB.Visible)
            Assert.Equal("シリアルNo " & serial.Insert(8, "-").Insert(4, "-"), q.serialL.Text)
            ' The queued text becomes the password typed into the input prompt that shareB opens.
            Answers.Enqueue("ABCD1234")
            q.shareB.PerformClick()
        End Sub)
        Assert.Equal({"パスワードの入力"}, Messages)
        ' The password is written to Pass.dat as entered, yet Bpayment stays False because it
        ' matches nothing.
        Assert.Equal("ABCD1234", IO.File.ReadAllText(pass))
        Assert.False(MainB.Bpayment)
    End Sub
End Class
