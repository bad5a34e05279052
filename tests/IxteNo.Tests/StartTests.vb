Public Class StartTests
    ''' <summary>J0：空のデータフォルダで起動すると設定と在庫データベースが作られ、相手先の一覧が埋まる。</summary>
    <Fact>
    Public Sub FirstRunCreatesDataFolderAndPartners()
        Dim f = FreshMain()
        For Each p In {"Serial.dat", "AtData/Ini.dat", "AtData/IniAdd.dat", "AtData/Stock.mdb"}
            Assert.True(File.Exists(Path.Combine(DataDir, p)), p)
        Next
        Ui(Sub()
               Assert.Equal("IxteNo8_2", f.Text)
               Dim items = f.mainOtherCO0.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToList()
               Assert.Contains(items, Function(s) s.Contains("調剤"))
               Assert.Contains(items, Function(s) s.Contains("廃棄"))
           End Sub)
        Assert.Equal({"調剤", "廃棄"}, Rows("Stock.mdb", "SELECT OT_name FROM others ORDER BY OT_ID").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal({"調剤", "廃棄"}, Rows("Stock.mdb", "SELECT OT_name FROM others ORDER BY OT_ID").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.EndsWith("Stock.mdbStock データーベースを作成しました。", Assert.Single(Messages))
    End Sub
End Class
