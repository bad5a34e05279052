Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module InOutB


    ''' <summary>
    ''' Finds one drug by the key chosen in SHname and loads it through DrugSetInOut. A COUNT query
    ''' runs first, and the full row is read only when that count is exactly 1. The return value is
    ''' the count: 0 for no match, 1 for a loaded drug, and more than 1 when the key matches several
    ''' rows, which loads nothing. Any exception is swallowed by the empty Catch, and the count
    ''' reached so far is returned.
    ''' </summary>
    Public Function DrugData1InOut(ByRef st_dd1ioCON As OleDbConnection,
                                   ByRef medisCON As OleDbConnection,
                                   ByRef st_dd1ioTRN As OleDbTransaction,
                                   ByVal Sdata As String,
                                   ByVal SHname As Short,
                                   ByVal Bflug As Boolean,
                                   ByVal Bmsg As Boolean) As Integer  'ドラッグデータ検索呼出し
        '名称、ドラッグID、請求コード、基準コードをキーにドラッグデータベースを参照
        '該当時ドラッグ情報を返す　部分一致検索は見送り

        Dim YcmdDD1 As New OleDbCommand
        Dim YdrDD1 As OleDbDataReader = Nothing
        Dim YrefDD As Integer
        Dim YhotDD As Integer
        Dim YflugDD As String
        Try
            YcmdDD1.Connection = st_dd1ioCON
            YcmdDD1.Transaction = st_dd1ioTRN

            ' With Bflug set, only drugs whose DR_flug is below 10 count. The prefix ends in "AND
            ' " so it can sit directly in front of each key condition below.
            If Bflug Then
                YflugDD = "DR_flug<10 AND "
            Else
                YflugDD = ""
            End If

            ' Keys: 1 is name, 2 is drug ID, 3 is DR_resecode, 4 is DR_standard and 5 is a code
            ' looked up through HotDataInOut. Any other SHname leaves CommandText empty, so
            ' ExecuteReader throws, the Catch swallows it, and the function returns 0 without a
            ' message.
            Select Case SHname
                Case 1
                    YcmdDD1.CommandText = "SELECT COUNT(*) as Cut FROM drugs WHERE " _
                    & YflugDD _
                    & "DR_name =?"
                    ' If(Sdata, "") binds an empty string in place of Nothing, so a missing key
                    ' matches only rows with an empty value. Case 2 uses no parameter: Val turns
                    ' non-numeric text into 0.
                    YcmdDD1.Parameters.AddWithValue("@Sdata", If(Sdata, ""))
                Case 2
                    YcmdDD1.CommandText = "SELECT COUNT(*) as Cut FROM drugs WHERE " _
                     & YflugDD _
                    & "DR_ID =" _
                    & Val(Sdata)
                Case 3
                    YcmdDD1.CommandText = "SELECT COUNT(*) as Cut FROM drugs WHERE " _
                     & YflugDD _
                    & "DR_resecode =?"
                    YcmdDD1.Parameters.AddWithValue("@Sdata", If(Sdata, ""))
                Case 4
                    YcmdDD1.CommandText = "SELECT COUNT(*) as Cut FROM drugs WHERE " _
                     & YflugDD _
                    & "DR_standard =?"
                    YcmdDD1.Parameters.AddWithValue("@Sdata", If(Sdata, ""))
                Case 5
                    ' Case 5 calls HotDataInOut on the medisCON connection and then binds the
                    ' module value Shot_kizyun rather than Sdata. Hot_ClearInOut runs only after
                    ' that value has been bound.
                    YhotDD = HotDataInOut(medisCON, Sdata, 4, False)
                    YcmdDD1.CommandText = "SELECT COUNT(*) as Cut FROM drugs WHERE " _
                     & YflugDD _
                    & "DR_standard =?"
                    YcmdDD1.Parameters.AddWithValue("@Shot_kizyun", If(Shot_kizyun, ""))
                    Hot_ClearInOut()
            End Select


            ' COUNT(*) gives a single row, so the loop reads it once. The reader is closed before
            ' the second ExecuteReader on the same command and connection.
            YdrDD1 = YcmdDD1.ExecuteReader()
            Do While YdrDD1.Read()
                YrefDD = YdrDD1.Item("Cut")
            Loop

            If YdrDD1.IsClosed = False Then
                YdrDD1.Close()
            End If

            ' Because only an exact single match goes on, a key shared by two drugs loads neither
            ' of them.
            If YrefDD = 1 Then
                ' The COUNT query's parameter is dropped and the same one is added again below.
                ' The command then carries exactly one positional value for the single ? in the
                ' new text. Case 5 also repeats the HotDataInOut lookup for this second query.
                YcmdDD1.Parameters.Clear()
                Select Case SHname
                    Case 1
                        YcmdDD1.CommandText = "SELECT * FROM drugs WHERE " _
                                & YflugDD _
                                & "DR_name =?"
                        YcmdDD1.Parameters.AddWithValue("@Sdata", If(Sdata, ""))
                    Case 2
                        YcmdDD1.CommandText = "SELECT * FROM drugs WHERE " _
                         & YflugDD _
                        & "DR_ID =" _
                        & Val(Sdata)
                    Case 3
                        YcmdDD1.CommandText = "SELECT * FROM drugs WHERE " _
                         & YflugDD _
                        & "DR_resecode =?"
                        YcmdDD1.Parameters.AddWithValue("@Sdata", If(Sdata, ""))
                    Case 4
                        YcmdDD1.CommandText = "SELECT * FROM drugs WHERE " _
                         & YflugDD _
                        & "DR_standard =?"
                        YcmdDD1.Parameters.AddWithValue("@Sdata", If(Sdata, ""))
                    Case 5
                        YhotDD = HotDataInOut(medisCON, Sdata, 4, False)
                        YcmdDD1.CommandText = "SELECT * FROM drugs WHERE " _
                         & YflugDD _
                        & "DR_standard =?"
                        YcmdDD1.Parameters.AddWithValue("@Shot_kizyun", If(Shot_kizyun, ""))
                        Hot_ClearInOut()
                End Select

                YdrDD1 = YcmdDD1.ExecuteReader()
                ' DrugSetInOut consumes the reader of the matching drugs row.
                DrugSetInOut(YdrDD1)
                If YdrDD1.IsClosed = False Then
                    YdrDD1.Close()
                End If

            Else
                ' Both tests are evaluated because And does not short-circuit. The message appears
                ' only for a non-empty key when Bmsg asks for it, and it appears for a count of 0
                ' or of 2 or more alike.
                If Len(Sdata) > 0 And Bmsg Then
                    MsgBox(Sdata & " が、データベースに見あたりません。")
                End If
            End If

        Catch ex As Exception

        Finally
            If YcmdDD1 IsNot Nothing Then
                YcmdDD1.Dispose()
            End If
        End Try
        ' The count is returned even after an exception, so a failure before the COUNT query
        ' answers 0.
        DrugData1InOut = YrefDD
    End Function

    ''' <summary>
    ''' Looks up one packing, either by JAN code (Bname True) or by PA_ID, and loads it through
    ''' PackSetInOut only when exactly one row matches. It returns that count, and like
    ''' DrugData1InOut it swallows every exception.
    ''' </summary>
    Public Function PackData1InOut(ByRef st_pd1ioCON As OleDbConnection, ByVal Sdata As String, ByVal Bname As Boolean, ByVal Bmsg As Boolean) As Integer  'パッキングデータ検索呼出し
        'JANコードまたはパッキングIDをキーにパッキングデータベースを参照
        '該当時パッキング情報を返す　部分一致検索は見送り

        Dim YcmdPD1 As New OleDbCommand
        Dim YdrPD1 As OleDbDataReader
        Dim YrefPD As Integer
        Try
            YcmdPD1.Connection = st_pd1ioCON
            If Bname Then
                ' A 13-character code is compared to the whole PA_jan. A 12-character code is
                ' compared to its first 12 characters, e.g. "490123456789" finds "4901234567894".
                ' With any other length CommandText stays empty, ExecuteReader throws, and 0 is
                ' returned.
                If Len(Sdata) = 13 Then
                    YcmdPD1.CommandText = "SELECT COUNT(*) as Cut FROM packings WHERE " _
                    & "PA_jan =?"
                    YcmdPD1.Parameters.AddWithValue("@Sdata", Sdata)
                ElseIf Len(Sdata) = 12 Then
                    YcmdPD1.CommandText = "SELECT COUNT(*) as Cut FROM packings WHERE " _
                    & "LEFT(PA_jan,12) =?"
                    YcmdPD1.Parameters.AddWithValue("@Sdata", Sdata)

                End If
            Else
                YcmdPD1.CommandText = "SELECT COUNT(*) as Cut FROM packings WHERE " _
                & "PA_ID =" _
                & Val(Sdata)
            End If

            YdrPD1 = YcmdPD1.ExecuteReader()
            ' COUNT(*) always yields one row, so HasRows is True whenever the query ran. The outer
            ' Else is therefore reached only for an empty reader.
            If YdrPD1.HasRows Then
                Do While YdrPD1.Read()
                    YrefPD = YdrPD1.Item("Cut")
                Loop
                YdrPD1.Close()

                ' As with drugs, only exactly one match loads, so a JAN whose first 12 characters
                ' are shared by two packings loads nothing.
                If YrefPD = 1 Then
                    If Bname Then
                        If Len(Sdata) = 13 Then
                            ' Parameters are not cleared in this method. The @Sdata value added
                            ' for the COUNT query stays on the command and binds the ? of this
                            ' second query.
                            YcmdPD1.CommandText = "SELECT * FROM packings WHERE " _
                                & "PA_jan =?"
                        ElseIf Len(Sdata) = 12 Then
                            YcmdPD1.CommandText = "SELECT * FROM packings WHERE " _
                                & "LEFT(PA_jan,12) =?"
                        End If

                    Else
                        YcmdPD1.CommandText = "SELECT * FROM packings WHERE " _
                        & "PA_ID =" _
                        & Val(Sdata)
                    End If

                    YdrPD1 = YcmdPD1.ExecuteReader()
                    PackSetInOut(YdrPD1)
                    YdrPD1.Close()
                Else
                    If Len(Sdata) > 0 And Bmsg Then
                        MsgBox(Sdata & " が、データベースに存在しないか、複数登録されています。")
                    End If
                End If
            Else
                If Len(Sdata) > 0 And Bmsg Then
                    MsgBox(Sdata & " が、データベースに存在しないか、複数登録されています。")
                End If
            End If
        Catch ex As Exception

        Finally
            If YcmdPD1 IsNot Nothing Then
                YcmdPD1.Dispose()
            End If
        End Try
        ' 0 means not found or failed, 1 means loaded, and anything larger means the key is
        ' ambiguous.
        PackData1InOut = YrefPD
    End Function

    ''' <summary>
    ''' Builds a stocks-joined-drugs query from sort, date, drug, stock-level and extra SQL options.
    ''' It then either streams the rows to StocSetInOut (Iflug4 1) or fills TAB with them (Iflug4
    ''' 2), and returns the row count. An Iflug4 other than 1 or 2 runs nothing and returns 0.
    ''' </summary>
    Public Function StocData1InOut(ByRef st_sd1ioCON As OleDbConnection,
                                   ByRef st_sd1ioTRN As OleDbTransaction,
                                   ByVal Sdata As String,
                                   ByVal Iflug As Short,
                                   ByVal Sdata1 As String,
                                   ByVal Iflug1 As Short,
                                   ByVal Sdata2 As String,
                                   ByVal Ddate1 As Date,
                                   ByVal Ddate2 As Date,
                                   ByVal Iflug2 As Short,
                                   ByVal Iflug3 As Short,
                                   ByVal Iflug4 As Short,
                                   ByVal Bsql As Boolean,
                                   ByVal Ssql1 As String,
                                   ByVal Ssql2 As String,
                                   ByVal SdataSql As String,
                                   ByRef TAB As DataTable) As Integer  'ストックデータ検索
        Dim YcmdSD11 As New OleDbCommand
        Dim YdrSD11 As OleDbDataReader
        Dim YdsSD11 As DataSet
        Dim YdaSD11 As OleDbDataAdapter
        Dim YrefSD1 As Integer
        Dim YsortSD1() As String = {"", "", "", ""}
        Dim YwhereSD1 As String = ""

        ' The date parameters are overwritten with pinned strings, so a period runs from 00:00:00
        ' on Ddate1's day to 23:59:59 on Ddate2's day.
        Ddate1 = Format(Ddate1, "yyyy/MM/dd") & " 00:00:00"
        Ddate2 = Format(Ddate2, "yyyy/MM/dd") & " 23:59:59"

        YcmdSD11.Connection = st_sd1ioCON
        YcmdSD11.Transaction = st_sd1ioTRN
        '1　検索順　ソート
        ' ポジ　降順　並び替え
        Select Case Iflug3
            ' An Iflug3 outside 1 to 5 leaves YsortSD1(0) empty, so the rows come back in no
            ' stated order.
            Case 1
                YsortSD1(0) = " ORDER BY ST_ID ASC"
            Case 2
                YsortSD1(0) = " ORDER BY ST_ID DESC"
            Case 3
                YsortSD1(0) = " ORDER BY ST_ID ASC,DR_furigana ASC"
            Case 4
                YsortSD1(0) = " ORDER BY ST_ID DESC,DR_furigana ASC"
            Case 5
                YsortSD1(0) = " ORDER BY DR_furigana ASC"
            Case Else

        End Select

        '2-1　処方日付検索
        Select Case Iflug2
            Case 1
                YsortSD1(1) = ""

            Case 2
                YsortSD1(1) = " ST_date >=#" & Ddate1 & "# AND ST_date <=#" & Ddate2 & "#"

            Case 3
                ' Codes 3 and 4 filter on the first three characters of DR_standard. Their ? is
                ' bound further down to Left(Sdata2, 3).
                YsortSD1(1) = " left(DR_standard,3)=?"

            Case 4
                YsortSD1(1) = " left(DR_standard,3)=? AND ST_date >=#" & Ddate1 & "# AND ST_date <=#" & Ddate2 & "#"
        End Select

        '2-2　薬品ファイル
        If Sdata = "" Or Sdata = "0" Then
            YsortSD1(2) = ""
        Else
            Select Case Iflug
                Case 1
                    YsortSD1(2) = ""
                Case 2
                    YsortSD1(2) = " DR_ID=" & Val(Sdata)
                Case 3
                    YsortSD1(2) = " ST_ID=" & Val(Sdata)
                Case 4
                    YsortSD1(2) = " DR_name=?"
            End Select
        End If

        '2-3　単位　.2-4　数量
        If Sdata1 = "" Or Sdata1 = "0" Then
            YsortSD1(3) = ""
        Else
            Select Case Iflug1

                Case 1
                    YsortSD1(3) = ""

                Case 2
                    ' Codes 2 and 3 compare stock with ST_regulations as a percentage. For
                    ' example, Sdata1 "80" keeps rows whose ST_number is at least (code 2) or at
                    ' most (code 3) 80% of ST_regulations. Rows with no positive ST_regulations
                    ' are left out.
                    YsortSD1(3) = " ST_regulations>0 AND ST_number >= ST_regulations*" & Val(Sdata1) & "/100"

                Case 3
                    YsortSD1(3) = " ST_regulations>0 AND ST_number <= ST_regulations*" & Val(Sdata1) & "/100"
            End Select
        End If


        '3　合成
        '単位　数量
        If Len(YwhereSD1) > 0 And Len(YsortSD1(3)) > 0 Then
            ' YwhereSD1 starts empty, so the first non-empty part is taken without a leading AND.
            ' Parts are joined in a fixed order: stock level, then drug, then date, then SdataSql.
            ' Each part begins with a space.
            YwhereSD1 = YwhereSD1 & " AND" & YsortSD1(3)
        Else
            YwhereSD1 = YwhereSD1 & YsortSD1(3)
        End If

        '薬品ファイル
        If Len(YwhereSD1) > 0 And Len(YsortSD1(2)) > 0 Then
            YwhereSD1 = YwhereSD1 & " AND" & YsortSD1(2)
        Else
            YwhereSD1 = YwhereSD1 & YsortSD1(2)
        End If

        '処方日付検索
        If Len(YwhereSD1) > 0 And Len(YsortSD1(1)) > 0 Then
            YwhereSD1 = YwhereSD1 & " AND" & YsortSD1(1)
        Else
            YwhereSD1 = YwhereSD1 & YsortSD1(1)
        End If

        '特殊検索条件
        If Len(YwhereSD1) > 0 And Len(SdataSql) > 0 Then
            YwhereSD1 = YwhereSD1 & " AND" & SdataSql
        Else
            YwhereSD1 = YwhereSD1 & SdataSql
        End If


        ' OleDb binds ? markers by position. The drug part comes before the date part in
        ' YwhereSD1, so @name has to be added before @standard, as it is here.
        If Len(YsortSD1(2)) > 0 AndAlso Iflug = 4 Then
            YcmdSD11.Parameters.AddWithValue("@name", If(Sdata, ""))
        End If
        If Iflug2 = 3 OrElse Iflug2 = 4 Then
            YcmdSD11.Parameters.AddWithValue("@standard", Left(Sdata2, 3))
        End If

        '4　コマンドセット
        If Bsql Then

            ' In SQL mode SqlInOut turns the WHERE text and Ssql1/Ssql2 into the command that
            ' runs. The same text is shown in the query form's TextBox1, and the YsortSD1(0)
            ' ordering is not appended.
            YwhereSD1 = SqlInOut(1, YwhereSD1, Ssql1, Ssql2)
            queryF.QueryFormInstance.TextBox1.Text = YwhereSD1
            YcmdSD11.CommandText = YwhereSD1

        Else
            '全件
            If Len(YwhereSD1) > 0 Then
                YcmdSD11.CommandText = "SELECT * FROM stocks,drugs WHERE ST_dr_ID=DR_ID" _
                    & " AND" _
                    & YwhereSD1 _
                    & YsortSD1(0)

            Else
                YcmdSD11.CommandText = "SELECT * FROM stocks,drugs WHERE ST_dr_ID=DR_ID" _
                                    & YsortSD1(0)

            End If

        End If

        ' With 1 the open reader goes to StocSetInOut, and its return value becomes the result.
        ' With 2 the rows are filled into a table named taDST.
        Select Case Iflug4
            Case 1
                YdrSD11 = YcmdSD11.ExecuteReader()
                YrefSD1 = StocSetInOut(YdrSD11)
            Case 2
                YdsSD11 = New DataSet
                YdaSD11 = New OleDbDataAdapter
                YdaSD11.SelectCommand = YcmdSD11

                YdaSD11.Fill(YdsSD11, "taDST")

                YrefSD1 = YdsSD11.Tables("taDST").Rows.Count
                ' TAB is ByRef, so the caller receives the filled table along with the count.
                TAB = YdsSD11.Tables("taDST")

                If YdaSD11 IsNot Nothing Then
                    YdaSD11.Dispose()
                End If
                If YdsSD11 IsNot Nothing Then
                    YdsSD11.Dispose()
                End If

        End Select

        If YcmdSD11 IsNot Nothing Then
            YcmdSD11.Dispose()
        End If
        ' The count comes from StocSetInOut or from the filled table. A query that throws is not
        ' caught here and passes to the caller.
        StocData1InOut = YrefSD1
    End Function

    ''' <summary>
    ''' Writes one reses row from the Sdata array, which is ByRef: the cleaned Sdata(4) and Sdata(6)
    ''' stay changed for the caller. It returns True when the insert reports at least one row. There
    ''' is no Try, so database errors reach the caller.
    ''' </summary>
    Public Function ReseAddInOut(ByRef re_raioCON As OleDbConnection,
                                 ByRef Sdata() As String) As Boolean  'レセプトデータセット

        Dim YcmdRA11 As OleDbCommand
        Dim YrtnRA As Boolean = False
        Dim Sdrug As String

        YcmdRA11 = New OleDbCommand
        YcmdRA11.Connection = re_raioCON
        'コマンドセット

        Sdata(4) = StrPartCrea(ChrCndA(StrCheck(Sdata(4))), ",")

        ' Fourteen array fields are concatenated, with no separator, into one value bound as
        ' @drug. That value fills the twelfth column position of the insert.
        Sdrug = Sdata(0) _
            & Sdata(10) _
              & Sdata(13) _
              & Sdata(14) _
              & Sdata(15) _
              & Sdata(16) _
              & Sdata(17) _
              & Sdata(18) _
              & Sdata(19) _
            & Sdata(21) _
            & Sdata(23) _
            & Sdata(25) _
            & Sdata(26) _
            & Sdata(27)

        ' Only a value whose first character is a digit goes through KanaChoice and ChrCnd. Other
        ' text is stored as given.
        If IsNumeric(Left(Sdata(6), 1)) Then
            Sdata(6) = ChrCnd(KanaChoice(Sdata(6)))
        End If

        ' Fourteen positional ? markers plus a literal 0 give 15 values. The parameters below must
        ' follow the reses column order exactly, because OleDb matches them by position, not by
        ' name.
        YcmdRA11.CommandText = "INSERT INTO reses VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?," _
          & 0 & ")"
        YcmdRA11.Parameters.AddWithValue("@p02", If(Sdata(2), ""))
        YcmdRA11.Parameters.AddWithValue("@p04", If(Sdata(4), ""))
        YcmdRA11.Parameters.AddWithValue("@p06", If(Sdata(6), ""))
        YcmdRA11.Parameters.AddWithValue("@p07", If(Sdata(7), ""))
        YcmdRA11.Parameters.AddWithValue("@p11", If(Sdata(11), ""))
        YcmdRA11.Parameters.AddWithValue("@p20", If(Sdata(20), ""))
        YcmdRA11.Parameters.AddWithValue("@p22", If(Sdata(22), ""))
        YcmdRA11.Parameters.AddWithValue("@p24", If(Sdata(24), ""))
        YcmdRA11.Parameters.AddWithValue("@p29", If(Sdata(29), ""))
        YcmdRA11.Parameters.AddWithValue("@p30", If(Sdata(30), ""))
        YcmdRA11.Parameters.AddWithValue("@p31", If(Sdata(31), ""))
        YcmdRA11.Parameters.AddWithValue("@drug", Sdrug)
        YcmdRA11.Parameters.AddWithValue("@p32", If(Sdata(32), ""))
        YcmdRA11.Parameters.AddWithValue("@p33", If(Sdata(33), ""))


        If YcmdRA11.ExecuteNonQuery() > 0 Then
            YrtnRA = True
        End If

        If YcmdRA11 IsNot Nothing Then
            YcmdRA11.Dispose()
        End If


        Return YrtnRA

    End Function

    ''' <summary>
    ''' Inserts one hots row from Sdata(0) to Sdata(23), so the array must hold at least 24
    ''' elements. It returns True when a row was written.
    ''' </summary>
    Public Function HotAddInOut(ByRef me_haioCON As OleDbConnection,
                                ByRef Sdata() As String) As Boolean  'ホットデータセット

        Dim YcmdHA11 As New OleDbCommand
        Dim YrtnHA As Boolean = False
        'コマンドセット

        If IsNumeric(Left(Sdata(10), 1)) Then
            ' Fields 10, 11 and 12 are converted only when they start with a digit. Sdata is
            ' ByRef, so the caller sees the converted text.
            Sdata(10) = ChrCnd(KanaChoice(Sdata(10)))
        End If

        If IsNumeric(Left(Sdata(11), 1)) Then
            Sdata(11) = ChrCnd(KanaChoice(Sdata(11)))
        End If

        If IsNumeric(Left(Sdata(12), 1)) Then
            Sdata(12) = ChrCnd(KanaChoice(Sdata(12)))
        End If

        YcmdHA11.Connection = me_haioCON
        ' Twenty-four markers plus a trailing literal 0 fill 25 columns in table order.
        YcmdHA11.CommandText = "INSERT INTO hots VALUES (" _
          & "?,?,?,?,?,?,?,?,?,?,?,?," _
          & "?,?,?,?,?,?,?,?,?,?,?,?," _
          & 0 & ")"
        ' The parameter names differ, but only their order matters. Each element is bound in index
        ' order, with Nothing sent as an empty string.
        For YiHA As Integer = 0 To 23
            YcmdHA11.Parameters.AddWithValue("@p" & YiHA, If(Sdata(YiHA), ""))
        Next

        If YcmdHA11.ExecuteNonQuery() > 0 Then
            YrtnHA = True
        End If


        Return YrtnHA

    End Function

    '***データ追加メソッド（その他ファイル）***
    Public Function OtherAddInOut(ByRef st_oaioCON As OleDbConnection,
                                  ByRef objF As System.Windows.Forms.Form,
                                  ByVal Sot_name As String,
                                  ByVal Sot_furi As String,
                                  ByVal Iot_divi As Short,
                                  ByVal Sot_tel As String,
                                  ByVal Sot_post As String,
                                  ByVal Sot_add As String,
                                  ByVal Sot_mail As String,
                                  ByVal Sot_memo As String,
                                  ByVal Sot_regi As String,
                                  ByVal Iot_pay As Short,
                                  ByVal Bflug As Boolean) As Boolean    '追加
        Dim YcmdOA1 As OleDbCommand
        Dim YrefOA As Integer
        Dim YflugOA As Boolean
        YcmdOA1 = New OleDbCommand
        YcmdOA1.Connection = st_oaioCON
        YflugOA = False
        ' The duplicate-name check runs only when Bflug is set. A name that already exists returns
        ' False and inserts nothing, whichever form called.
        If Bflug AndAlso SameData(st_oaioCON, "others", "OT_name", Sot_name) Then
            '重複
            If objF.Name = "otherF" Then
                MsgBox("同名の相手先がすでに登録されています。_等の後ろに区別できる文字を入れてください。")
                ' On otherF the name box gets a trailing "_", and the caret is moved to the end,
                ' so the user can type a distinguishing suffix straight away.
                otherF.FormInstance.otherNameT.Text = otherF.FormInstance.otherNameT.Text & "_"
                If otherF.FormInstance.otherNameT.Enabled Then
                    otherF.FormInstance.otherNameT.SelectionStart = Len(otherF.FormInstance.otherNameT.Text)
                    otherF.FormInstance.otherNameT.Focus()
                End If
            End If

        Else
            ' Division and pay are numbers placed directly in the SQL. The eight text fields go in
            ' as positional parameters in column order, and OT_recerve starts as an empty string.
            YcmdOA1.CommandText = "INSERT INTO others (OT_name,OT_furigana,OT_division,OT_tel,OT_postal,OT_address,OT_mail,OT_memo,OT_registration,OT_pay,OT_recerve)" _
                 & "VALUES (?,?," _
                 & Iot_divi & ",?,?,?,?,?,?," _
                 & Iot_pay & "," _
                 & "'')"
            YcmdOA1.Parameters.AddWithValue("@name", If(Sot_name, ""))
            YcmdOA1.Parameters.AddWithValue("@furi", If(Sot_furi, ""))
            YcmdOA1.Parameters.AddWithValue("@tel", If(Sot_tel, ""))
            YcmdOA1.Parameters.AddWithValue("@post", If(Sot_post, ""))
            YcmdOA1.Parameters.AddWithValue("@add", If(Sot_add, ""))
            YcmdOA1.Parameters.AddWithValue("@mail", If(Sot_mail, ""))
            YcmdOA1.Parameters.AddWithValue("@memo", If(Sot_memo, ""))
            YcmdOA1.Parameters.AddWithValue("@regi", If(Sot_regi, ""))

            YrefOA = YcmdOA1.ExecuteNonQuery()

            If YcmdOA1 IsNot Nothing Then
                YcmdOA1.Dispose()
            End If


            ' True once the insert has run. A database error is not caught here and reaches the
            ' caller.
            YflugOA = True
        End If

        Return YflugOA

    End Function

    '***データ追加メソッド（ドラッグファイル）***
    Public Function DrugAddInOut(ByRef st_daioCON As OleDbConnection,
                                 ByRef objF As Object,
                                 ByRef yrCMD As OleDbCommand,
                                 ByVal Sdr_name As String,
                                 ByVal Sdr_furi As String,
                                 ByVal Sdr_code As String,
                                 ByVal Sdr_unit As String,
                                 ByVal SIdr_yakka As Single,
                                 ByVal Sdr_keika As String,
                                 ByVal Sdr_data As String,
                                 ByVal Sdr_regi As String,
                                 ByVal Sdr_satnd As String,
                                 ByVal Bado As Boolean,
                                 ByVal Idr_flug As Integer,
                                 ByVal Bflug As Boolean) As Boolean
        'ドラッグデータの登録

        Dim YrefDA As Integer
        ' Adds a drug on the caller's command yrCMD, so the insert uses whatever connection and
        ' transaction the caller has set on it, such as EnterAddInOut's transaction. A name or
        ' DR_resecode already present shows a message and returns False. EnterAddInOut then reads
        ' the existing DR_ID by name.
        Dim YflugDA As Boolean = False

        Try

            '重複
            If SameDataCmd(st_daioCON, yrCMD, "drugs", "DR_name", Sdr_name) Then
                MsgBox("同名の医薬品がすでに登録されています。_等の後ろに区別できる文字を入れてください。")
            Else
                '重複無し
                If SameDataCmd(st_daioCON, yrCMD, "drugs", "DR_resecode", Sdr_code) Then
                    '重複
                    MsgBox("同じ請求コードがすでに登録されています。")

                Else
                    '重複無し
                    yrCMD.CommandText = "INSERT INTO drugs (DR_name,DR_furigana,DR_resecode,DR_unit,DR_yakka,DR_keikaDate,DR_data,DR_registration,DR_standard,DR_adopt,DR_flug)" _
                        & "VALUES (?,?,?,?,?,?,?,?,?,?," _
                        & Idr_flug & ")"
                    ' yrCMD is shared with the caller, so leftover parameters are removed before
                    ' the ten markers are bound. The flag value is placed in the SQL directly.
                    yrCMD.Parameters.Clear()
                    yrCMD.Parameters.AddWithValue("@name", If(Sdr_name, ""))
                    yrCMD.Parameters.AddWithValue("@furi", If(Sdr_furi, ""))
                    yrCMD.Parameters.AddWithValue("@code", If(Sdr_code, ""))
                    yrCMD.Parameters.AddWithValue("@unit", If(Sdr_unit, ""))
                    yrCMD.Parameters.AddWithValue("@yakka", SIdr_yakka)
                    yrCMD.Parameters.AddWithValue("@keika", If(Sdr_keika, ""))
                    yrCMD.Parameters.AddWithValue("@data", If(Sdr_data, ""))
                    yrCMD.Parameters.AddWithValue("@regi", If(Sdr_regi, ""))
                    yrCMD.Parameters.AddWithValue("@standard", If(Sdr_satnd, ""))
                    yrCMD.Parameters.AddWithValue("@adopt", Bado)
                    YrefDA = yrCMD.ExecuteNonQuery()
                    ' Clearing again leaves yrCMD without parameters for the caller's next
                    ' statement, e.g. the SELECT MAX(DR_ID) that follows in EnterAddInOut.
                    yrCMD.Parameters.Clear()
                    YflugDA = True
                End If
            End If
        Catch ex As Exception

        End Try

        ' False covers a duplicate as well as any exception, because the empty Catch swallows
        ' errors.
        Return YflugDA

    End Function

    '***データ追加メソッド（パッキングファイル）***
    Public Function PackAddInOut(ByRef st_paioCON As OleDbConnection,
                                 ByRef objF As Object,
                                 ByRef yrCMD As OleDbCommand,
                                 ByVal Lpa_drID As Long,
                                 ByVal Spa_code As String,
                                 ByVal Spa_com As String,
                                 ByVal Spa_keitai As String,
                                 ByVal Spa_tan_suu As String,
                                 ByVal Spa_sum_suu As String,
                                 ByVal Spa_regi As String,
                                 ByVal Bflug As String) As Boolean
        'JANコード新規登録　
        'フラグ　True::ソロ登録／レセプト取り込み：FALSE

        Dim YrefPA As Integer
        Dim YDrP As OleDbDataReader
        ' Adds a packing on the caller's command. When no drug ID is given, it first tries to
        ' register the drug from receipt data. It returns True only when the packings insert ran.
        Dim YflugPa As Boolean = False

        Try

            '重複
            If SameDataCmd(st_paioCON, yrCMD, "packings", "PA_jan", Spa_code) Then
                ' A duplicate JAN returns False in both cases, but the message and the focus on
                ' the code box happen only when a form object is passed. Bulk callers pass Nothing
                ' and get no message.
                If IsNothing(objF) Then
                Else
                    MsgBox("同じJANコードがすでに登録されています。")
                    If IsNothing(objF) Then
                        '一括登録時
                    Else
                        ' objF is typed Object, so packCodeT is resolved at run time on whatever
                        ' form was passed.
                        If objF.packCodeT.Enabled Then
                            objF.packCodeT.Focus()
                        End If
                    End If
                End If
            Else
                ' A drug ID of 0 sends the method to receipt data, looked up by the module value
                ' Shot_drug_code1 on its own connection.
                If Lpa_drID = 0 Then
                    'ドラッグIDが不明の時
                    Dim YcnnR As New OleDbConnection
                    YcnnR = OpenNewReseCON()

                    ' Only a single receipt match registers a drug. Otherwise Lpa_drID stays 0,
                    ' and the packing is inserted with PA_dr_ID 0.
                    If ReseDataInOut(YcnnR, Shot_drug_code1, False, True) = 1 Then
                        Dim YcmdPr As New OleDbCommand
                        YcmdPr.Connection = st_paioCON
                        If DrugAddInOut(st_paioCON,
                                    objF,
                                    YcmdPr,
                                    Srese_name,
                                    Srese_kana,
                                    Srese_ID,
                                    Srese_tani,
                                    Srese_yakka,
                                    Srese_keikaDate,
                                    Srese_data,
                                    Format(Now(), "yyyy/MM/dd"),
                                    Srese_kizyunCode,
                                    mainF.FormInstance.adoptCB.Checked,
                                    0,
                                    Bflug) Then
                            ' The new drug's ID is taken as the highest DR_ID in drugs.
                            YcmdPr.CommandText = "SELECT MAX(DR_ID) AS max_ID FROM drugs"
                            YDrP = YcmdPr.ExecuteReader()
                            Do While YDrP.Read
                                Lpa_drID = CInt(YDrP.Item("max_ID"))
                            Loop
                            If YDrP.IsClosed = False Then
                                YDrP.Close()
                            End If
                        Else
                            YcmdPr.Dispose()
                            CloseNewReseCON(YcnnR)
                            ' If the drug could not be added, the command and the receipt
                            ' connection are released, and Exit Try skips the packing insert, so
                            ' the method returns False.
                            Exit Try
                        End If
                        If YcmdPr IsNot Nothing Then
                            YcmdPr.Dispose()
                        End If
                    End If
                    CloseNewReseCON(YcnnR)
                End If


                ' The drug ID and both quantities are numbers placed in the SQL. The numbers come
                ' from Val, so non-numeric text becomes 0. The four ? markers are bound in order:
                ' JAN, company, form, then registration.
                yrCMD.CommandText = "INSERT INTO packings (PA_dr_ID,PA_jan,PA_company,PA_keitai,PA_tani_number,PA_sum_number,PA_registration) VALUES (" _
                    & Lpa_drID & ",?,?,?," _
                    & Val(Spa_tan_suu) & "," _
                    & Val(Spa_sum_suu) & "," _
                    & "?)"
                yrCMD.Parameters.Clear()
                yrCMD.Parameters.AddWithValue("@jan", If(Spa_code, ""))
                yrCMD.Parameters.AddWithValue("@company", If(Spa_com, ""))
                yrCMD.Parameters.AddWithValue("@keitai", If(Spa_keitai, ""))
                yrCMD.Parameters.AddWithValue("@regi", If(Spa_regi, ""))

                YrefPA = yrCMD.ExecuteNonQuery()
                yrCMD.Parameters.Clear()
                YflugPa = True
            End If
        Catch ex As Exception

        End Try

        ' Exceptions are swallowed, so False also covers a failed insert.
        Return YflugPa

    End Function

    '***データ更新メソッド（その他ファイル）***
    Public Function OtherUpdateInOut(ByRef st_ouioCON As OleDbConnection,
                                     ByVal Sot_name As String,
                                     ByVal Sot_furi As String,
                                     ByVal Iot_divi As Short,
                                     ByVal Sot_tel As String,
                                     ByVal Sot_post As String,
                                     ByVal Sot_add As String,
                                     ByVal Sot_mail As String,
                                     ByVal Sot_memo As String,
                                     ByVal Iot_pay As Short) As Boolean    '更新
        Dim YcmdOU As OleDbCommand
        Dim YrefOU As Integer
        Dim YflugOU As Boolean
        YcmdOU = New OleDbCommand
        YcmdOU.Connection = st_ouioCON
        YflugOU = False
        ' Updates the supplier row whose OT_ID equals the module value Lother_ID. That value must
        ' be set before the call. OT_registration and OT_recerve are left unchanged.
        YcmdOU.CommandText = "UPDATE others SET OT_name=?" _
                             & ",OT_furigana=?" _
                             & ",OT_division=" _
                             & Iot_divi _
                             & ",OT_tel=?" _
                             & ",OT_postal=?" _
                             & ",OT_address=?" _
                             & ",OT_mail=?" _
                             & ",OT_memo=?" _
                            & ",OT_pay=" _
                             & Iot_pay _
                            & " WHERE OT_ID=" _
                            & Lother_ID
        YcmdOU.Parameters.AddWithValue("@name", If(Sot_name, ""))
        YcmdOU.Parameters.AddWithValue("@furi", If(Sot_furi, ""))
        YcmdOU.Parameters.AddWithValue("@tel", If(Sot_tel, ""))
        YcmdOU.Parameters.AddWithValue("@post", If(Sot_post, ""))
        YcmdOU.Parameters.AddWithValue("@add", If(Sot_add, ""))
        YcmdOU.Parameters.AddWithValue("@mail", If(Sot_mail, ""))
        YcmdOU.Parameters.AddWithValue("@memo", If(Sot_memo, ""))


        YrefOU = YcmdOU.ExecuteNonQuery()

        If YcmdOU IsNot Nothing Then
            YcmdOU.Dispose()
        End If


        ' True is returned even when no row matched Lother_ID. Database errors are not caught and
        ' reach the caller.
        YflugOU = True

        Return YflugOU

    End Function


End Module
