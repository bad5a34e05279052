Imports System.Text

''' <summary>基本医薬品マスタメンテナンス：厚労省・MEDIS のマスタファイルを画面から読み込む。</summary>
Public Class BasisTests
    '厚労省医薬品マスタ（1 行目は名称を " で囲む）
    Private ReadOnly ReseLines As String() = {
        "0,Y,620000001,13,""アイテノンカプセル１０ｍｇ"",14,""ｱｲﾃﾉﾝｶﾌﾟｾﾙ10mg"",021,4,カプセル,1,21.90,0,2,0,0,1,0,0,0,0,5,0,1,23.50,0,0,4,,20240401,99999999,2119003M1021,123456,99999999,アイテノンカプセル１０ｍｇ",
        "1,Y,620000002,10,プロポノン注１％,8,ﾌﾟﾛﾎﾟﾉﾝ,010,2,ｍＬ,1,12.5,0,0,0,0,0,0,0,0,20,1,0,1,13.0,0,0,3,,20240401,,1124400A1010,123457,,プロポノン注１％"}
    'MEDIS HOT コードマスタ（24 項目。2 行目の名称は数字で始まる）
    Private ReadOnly HotLines As String() = {
        """1234567010101"",""1234567"",""01"",""01"",""01"",""4987123456789"",""2119003M1021"",""2119003M1021"",""620000001"","""",""アイテノンカプセル１０ｍｇ"",""アイテノンカプセル１０ｍｇ"",""アイテノンカプセル１０ｍｇ"",""１０ｍｇ１カプセル"",""ＰＴＰ"",""100"",""カプセル"",""100"",""カプセル"",""内"",""テスト製薬"",""テスト製薬"",""1"",""20240401""",
        "1124400010101,1124400,01,01,01,4987123456790,1124400A1010,1124400A1010,620000002,,1%プロポノン注,1%プロポノン注,1%プロポノン注,２０ｍＬ１管,アンプル,5,管,100,ｍＬ,注,テスト製薬,テスト製薬,1,20240402"}

    ''' <summary>ファイル選択画面で file を選ぶ（Nothing なら取消）ようにして、button を押す。</summary>
    Private Sub ReadWith(ByVal button As Button, ByVal file As String)
        ' Gui.Answer calls this handler once, on the UI thread, when the file dialog is the modal
        ' form. It types the path into the editable combo box and presses Open. When file is
        ' Nothing it presses Cancel instead.
        Dialog = Sub(d)
                     If file IsNot Nothing Then d.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                     d.Controls.OfType(Of Button)().First(Function(b) b.Text = If(file Is Nothing, "Cancel", "Open")).PerformClick()
                 End Sub
        ' The click runs on the UI thread. The file dialog it opens is answered by the Gui timer
        ' while the dialog's modal loop runs, so this call returns after the read has finished.
        Ui(Sub() button.PerformClick())
    End Sub

    ''' <summary>AtData の db を sql で読み、行ごとに値を | でつなぐ。</summary>
    Private Function Joined(ByVal db As String, ByVal sql As String) As String()
        '常時接続が開いたままだと Rows が開けない
        Ui(Sub() MainB.medisConnect.Close())
        ' Each row becomes its columns joined by a bar, so a whole table can be compared with a
        ' string array in one Assert.Equal. Row order comes only from the ORDER BY in sql.
        Return Rows(db, sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    Private Function MasterFile(ByVal name As String, ByVal lines As String()) As String
        Dim file = Path.Combine(DataDir, name)
        ' The lines are written in Shift_JIS into the data folder, and the full path is returned
        ' for the file dialog to pick.
        IO.File.WriteAllLines(file, lines, Encoding.GetEncoding("shift_jis"))
        Return file
    End Function

    ''' <summary>基本医薬品マスタメンテナンスの二つのメニューがそれぞれの画面を開く。</summary>
    <Fact>
    Public Sub MenuOpensMasterWindows()
        Dim m = FreshMain()
        ' Each menu item is clicked in turn. The handler records the name of the modal form it
        ' opens and closes that form, and the expected name depends on which item was clicked.
        For Each item In {m.BasisReseM, m.BasisMedisM}
            Dim shown As String = Nothing
            Dialog = Sub(d)
                         shown = d.Name
                         d.Close()
                     End Sub
            Ui(Sub() item.PerformClick())
            Assert.Equal(If(item Is m.BasisReseM, "BasisReseF", "BasisMedisF"), shown)
        Next
    End Sub

    ''' <summary>厚労省マスタを新しい Rese.mdb に読み込み、読み直しても 1 行ずつ、取消では変わらない。</summary>
    <Fact>
    Public Sub ReseMasterLoadsReplacesAndCancelKeepsRows()
        FreshMain()
        Dim file = MasterFile("y.csv", ReseLines)
        Dim f As BasisReseF = Nothing
        ' The form is created and shown inside Ui because every form has to live on the one thread
        ' that pumps messages.
        Ui(Sub()
               f = New BasisReseF
               f.Show()
           End Sub)
        ' Full-width digits in the file's names, such as １０ｍｇ and １％, are expected to come back as
        ' 10mg and 1%. The prices 21.90 and 12.5 are expected as written in the file.
        Dim want = {"620000001|アイテノンカプセル10mg|ｱｲﾃﾉﾝｶﾌﾟｾﾙ10mg|21.90|01200100051004",
                    "620000002|プロポノン注1%|ﾌﾟﾛﾎﾟﾉﾝ|12.5|11000000011003"}
        Const sql = "SELECT R_ID, R_name, R_kana, R_yakka, R_data FROM reses ORDER BY R_ID"
        ' The file is read twice. The same two rows must be present after each read, so a second
        ' read replaces the rows rather than adding them.
        ReadWith(f.readB, file)
        Assert.Equal(want, Joined("Rese.mdb", sql))
        Assert.Contains(Messages, Function(s) s.EndsWith("Rese.mdb データーベースを作成しました。"))
        Assert.Equal("2 件の医薬品を読み込みました。（全 2 行）", Messages.Last())
        ReadWith(f.readB, file)
        Assert.Equal(want, Joined("Rese.mdb", sql))
        ' The message list is cleared first, so the empty check below proves that a cancelled read
        ' shows no message at all.
        Messages.Clear()
        ReadWith(f.readB, Nothing)
        Assert.Equal(want, Joined("Rese.mdb", sql))
        Assert.Empty(Messages)
    End Sub

    ''' <summary>常時接続のとき、MEDIS マスタを新しい Hot.mdb に 24 項目のまま読み込み、読み直しても 1 行ずつ。</summary>
    <Fact>
    Public Sub MedisMasterLoadsAndReplacesWithSharedConnection()
        FreshMain()
        ' This test runs with the shared connection turned on, which is why Joined closes
        ' medisConnect before it reads.
        InitialB.BalwaysOpen = True
        Dim file = MasterFile("medis.txt", HotLines)
        Dim f As BasisMedisF = Nothing
        Ui(Sub()
               f = New BasisMedisF
               f.Show()
           End Sub)
        '数字で始まる名称はかなの部分に置き換わる
        Dim kana = ChrCnd(KanaChoice("1%プロポノン注"))
        Assert.NotEqual("", kana)
        ' Rows sort by H_hot, so the 1124400… line comes before 1234567…. The first file line has
        ' all its fields in quotes; they are expected back without the quotes.
        Dim want = {"1124400010101|4987123456790|620000002|" & kana & "|" & kana & "|20240402",
                    "1234567010101|4987123456789|620000001|アイテノンカプセル１０ｍｇ|アイテノンカプセル１０ｍｇ|20240401"}
        Const sql = "SELECT H_hot, H_jan, H_drug_code1, H_koku_name, H_rese_name, H_update_date FROM hots ORDER BY H_hot"
        ReadWith(f.readB, file)
        Assert.Equal(want, Joined("Hot.mdb", sql))
        Assert.Contains(Messages, Function(s) s.EndsWith("Hot.mdb データーベースを作成しました。"))
        ' A second read must again leave just these two rows.
        ReadWith(f.readB, file)
        Assert.Equal(want, Joined("Hot.mdb", sql))
    End Sub
End Class
