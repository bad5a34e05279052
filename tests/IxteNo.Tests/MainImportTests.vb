' 調剤データの連動：タイマーでの自動読込（連動ファイル・NSIPS フォルダ）と読込・importF（M12, M13）
Public Class MainImportTests

    ' 接続設定 IniAdd.dat。IR：連動ファイル, 自動読込, 読込後削除, 区切り 1 CSV, コード 1 請求コード, 識別文字 DR,
    ' コード位置 1, 数量位置 5, 用量1 位置 2（数量 = 5番目 × 2番目）。NS：Nsips使用, 共有フォルダ, 更新, 再送信, 一括
    Private Shared Function IniAdd(ByVal ren As String, ByVal auto As Boolean, ByVal sips As String) As String
        ' Booleans concatenate as "True" or "False", so the NS line turns NSIPS on exactly when a
        ' folder is passed. With code position 1, quantity position 5 and dose position 2, counted
        ' after the DR mark, the line DR,620098801,3,x,x,7 gives code 620098801 and quantity 7 × 3
        ' = 21.
        Return "IR," & ren & "," & auto & ",True,1,1,DR,1,5,2,0,0,0,0,False,," & vbCrLf & "NS," & (sips <> "") & "," & sips & ",4,1,1," & vbCrLf
    End Function

    ' 入庫済み（ロキソニン 200・ムコスタ 300）の在庫と医薬品マスタを用意し、接続設定を書いて主画面を開き直す
    Private Shared Function Start(ByVal iniAdd As String, Optional ByVal pass As Boolean = False) As mainF
        ' The settings file is written after seeding, and the form is then closed and reopened so
        ' that the new form starts with those settings.
        Dim f = FreshMain()
        Ui(Sub()
               MainHistoryPrintTests.Seed(f)
               MainHistoryPrintTests.Master({"620000001", "テスト錠", "ﾃｽﾄｼﾞｮｳ", "5", "1111111F1111"})
               MainHistoryPrintTests.Slip(f, 2, "卸A", {"ロキソニン", "2", "ムコスタ", "3"})
               ' Returns the screen from the receipt slip to idle before the form is closed.
               f.cancelB.PerformClick()
               File.WriteAllText(Path.Combine(DataDir, "AtData/IniAdd.dat"), iniAdd, Text.Encoding.GetEncoding("shift_jis"))
               If pass Then File.WriteAllText(Path.Combine(DataDir, "Pass.dat"), "ABCDEFGH")
               ' The exit confirmation is queued before Close so the dialog is answered rather
               ' than left waiting.
               Answers.Enqueue("Yes") '終了しますか?
               f.Close()
               ' The closed form was disposed, so the My.Forms default instance hands back a new
               ' mainF.
               f = IxteNo.My.MyProject.Forms.mainF
               f.Show()
           End Sub)
        Return f
    End Function

    ' 連動ファイル：見出し行（識別文字なし。前に読んだ内容と同じなら読まないので、テストごとに変える）、
    ' 在庫の医薬品 3×7=21、マスタだけの医薬品
    Private Shared ReadOnly Ren As String = DataDir & "\ren.csv"
    ''' <summary>
    ''' CallerMemberName puts the calling test's name in the header line, and a later call passes
    ''' its own text, so each write differs from the content read before.
    ''' </summary>
    Private Shared Sub WriteRen(<Runtime.CompilerServices.CallerMemberName> Optional ByVal head As String = "")
        File.WriteAllText(Ren.Replace("\", "/"), "HD," & head & vbCrLf & "DR,620098801,3,x,x,7" & vbCrLf & "DR,620000001,1,x,x,2" & vbCrLf)
    End Sub

    ' NSIPS の共有フォルダの INDEX と DATA に同名のファイル（名前の3-21文字目が伝票番号）。
    ' DATA の行は 種類,…：2 は4番目が出納（A 出庫・D 入庫）、3 は9番目が伝票明細区分・11番目が単価、
    ' 4 は5番目が包括コード・6番目が請求コード・17番目が数量
    Private Shared ReadOnly Sips As String = DataDir & "\NSIPS"
    Private Shared Sub WriteNsips()
        Dim dir = Sips.Replace("\", "/")
        Directory.CreateDirectory(dir & "/INDEX")
        Directory.CreateDirectory(dir & "/DATA")
        ' Characters 3 to 21 of this name, 2026121510300000001, become the slip number that
        ' Booked() shows in OU_recerve.
        File.WriteAllText(dir & "/INDEX/A02026121510300000001", "")
        ' Row 2 has A in field 4 (issue); row 4 has an empty package code in field 5, claim code
        ' 620098801 in field 6 and quantity 14 in field 17.
        File.WriteAllText(dir & "/DATA/A02026121510300000001", "1,head" & vbCrLf & "2,1,1,A" & vbCrLf & "3,1,1,1,1,1,1,1,1,1,0" & vbCrLf &
                          "4,1,1,1,,620098801,1,1,1,1,1,1,1,1,1,1,14" & vbCrLf)
    End Sub

    Private Shared Function Stock() As Double()
        ' Ordered by drug ID, so index 0 is Loxonin and index 1 Mucosta; a drug without a stock
        ' row does not appear.
        Return Rows("Stock.mdb", "SELECT ST_number FROM stocks ORDER BY ST_dr_ID").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))).ToArray()
    End Function

    Private Shared Function Booked() As String()
        ' Each issue line reads partner|division|slip number|drug|quantity; a link-file issue has
        ' an empty slip number.
        Return Rows("Stock.mdb", "SELECT OU_co_ID,OU_division,OU_recerve,OUD_dr_ID,OUD_number FROM outs,outDrs WHERE OU_ID=OUD_ou_ID").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ' M12：自動読込の連動ファイルは、在庫の医薬品を調剤の出庫として在庫から引き、ファイルを消す
    <Fact>
    Public Sub TimerBooksLinkFileAsIssue()
        Dim f = Start(IniAdd(Ren, True, ""))
        Ui(Sub()
               Assert.True(f.connectTI.Enabled)
               WriteRen()
               Answers.Enqueue("Yes") '起動後はじめての読込は反映するか聞く
               ' Runs the named Tick handler once, instead of waiting for the timer interval.
               Fire(f, "connectTI_Tick", f.connectTI)
               ' Drops any answer the handler did not use, so it cannot answer a later dialog.
               Answers.Clear()
               Assert.True(f.connectTI.Enabled)
           End Sub)
        ' Partner 1 (dispensing), division 1, no slip number, drug 1, 21 tablets from the 3 × 7
        ' line; the master-only drug is not booked.
        Assert.Equal({"1|1||1|21"}, Booked())
        ' 200 − 21 = 179 for Loxonin; Mucosta stays at 300.
        Assert.Equal({179.0, 300.0}, Stock())
        Assert.False(File.Exists(Ren.Replace("\", "/")))
        ' 読込の途中のエラー（出力先がフォルダでない）の後も、タイマーは動き続ける
        Ui(Sub()
               ' An output folder that is really a file makes the read fail partway; the shared
               ' flag is switched back off right after so later tests are unaffected.
               InitialB.BconnectOut = True : InitialB.SconnectOutFolder = Ren
               WriteRen("2")
               Fire(f, "connectTI_Tick", f.connectTI)
               InitialB.BconnectOut = False
               Assert.True(f.connectTI.Enabled)
           End Sub)
    End Sub

    ' M12：NSIPS の出庫（A）は伝票番号つきの出庫として引き、INDEX と DATA のファイルを消す
    <Fact>
    Public Sub TimerBooksNsipsSlip()
        Dim f = Start(IniAdd("", True, Sips))
        Ui(Sub()
               Assert.True(f.connectTI.Enabled)
               WriteNsips()
               Answers.Enqueue("Yes")
               Fire(f, "connectTI_Tick", f.connectTI)
               Answers.Clear()
           End Sub)
        ' The slip number comes from the file name and quantity 14 from field 17 of row 4.
        Assert.Equal({"1|1|2026121510300000001|1|14"}, Booked())
        ' 200 − 14 = 186.
        Assert.Equal({186.0, 300.0}, Stock())
        ' AllDirectories covers both INDEX and DATA, so both copies must be gone.
        Assert.Empty(Directory.GetFiles(Sips.Replace("\", "/"), "*", SearchOption.AllDirectories))
    End Sub

    ' M13：出庫の開始で読込が出る。読込は importF に並べるだけ、出庫内容の保存で文を書き、在庫データの更新で引く
    <Fact>
    Public Sub ManualImportListsSavesAndBooks()
        ' Auto-read is off, so only the import button reads the file.
        Dim f = Start(IniAdd(Ren, False, ""))
        Dim log = Path.Combine(DataDir, "AtOutLog.txt")
        Ui(Sub()
               WriteRen()
               f.outB.PerformClick()
               f.startB.PerformClick()
               Assert.True(f.importB.Visible)
               f.importB.PerformClick()
               Dim imp = Application.OpenForms.OfType(Of importF).Single()
               Assert.Contains("ロキソニン錠60mg", imp.dataRT.Text)
               Assert.Contains("テスト錠", imp.dataRT.Text)
               Assert.Empty(Booked())
               ' The statement is saved through a file dialog; the handler types the log path over
               ' the default name and presses Save.
               Gui.Dialog = Sub(d)
                                d.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "AtOutLog.txt").Text = log
                                d.Controls.OfType(Of Button)().First(Function(c) c.Text = "Save").PerformClick()
                            End Sub
               imp.writeB.PerformClick()
               imp.dbupdateB.PerformClick()
               ' After one update the button is disabled.
               Assert.False(imp.dbupdateB.Enabled)
               Assert.Equal(0, MainB.SHmode) '主画面は取消の状態に戻る
               imp.Close()
           End Sub)
        ' Loxonin shows 21, and the master-only drug shows 2 (1 × 2), marked as not registered in
        ' stock after a full-width space.
        Assert.Matches("ロキソニン錠60mg +数量 +21\r?\nテスト錠 +数量 +2　\(在庫未登録\)", File.ReadAllText(log))
        Assert.Equal({"1|1||1|21"}, Booked())
        Assert.Equal({179.0, 300.0}, Stock())
    End Sub

    ' 連動が解除されていない（Pass.dat が MAKE_8_PASS と合わない）と、読んだものを並べるだけで在庫は動かない
    <Fact>
    Public Sub UnpaidImportOnlyListsWhatItRead()
        ' Pass.dat holding ABCDEFGH does not match, so Bpayment stays False.
        Dim f = Start(IniAdd(Ren, True, ""), pass:=True)
        Ui(Sub()
               Assert.False(MainB.Bpayment)
               WriteRen()
               ' The tick opens importF with what it read instead of booking it.
               Fire(f, "connectTI_Tick", f.connectTI)
               Dim imp = Application.OpenForms.OfType(Of importF).Single()
               Assert.Contains("ロキソニン錠60mg", imp.dataRT.Text)
               Assert.False(imp.dbupdateB.Enabled)
               Assert.False(imp.writeB.Enabled)
           End Sub)
        Assert.Empty(Booked())
        ' Stock is unchanged from the seeded 200 and 300.
        Assert.Equal({200.0, 300.0}, Stock())
    End Sub

    ' NSIPS だけの設定でも出庫の開始で読込が出て、フォルダの伝票を並べる
    <Fact>
    Public Sub ImportButtonReadsNsipsFolder()
        Dim f = Start(IniAdd("", False, Sips))
        Ui(Sub()
               WriteNsips()
               f.outB.PerformClick()
               f.startB.PerformClick()
               Assert.True(f.importB.Visible)
               f.importB.PerformClick()
               ' Issue quantity 14 comes from field 17 of the DATA file.
               Assert.Matches("ロキソニン錠60mg +出庫数量 +14", Application.OpenForms.OfType(Of importF).Single().dataRT.Text)
           End Sub)
        ' Listing alone books nothing.
        Assert.Empty(Booked())
    End Sub
End Class
