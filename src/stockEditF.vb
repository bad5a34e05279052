' Lets the user review and edit drug stock records in an OleDb database through two grids. The
' upper grid lists each drug joined with its stocks row; clicking a row loads up to 100 of that
' drug's enterDrs detail rows into the lower grid. The shared yrCommand carries whichever SELECT
' was last built (at load, by the effect filter or by search) into aa_StockDGShow, which refills
' the stock DataSet. aa_StockCheck compares each row's count with the SUM of its detail quantities
' and colours the cells that differ. Edits are written back on each cell change and again when the
' form closes, each time through a fresh connection from MainB.
Imports System.Data.OleDb

Public Class stockEditF

    ''' <summary>
    ''' Used only during load; every later write opens and closes its own connection through MainB.
    ''' </summary>
    Dim yrConnection As New OleDb.OleDbConnection
    ''' <summary>
    ''' Shared by load, filter, search, stock check and row click: its CommandText and Parameters
    ''' persist between calls, and both Show methods run whatever it currently holds.
    ''' </summary>
    Dim yrCommand As New OleDb.OleDbCommand
    ''' <summary>
    ''' Adapter and DataSet behind stockDGV; the same DataSet is cleared and refilled on every
    ''' query, so the grid binding never changes.
    ''' </summary>
    Dim DataAdaptStock As New OleDb.OleDbDataAdapter
    Dim DataSetStock As New DataSet
    '
    Dim DataAdaptEnter As New OleDb.OleDbDataAdapter
    Dim DataSetEnter As New DataSet
    '
    Dim DEenter_sum As Decimal
    '
    '
    Private Sub stockEditF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters: the combo is filled first, then the six-field query is bound, and
        ' only then are the columns styled, because aa_StockDGSet indexes columns 0 to 5.
        Try
            Cursor.Current = Cursors.WaitCursor              '"WaitCursor"は砂時計が表示開始される
            Me.Text = "IxteNo8_2 在庫メンテナンス"
            yrConnection = MainB.OpenNewStockCON()
            ' yrCommand keeps this connection until aa_StockCheck assigns its own.
            yrCommand.Connection = yrConnection
            Call aa_ComboEffectiveSet()             '効果下位成分を読み込み
            stEffectiveCO.Text = ""                 '効果下位成分を空に
            '
            yrCommand.CommandText = "SELECT ST_dr_ID,DR_name,DR_yakka,ST_regulations,ST_number,DR_adopt FROM drugs,stocks " & _
                                    "WHERE DR_ID=ST_dr_ID ORDER BY DR_furigana"
            ' Columns 0 to 5 follow this field order: ST_dr_ID, DR_name, DR_yakka, ST_regulations,
            ' ST_number, DR_adopt. Both aa_StockDGSet and aa_StockDataChange address the columns
            ' by these positions.
            Call aa_StockDGShow()
            Call aa_StockDGSet()
            '
            If MsgBox("在庫と在庫詳細とのチェックを行いますか?" & vbCrLf & _
                      "(チェックには多少時間がかかります。)", _
                      MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Optional because the check runs one SUM query per grid row.
                Call aa_StockCheck()
            End If
            sumL.Text = ""                       'sumlに空白を設定
            searchT.Text = ""                    'searchTに空白を設定
            searchT.Focus()                      'カーソルを置く
            ' Reached only when nothing above throws.
            MainB.CloseNewStockCON(yrConnection)
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "エラー")
        End Try
        '
    End Sub
    '
    Private Sub stockEditF_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Moving focus off the grids ends any cell still in edit, so its value is in the grid
        ' before the write-back reads it.
        stockCheckB.Focus()  'カーソルを違うボタンにおく
        Dim CloseCON As New OleDb.OleDbConnection
        '
        CloseCON = MainB.OpenNewStockCON()
        ' Each write-back acts only on its grid's current cell, and both share one connection
        ' opened for the purpose.
        Call aa_StockDataChange(CloseCON)    'データーグリッドビューの変更点を反映
        Call aa_EnterDataChange(CloseCON)    'データーグリッドビューの変更点を反映
        MainB.CloseNewStockCON(CloseCON)
        '
    End Sub
    '
    Private Sub stEffectiveCO_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stEffectiveCO.SelectedIndexChanged
        '効果下位成分を選択したときの処理
        Dim strEff As String                    '効果下位成分名
        '
        Try
            ' The blank first item, index 0, restores the unfiltered six-field list.
            If Len(stEffectiveCO.Text) > 0 Then '空白でないとき
                ' The value returned by ARRAY_MatrixData for the chosen text is compared with the
                ' first three characters of DR_standard and is placed into the SQL as a literal.
                ' This query selects every column of both tables rather than the six fields, and
                ' the column layout is not reapplied.
                strEff = ARRAY_MatrixData(Seffect, 1, stEffectiveCO.Text, 0, 0, SHeffe_array)
                yrCommand.CommandText = "SELECT * FROM drugs,stocks " & _
                                        "WHERE DR_ID=ST_dr_ID AND left(DR_standard,3)='" & strEff & "' " & _
                                        "ORDER BY DR_furigana"
            Else
                yrCommand.CommandText = "SELECT ST_dr_ID,DR_name,DR_yakka,ST_regulations,ST_number,DR_adopt FROM drugs,stocks " & _
                                        "WHERE DR_ID=ST_dr_ID ORDER BY DR_furigana"
            End If
            Call aa_StockDGShow()
            '
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "エラー")
        End Try
        '
    End Sub
    '
    Private Sub aa_ComboEffectiveSet()
        '効果下位成分の読み込み
        Dim lngRW As Integer            'カウンター
        '
        stEffectiveCO.Items.Clear()                                    'コンボボックスを空にする
        ' Real entries therefore start at index 1.
        stEffectiveCO.Items.Add("")                                    '初めは空白
        ' The bound is inclusive, so SHeffe_array + 1 entries are read from row 1 of Seffect.
        For lngRW = 0 To SHeffe_array                                  'コンボボックスに種類を表示
            stEffectiveCO.Items.Add(Seffect(1, lngRW))
        Next
        '
    End Sub
    '
    Private Sub aa_StockDGSet()
        '在庫DGビューを設定する
        Dim lngRW As Integer
        With stockDGV
            .Columns(0).HeaderText = "コード"           '列のヘッダーテキストを変更
            .Columns(1).HeaderText = "医薬品名"
            .Columns(2).HeaderText = "薬価"
            .Columns(3).HeaderText = "適正在庫"
            .Columns(4).HeaderText = "在庫"
            .Columns(5).HeaderText = "採"
            '
            .Columns(0).Width = .Width * 10 / 100       '列のセルの幅を設定
            .Columns(1).Width = .Width * 42 / 100
            .Columns(2).Width = .Width * 11 / 100
            .Columns(3).Width = .Width * 14 / 100
            .Columns(4).Width = .Width * 14 / 100
            .Columns(5).Width = .Width * 4 / 100
            '
            For lngRW = 0 To 2                         'コード、医薬品名、薬価は編集不可
                ' Only columns 3, 4 and 5 remain editable, and those are exactly the columns
                ' aa_StockDataChange writes back.
                .Columns(lngRW).ReadOnly = True
            Next
            ' Column 1 (the name) is left-aligned and columns 0 and 2 to 4 are right-aligned;
            ' column 5 keeps the default alignment.
            For lngRW = 0 To 4
                Select Case lngRW
                    Case 1
                        .Columns(lngRW).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case Else
                        .Columns(lngRW).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End Select
            Next
            For lngRW = 0 To 5                         '見出しの位置の設定
                .Columns(lngRW).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
            '
            .Columns(2).DefaultCellStyle.Format = Format("###,###0.##", "")
            '
            .Columns(3).DefaultCellStyle.Format = Format("###,###0.##", "")
            .Columns(4).DefaultCellStyle.Format = Format("##,###,###0.##", "")
            '
        End With
    End Sub
    '
    Private Sub aa_StockDGShow()
        '在庫DGビューを表示
        DataAdaptStock.SelectCommand = yrCommand            'コマンドオブジェクトをデータアダプターに代入
        ' Fill appends to an existing table, so the table is cleared first to replace the rows
        ' rather than add to them.
        DataSetStock.Clear()                                'データーセットを空にする
        DataAdaptStock.Fill(DataSetStock, "STOCK")          'データアダプターをデータセットに出力
        stockDGV.DataSource = DataSetStock                  'データグリッドビューにデータセットの設定
        stockDGV.DataMember = "STOCK"
        stockDGV.AutoGenerateColumns = False                'DataSet紐付けの際に列を作成しない
        '■データグリッドビューの行追加を不可とする
        stockDGV.AllowUserToAddRows = False
    End Sub
    '
    Private Sub aa_StockCheck()
        '在庫と入荷の在庫詳細の数のチェック
        Dim dbl_gross As Decimal
        Dim lngRW As Integer                                        'DGビューの行カウンター
        Dim drID_array(0) As Integer                                'dr_ID配列
        Dim ChkCount_array(1) As Integer                            'チェックした数(点滅表示させるための処理用)
        '
        Dim docRW As Integer                                        'DGビューの行数
        Dim chkCount As Integer                                     'チェックした行数
        '
        Dim strDr_ID As String
        Dim stockEnterR As OleDb.OleDbDataReader                    '入荷
        '
        drID_array(0) = 0                                           '配列を初期化
        chkCount = 0
        docRW = 0
        ' Resets the default background; cells coloured by an earlier check keep their own style
        ' until this loop sets it again.
        stockDGV.RowsDefaultCellStyle.BackColor = Drawing.Color.FromArgb(&HFF, &HFF, &HFF, &HFF)                 '背景を白色に.
        ' The progress form is shown only if it is not already loaded.
        If FormLoad("progressF") = False Then progressF.Show()      'プログレスフォームを開く
        ' The indicator starts one full baseP width to the left and slides right as rows are
        ' checked.
        progressF.indicateP.Left = -progressF.baseP.Width           'progressFの経過表示ラベルを初期位置へ
        progressF.memoL.Text = "しばらくお待ちください。"
        '
        yrCommand.Connection = MainB.OpenNewStockCON()
        docRW = stockDGV.RowCount                                   '行数
        For lngRW = 0 To stockDGV.RowCount - 1
            strDr_ID = stockDGV.Item(0, lngRW).Value                'dr_ID
            ' The grid count and the SUM both pass through SisyaGonyu(ValCheck(...), 2), so the
            ' two sides are compared after identical treatment.
            dbl_gross = SisyaGonyu(ValCheck(stockDGV.Item(4, lngRW).Value), 2)    '在庫数
            '
            yrCommand.CommandText = "SELECT SUM(END_gross) AS Sum_gross FROM enterDrs WHERE END_dr_ID=" & CLng(strDr_ID)
            stockEnterR = yrCommand.ExecuteReader()
            '
            Do While stockEnterR.Read()
                ' Writes into the form field DEenter_sum, which the row-click handler also sets
                ' before it uses it.
                DEenter_sum = SisyaGonyu(ValCheck(stockEnterR.Item("Sum_gross")), 2) '在庫詳細の入荷数を集計
                If DEenter_sum <> dbl_gross Then
                    ' A per-cell style overrides the row default, which is why the matching branch
                    ' resets it explicitly: a cell coloured by an earlier check would otherwise
                    ' stay coloured.
                    stockDGV.Item(4, lngRW).Style.ForeColor = Drawing.Color.FromArgb(&HFF, 0, 0, &HFF)         '前景を青に
                    stockDGV.Item(4, lngRW).Style.BackColor = Drawing.Color.FromArgb(&HFF, &HFF, &HFF, 0)      '背景を黄色に
                Else
                    stockDGV.Item(4, lngRW).Style.ForeColor = Drawing.Color.FromArgb(&HFF, 0, 0, 0)            '前景を黒に
                    stockDGV.Item(4, lngRW).Style.BackColor = Drawing.Color.FromArgb(&HFF, &HFF, &HFF, &HFF)    '背景を白色に
                End If
            Loop
            stockEnterR.Close()                                                 'データーリーダを閉じる
            chkCount = chkCount + 1
            ' For example, with a baseP width of 200 and 50 rows, after 10 rows Left = -200 +
            ' 200*10/50 = -160, and after the last row Left = 0.
            progressF.indicateP.Left = (progressF.baseP.Width * -1) + ((progressF.baseP.Width * chkCount) / docRW) ' // 経過表示位置を調整.
            ' Lets the progress form repaint while the loop holds the UI thread.
            Application.DoEvents()
        Next
        MainB.CloseNewStockCON(yrCommand.Connection)
        '
        If FormLoad("progressF") = True Then                        'プログレスフォームを閉じる
            progressF.Close()
        End If
    End Sub
    '
    Private Sub aa_EnterDGSet()
        '入荷DGビューを設定する
        Dim lngRW As Integer
        ' This layout matches the five fields of the row-click query: END_ID, OT_name, END_lot,
        ' END_period, END_gross. The widths also total 95%.
        With enterDGV
            .Columns(0).HeaderText = "コード"           '列のヘッダーテキストを変更
            .Columns(1).HeaderText = "相手先名"
            .Columns(2).HeaderText = "ロット"
            .Columns(3).HeaderText = "使用期限"
            .Columns(4).HeaderText = "在庫"
            '
            .Columns(0).Width = .Width * 12 / 100       '列のセルの幅を設定
            .Columns(1).Width = .Width * 39 / 100
            .Columns(2).Width = .Width * 15 / 100
            .Columns(3).Width = .Width * 15 / 100
            .Columns(4).Width = .Width * 14 / 100
            '
            For lngRW = 0 To 3   'コード、相手先名、ロット、使用期限は編集不可
                ' Only column 4 stays editable, matching aa_EnterDataChange, which writes only
                ' that column.
                .Columns(lngRW).ReadOnly = True
            Next
            For lngRW = 0 To 4
                Select Case lngRW
                    Case 0, 4
                        .Columns(lngRW).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Case Else
                        .Columns(lngRW).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End Select
            Next
            For lngRW = 0 To 4                         '見出しの位置の設定
                .Columns(lngRW).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
            '在庫数
            .Columns(4).DefaultCellStyle.Format = Format("###,###0.##", "")
            '
        End With
    End Sub
    '
    Private Sub aa_EnterDGShow()
        '入荷DGビューを表示
        DataAdaptEnter.SelectCommand = yrCommand            'コマンドオブジェクトをデータアダプターに代入
        ' Cleared for the same reason as the stock DataSet, so each clicked drug replaces the
        ' previous rows.
        DataSetEnter.Clear()                                'データーセットを空にする
        DataAdaptEnter.Fill(DataSetEnter, "ENTER")          'データアダプターをデータセットに出力
        enterDGV.DataSource = DataSetEnter                  'データグリッドビューにデータセットの設定
        enterDGV.DataMember = "ENTER"
        enterDGV.AutoGenerateColumns = False                'DataSet紐付けの際に列を作成しない
        '■データグリッドビューの行追加を不可とする
        enterDGV.AllowUserToAddRows = False
        '
    End Sub
    '
    '
    Private Sub searchB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles searchB.Click
        '検索
        Dim strSearch As String
        Dim shtLen As Short
        '
        strSearch = searchT.Text
        'コードか医薬品名かの判定
        Try
            ' The ? placeholder binds by position, so parameters left over from an earlier query
            ' would be bound first.
            yrCommand.Parameters.Clear()
            ' When KanaChoice leaves the length unchanged, the input is treated as kana only and
            ' DR_furigana is searched; otherwise DR_name is searched.
            If Len(KanaChoice(strSearch)) = Len(strSearch) Then     '入力されている文字がﾌﾘｶﾞﾅだけの場合
                strSearch = ChrCndK(strSearch)
                '全角文字半角カタカナを全角カタカナに変更（関数）
                If SHdrugSeekFlug = 1 Then    '前方一致の検索
                    ' The length is written into the SQL while the text is bound as a parameter.
                    ' For example, a 3-character input gives left$(DR_furigana,3)=?. When
                    ' SHdrugSeekFlug is not 1, instr(...)>0 matches the text anywhere in the
                    ' field.
                    shtLen = Len(strSearch)
                    yrCommand.CommandText = "SELECT ST_dr_ID,DR_name,DR_yakka,ST_regulations,ST_number,DR_adopt FROM drugs,stocks " & _
                                            "WHERE DR_ID=ST_dr_ID AND left$(DR_furigana," & shtLen & ")=? " & _
                                            "ORDER BY DR_furigana"
                    yrCommand.Parameters.AddWithValue("@search", strSearch)
                Else
                    yrCommand.CommandText = "SELECT ST_dr_ID,DR_name,DR_yakka,ST_regulations,ST_number,DR_adopt FROM drugs,stocks " & _
                                            "WHERE DR_ID=ST_dr_ID AND instr(DR_furigana,?)>0 " & _
                                            "ORDER BY DR_furigana"
                    yrCommand.Parameters.AddWithValue("@search", strSearch)
                End If
            Else
                If SHdrugSeekFlug = 1 Then    '前方一致の検索
                    shtLen = Len(strSearch)
                    yrCommand.CommandText = "SELECT ST_dr_ID,DR_name,DR_yakka,ST_regulations,ST_number,DR_adopt FROM drugs,stocks " & _
                                            "WHERE DR_ID=ST_dr_ID AND left$(DR_name," & shtLen & ")=? " & _
                                            "ORDER BY DR_furigana"
                    yrCommand.Parameters.AddWithValue("@search", strSearch)
                Else
                    yrCommand.CommandText = "SELECT ST_dr_ID,DR_name,DR_yakka,ST_regulations,ST_number,DR_adopt FROM drugs,stocks " & _
                                            "WHERE DR_ID=ST_dr_ID AND instr(DR_name,?)>0 " & _
                                            "ORDER BY DR_furigana"
                    yrCommand.Parameters.AddWithValue("@search", strSearch)
                End If
            End If
            Call aa_StockDGShow()
            '
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "エラー")
        End Try
        ' Runs after success or failure, so later queries built by concatenation carry no stray
        ' parameter.
        yrCommand.Parameters.Clear()
        '
        searchT.Text = ""
    End Sub
    '
    '
    Private Sub stockCheckB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stockCheckB.Click
        'stockCheckボタンをクリックして在庫チェック
        Cursor.Current = Cursors.WaitCursor              '"WaitCursor"は砂時計が表示開始される
        ' Reuses the load-time check; the grid keeps its current query, so only the displayed rows
        ' are checked.
        Call aa_StockCheck()
        stockDGV.Refresh()
        sumL.Text = ""
        searchT.Text = ""
    End Sub
    '
    Private Sub stockDGV_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles stockDGV.CellMouseDown
        '在庫DGVクリックにより入荷DGVを表示し、合計値をsumLで表示
        Dim lngRW As Integer
        Dim enter_sum As Decimal                                'エンターグリッドビューの合計
        Dim strDr_ID As String
        '
        Try
            ' RowIndex is -1 for header clicks, and those are ignored.
            If e.RowIndex >= 0 And e.RowIndex < stockDGV.RowCount Then
                strDr_ID = stockDGV.Item(0, e.RowIndex).Value   'dr_ID
                ' Unlike aa_StockCheck, the grid count is taken here without SisyaGonyu rounding.
                DEenter_sum = ValCheck(stockDGV.Item(4, e.RowIndex).Value)
                '
                yrCommand.CommandText = "SELECT TOP 100 END_ID,OT_name,END_lot,END_period,END_gross " & _
                                        "FROM others,enters,enterDrs " & _
                                        "WHERE OT_ID=EN_co_ID AND EN_ID=END_en_ID AND END_dr_ID=" & Val(strDr_ID) & " " & _
                                        "ORDER BY END_ID DESC"
                ' Bound first, because aa_EnterDGSet indexes the five generated columns.
                Call aa_EnterDGShow()
                Call aa_EnterDGSet()
                '
                For lngRW = 0 To enterDGV.RowCount - 1
                    ' Sums only the displayed rows, which are at most the 100 newest by END_ID. A
                    ' drug with more detail rows therefore shows a partial total, and the label
                    ' turns red.
                    enter_sum = enter_sum + ValCheck(enterDGV.Item(4, lngRW).Value)
                Next
                '
                sumL.Text = enter_sum
                If DEenter_sum <> enter_sum Then
                    sumL.BackColor = Drawing.Color.FromArgb(&HFF, &HFF, 0, 0)
                Else
                    sumL.BackColor = Drawing.Color.FromArgb(&HFF, &HFF, &HFF, &HFF)    '背景を白色に
                End If
            End If
            '
        Catch ex As Exception
            '
        End Try
    End Sub
    '
    Private Sub stockDGV_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles stockDGV.CellValueChanged
        '在庫DGV セルの内容が変更されたとき
        Dim CloseCON As New OleDb.OleDbConnection
        ' Each edit opens and closes its own connection for a single update.
        CloseCON = MainB.OpenNewStockCON()
        Call aa_StockDataChange(CloseCON)    'データーグリッドビューの変更点を反映
        MainB.CloseNewStockCON(CloseCON)
    End Sub
    '
    Private Sub enterDGV_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles stockDGV.CellValueChanged
        '入荷DGV セルの内容が変更されたとき
        Dim CloseCON As New OleDb.OleDbConnection
        ' This handler is wired to stockDGV.CellValueChanged, so a stock-grid edit also runs the
        ' enter-grid write-back for enterDGV's current cell.
        CloseCON = MainB.OpenNewStockCON()
        Call aa_EnterDataChange(CloseCON)    'データーグリッドビューの変更点を反映
        MainB.CloseNewStockCON(CloseCON)
    End Sub
    '
    Private Sub aa_StockDataChange(ByRef st_sdcCON As OleDb.OleDbConnection)
        '変更があったデータを記録
        Dim changeCmd As New OleDb.OleDbCommand
        ' The connection is owned by the caller, which opens it before the call and closes it
        ' afterwards.
        Dim lngR As Integer
        '
        Try
            With stockDGV
                ' Works from CurrentCell rather than the event's cell. Columns 0 to 2 are
                ' read-only, so nothing is written for them.
                If .CurrentCell.ColumnIndex < 3 Then Exit Sub       '変更されたセルの列

                changeCmd.Connection = st_sdcCON
                ' Editing either column 3 or column 4 rewrites both stock fields of that row
                ' together.
                If .CurrentCell.ColumnIndex = 3 Or .CurrentCell.ColumnIndex = 4 Then
                    changeCmd.CommandText = "Update stocks SET " & _
                                            "ST_regulations=?, " & _
                                            "ST_number=? " & _
                                            "WHERE ST_dr_ID=? AND " & _
                                            "(ST_regulations<>? OR " & _
                                            "ST_number<>?)"
                    ' OleDb binds ? markers by position, so these five values must be added in the
                    ' same order as the markers in the SQL.
                    changeCmd.Parameters.AddWithValue("@regulations", .Item(3, .CurrentCell.RowIndex).Value)
                    changeCmd.Parameters.AddWithValue("@number", .Item(4, .CurrentCell.RowIndex).Value)
                    changeCmd.Parameters.AddWithValue("@drID", .Item(0, .CurrentCell.RowIndex).Value)
                    changeCmd.Parameters.AddWithValue("@regulationsOld", .Item(3, .CurrentCell.RowIndex).Value)
                    changeCmd.Parameters.AddWithValue("@numberOld", .Item(4, .CurrentCell.RowIndex).Value)

                ' The adopt flag is stored on drugs, not stocks, and is keyed by the same ID from
                ' column 0.
                ElseIf .CurrentCell.ColumnIndex = 5 Then                      '変更された列が採用のとき
                    changeCmd.CommandText = "Update drugs SET " & _
                                            "DR_adopt=? " & _
                                            "WHERE DR_ID=? AND " & _
                                            "DR_adopt<>?"
                    changeCmd.Parameters.AddWithValue("@adopt", .Item(5, .CurrentCell.RowIndex).Value)
                    changeCmd.Parameters.AddWithValue("@drID", .Item(0, .CurrentCell.RowIndex).Value)
                    changeCmd.Parameters.AddWithValue("@adoptOld", .Item(5, .CurrentCell.RowIndex).Value)
                End If
                lngR = changeCmd.ExecuteNonQuery()
            End With
        Catch ex As Exception
            '
        Finally
            ' Only the command is disposed; the connection stays open for the caller to close.
            If Not changeCmd Is Nothing Then
                changeCmd.Dispose()
            End If
        End Try
    End Sub
    '
    Private Sub aa_EnterDataChange(ByRef stockCON As OleDb.OleDbConnection)
        '入荷画面DGVの変更があったデータを記録
        Dim changeCmd As New OleDb.OleDbCommand
        Dim lngR As Integer
        '
        Try
            With enterDGV
                ' Only column 4, the quantity, is written back; the other columns are read-only.
                If .CurrentCell.ColumnIndex < 4 Then Exit Sub                    '変更された列が在庫以外の時はSubを出る
                changeCmd.Connection = stockCON
                If .CurrentCell.ColumnIndex = 4 Then                      '変更された列が在庫のとき
                    changeCmd.CommandText = "Update enterDrs SET " & _
                                            "END_gross=? " & _
                                            "WHERE END_ID=?"
                    ' Positional binding again: the quantity first, then END_ID from column 0.
                    changeCmd.Parameters.AddWithValue("@gross", enterDGV.Item(4, .CurrentCell.RowIndex).Value)
                    changeCmd.Parameters.AddWithValue("@endID", enterDGV.Item(0, .CurrentCell.RowIndex).Value)
                    '
                End If
                lngR = changeCmd.ExecuteNonQuery()
            End With
        Catch ex As Exception
            '
        Finally
            If Not changeCmd Is Nothing Then
                changeCmd.Dispose()
            End If
        End Try
    End Sub
    '
    Private Sub enterDGV_CellValueChanged1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles enterDGV.CellValueChanged
        '入荷DGV セルの内容が変更されたとき
        Dim CloseCON As New OleDb.OleDbConnection
        ' The real enterDGV change handler; like the stock handler, it writes through a
        ' short-lived connection.
        CloseCON = MainB.OpenNewStockCON()
        Call aa_EnterDataChange(CloseCON)    'データーグリッドビューの変更点を反映
        MainB.CloseNewStockCON(CloseCON)
    End Sub

End Class
