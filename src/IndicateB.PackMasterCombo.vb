' Fills a WinForms ComboBox with rows from one of three OleDb tables: packings joined to drugs,
' hots, or reses. Each routine builds a SELECT string from caller flags, reads it with a data
' reader and adds one formatted text line per row. The first two routines also set a Label to a
' column header that matches the chosen line layout. In each routine the combo is hidden while it
' refills, and control then jumps past the Try block to a label. The code at that label shows the
' combo again on both the success path and the error path.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Partial Module IndicateB
    '梱包マスタコンボボックス設定
    '****************************************************************************************
    Public Sub PackComboSetIndi(ByRef st_pcsiCON As OleDbConnection, ByVal objCO As ComboBox, ByVal objL As Label, ByVal Bflug As Boolean, ByVal Bflug2 As Boolean, ByVal Iflug As Short, ByVal Iflug2 As Short, ByVal Iflug3 As Short, ByVal Sdata As String)
        ' Lists packings rows in objCO. Bflug picks the sort order, Bflug2 keeps expired drugs in
        ' the list, Iflug2 = 5 turns on the Iflug/Sdata search, and Iflug3 picks the item layout
        ' and the matching header text for objL.
        Dim Ibytes As Integer
        ' The slots hold the ORDER BY clause (0), the expiry filter (1) and the search condition
        ' (2). They are joined in the order 2, 1, 0, so the sort clause always comes last.
        Dim Sc(2) As String
        Dim Scom As OleDbCommand
        Dim Sdr As OleDbDataReader

        If TypeOf objCO Is ComboBox = False Then Exit Sub
        If TypeOf objL Is Label = False Then Exit Sub
        If Bflug = True Then         '医薬品名順に表示する
            Sc(0) = " ORDER BY DR_name ASC"
        Else                '登録順に表示する
            Sc(0) = " ORDER BY PA_registration DESC"
        End If
        If Bflug2 = True Then
            Sc(1) = ""
        Else
            ' Today's date formatted as yyyyMMdd compares correctly as text against another
            ' eight-character value. Rows whose DR_keikaDate is eight characters long and earlier
            ' than today are dropped, while empty or shorter values are kept.
            Sc(1) = " NOT (len(DR_keikaDate)=8 AND DR_keikaDate<'" & Format(Now, "yyyyMMdd") & "')"
        End If
        Select Case Iflug2
            Case 1
                Sc(2) = ""
            Case 5
                Select Case Iflug
                    Case 1                    'コードは前方一致
                        ' Each single quote is doubled so that a quote in Sdata stays inside the
                        ' SQL string literal.
                        Sc(2) = " DR_resecode='" & Replace(Sdata, "'", "''") & "'"

                    Case 2                    '医薬品ID
                        ' The lookup by ID queries packings alone without the drugs join. The sort
                        ' and expiry clauses name DR_ columns, so they are cleared here.
                        Sc(0) = ""
                        Sc(1) = ""
                        ' Val turns the search text into a number, and text that does not start
                        ' with a number gives 0.
                        Sc(2) = " PA_dr_ID=" & Val(Sdata)

                    Case 3                    '医薬品名
                        Sc(2) = " instr(DR_name,'" & Replace(Sdata, "'", "''") & "')>0"

                    Case 4                     '医薬品名の最初の文字
                        ' The prefix length comes from the search text. For example, Sdata "アム"
                        ' gives left$(DR_name,2)='アム'.
                        Ibytes = Len(Sdata)
                        Sc(2) = " left$(DR_name," & Ibytes & ")='" & Replace(Sdata, "'", "''") & "'"

                    Case 5                    ' JANコード

                End Select
        End Select
        ' " AND" is appended only when both a search condition and the expiry filter exist. For
        ' example, Iflug=3 with Sdata "ab" gives "... AND instr(DR_name,'ab')>0 AND NOT (...)
        ' ORDER BY DR_name ASC".
        If (Len(Sc(2)) > 0) And (Len(Sc(1)) > 0) Then
            Sc(2) = Sc(2) & " AND"
        End If

        Scom = New OleDbCommand
        Sdr = Nothing
        Scom.Connection = st_pcsiCON
        If Len(Sc(2) & Sc(1)) > 0 Then
            ' The unjoined query returns only packings columns, so the layout is switched to 5,
            ' which reads PA_ columns only.
            If Iflug = 2 And Iflug2 = 5 Then       'ID指定 ※結合しない
                Iflug3 = 5  'JAN表示
                Scom.CommandText = "SELECT * FROM packings WHERE " & Sc(2)
            Else
                Scom.CommandText = "SELECT * FROM packings,drugs WHERE PA_dr_ID=DR_ID AND" & Sc(2) & Sc(1) & Sc(0)
            End If
        Else
            ' With no search and no expiry filter, the join and sort clause are still applied.
            Scom.CommandText = "SELECT * FROM packings,drugs WHERE PA_dr_ID=DR_ID " & Sc(0)
        End If
        ' DoEvents lets the hide take effect on screen before the list is cleared and refilled.
        objCO.Visible = False
        System.Windows.Forms.Application.DoEvents() '　←通常の処理に戻す
        objCO.Items.Clear()
        Try

            Sdr = Scom.ExecuteReader
            objCO.BeginUpdate()
            ' Each case joins its fields with "|" so the columns line up under the header set
            ' after the label. An Iflug3 outside 1–5 adds no items and leaves the header
            ' unchanged.
            Select Case Iflug3
                Case 1                                  'IDと医薬品名のみ表示
                    Do While Sdr.Read
                        objCO.Items.Add(StrBR(Format(Sdr.Item("PA_ID"), ""), 10) & ": " & StrCheck(Sdr.Item("DR_name")))
                    Loop
                Case 2                                  'IDと医薬品名を結合して表示
                    Do While Sdr.Read
                        objCO.Items.Add(StrBR(Format(Sdr.Item("PA_ID"), ""), 10) & ": " & StrBL(StrCheck(Sdr.Item("DR_name")), 46) & "|" & StrBL(StrCheck(Sdr.Item("PA_keitai")), 10) & "|" & StrBR(Format(ValCheck(Sdr.Item("PA_sum_number")), ""), 12))
                    Loop
                Case 3                                  'IDに医薬品名★③
                    Do While Sdr.Read
                        objCO.Items.Add(StrBR(Format(Sdr.Item("PA_ID"), ""), 10) & ": " & StrBL(StrCheck(Sdr.Item("DR_name")), 44) & "|" & StrBR(Format(ValCheck(Sdr.Item("PA_tani_number")), ""), 9) & "|" & StrBL(StrCheck(Sdr.Item("PA_keitai")), 10) & "|" & StrBR(Format(ValCheck(Sdr.Item("PA_sum_number")), ""), 11))

                    Loop
                Case 4                                  'IDに医薬品名に販売会社に単位数量で追加したよ
                    Do While Sdr.Read
                        objCO.Items.Add(StrBL(Format(Sdr.Item("PA_ID"), ""), 10) & ": " & StrBL(StrCheck(Sdr.Item("DR_name")), 44) & "|" & StrBR(Format(ValCheck(Sdr.Item("PA_tani_number")), ""), 9) & "|" & StrBL(StrCheck(Sdr.Item("PA_keitai")), 10) & "|" & StrBR(Format(ValCheck(Sdr.Item("PA_sum_number")), ""), 11) & "|" & StrBL(StrCheck(Sdr.Item("PA_company")), 20))

                    Loop
                Case 5
                    Do While Sdr.Read
                        objCO.Items.Add(StrBL(Format(ValCheck(Sdr.Item("PA_jan")), ""), 15) & "|" & StrBL(StrCheck(Sdr.Item("PA_keitai")), 10) & "|" & StrBR(Format(ValCheck(Sdr.Item("PA_tani_number")), ""), 7) & "|" & StrBR(Format(ValCheck(Sdr.Item("PA_sum_number")), ""), 8) & "|" & StrBL(StrCheck(Sdr.Item("PA_company")), 15))

                    Loop
            End Select
            objCO.EndUpdate()
            ' The jump leaves the Try block, so Finally disposes the command and closes the reader
            ' before the code at Sdr_file runs.
            GoTo Sdr_file

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            GoTo Sdr_file

        Finally
            If Not Scom Is Nothing Then Scom.Dispose()
            If Not Sdr Is Nothing AndAlso Sdr.IsClosed = False Then                '開いていれば
                Sdr.Close()
            End If
        End Try
Sdr_file:

        ' This runs after both the success path and the Catch path, so BeginUpdate is always
        ' followed by an EndUpdate here.
        objCO.EndUpdate()
        ' The header text is set even when the query failed, so the label always matches the
        ' requested layout.
        Select Case Iflug3
            Case 1
                objL.Text = " ID           医薬品名"
            Case 2
                objL.Text = " ID           医薬品名                                     形態　梱包数量"
            Case 3
                objL.Text = " ID           医薬品名                                     単位数量　形態      　梱包数量"
            Case 4
                objL.Text = " ID           医薬品名                                     単位数量　形態      　梱包数量  販売会社"
            Case 5
                objL.Text = " JAN             形態     単位数量  梱包数量  販売会社"
        End Select
        objCO.Visible = True       'コンボボックス表示
        System.Windows.Forms.Application.DoEvents() '　←通常の処理に戻す

    End Sub

    '医薬品マスタコンボボックス設定
    '****************************************************************************************
    Public Sub DrugHotComboSetIndi(ByRef me_dhcsiCON As OleDbConnection, ByVal objCO As ComboBox, ByVal objL As Label, ByVal Iflug As Short, ByVal Iflug2 As Short, ByVal Iflug3 As Short, ByVal Sdata As String)
        ' Lists hots rows in objCO, sorted by H_rese_name. Iflug2 picks all rows (1), an Iflug
        ' search (5) or a match on the first nine characters of H_kizyun (6). Iflug3 picks the
        ' layout, and layout 1 also drives the progressF progress display.
        Dim Scom As New System.Data.OleDb.OleDbCommand
        Dim Sdr As OleDbDataReader = Nothing
        Dim SC(3) As String
        Dim Ibytes As Integer
        Dim I3fem As Integer
        Dim I3gol As Integer          '総件数

        I3fem = 0
        I3gol = 0
        If TypeOf objCO Is ComboBox = False Then Exit Sub
        If TypeOf objL Is Label = False Then Exit Sub

        ' Only SC(0) and SC(3) are assigned in this routine, so the WHERE branch is taken exactly
        ' when a search clause was built.
        SC(0) = " ORDER BY H_rese_name ASC"               '名称順
        Select Case Iflug2
            Case 1                            '１：全て
                SC(3) = ""
            Case 5

                Select Case Iflug
                    Case 1                            'コードは前方一致
                        SC(3) = " H_drug_code1='" & Replace(Sdata, "'", "''") & "'"

                    Case 3                            '医薬品名抜粋
                        SC(3) = " instr(H_rese_name,'" & Replace(Sdata, "'", "''") & "')>0"

                    Case 4                            '医薬品名の最初の文字
                        Ibytes = Len(Sdata)
                        SC(3) = " left$(H_rese_name," & Ibytes & ")='" & Replace(Sdata, "'", "''") & "'"
                    Case 2                            'JANコード
                End Select
            Case 6  '改定時…
                ' Only the first nine characters of Sdata are used. For example, Sdata
                ' "123456789AB" gives left$(H_kizyun,9)='123456789'.
                SC(3) = " left$(H_kizyun,9)='" & Replace(Left(Sdata, 9), "'", "''") & "'"

        End Select

        Scom.Connection = me_dhcsiCON

        If Len(SC(3) & SC(2) & SC(1)) > 0 Then
            Scom.CommandText = "SELECT * FROM hots WHERE" & SC(3) & SC(2) & SC(1) & SC(0)
        Else
            Scom.CommandText = "SELECT * FROM hots " & SC(0)
        End If

        objCO.Visible = False       'コンボボックスを非表示

        ' Clearing happens before the Try block, so the combo is left empty if the query fails.
        objCO.Items.Clear()

        Try
            objCO.BeginUpdate()                             'コンボボックスの更新を中断する
            Sdr = Scom.ExecuteReader
            objCO.Visible = False                         '一覧をとり出す間は非表示にする
            Select Case Iflug3
                Case 1                                      '医薬品コードと医薬品名のみを表示
                    ' progressF is shown only when FormLoad returns False for it, and it is closed
                    ' afterwards only when FormLoad returns True.
                    If FormLoad("progressF") = False Then
                        progressF.Show()
                    End If
                    progressF.indicateP.Left = -progressF.baseP.Width
                    progressF.memoL.Text = "しばらくお待ちください。"

                    ' A data reader moves forward only, so a first pass counts the rows for the
                    ' progress ratio, and the query is then run again to fill the list.
                    Do While Sdr.Read
                        I3gol = I3gol + 1
                    Loop
                    Sdr.Close()
                    Sdr = Scom.ExecuteReader

                    Do While Sdr.Read
                        objCO.Items.Add(StrCheck(Sdr.Item("H_hot")) & ": " & StrCheck(Sdr.Item("H_rese_name")))
                        I3fem = I3fem + 1
                        ' The indicator slides from -baseP.Width to 0. With a width of 200 and 4
                        ' rows, the first row gives -200 + 200*1/4 = -150 and the last row gives
                        ' 0. With zero rows this line never runs, so the division is never
                        ' reached.
                        progressF.indicateP.Left = CInt(-progressF.baseP.Width + (progressF.baseP.Width * I3fem / I3gol))
                        System.Windows.Forms.Application.DoEvents() '　←通常の処理に戻す

                    Loop
                    If FormLoad("progressF") = True Then
                        progressF.Close()
                    End If
                Case 2                                      'IDと医薬品名を結合して表示
                    Do While Sdr.Read
                        objCO.Items.Add(StrCheck(Sdr.Item("H_hot")) & ": " & StrBL(StrCheck(Sdr.Item("H_rese_name")), 46) & "|" & StrBL(StrCheck(Sdr.Item("H_pack_shape")), 10) & "|" & StrBR(Format(ValCheck(Sdr.Item("H_pack_sumsuu")), ""), 12))
                    Loop
                Case 3
                    Do While Sdr.Read
                        objCO.Items.Add(StrCheck(Sdr.Item("H_hot")) & ": " & StrBL(StrCheck(Sdr.Item("H_rese_name")), 44) & "|" & StrBR(Format(ValCheck(Sdr.Item("H_pack_suu")), ""), 9) & "|" & StrBL(StrCheck(Sdr.Item("H_pack_shape")), 10) & "|" & StrBR(Format(ValCheck(Sdr.Item("H_pack_sumsuu")), ""), 11))
                    Loop

                Case 4
                    Do While Sdr.Read
                        objCO.Items.Add(StrCheck(Sdr.Item("H_hot")) & ": " & StrBL(StrCheck(Sdr.Item("H_rese_name")), 44) & "|" & StrBR(Format(ValCheck(Sdr.Item("H_pack_suu")), ""), 9) & "|" & StrBL(StrCheck(Sdr.Item("H_pack_shape")), 10) & "|" & StrBR(Format(ValCheck(Sdr.Item("H_pack_sumsuu")), ""), 11) & "|" & StrBL(StrCheck(Sdr.Item("H_sale_com")), 20))
                    Loop

                Case 5
                    Do While Sdr.Read
                        objCO.Items.Add(StrBR(Format(ValCheck(Sdr.Item("H_jan")), ""), 15) & "|" & StrBL(StrCheck(Sdr.Item("H_pack_shape")), 10) & "|" & StrBR(Format(ValCheck(Sdr.Item("H_pack_suu")), ""), 7) & "|" & StrBR(Format(ValCheck(Sdr.Item("H_pack_sumsuu")), ""), 8) & "|" & StrBL(StrCheck(Sdr.Item("H_sale_com")), 15))
                    Loop

            End Select
            objCO.EndUpdate()                               '中断していたコンボを動かす
            ' The header is set inside the Try block, so on error the label keeps its previous
            ' text.
            Select Case Iflug3
                Case 1
                    objL.Text = " ID           医薬品名"
                Case 2
                    objL.Text = " ID           医薬品名                                     形態　梱包数量"
                Case 3
                    objL.Text = " ID           医薬品名                                     単位数量　形態      　梱包数量"
                Case 4
                    objL.Text = " ID           医薬品名                                     単位数量　形態      　梱包数量  販売会社"
                Case 5
                    objL.Text = " JAN             形態     単位数量  梱包数量  販売会社"
            End Select
            System.Windows.Forms.Application.DoEvents() '　←通常の処理に戻す
            GoTo 2

        Catch ex As Exception
            ' EndUpdate here balances the BeginUpdate made before the failure.
            objCO.EndUpdate()                               '中断していたコンボを動かす
            MessageBox.Show(ex.Message)
            GoTo 2

        Finally
            If Not Sdr Is Nothing AndAlso Sdr.IsClosed = False Then                '開いていれば
                Sdr.Close()
            End If
            If Not Scom Is Nothing Then Scom.Dispose()
        End Try
2:
        objCO.Visible = True       'コンボボックス表示
        System.Windows.Forms.Application.DoEvents() '　←通常の処理に戻す

    End Sub
    '医薬品卸マスタコンボボックス設定
    Public Sub DrugReseComboSetIndi(ByRef re_drcsiCON As OleDbConnection, ByVal objCO As ComboBox, ByVal Bflug As Boolean, ByVal Bflug2 As Boolean, ByVal Bflug4 As Boolean, ByVal Iflug As Short, ByVal Sdata As String)
        ' Lists reses names in objCO. Iflug picks the search field (2: R_ID, 4: R_kana, 5: R_name)
        ' or layout 6, which sorts by R_yakka and adds a price line under each name. Bflug4
        ' selects a contains match instead of a prefix match. Unlike the other routines, this one
        ' opens the connection itself when needed.
        Dim Scom As New System.Data.OleDb.OleDbCommand
        Dim Ibytes As Integer
        Dim Sdr As OleDbDataReader = Nothing
        Dim Sc(3) As String

        If TypeOf objCO Is ComboBox = False Then Exit Sub

        ' Layout 6 ignores Bflug and always sorts by R_yakka, highest first.
        If Iflug = 6 Then
            Sc(0) = " ORDER BY R_yakka DESC"         '仮薬価算出
        Else
            If Bflug = True Then         '卸名順に表示する
                Sc(0) = " ORDER BY R_name ASC"
            Else                '薬価算出表示順に表示する
                Sc(0) = " ORDER BY R_kana ASC"
            End If
        End If

        '期限切れ表示チェック
        If Bflug2 = True Then
            Sc(1) = ""
        Else
            Sc(1) = " NOT (len(R_keikaDate)=8 AND R_keikaDate<'" & Format(Now, "yyyyMMdd") & "')"
        End If

        Select Case Iflug
            Case 1                            '１：全て
                Sc(3) = ""
            Case 2                            '２：コードは前方一致
                If Bflug4 = True Then                 'True　コード指定
                    ' instr(...)>0 matches Sdata anywhere in the field, while the Else branch
                    ' matches it only at the start.
                    Sc(3) = " instr(R_ID,'" & Replace(Sdata, "'", "''") & "')>0"                  '途中一致
                Else
                    Ibytes = Len(Sdata)
                    Sc(3) = " left$(R_ID," & Ibytes & ")='" & Replace(Sdata, "'", "''") & "'"    '前方一致
                End If
            Case 4                            '４：卸フリガナは前方一致
                If Bflug4 = True Then                 'True　コード指定
                    Sc(3) = " instr(R_kana,'" & Replace(Sdata, "'", "''") & "')>0"               '途中一致
                Else
                    Ibytes = Len(Sdata)
                    Sc(3) = " left$(R_kana," & Ibytes & ")='" & Replace(Sdata, "'", "''") & "'"  '前方一致
                End If
            Case 5                            '５：名称
                If Bflug4 = True Then                 'True　コード指定
                    Sc(3) = " instr(R_name,'" & Replace(Sdata, "'", "''") & "')>0"               '途中一致
                Else
                    Ibytes = Len(Sdata)
                    Sc(3) = " left$(R_name," & Ibytes & ")='" & Replace(Sdata, "'", "''") & "'"  '前方一致
                End If
            Case 6  '改定時コード
                Sc(3) = " left$(R_kizyunCode,9)='" & Replace(Left(Sdata, 9), "'", "''") & "'"
        End Select

        ' For example, Iflug=5, Bflug4 False, Sdata "ab" and Bflug2 False give "
        ' left$(R_name,2)='ab' AND NOT (...) ORDER BY R_kana ASC".
        If (Len(Sc(3)) > 0) And (Len(Sc(1)) > 0 Or Len(Sc(2)) > 0) Then
            Sc(3) = Sc(3) & " AND"
        End If
        If (Len(Sc(1)) > 0) And (Len(Sc(2)) > 0) Then
            Sc(2) = Sc(2) & " AND"
        End If

        Scom.Connection = re_drcsiCON

        If Len(Sc(3) & Sc(2) & Sc(1)) > 0 Then
            Scom.CommandText = "SELECT * FROM reses WHERE" & Sc(3) & Sc(2) & Sc(1) & Sc(0)
        Else
            ' The unfiltered form reads only R_name, which is all the non-6 loop needs. Iflug 6
            ' always sets Sc(3), so its query takes the SELECT * branch that also returns R_data
            ' and R_yakka.
            Scom.CommandText = "SELECT R_name FROM reses " & Sc(0)
        End If

        Try
            objCO.BeginUpdate()                             'コンボボックスの更新を中断する
            ' The connection is opened only when it is not already open, so an open connection
            ' from the caller is reused.
            If Not re_drcsiCON Is Nothing Then
                If re_drcsiCON.State <> ConnectionState.Open Then
                    re_drcsiCON.Open()
                End If
            End If

            Sdr = Scom.ExecuteReader
            ' Clearing happens after ExecuteReader, so if the query throws, the combo keeps its
            ' old items.
            objCO.Items.Clear()
            objCO.Visible = False                         '一覧をとり出す間は非表示にする
            If Iflug = 6 Then            '仮薬価算出
                Do While Sdr.Read
                    objCO.Items.Add(StrCheck(Sdr.Item("R_name")))
                    ' Each row adds two items: the name, then a price line. The "後" suffix is
                    ' chosen when the sixth character of R_data has a Val above zero. For example,
                    ' "00000100" yields "1".
                    If Val(Mid(StrCheck(Sdr.Item("R_data")), 6, 1)) > 0 Then
                        objCO.Items.Add("　　　　　　　　　" & StrR(Sdr.Item("R_yakka"), 10) & "　後　")
                    Else
                        objCO.Items.Add("　　　　　　　　　" & StrR(Sdr.Item("R_yakka"), 10) & "　　　")
                    End If
                Loop
            Else
                Do While Sdr.Read
                    objCO.Items.Add(StrCheck(Sdr.Item("R_name")))
                Loop
            End If
            objCO.EndUpdate()                               '中断していたコンボを動かす
            GoTo mess_file
        Catch ex As Exception
            objCO.EndUpdate()                               '中断していたコンボを動かす
            MessageBox.Show(ex.Message)
            GoTo mess_file
        Finally
            If Not Sdr Is Nothing AndAlso Not Sdr.IsClosed Then                '開いていれば
                Sdr.Close()
            End If
            If Not Scom Is Nothing Then Scom.Dispose()
        End Try
' This is reached from both Try and Catch after Finally has run. It restores visibility without
' setting any header, because this routine takes no label.
mess_file:
        objCO.Visible = True       'コンボボックス表示
        System.Windows.Forms.Application.DoEvents() '　←通常の処理に戻す
    End Sub

End Module
