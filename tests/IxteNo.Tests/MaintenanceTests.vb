' データメンテナンス（相手先・医薬品・パッケージ）と在庫メンテナンスの画面を、mainF のメニューから開いて
' 画面の部品とそのハンドラで動かし、書かれた行と画面の表示を確かめる。
Public Class MaintenanceTests

    ' メニューを押す。ShowDialog は UI スレッドの後の順番で走るので、以後の Ui はその画面のループの中で動く。
    ' Load の中のメッセージや進捗の画面が閉じる（ほかの画面が mainF と T だけになる）まで待ち、新しい方の T を返す。
    ' 前に閉じた画面のループが終わる（画面が mainF だけになる）までは押さない。押すとそのループの中で開き、前の画面が残る
    Private Shared Function Open(Of T As Form)(ByVal m As mainF, ByVal item As MenuItem) As T
        Dim f As T = Nothing
        ' The result of this wait is ignored, so a dialog that is still closing after the timeout
        ' does not stop the click that follows.
        WaitFor(Function() Application.OpenForms.Count = 1, 200)
        Dim k = 0
        ' The number of T forms already open is counted before the click so the check below
        ' accepts only a newly created instance and not a stale one left over from an earlier
        ' call.
        Ui(Sub() k = Application.OpenForms.OfType(Of T).Count())
        ' PerformClick is posted through m's message queue instead of being called directly, so
        ' this call returns before the menu handler runs and opens its modal form.
        Ui(Sub() m.BeginInvoke(New MethodInvoker(AddressOf item.PerformClick)))
        If WaitFor(Function()
                       ' Both conditions must hold at once: every open form is mainF or T, so no
                       ' message box or progress form from Load is still up, and there are more T
                       ' forms than k. For example, with k = 1 and a hidden earlier otherF still
                       ' listed, the count must reach 2, and the last visible T is taken.
                       If Application.OpenForms.Cast(Of Form).All(Function(x) TypeOf x Is mainF OrElse TypeOf x Is T) AndAlso Application.OpenForms.OfType(Of T).Count() > k Then f = Application.OpenForms.OfType(Of T).LastOrDefault(Function(x) x.Visible)
                       ' Polling continues while f is Nothing, so WaitFor succeeds only once a
                       ' visible new T has been captured.
                       Return f IsNot Nothing
                   End Function, 200) Then Return f
        ' On timeout, every open form's Name is joined with its Visible flag, for example
        ' "mainFTrue,otherFFalse", so the exception shows which forms blocked the match.
        Dim names = ""
        Ui(Sub() names = String.Join(",", Application.OpenForms.Cast(Of Form).Select(Function(x) x.Name & x.Visible)))
        Throw New Exception(GetType(T).Name & " が開かない " & names)
    End Function

    ' 部品のイベントをプログラムのつなぎ（Handles）どおりに起こす
    Private Shared Sub Raise(ByVal c As Object, ByVal name As String, ByVal e As EventArgs)
        ' The handler is found by its exact parameter type, the runtime type of e, and invoked
        ' directly on c. This fires the same path a real event would take, including handlers
        ' wired with Handles. e must be exactly the type the On method declares, otherwise no
        ' method is found.
        c.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    ' 文字を入れて Enter
    Private Shared Sub Enter(ByVal c As Control, ByVal s As String)
        ' The text is set before the key is raised, so the KeyPress handler reads the new value;
        ' ChrW(13) is the carriage return that Enter sends.
        c.Text = s
        Raise(c, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
    End Sub

    ' コンボの項目を選ぶ
    Private Shared Sub Pick(ByVal co As ComboBox, ByVal s As String)
        ' IndexOf gives -1 when s is not among the items, which clears the selection rather than
        ' throwing; the committed event is still raised afterwards.
        co.SelectedIndex = co.Items.IndexOf(s)
        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, which only fires
        ' on user choice, so it is raised here explicitly.
        Raise(co, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    Private Shared Function Items(ByVal co As ComboBox) As List(Of String)
        ' Each item goes through CStr, so the list holds the display strings the tests compare
        ' against names.
        Return co.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToList()
    End Function

    Private Shared Function Cell(ByVal db As String, ByVal sql As String, ParamArray args() As Object) As Object
        Dim t = Rows(db, sql, args)
        ' With no rows the result is Nothing, which lets deletion checks use Assert.Null on a
        ' lookup by name.
        Return If(t.Rows.Count = 0, Nothing, t.Rows(0)(0))
    End Function

    ' 出たメッセージ（Stock.mdb を作った知らせの後）が expected だけであること
    Private Shared Sub Shown(ParamArray expected() As String)
        ' The comparison is by sequence, so both the order and the count of messages must match;
        ' Shown() with no arguments asserts that nothing followed the first message.
        Assert.Equal(expected, Messages.Skip(1))
    End Sub

    ' 住所データベース（InvAddYubinFunc が読む adds 表）を作る
    Private Shared Sub MakeAddress()
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(DataDir, "AtData", "address.mdb"))
            con.Open()
            Dim cmd = con.CreateCommand()
            ' The yubin value is stored without a hyphen. ken, si and tyou joined give 東京都千代田区千代田,
            ' the address expected after entering 100-0001, and the not-found message quotes
            ' 9999999 for 999-9999, so the hyphen is dropped before the lookup.
            cmd.CommandText = "CREATE TABLE adds (yubin TEXT, ken TEXT, si TEXT, tyou TEXT); INSERT INTO adds VALUES ('1000001','東京都','千代田区','千代田')"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ' 厚労省医薬品マスタ（Rese.mdb）と MEDIS HOT マスタ（Hot.mdb）を、基本医薬品マスタメンテナンスの画面でファイルから読み込む
    Private Shared Sub MakeMasters()
        Dim h = ",1234567,01,01,01,{0},2329021F1020,2329021F1020,620000001,,ムコスタ錠100mg,ムコスタ錠100mg,ムコスタ錠100mg,100mg1錠,{1},1,錠,{2},錠,内,大塚製薬,大塚製薬,1,20240101"
        Dim r As BasisReseF = Nothing, d As BasisMedisF = Nothing
        ' Both master forms are opened with Show rather than ShowDialog, so their buttons can be
        ' clicked directly in the same call.
        Ui(Sub()
               r = New BasisReseF : r.Show()
               d = New BasisMedisF : d.Show()
           End Sub)
        ' One row of the health ministry master, for code 620000001, supplies the name, unit and
        ' standard code that DrugAddFromMaster and PackageAddFromMaster expect.
        ReadMaster(r.readB, r.owariB, "0,Y,620000001,9,ムコスタ錠１００ｍｇ,9,ﾑｺｽﾀｼﾞｮｳ,016,1,錠,1,10.10,0,0,0,0,1,0,0,0,0,0,0,0,10.10,0,0,1,,20240401,99999999,2329021F1020,1,,ムコスタ錠１００ｍｇ")
        ' The two MEDIS rows differ only in their leading key and in the filled slots, so a search
        ' for ムコスタ later returns exactly two package candidates.
        ReadMaster(d.readB, d.owariB, "1234567010101" & String.Format(h, "4987123000017", "PTP", "100"), "1234567010201" & String.Format(h, "4987123000024", "バラ", "1000"))
        ' Messages raised by the imports are cleared so that Shown in the master tests sees only
        ' those tests' own messages.
        Ui(Sub() Messages.Clear())
    End Sub

    ' ファイル選択画面でファイルを選んで読み込み、画面を閉じる
    Private Shared Sub ReadMaster(ByVal readB As Button, ByVal owariB As Button, ParamArray lines() As String)
        Dim file = Path.Combine(DataDir, "master.csv")
        ' The file is written in Shift_JIS at a fixed path and overwritten on each call, so only
        ' the lines of the current call are read.
        IO.File.WriteAllLines(file, lines, Text.Encoding.GetEncoding("shift_jis"))
        ' The handler fills the first editable combo of the file dialog with the path and clicks
        ' its Open button. Dialog must be set before readB is clicked, because the dialog opens
        ' inside that click.
        Dialog = Sub(d)
                     d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                     d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                 End Sub
        Ui(Sub()
               ' owariB is clicked right after the read, closing the master form once its import
               ' has finished.
               readB.PerformClick()
               owariB.PerformClick()
           End Sub)
    End Sub

    ' ボタンの表示にある F キーを押す
    Private Shared Sub FKey(ByVal f As Form, ByVal b As Button)
        ' Only a single digit after "(F" is captured, so a caption containing "(F3)" yields "3". A
        ' caption without such a marker gives an empty string and CInt then throws.
        Dim n = Text.RegularExpressions.Regex.Match(b.Text, "\(F(\d)\)").Groups(1).Value
        ' F1 to F9 are consecutive in the Keys enumeration, so F1 + 3 - 1 gives F3, which goes to
        ' the form's own KeyDown handling.
        Raise(f, "OnKeyDown", New KeyEventArgs(Keys.F1 + CInt(n) - 1))
    End Sub

    ' 在庫データベースに医薬品を登録する
    Private Shared Sub AddDrug(ByVal Sname As String, ByVal Skana As String, ByVal Scode As String, Optional ByVal Sstandard As String = "")
        ' The values are pasted into the SQL inside single quotes, so the arguments must not
        ' contain a quote. Every drug gets unit 016, price 10, adoption 1 and the same DR_data, so
        ' tests differ only in name, kana, code and standard.
        Exec(String.Format("INSERT INTO drugs (DR_name,DR_furigana,DR_resecode,DR_unit,DR_yakka,DR_keikaDate,DR_data,DR_registration,DR_standard,DR_adopt,DR_flug) " &
                           "VALUES ('{0}','{1}','{2}','016',10,'','00000000000001','2024/01/05','{3}',1,0)", Sname, Skana, Scode, Sstandard))
    End Sub

    ' 在庫データベースに SQL をプログラムの接続で流す
    Private Shared Sub Exec(ParamArray sqls() As String)
        Ui(Sub()
               ' The program's own connection is opened here, so the same provider and database
               ' file the forms use are written.
               Dim con = MainB.OpenNewStockCON()
               ' OleDbCommand is created by its type name from the program's assembly and bound
               ' late, because the test project cannot name the type.
               Dim cmd = Activator.CreateInstance(GetType(MainB).Assembly.GetType("System.Data.OleDb.OleDbCommand"))
               cmd.Connection = con
               ' All statements run in order on one command and one connection, so later
               ' statements can rely on rows inserted by earlier ones.
               For Each q In sqls
                   cmd.CommandText = q
                   cmd.ExecuteNonQuery()
               Next
               ' The connection is closed only after every statement succeeds; an exception from
               ' ExecuteNonQuery skips this line.
               MainB.CloseNewStockCON(con)
           End Sub)
    End Sub

    ' O1：相手先を追加し、フリガナで探して表示し、修正し、削除する
    <Fact>
    Public Sub PartnerFindAddEditDelete()
        Dim m = FreshMain()
        Dim f = Open(Of otherF)(m, m.DataOtherM)
        Ui(Sub()
               f.addB.PerformClick()
               f.otherNameT.Text = "山田薬品"
               f.otherFuriganaT.Text = "ﾔﾏﾀﾞﾔｸﾋﾝ"
               ' Entering "2" into the division combo is shown back as 2-問屋 when the record is
               ' reloaded, as checked below.
               Enter(f.otherDivisionCO, "2")
               f.otherTelT.Text = "03-1111-2222"
               Pick(f.otherPayCO, "2-掛")
               f.okB.PerformClick()
               ' After a successful OK, the title no longer carries the " [ 追加 ]" suffix that
               ' stays while the form is still in add mode.
               Assert.Equal("IxteNo8_2 相手先データ編集", f.Text)
               Assert.Contains("山田薬品", Items(f.otherCO0))
               Assert.Contains("山田薬品", Items(m.mainOtherCO0))
               ' The half-width kana "ﾔﾏﾀﾞ" matches the start of the saved furigana, and the
               ' single hit is loaded into the fields.
               Enter(f.otherCO0, "ﾔﾏﾀﾞ")
               Assert.Equal("山田薬品", f.otherNameT.Text)
               Assert.Equal("2-問屋", f.otherDivisionCO.Text)
               Assert.Equal("2-掛", f.otherPayCO.Text)
               Assert.Equal(Format(Now, "yyyy/MM/dd"), f.otherRegiT.Text)
               f.updateB.PerformClick()
               f.otherTelT.Text = "03-3333-4444"
               ' One answer is queued for each confirmation the next click shows, in the order
               ' they appear; here the update prompt gets Yes.
               Answers.Enqueue("Yes")
               f.okB.PerformClick()
           End Sub)
        ' Division and payment are stored as the numbers 2 and 2, taken from the leading digits of
        ' 2-問屋 and 2-掛.
        Assert.Equal("03-3333-4444", Cell("Stock.mdb", "SELECT OT_tel FROM others WHERE OT_name='山田薬品' AND OT_division=2 AND OT_pay=2"))
        Ui(Sub()
               Pick(f.otherCO0, "山田薬品")
               f.deleteB.PerformClick()
               ' Two answers are queued because deletion shows two messages, the question and then
               ' the notice listed last in Shown.
               Answers.Enqueue("Yes")
               Answers.Enqueue("Yes")
               f.okB.PerformClick()
               Assert.DoesNotContain("山田薬品", Items(f.otherCO0))
               Assert.Equal("", f.otherNameT.Text)
           End Sub)
        Assert.Null(Cell("Stock.mdb", "SELECT OT_ID FROM others WHERE OT_name='山田薬品'"))
        Ui(Sub() f.closeB.PerformClick())
        Shown("データを更新します。よろしいですか？", "データを削除します。よろしいですか？", "データを削除します。")
    End Sub

    ' O1：名前から移ってきた Enter を空のフリガナで受けても改行にならず、その相手先は主画面でカナから見つかる
    <Fact>
    Public Sub PartnerEnteredWithEnterIsFoundByKana()
        Dim m = FreshMain()
        Dim f = Open(Of otherF)(m, m.DataOtherM)
        Ui(Sub()
               f.addB.PerformClick()
               f.otherNameT.Text = "東邦薬品"
               ' 打った Enter と同じく文字のメッセージで送る（テキストボックスが改行を入れるところまで通る）
               Dim msg = Message.Create(f.otherFuriganaT.Handle, &H102, New IntPtr(13), IntPtr.Zero)
               ' WndProc is called through reflection, so the text box processes the character the
               ' way it would process a real key press.
               f.otherFuriganaT.GetType().GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.otherFuriganaT, {msg})
               ' The kana is appended after the Enter. If the Enter had inserted a line break, the
               ' furigana would begin with a newline and the kana search at the end would not find
               ' the partner.
               f.otherFuriganaT.AppendText("ﾄｳﾎｳﾔｸﾋﾝ")
               Enter(f.otherDivisionCO, "2")
               Pick(f.otherPayCO, "2-掛")
               f.okB.PerformClick()
               f.closeB.PerformClick()
           End Sub)
        Ui(Sub()
               m.enterB.PerformClick()
               m.startB.PerformClick()
               Key(m, "mainOtherCO0_KeyPress", m.mainOtherCO0, "ﾄｳﾎｳ")
               Assert.Equal("東邦薬品", m.mainOtherCO0.Text)
           End Sub)
    End Sub

    ' O2：郵便番号で Enter を押すと住所が入る。無い番号はそう知らせる
    <Fact>
    Public Sub PartnerAddressFromPostalCode()
        Dim m = FreshMain()
        ' The address table must exist before otherF opens, because the postal lookup reads it.
        MakeAddress()
        Dim f = Open(Of otherF)(m, m.DataOtherM)
        Ui(Sub()
               f.addB.PerformClick()
               Enter(f.otherPostalT, "100-0001")
               Assert.Equal("東京都千代田区千代田", f.otherAddT.Text)
               ' No row has this code, so the form reports it; the expected message shows the
               ' digits without the hyphen.
               Enter(f.otherPostalT, "999-9999")
               ' Cancel leaves add mode without saving the half-filled partner.
               f.cancelB.PerformClick()
               f.closeB.PerformClick()
           End Sub)
        Shown("郵便番号　9999999に該当する住所がありません。")
    End Sub

    ' D1：医薬品を手で追加し、フリガナで探して表示し、修正し、削除する
    <Fact>
    Public Sub DrugFindAddEditDelete()
        Dim m = FreshMain()
        Dim f = Open(Of drugF)(m, m.DataDrugM)
        Ui(Sub()
               f.addOriginalB.PerformClick()
               ' With an empty drugs table, the code proposed for a drug entered by hand is
               ' 900000000.
               Assert.Equal("900000000", f.drugCodeT.Text)
               f.drugNameT.Text = "テスト錠10mg"
               f.drugFuriganaT.Text = "ﾃｽﾄｼﾞｮｳ"
               f.drugUnitCO.SelectedItem = "錠"
               f.drugYakkaT.Text = "12.5"
               f.drugZaiCO.SelectedItem = "内用薬"
               f.drugKouhatuCO.SelectedItem = "後発品"
               f.okB.PerformClick()
               Assert.Equal("IxteNo8_2 医薬品データ編集", f.Text)
               Assert.Contains("テスト錠10mg", Items(f.drugCO0))
               Assert.Contains("テスト錠10mg", Items(m.mainDrugCO0))
               ' Hiragana input is converted to half-width kana and matched against the furigana
               ' prefix, so "てすと" finds ﾃｽﾄｼﾞｮｳ.
               Enter(f.drugCO0, "てすと")
               Assert.Equal("テスト錠10mg", f.drugNameT.Text)
               Assert.Equal("錠", f.drugUnitCO.Text)
               ' The price typed as 12.5 comes back formatted with two decimals.
               Assert.Equal("12.50", f.drugYakkaT.Text)
               Assert.Equal("内用薬", f.drugZaiCO.Text)
               Assert.Equal("後発品", f.drugKouhatuCO.Text)
               f.updateB.PerformClick()
               f.drugYakkaT.Text = "13"
               Answers.Enqueue("Yes")
               f.okB.PerformClick()
           End Sub)
        ' The chosen unit, dosage form and generic flag appear in the row only as the codes in
        ' DR_unit and DR_data, and the price shows the edited value 13.
        Assert.Equal(1, Rows("Stock.mdb", "SELECT * FROM drugs WHERE DR_name='テスト錠10mg' AND DR_resecode='900000000' AND DR_unit='016' AND DR_yakka=13 AND DR_data='00000100000001'").Rows.Count)
        Ui(Sub()
               Pick(f.drugCO0, "テスト錠10mg")
               f.deleteB.PerformClick()
               Answers.Enqueue("Yes")
               Answers.Enqueue("Yes")
               f.okB.PerformClick()
               Assert.DoesNotContain("テスト錠10mg", Items(f.drugCO0))
               f.closeB.PerformClick()
           End Sub)
        Assert.Null(Cell("Stock.mdb", "SELECT DR_ID FROM drugs WHERE DR_name='テスト錠10mg'"))
        ' Deleting a drug asks with a different question text from the one used for partners and
        ' packages.
        Shown("データを更新します。よろしいですか？", "医薬品を削除すると付随するすべてのデータが失われます。よろしいですか？", "データを削除します。")
    End Sub

    ' 二分探索は範囲の最初と最後の行も見つけ、規制の名前が表になければコードの3文字目は元のまま
    <Fact>
    Public Sub CodeLookupsFindEdgeRowsAndKeepUnknownRegulation()
        ' The array has one row of three sorted values. The calls check that the first and last
        ' positions of a range are found, and that "bb", which would fall between b and c, gives
        ' -1.
        Dim a(,) As String = {{"a", "b", "c"}}
        Assert.Equal(0L, FunctionB.ARRAY_SEL(a, 0, "a", 0, 1))
        Assert.Equal(2L, FunctionB.ARRAY_SEL(a, 0, "c", 0, 2))
        Assert.Equal(-1L, FunctionB.ARRAY_SEL(a, 0, "bb", 0, 2))
        ' The regulation table is loaded first, because InvKiseiDrugFunc looks names up in it.
        MainB.ReadKiseiDrugMain()
        Assert.Equal("00200000000001", FunctionB.InvKiseiDrugFunc("毒薬", "00100000000001"))
        Assert.Equal("00100000000001", FunctionB.InvKiseiDrugFunc("不明", "00100000000001"))
    End Sub

    ' D2：厚労省マスタをフリガナで引いて、一件の候補をそのまま取り込む
    <Fact>
    Public Sub DrugAddFromMaster()
        Dim m = FreshMain()
        ' The master databases must be filled before drugF opens and offers them through
        ' addMasterB.
        MakeMasters()
        Dim f = Open(Of drugF)(m, m.DataDrugM)
        Ui(Sub()
               f.addMasterB.PerformClick()
               ' Only one master row matches ﾑｺｽﾀ, so its fields are filled in without a selection
               ' step.
               Enter(f.masterCO, "ﾑｺｽﾀ")
               Assert.Equal("ムコスタ錠100mg", f.drugNameT.Text)
               Assert.Equal("620000001", f.drugCodeT.Text)
               Assert.Equal("錠", f.drugUnitCO.Text)
               Assert.Equal("後発品", f.drugKouhatuCO.Text)
               f.okB.PerformClick()
               Assert.Contains("ムコスタ錠100mg", Items(f.drugCO0))
               f.closeB.PerformClick()
           End Sub)
        ' The standard code from the master row is kept in DR_standard of the new drug.
        Assert.Equal("2329021F1020", Cell("Stock.mdb", "SELECT DR_standard FROM drugs WHERE DR_resecode='620000001' AND DR_unit='016'"))
        Shown()
    End Sub

    ' P1：パッケージを手で（GS1 バーコードで）追加し、医薬品名で探して表示し、修正し、削除する。操作はボタンの F キーで
    <Fact>
    Public Sub PackageFindAddEditDelete()
        Dim m = FreshMain()
        ' The drug must exist before packingF opens, because the package is attached to a drug
        ' found through drugCO0.
        AddDrug("テスト錠10mg", "ﾃｽﾄｼﾞｮｳ", "620000002")
        Dim f = Open(Of packingF)(m, m.DataPackM)
        Ui(Sub()
               FKey(f, f.addOriginalB)
               Enter(f.drugCO0, "ﾃｽﾄ")
               Assert.Equal("テスト錠10mg", f.packDrugT.Text)
               ' The input is a GS1 string with application identifiers (01) GTIN, (17) expiry and
               ' (10) lot. The 14-digit GTIN 14987123000014 becomes the 13-digit 4987123000017:
               ' the leading indicator 1 is dropped and the EAN-13 check digit of 498712300001 is
               ' computed, with a weighted sum of 73 giving 7.
               Enter(f.packCodeT, "(01)14987123000014(17)270331(10)L001")
               Assert.Equal("4987123000017", f.packCodeT.Text)
               f.packComT.Text = "テスト製薬"
               f.packKeitaiT.Text = "PTP"
               f.packTaniNumT.Text = "10"
               f.packSumNumT.Text = "100"
               FKey(f, f.okB)
               Assert.Equal("IxteNo8_2 パッケージデータ編集", f.Text)
               Enter(f.packCO0, "テスト")
               Assert.Equal("4987123000017", f.packCodeT.Text)
               Assert.Equal("テスト錠10mg", f.packDrugT.Text)
               Assert.Equal(Format(Now, "yyyy/MM/dd"), f.packRegiT.Text)
               FKey(f, f.updateB)
               f.packComT.Text = "テスト販売"
               Answers.Enqueue("Yes")
               FKey(f, f.okB)
           End Sub)
        Assert.Equal("テスト販売", Cell("Stock.mdb", "SELECT PA_company FROM packings,drugs WHERE DR_ID=PA_dr_ID AND DR_name='テスト錠10mg' AND PA_jan='4987123000017' AND PA_tani_number=10 AND PA_sum_number=100"))
        Ui(Sub()
               Enter(f.packCO0, "テスト")
               FKey(f, f.deleteB)
               Answers.Enqueue("Yes")
               Answers.Enqueue("Yes")
               FKey(f, f.okB)
               ' After deletion the search list has no entries, because the only package is gone.
               Assert.Empty(f.packCO0.Items)
               FKey(f, f.closeB)
           End Sub)
        Assert.Null(Cell("Stock.mdb", "SELECT PA_ID FROM packings"))
        Shown("データを更新します。よろしいですか？", "データを削除します。よろしいですか？", "データを削除します。")
        ' 開き直して追加をしないで修正するときも、JANコードの Enter で入れたコードが残る
        Exec("INSERT INTO packings (PA_dr_ID,PA_jan,PA_company,PA_keitai,PA_tani_number,PA_sum_number,PA_registration) VALUES (1,'4987123000017','テスト製薬','PTP',10,100,'2024/01/05')")
        ' Open waits for the closed packingF's modal loop to finish before clicking the menu
        ' again.
        f = Open(Of packingF)(m, m.DataPackM)
        Ui(Sub()
               Enter(f.packCO0, "テスト")
               FKey(f, f.updateB)
               ' A plain 13-digit code in update mode must stay exactly as typed.
               Enter(f.packCodeT, "4987123000024")
               Assert.Equal("4987123000024", f.packCodeT.Text)
               f.Close()
           End Sub)
    End Sub

    ' P2：MEDIS マスタから二つのパッケージを取り込む。一つめで無い医薬品が厚労省マスタから登録され、二つめは名前が出る
    <Fact>
    Public Sub PackageAddFromMaster()
        Dim m = FreshMain()
        MakeMasters()
        Dim f = Open(Of packingF)(m, m.DataPackM)
        Ui(Sub()
               ' The same search is run twice. i picks the first and then the second candidate, so
               ' each loop saves one package.
               For Each i In {0, 1}
                   f.addMasterB.PerformClick()
                   Enter(f.masterPaCO, "ムコスタ")
                   Assert.Equal(2, f.masterPaCO.Items.Count)
                   f.masterPaCO.SelectedIndex = i
                   ' For the first candidate the drug is not yet in the stock database, so no name
                   ' shows. Saving it registers the drug from the health ministry master, and for
                   ' the second candidate the name appears.
                   Assert.Equal({"", "ムコスタ錠100mg"}(i), f.packDrugT.Text)
                   Assert.Equal({"4987123000017", "4987123000024"}(i), f.packCodeT.Text)
                   f.okB.PerformClick()
               Next
               Assert.Equal(2, f.packCO0.Items.Count)
               f.closeB.PerformClick()
           End Sub)
        ' Both packages end up joined to the one drug row registered from the master.
        Assert.Equal(2, Rows("Stock.mdb", "SELECT PA_jan FROM packings,drugs WHERE DR_ID=PA_dr_ID AND DR_resecode='620000001' AND DR_name='ムコスタ錠100mg'").Rows.Count)
        Shown()
    End Sub

    ' S1：在庫一覧（開くときのチェックは「いいえ」）、在庫間のチェック、検索、効能、ロットの表示、在庫とロットの修正
    <Fact>
    Public Sub StockMaintenance()
        Dim m = FreshMain()
        AddDrug("テスト錠10mg", "ﾃｽﾄｼﾞｮｳ", "620000002", "1149001F1")
        AddDrug("ムコスタ錠100mg", "ﾑｺｽﾀｼﾞｮｳ", "620000001", "2329021F1")
        ' Drug 1 gets stock 30, and its lots A1 (20) and A2 (10) sum to 30. Drug 2 gets 20, but
        ' its only lot B1 holds 15, so only drug 2's row should be flagged by the stock check.
        Exec("INSERT INTO stocks (ST_dr_ID,ST_regulations,ST_number,ST_date,ST_lastNumber,ST_nowNumber) SELECT DR_ID,0,CASE DR_ID WHEN 1 THEN 30 ELSE 20 END,'2024/01/05',0,0 FROM drugs",
             "INSERT INTO enters (EN_co_ID,EN_date,EN_division,EN_pay) VALUES (1,'2024/01/05',1,1)",
             "INSERT INTO enterDrs (END_en_ID,END_dr_ID,END_state,END_pa_ID,END_lot,END_period,END_price,END_number,END_amount,END_gross) VALUES (1,1,0,0,'A1','2026/01',0,20,0,20),(1,1,0,0,'A2','2026/02',0,10,0,10),(1,2,0,0,'B1','2026/03',0,15,0,15)")
        ' This answer declines the check offered when the form opens, the message expected at the
        ' end.
        Answers.Enqueue("No")
        Dim f = Open(Of stockEditF)(m, m.stockMantM)
        Ui(Sub()
               Dim g = f.stockDGV
               ' Rows are listed by furigana, with ﾃ before ﾑ, so テスト comes first.
               Assert.Equal({"テスト錠10mg", "ムコスタ錠100mg"}, Enumerable.Range(0, g.RowCount).Select(Function(r) CStr(g.Item(1, r).Value)))
               f.stockCheckB.PerformClick()
               ' Column 4 of row 1, drug 2, turns yellow because 20 differs from the lot total of
               ' 15; row 0 stays white because 30 equals 20 + 10.
               Assert.Equal(Color.Yellow.ToArgb(), g.Item(4, 1).Style.BackColor.ToArgb())
               Assert.Equal(Color.White.ToArgb(), g.Item(4, 0).Style.BackColor.ToArgb())
               f.searchT.Text = "ﾑｺ"
               f.searchB.PerformClick()
               Assert.Equal(1, g.RowCount)
               ' Choosing an effect category lists テスト錠10mg even though the previous search kept
               ' only ムコスタ, so the effect filter replaces the name search.
               f.stEffectiveCO.SelectedItem = "解熱鎮痛消炎剤"
               Assert.Equal("テスト錠10mg", Assert.Single(Enumerable.Range(0, g.RowCount).Select(Function(r) CStr(g.Item(1, r).Value))))
               f.stEffectiveCO.SelectedItem = ""
               ' A mouse down on column 1 of row 1 selects drug 2 and fills the lot grid with B1
               ' and its total of 15.
               Raise(g, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(1, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
               Assert.Equal("B1", f.enterDGV.Item(2, 0).Value)
               Assert.Equal("15", f.sumL.Text)
               ' CurrentCell is set before each value, so the edit lands on that cell; the values
               ' written are checked in the database after the form closes.
               g.CurrentCell = g.Item(3, 0)
               g.Item(3, 0).Value = 50
               g.CurrentCell = g.Item(5, 1)
               g.Item(5, 1).Value = False
               f.enterDGV.CurrentCell = f.enterDGV.Item(4, 0)
               f.enterDGV.Item(4, 0).Value = 20
               f.Close()
           End Sub)
        ' The 50 typed into column 3 of drug 1 is stored in ST_regulations, the False in column 5
        ' of drug 2 clears DR_adopt, and the 20 in the lot grid becomes END_gross of lot B1.
        Assert.Equal(50.0, Cell("Stock.mdb", "SELECT ST_regulations FROM stocks WHERE ST_dr_ID=1"))
        Assert.False(CBool(Cell("Stock.mdb", "SELECT DR_adopt FROM drugs WHERE DR_ID=2")))
        Assert.Equal(20.0, Cell("Stock.mdb", "SELECT END_gross FROM enterDrs WHERE END_lot='B1'"))
        Shown("在庫と在庫詳細とのチェックを行いますか?" & vbCrLf & "(チェックには多少時間がかかります。)")
    End Sub

    ' 同じ名前の相手先、同じ JAN のパッケージはコードのメッセージで断られ、開いている画面の名前に _ が付き JAN に戻る
    <Fact>
    Public Sub DuplicatePartnerNameAndJanAreRefused()
        Dim m = FreshMain()
        AddDrug("テスト錠10mg", "ﾃｽﾄｼﾞｮｳ", "620000002")
        Dim f = Open(Of otherF)(m, m.DataOtherM)
        Ui(Sub()
               ' The second OK with the same name is refused. The form stays in add mode and the
               ' name field gets an underscore appended.
               For i = 1 To 2
                   f.addB.PerformClick()
                   f.otherNameT.Text = "卸A"
                   f.okB.PerformClick()
               Next
               Assert.Equal("卸A_", f.otherNameT.Text)
               Assert.Equal("IxteNo8_2 相手先データ編集 [ 追加 ]", f.Text)
               f.cancelB.PerformClick()
               f.closeB.PerformClick()
           End Sub)
        ' The LIKE pattern counts both 卸A and 卸A_, so 1 proves that neither the duplicate nor the
        ' suffixed name was saved.
        Assert.Equal(1, Rows("Stock.mdb", "SELECT OT_ID FROM others WHERE OT_name LIKE '卸A%'").Rows.Count)
        Dim p = Open(Of packingF)(m, m.DataPackM)
        Ui(Sub()
               For i = 1 To 2
                   p.addOriginalB.PerformClick()
                   Enter(p.drugCO0, "ﾃｽﾄ")
                   p.packCodeT.Text = "4987123000017"
                   ' Focus is moved away from the JAN field, so the assertion below can show that
                   ' the refusal puts it back there.
                   p.packComT.Focus()
                   p.okB.PerformClick()
               Next
               Assert.Same(p.packCodeT, p.ActiveControl)
               Assert.Equal("IxteNo8_2 パッケージデータ編集 [ 追加 ]", p.Text)
               p.cancelB.PerformClick()
               p.closeB.PerformClick()
           End Sub)
        Shown("同名の相手先がすでに登録されています。_等の後ろに区別できる文字を入れてください。", "同じJANコードがすでに登録されています。")
        Assert.Equal(1, Rows("Stock.mdb", "SELECT PA_ID FROM packings").Rows.Count)
    End Sub

    ' 伝票が使っている医薬品の削除は確かめられ、「いいえ」なら残り、「はい」なら伝票の行ごと消える
    <Fact>
    Public Sub DeletingDrugUsedBySlipsTakesItsLines()
        Dim m = FreshMain()
        AddDrug("テスト錠10mg", "ﾃｽﾄｼﾞｮｳ", "620000002")
        AddDrug("ムコスタ錠100mg", "ﾑｺｽﾀｼﾞｮｳ", "620000001")
        ' The order and receipt slips each have lines for both drugs, while the issue slip has a
        ' line only for drug 1, so a count of what remains shows exactly which lines went with
        ' drug 1.
        Exec("INSERT INTO orders (OR_co_ID,OR_date,OR_division) VALUES (1,'2024/01/05',1)",
             "INSERT INTO orderDrs (ORD_or_ID,ORD_dr_ID,ORD_state,ORD_pa_ID,ORD_number,ORD_flug) VALUES (1,1,0,0,10,0),(1,2,0,0,10,0)",
             "INSERT INTO enters (EN_co_ID,EN_date,EN_division,EN_pay) VALUES (1,'2024/01/05',1,1)",
             "INSERT INTO enterDrs (END_en_ID,END_dr_ID,END_state,END_pa_ID,END_price,END_number,END_amount,END_gross) VALUES (1,1,0,0,0,10,0,10),(1,2,0,0,0,10,0,10)",
             "INSERT INTO outs (OU_co_ID,OU_date,OU_division,OU_pay) VALUES (1,'2024/01/05',1,1)",
             "INSERT INTO outDrs (OUD_ou_ID,OUD_dr_ID,OUD_state,OUD_pa_ID,OUD_price,OUD_number,OUD_amount) VALUES (1,1,0,0,0,5,0)")
        Dim f = Open(Of drugF)(m, m.DataDrugM)
        Ui(Sub()
               Pick(f.drugCO0, "テスト錠10mg")
               f.deleteB.PerformClick()
               ' Answering No to the first question keeps the drug, which the next assertion
               ' checks.
               Answers.Enqueue("No")
               f.okB.PerformClick()
               Assert.Contains("テスト錠10mg", Items(f.drugCO0))
               ' The second OK is answered Yes twice, which matches the repeated question and the
               ' delete notice expected below.
               Answers.Enqueue("Yes")
               Answers.Enqueue("Yes")
               f.okB.PerformClick()
               Assert.Equal({"ムコスタ錠100mg"}, Items(f.drugCO0))
               f.closeB.PerformClick()
           End Sub)
        Dim Sq = "医薬品を削除すると付随するすべてのデータが失われます。よろしいですか？"
        Shown(Sq, Sq, "データを削除します。")
        For Each t In {"orderDrs WHERE ORD_dr_ID", "enterDrs WHERE END_dr_ID", "outDrs WHERE OUD_dr_ID"}
            ' Each table name is joined with "=1", giving for example "SELECT COUNT(*) FROM
            ' orderDrs WHERE ORD_dr_ID=1".
            Assert.Equal(0L, Cell("Stock.mdb", "SELECT COUNT(*) FROM " & t & "=1"))
        Next
        ' The remaining 2 are drug 2's order line and its receipt line; the issue slip had no line
        ' for drug 2.
        Assert.Equal(2L, Cell("Stock.mdb", "SELECT (SELECT COUNT(*) FROM orderDrs)+(SELECT COUNT(*) FROM enterDrs)"))
        ' The three slip headers stay, one each, even though the drug lines under them were
        ' deleted.
        Assert.Equal(3L, Cell("Stock.mdb", "SELECT (SELECT COUNT(*) FROM orders)+(SELECT COUNT(*) FROM enters)+(SELECT COUNT(*) FROM outs)"))
    End Sub

    ' 相手先の名前が空なら黙って追加のまま、パッケージの JAN が空ならメッセージで断られる
    <Fact>
    Public Sub EmptyRequiredFieldIsRefused()
        Dim m = FreshMain()
        AddDrug("テスト錠10mg", "ﾃｽﾄｼﾞｮｳ", "620000002")
        Dim f = Open(Of otherF)(m, m.DataOtherM)
        Ui(Sub()
               f.addB.PerformClick()
               f.otherFuriganaT.Text = "ｵﾛｼ"
               ' With no name, OK saves nothing and shows no message: the title keeps its add
               ' suffix, and Shown lists only the JAN message.
               f.okB.PerformClick()
               Assert.Equal("IxteNo8_2 相手先データ編集 [ 追加 ]", f.Text)
               f.cancelB.PerformClick()
               f.closeB.PerformClick()
           End Sub)
        Dim p = Open(Of packingF)(m, m.DataPackM)
        Ui(Sub()
               p.addOriginalB.PerformClick()
               Enter(p.drugCO0, "ﾃｽﾄ")
               p.packComT.Text = "テスト製薬"
               p.okB.PerformClick()
               Assert.Equal("IxteNo8_2 パッケージデータ編集 [ 追加 ]", p.Text)
               p.cancelB.PerformClick()
               p.closeB.PerformClick()
           End Sub)
        Shown("JANコードが入力されていません。" & vbCrLf & "JANコードがわからない場合は、8～13桁位の数字を入力してください。")
        ' The refused adds leave 2 rows in others and none in packings, none of them added by this
        ' test.
        Assert.Equal(2L, Cell("Stock.mdb", "SELECT COUNT(*) FROM others"))
        Assert.Equal(0L, Cell("Stock.mdb", "SELECT COUNT(*) FROM packings"))
    End Sub

    ' かなだけの入力はフリガナ（かなは半角カナに直す）、それ以外は名前の前方一致で探す
    <Fact>
    Public Sub KanaSearchesFuriganaOtherTextSearchesName()
        Dim m = FreshMain()
        AddDrug("ロキソニン錠60mg", "ﾛｷｿﾆﾝｼﾞｮｳ", "620000003")
        AddDrug("ロキソプロフェン錠60mg", "ﾛｷｿﾌﾟﾛﾌｪﾝｼﾞｮｳ", "620000004")
        AddDrug("カロナール錠200", "ｶﾛﾅｰﾙｼﾞｮｳ", "620000005")
        Dim f = Open(Of drugF)(m, m.DataDrugM)
        Ui(Sub()
               ' Both ロキソ drugs match the kana prefix, so they are listed as candidates in drugCO1
               ' instead of being loaded.
               Enter(f.drugCO0, "ろきそ")
               Assert.Equal({"ロキソニン錠60mg", "ロキソプロフェン錠60mg"}, Items(f.drugCO1))
               ' Katakana with a long-vowel mark is not treated as kana-only and is matched
               ' against the name prefix, giving one hit that is loaded.
               Enter(f.drugCO0, "カロナール")
               Assert.Equal("カロナール錠200", f.drugNameT.Text)
               Enter(f.drugCO0, "ロキソニン錠")
               Assert.Equal("ロキソニン錠60mg", f.drugNameT.Text)
               ' Half-width kana mixed with a kanji is not kana-only, so the name is searched; no
               ' name starts with ﾛｷｿﾆﾝ, and the combo shows the not-found text.
               Enter(f.drugCO0, "ﾛｷｿﾆﾝ錠")
               Assert.Equal("該当医薬品なし", f.drugCO0.Text)
               f.closeB.PerformClick()
           End Sub)
        Shown()
    End Sub

End Class
