''' <summary>
''' Tests start-up of the main form from a fresh data folder: one test checks the files created, the
''' caption, the partner list and the single creation message; the other closes and reopens the
''' form, first without and then with Pass.dat, checking that Serial.dat is unchanged and
''' MainB.Bpayment flips.
''' </summary>
Public Class StartTests
    ''' <summary>J0：空のデータフォルダで起動すると設定と在庫データベースが作られ、相手先の一覧が埋まる。</summary>
    <Fact>
    Public Sub FirstRunCreatesDataFolderAndPartners()
        Dim f = FreshMain()
        For Each p In {"Serial.dat", "AtData/Ini.dat", "AtData/IniAdd.dat", "AtData/Stock.mdb"}
            ' Passing p as the message names the missing file when this fails.
            Assert.True(File.Exists(Path.Combine(DataDir, p)), p)
        Next
        Ui(Sub()
               Assert.Equal("IxteNo8_2", f.Text)
               Dim items = f.mainOtherCO0.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToList()
               Assert.Contains(items, Function(s) s.Contains("調剤"))
               Assert.Contains(items, Function(s) s.Contains("廃棄"))
           End Sub)
        ' Ordering by OT_ID fixes the expected order of the two rows.
        Assert.Equal({"調剤", "廃棄"}, Rows("Stock.mdb", "SELECT OT_name FROM others ORDER BY OT_ID").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal({"調剤", "廃棄"}, Rows("Stock.mdb", "SELECT OT_name FROM others ORDER BY OT_ID").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        ' Assert.Single also fails if any other message was shown; only the end of the text is
        ' checked.
        Assert.EndsWith("Stock.mdbStock データーベースを作成しました。", Assert.Single(Messages))
    End Sub

    ''' <summary>
    ''' 二度目の起動は Serial.dat を読み戻して書き換えない。Pass.dat がなければ連動は有効、
    ''' Pass.dat があれば（ここでは販売元のパスワードが一致しないので）無効のまま。
    ''' </summary>
    <Fact>
    Public Sub RestartReadsSerialBackAndKeepsLicenceCheck()
        FreshMain()
        Dim serial = File.ReadAllText(Path.Combine(DataDir, "Serial.dat"))
        For Each pass In {False, True}
            ' Only the second pass writes Pass.dat, so the first restart runs without it.
            If pass Then File.WriteAllText(Path.Combine(DataDir, "Pass.dat"), "ABCDEFGH")
            Ui(Sub()
                   ' The reply is queued before Close so that any prompt raised while closing can
                   ' take it.
                   Answers.Enqueue("Yes")
                   IxteNo.My.MyProject.Forms.mainF.Close()
                   ' Clearing after Close leaves only messages from reopening for the check below.
                   Messages.Clear()
                   IxteNo.My.MyProject.Forms.mainF.Show()
               End Sub)
            Assert.Equal(serial, File.ReadAllText(Path.Combine(DataDir, "Serial.dat")))
            ' Bpayment should be True without Pass.dat and False with it.
            Assert.Equal(Not pass, MainB.Bpayment)
            Assert.Empty(Messages)
        Next
    End Sub
End Class
