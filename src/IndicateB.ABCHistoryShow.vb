' Fills a WinForms DataGridView with one of two read-only result listings: an ABC analysis list
' with per-item counts, quantities, amounts, tax and a totals row, or an incoming/outgoing history
' list. Both show routines follow the same order: clear the grid with ClearDGVIndi, hide it, apply
' ColCellStyleDGVIndi and FixDGVIndi, size the columns and rows, and set header texts, names and
' alignments. They then copy each DataTable row into grid cells while moving a bar on progressF,
' and finally show the grid again. Column positions are fixed indexes shared by the header setup
' and the fill loop, so adding or moving a column means changing every block that uses those
' indexes. The last column in both layouts is an added checkbox column that each written record
' sets to True.
Partial Module IndicateB

    '----------------------------------------------------------------------
    '   DataGridView結果一覧表示処理
    '------------------------------------------------------------------ ----

    'ABC分析DGV表示処理
    Public Sub DGV_ABCShowIndi(ByVal ObjF As Form, _
                               ByVal ObjDGV As DataGridView, _
                               ByVal SHdataMax As Short, _
                               ByVal SHdataSuu As Short, _
                               ByVal Bflug As Boolean, _
                               ByRef yrTAB As DataTable)

        ' Checkbox column appended after the text columns, so it ends up last (index 11 or 13); it
        ' is added after the read-only loop runs, which leaves it editable.
        Dim CK As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn
        ' CT holds the current record's values and TOT their running sums, by slot: 0 count, 1
        ' quantity, 2 and 3 the same count and quantity again for records whose DR_data flag is
        ' set, 4 amount, 5 tax.
        Dim CT(5), TOT(5) As Double
        Dim DR, maxR As Integer
        Dim NUM As Integer = 0
        ' BUFF is the offset for the shared trailing columns: 2 in the 13-column layout, where two
        ' extra columns sit at 5 and 6, and 0 otherwise, so 単位 lands at index 7 or 5.
        Dim BUFF As Integer = 0
        Dim DM, aX, aY As Single
        Dim kno As Integer
        Dim PTR As Integer = 0  'プログレスバー用

        ' DM scales the font sizes passed to ColCellStyleDGVIndi; at 1, CInt(9 * DM) gives 9
        ' points.
        DM = 1

        With ObjDGV

            'Graphicsオブジェクトの作成
            Dim grp As Graphics = ObjF.CreateGraphics()
            'DPIの取得（単位:インチ）
            aX = 1440.0F / grp.DpiX
            aY = 1440.0F / grp.DpiY
            'Graphicsオブジェクトを破棄
            grp.Dispose()

            ' Clearing first drops the columns and rows of any earlier listing, so the layout
            ' below starts from an empty grid.
            ClearDGVIndi(ObjDGV)

            '＊ＤＧＶ非表示
            .Visible = False

            '文字カラムヘッダー作成時の設定
            Call ColCellStyleDGVIndi(ObjDGV, _
                                     30, _
                                     New Font("ＭＳ Ｐゴシック", CInt(9 * DM), FontStyle.Regular), _
                                     20, _
                                     New Font("ＭＳ Ｐゴシック", CInt(9 * DM), FontStyle.Regular), _
                                     DM)

            'FixDGV(新規作成時)
            Call FixDGVIndi(ObjDGV)

            'カラム数の設定
            If (Bpayment Or Btyou_VD) And Not Bflug Then
                ' With the checkbox column added below, this becomes 14 columns, indexes 0 to 13,
                ' which the width and alignment loops rely on.
                .ColumnCount = 13               '【ABC分析】＆【カラムデータ】に”OP1(数量)”,”OP2(回数)”が含まれる場合は、13カラムを表示する。
            Else
                ' 11 text columns plus the checkbox column give indexes 0 to 11.
                .ColumnCount = 11
            End If

            '行数の設定
            If SHdataMax < SHdataSuu Then
                ' Overflow is only reported; the listing carries on and shows just the first
                ' SHdataMax records.
                MsgBox("データ数が " & SHdataMax & "件を越えました。" & "すべてのデータを表示することは出来ません。")
                ' kno is the number of records the fill loop may write, and the grid gets one
                ' extra row for the totals: SHdataMax 100 and SHdataSuu 150 give kno 100, 101 grid
                ' rows, and the totals in row 100.
                kno = SHdataMax
                .RowCount = kno + 1
            Else
                ' Here kno already includes the totals row: SHdataSuu 5 gives kno 6, so with five
                ' records the loop ends with NUM 5 and the totals go to row 5, the last grid row.
                kno = SHdataSuu + 1
                .RowCount = kno
            End If

            '入力不可（コンマインデックスＤＧＶ）
            For DR = 0 To .ColumnCount - 1
                ' Only the text columns exist at this point, so the checkbox column added next is
                ' not made read-only.
                .Columns(DR).ReadOnly = True
            Next

            'チェックカラムの挿入（一番下のカラムに挿入）
            .Columns.Add(CK)

            'コントロールサイズの設定
            .ColumnHeadersHeight = 25                                                           '行見出しの高さ
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing   'サイズの変更をできなくする

            .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Regular)     'カラムヘッダのフォントと背景色の指定
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Alpha 100 + 155 = 255 makes the light green header opaque; the colour is only drawn
            ' because FixDGVIndi turned off header visual styles.
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(100 + 155, 150, 255, 150)

            .RowHeadersVisible = False                                                          'ヘッダー非表示
            .RowsDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)       'セルのフォント指定
            .RowTemplate.Height = 18

            'テーブルの横サイズ(ScrollBarXの場合、固定)
            maxR = 100

            ' Widths are parts of 100 of the grid's current width, rounded to whole pixels, e.g. a
            ' 1000-pixel grid gives the name column 1000 * 23 / 100 = 230; the parts in each
            ' layout add up to 98.
            If (Bpayment Or Btyou_VD) And Not Bflug Then
                .Columns(0).Width = .Width * 3 / maxR 'No.
                .Columns(1).Width = .Width * 23 / maxR '品目名
                .Columns(2).Width = .Width * 10 / maxR '日付
                .Columns(3).Width = .Width * 5 / maxR '出庫回数
                .Columns(4).Width = .Width * 7 / maxR '出庫数量
                .Columns(5).Width = .Width * 5 / maxR '後発回数
                .Columns(6).Width = .Width * 7 / maxR '後発数量
                .Columns(7).Width = .Width * 5 / maxR '単位
                .Columns(8).Width = .Width * 5 / maxR '薬価
                .Columns(9).Width = .Width * 6 / maxR '在庫数量
                .Columns(10).Width = .Width * 7 / maxR '金額
                .Columns(11).Width = .Width * 6 / maxR '消費税
                .Columns(12).Width = .Width * 7 / maxR '税込金額
                .Columns(13).Width = .Width * 2 / maxR '削除チェックカラム
                '中身
                For DR = 0 To 13
                    .Columns(DR).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next

            Else
                .Columns(0).Width = .Width * 5 / maxR 'No.
                .Columns(1).Width = .Width * 23 / maxR '品目名
                .Columns(2).Width = .Width * 10 / maxR '日付
                .Columns(3).Width = .Width * 9 / maxR 'Lot・出庫回数
                .Columns(4).Width = .Width * 9 / maxR '使用期限・出庫数量
                .Columns(5).Width = .Width * 5 / maxR '単位
                .Columns(6).Width = .Width * 6 / maxR '薬価
                .Columns(7).Width = .Width * 6 / maxR '在庫数量
                .Columns(8).Width = .Width * 8 / maxR '金額
                .Columns(9).Width = .Width * 7 / maxR '消費税
                .Columns(10).Width = .Width * 8 / maxR '税込金額
                .Columns(11).Width = .Width * 2 / maxR '削除チェックカラム
                '中身
                For DR = 0 To 11
                    .Columns(DR).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next
            End If

            '項目名の設定
            .Columns(0).HeaderText = "No"
            .Columns(1).HeaderText = "医薬品名"
            .Columns(2).HeaderText = "最終更新日"

            ' What columns 3 and 4 mean depends on both flags: Lot and expiry when Bflug is True,
            ' issue count and quantity otherwise, with the two 後発 columns added only in the
            ' 13-column layout.
            If (Bpayment Or Btyou_VD) And Not Bflug Then
                .Columns(3).HeaderText = "出庫回数"
                .Columns(4).HeaderText = "出庫数量"
                .Columns(5).HeaderText = "後発回数"
                .Columns(6).HeaderText = "後発数量"
                BUFF = 2
            Else
                If Bflug Then
                    .Columns(3).HeaderText = "Lot"
                    .Columns(4).HeaderText = "使用期限"
                Else
                    .Columns(3).HeaderText = "出庫回数"
                    .Columns(4).HeaderText = "出庫数量"
                End If
                BUFF = 0
            End If

            ' Shifting by BUFF keeps 単位 through 印 on the same indexes the fill loop writes with
            ' the same offset.
            .Columns(5 + BUFF).HeaderText = "単位"
            .Columns(6 + BUFF).HeaderText = "薬価"
            .Columns(7 + BUFF).HeaderText = "在庫数"
            .Columns(8 + BUFF).HeaderText = "金額"
            .Columns(9 + BUFF).HeaderText = "税額"
            .Columns(10 + BUFF).HeaderText = "税込金額"
            ' Index 11 + BUFF is the checkbox column; it gets a header text here but no Name in
            ' the block below.
            .Columns(11 + BUFF).HeaderText = "印"

            .Columns(0).Name = "No"
            .Columns(1).Name = "医薬品名"
            .Columns(2).Name = "最終更新日"

            If (Bpayment Or Btyou_VD) And Not Bflug Then
                .Columns(3).Name = "出庫回数"
                .Columns(4).Name = "出庫数量"
                .Columns(5).Name = "出庫回数"
                .Columns(6).Name = "出庫数量"
                BUFF = 2
            Else
                If Bflug Then
                    .Columns(3).Name = "Lot"
                    .Columns(4).Name = "使用期限"
                Else
                    .Columns(3).Name = "出庫回数"
                    .Columns(4).Name = "出庫数量"
                End If
                BUFF = 0
            End If


            .Columns(5 + BUFF).Name = "単位"
            .Columns(6 + BUFF).Name = "薬価"
            .Columns(7 + BUFF).Name = "在庫数"
            .Columns(8 + BUFF).Name = "金額"
            .Columns(9 + BUFF).Name = "税額"
            .Columns(10 + BUFF).Name = "税込金額"

            '項目データの左右位置
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            If (Bpayment Or Btyou_VD) And Not Bflug Then
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                BUFF = 2
            Else
                If Bflug Then
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Else
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                BUFF = 0
            End If


            .Columns(5 + BUFF).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(6 + BUFF).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(7 + BUFF).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(8 + BUFF).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(9 + BUFF).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(10 + BUFF).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Centred alignment here applies to the checkbox column in either layout.
            .Columns(11 + BUFF).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' プログレスバー処理 ++++++++++>
            If yrTAB.Rows.Count > 0 Then

                ' With an empty table nothing in this block runs: the progress form is not shown
                ' and no totals row is written, so the rows from RowCount stay blank.
                PTR = 0

                'FormLoadされていない場合実行
                If Not FormLoad("progressF") Then progressF.Show()

                ' Left starts one bar width to the left, hiding the bar inside baseP; each record
                ' moves it right by baseP.Width / maxR until it reaches 0.
                progressF.indicateP.Left = -progressF.baseP.Width   'プログレスバー初期化
                progressF.memoL.Text = "しばらくお待ちください。"

                ' maxR is reused from here on as the record count for the progress bar, no longer
                ' as the width divisor.
                maxR = yrTAB.Rows.Count '印字レコード数

                '印字処理
                For DR = 0 To yrTAB.Rows.Count - 1
                    'レコード移動
                    ObjDGV(0, NUM).Value = NUM + 1
                    ObjDGV(1, NUM).Value = yrTAB.Rows(DR)("DR_name")
                    ' CDate needs a date-convertible value, so ST_date has to be filled for each
                    ' record or the conversion throws.
                    ObjDGV(2, NUM).Value = Format(CDate(yrTAB.Rows(DR)("ST_date")), "yyyy年 MM月 dd日")

                    If (Bpayment Or Btyou_VD) And Not Bflug Then

                        ' Val reads the leading number from the field's text and yields 0 when the
                        ' text does not start with one.
                        CT(0) = Val(yrTAB.Rows(DR)("OU_count"))    '3
                        ' Formatting and parsing back rounds the count to a whole number while
                        ' keeping a numeric cell value, e.g. 3.6 is stored as 4.
                        ObjDGV(3, NUM).Value = Val(Format(CT(0), "########0"))
                        TOT(0) = TOT(0) + CT(0)
                        CT(1) = Val(yrTAB.Rows(DR)("OU_sum"))
                        ' Quantities keep one decimal place: 12.34 is stored as 12.3.
                        ObjDGV(4, NUM).Value = Val(Format(CT(1), "########0.#"))
                        TOT(1) = TOT(1) + CT(1)

                        ' Mid is 1-based, so this tests the sixth character of DR_data; a shorter
                        ' string gives an empty result, Val returns 0, and the record adds nothing
                        ' to the 後発 columns or their totals.
                        If Val(Mid(yrTAB.Rows(DR)("DR_data"), 6, 1)) = 1 Then

                            CT(2) = Val(yrTAB.Rows(DR)("OU_count"))    '5
                            ObjDGV(5, NUM).Value = Val(Format(CT(2), "########0"))
                            TOT(2) = TOT(2) + CT(2)
                            CT(3) = Val(yrTAB.Rows(DR)("OU_sum"))
                            ObjDGV(6, NUM).Value = Val(Format(CT(3), "########0.#"))
                            TOT(3) = TOT(3) + CT(3)

                        End If

                        ' BUFF is set on each record under the same condition the header blocks
                        ' used, so the totals row after the loop gets the same offset.
                        BUFF = 2
                    Else
                        If Bflug Then
                            ' In the Lot layout count and quantity are not accumulated, so TOT(0)
                            ' and TOT(1) stay 0.
                            ObjDGV(3, NUM).Value = yrTAB.Rows(DR)("END_lot")
                            ObjDGV(4, NUM).Value = yrTAB.Rows(DR)("END_period")

                        Else
                            CT(0) = Val(yrTAB.Rows(DR)("OU_count"))    '3
                            ObjDGV(3, NUM).Value = Val(Format(CT(0), "########0"))
                            TOT(0) = TOT(0) + CT(0)
                            CT(1) = Val(yrTAB.Rows(DR)("OU_sum"))
                            ObjDGV(4, NUM).Value = Val(Format(CT(1), "########0.#"))
                            TOT(1) = TOT(1) + CT(1)
                        End If
                        BUFF = 0
                    End If

                    ObjDGV(5 + BUFF, NUM).Value = InvTaniFunc(yrTAB.Rows(DR)("DR_unit"))
                    ' The price is cut to two decimals and parsed back, so the cell holds a number
                    ' such as 12.5 rather than the text 12.50.
                    ObjDGV(6 + BUFF, NUM).Value = Val(Format(yrTAB.Rows(DR)("DR_yakka"), "########.00"))

                    If Bflug Then
                        ObjDGV(7 + BUFF, NUM).Value = Val(Format(yrTAB.Rows(DR)("END_gross"), "########0"))
                        ' Amount is price times quantity rounded half up: 12.5 * 3 = 37.5, plus
                        ' 0.5 gives 38.0, and Int returns 38.
                        CT(4) = Int(Val(yrTAB.Rows(DR)("DR_yakka")) * Val(yrTAB.Rows(DR)("END_gross")) + 0.5)
                    Else
                        ObjDGV(7 + BUFF, NUM).Value = Val(Format(yrTAB.Rows(DR)("ST_number"), "########0"))
                        ' Without Bflug the amount uses the ST_number count in the same formula.
                        CT(4) = Int(Val(yrTAB.Rows(DR)("DR_yakka")) * Val(yrTAB.Rows(DR)("ST_number")) + 0.5)
                    End If
                    TOT(4) = TOT(4) + CT(4)
                    ObjDGV(8 + BUFF, NUM).Value = Val(Format(CT(4), "########0"))
                    ' Tax is rounded the same way from the already rounded amount: with a rate of
                    ' 0.1, an amount of 38 gives Int(3.8 + 0.5) = 4, and the tax-included cell
                    ' shows 42.
                    CT(5) = Int(CT(4) * SItax + 0.5)
                    ObjDGV(9 + BUFF, NUM).Value = Val(Format(CT(5), "########0"))
                    TOT(5) = TOT(5) + CT(5)
                    ObjDGV(10 + BUFF, NUM).Value = Val(Format(CT(4) + CT(5), "########0"))
                    ' Each written record starts with its check ticked.
                    ObjDGV(11 + BUFF, NUM).Value = True

                    ' NUM counts grid rows written and equals DR inside the loop; the exit test
                    ' below stops once NUM reaches kno, so at most kno records are copied even if
                    ' the table holds more.
                    NUM += 1 'レコード移動

                    ' プログレスバー処理 ++++++++++>
                    PTR = PTR + 1
                    ' Example: with baseP 200 pixels wide and 50 of 100 records done, Left = -200
                    ' + 200 * 50 / 100 = -100, half the bar showing.
                    progressF.indicateP.Left = (-progressF.baseP.Width) + (progressF.baseP.Width * PTR / maxR)
                    ' DoEvents lets progressF repaint during the loop; it also processes other
                    ' pending input on the UI thread while the grid is still being filled.
                    Application.DoEvents()

                    '最終データ以降は印字を終了する。
                    If kno - 1 < NUM Then Exit For
                Next

                ' After the loop NUM points one row past the last record, the row RowCount
                ' reserved for totals; totals are stored as formatted strings, unlike the numeric
                ' values in record rows.
                ObjDGV(2, NUM).Value = "合計"
                ObjDGV(3, NUM).Value = Format(TOT(0), "########0")
                ' The quantity total is rounded to a whole number, while record rows keep one
                ' decimal.
                ObjDGV(4, NUM).Value = Format(TOT(1), "########0")

                If (Bpayment Or Btyou_VD) And Not Bflug Then
                    ObjDGV(5, NUM).Value = Format(TOT(2), "########0")
                    ObjDGV(6, NUM).Value = Format(TOT(3), "########0")
                End If

                ' The stock column 7 + BUFF and the price column get no total.
                ObjDGV(8 + BUFF, NUM).Value = Format(TOT(4), "########0")
                ObjDGV(9 + BUFF, NUM).Value = Format(TOT(5), "########0")
                ObjDGV(10 + BUFF, NUM).Value = Format(TOT(4) + TOT(5), "########0")

                'FormLoadされている場合終了
                If FormLoad("progressF") Then progressF.Close()

            End If

            '＊ＤＧＶ表示
            .Visible = True

        End With

    End Sub

    '入出荷履歴表示処理
    Public Sub DGV_HistoryShowIndi(ByVal ObjF As Form, _
                                   ByVal ObjDGV As DataGridView, _
                                   ByVal SHdataMax As Short, _
                                   ByVal SHdataSuu As Short, _
                                   ByVal Iflug As Short, _
                                   ByVal Iflug2 As Short, _
                                   ByRef yrTAB As DataTable)

        Dim CK As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn
        Dim CT(2), TOT(2) As Double
        Dim DR, maxR As Integer
        Dim NUM As Integer = 0
        Dim DM, aX, aY As Single
        Dim kno As Integer
        ' RD is passed to InvDiviFunc with the division code: 3 when fGross is null, 2 otherwise.
        Dim RD As Short    'レコード表示タイプ
        Dim PTR As Integer = 0  'プログレスバー用
        DM = 1

        With ObjDGV

            'Graphicsオブジェクトの作成
            Dim grp As Graphics = ObjF.CreateGraphics()
            'DPIの取得（単位:インチ）
            aX = 1440.0F / grp.DpiX
            aY = 1440.0F / grp.DpiY
            'Graphicsオブジェクトを破棄
            grp.Dispose()

            ' Clearing first drops any earlier layout before this ten-column layout is built.
            ClearDGVIndi(ObjDGV)

            '＊ＤＧＶ非表示
            .Visible = False

            '文字カラムヘッダー作成時の設定
            Call ColCellStyleDGVIndi(ObjDGV, _
                                     30, _
                                     New Font("ＭＳ Ｐゴシック", CInt(9 * DM), FontStyle.Regular), _
                                     20, _
                                     New Font("ＭＳ Ｐゴシック", CInt(9 * DM), FontStyle.Regular), _
                                     DM)

            'FixDGV(新規作成時)
            Call FixDGVIndi(ObjDGV)

            '行数の設定
            If SHdataMax < SHdataSuu Then
                MsgBox("データ数が " & SHdataMax & "件を越えました。" & "すべてのデータを表示することは出来ません。")
                kno = SHdataMax
                ' No totals row follows in this listing, so when the table holds no more than
                ' SHdataSuu records the last grid row stays empty.
                .RowCount = kno + 1
            Else
                kno = SHdataSuu + 1
                .RowCount = kno
            End If

            'カラム数の設定
            .ColumnCount = 10

            '入力不可
            For DR = 0 To .ColumnCount - 1
                ' The checkbox column added next becomes index 10 and is not covered by this
                ' read-only loop.
                .Columns(DR).ReadOnly = True
            Next

            'チェックカラムの挿入（一番下のカラムに挿入）
            .Columns.Add(CK)

            'コントロールサイズの設定
            .ColumnHeadersHeight = 25                                                           '行見出しの高さ
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing   'サイズの変更をできなくする

            .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Regular)     'カラムヘッダのフォントと背景色の指定
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(100 + 155, 150, 255, 150)

            .RowHeadersVisible = False                                                          'ヘッダー非表示
            .RowsDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)       'セルのフォント指定
            .RowTemplate.Height = 18

            'テーブルの横サイズ(ScrollBarXの場合、固定)
            maxR = 100

            ' These parts add up to 93 of 100, leaving about 7 percent of the grid width
            ' unassigned.
            .Columns(0).Width = .Width * 4 / maxR 'No.
            .Columns(1).Width = .Width * 11 / maxR '受払日
            .Columns(2).Width = .Width * 6 / maxR '区分
            .Columns(3).Width = .Width * 20 / maxR '相手先名
            .Columns(4).Width = .Width * 6 / maxR '状態
            .Columns(5).Width = .Width * 12 / maxR 'Lot
            .Columns(6).Width = .Width * 9 / maxR '使用期限
            .Columns(7).Width = .Width * 8 / maxR '単価
            .Columns(8).Width = .Width * 6 / maxR '数量
            .Columns(9).Width = .Width * 9 / maxR '金額
            .Columns(10).Width = .Width * 2 / maxR 'コマンドボタン

            '中身
            For DR = 0 To 10
                .Columns(DR).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next

            '項目名の設定
            .Columns(0).HeaderText = "No"
            .Columns(1).HeaderText = "入出荷日"
            .Columns(2).HeaderText = "区分"
            .Columns(3).HeaderText = "相手先"
            .Columns(4).HeaderText = "状態"
            .Columns(5).HeaderText = "Lot"
            .Columns(6).HeaderText = "使用期限"
            .Columns(7).HeaderText = "単価"
            .Columns(8).HeaderText = "数量"
            .Columns(9).HeaderText = "金額"
            .Columns(10).HeaderText = "印"

            .Columns(0).Name = "No"
            .Columns(1).Name = "入出荷日"
            .Columns(2).Name = "区分"
            .Columns(3).Name = "相手先"
            .Columns(4).Name = "状態"
            .Columns(5).Name = "Lot"
            .Columns(6).Name = "使用期限"
            .Columns(7).Name = "単価"
            .Columns(8).Name = "数量"
            .Columns(9).Name = "金額"
            .Columns(10).Name = "印"

            '項目データの左右位置
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' プログレスバー処理 ++++++++++>
            If yrTAB.Rows.Count > 0 Then

                'FormLoadされていない場合実行
                If Not FormLoad("progressF") Then progressF.Show()

                progressF.indicateP.Left = -progressF.baseP.Width   'プログレスバー初期化
                progressF.memoL.Text = "しばらくお待ちください。"

                maxR = yrTAB.Rows.Count '印字レコード数

                '印字処理
                For DR = 0 To yrTAB.Rows.Count - 1
                    ' A null fGross leaves the row plain; any value tints it pale yellow (alpha 55
                    ' + 200 = 255, opaque).
                    If yrTAB.Rows(DR)("fGross") Is DBNull.Value Then
                        RD = 3
                    Else
                        RD = 2
                        ' Rows(DR) is the same row as NUM here, since both advance by one per
                        ' record.
                        .Rows(DR).DefaultCellStyle.BackColor = Color.FromArgb(55 + 200, 255, 255, 200)
                    End If

                    ObjDGV(0, NUM).Value = NUM + 1
                    ObjDGV(1, NUM).Value = Format(yrTAB.Rows(DR)("fDate"), "yyyy/MM/dd HH:mm")
                    ' InvDiviFunc receives the RD chosen above together with the division code.
                    ObjDGV(2, NUM).Value = InvDiviFunc(yrTAB.Rows(DR)("fDivision"), RD)
                    ' Unlike the ABC listing, the values from fName to fAmount are copied as
                    ' stored, without Val or rounding.
                    ObjDGV(3, NUM).Value = yrTAB.Rows(DR)("fName")
                    ObjDGV(4, NUM).Value = InvStateFunc(yrTAB.Rows(DR)("fState"))
                    ObjDGV(5, NUM).Value = yrTAB.Rows(DR)("fLot")
                    ObjDGV(6, NUM).Value = yrTAB.Rows(DR)("fPeriod")
                    ObjDGV(7, NUM).Value = yrTAB.Rows(DR)("fPrice")
                    ObjDGV(8, NUM).Value = yrTAB.Rows(DR)("fNumber")
                    ObjDGV(9, NUM).Value = yrTAB.Rows(DR)("fAmount")
                    ObjDGV(10, NUM).Value = True

                    NUM += 1 'レコード移動

                    ' プログレスバー処理 ++++++++++>
                    PTR = PTR + 1
                    ' Same progress step as in DGV_ABCShowIndi: the bar reaches Left 0 after maxR
                    ' records.
                    progressF.indicateP.Left = (-progressF.baseP.Width) + (progressF.baseP.Width * PTR / maxR)
                    Application.DoEvents()

                    '最終データ以降は印字を終了する。
                    If kno - 1 < NUM Then Exit For
                Next

                'FormLoadされている場合終了
                If FormLoad("progressF") Then progressF.Close()

            End If

            '＊ＤＧＶ表示
            .Visible = True

        End With

    End Sub

    'DGVクリアー
    Public Sub ClearDGVIndi(ByVal ClearDGV As DataGridView)

        With ClearDGV
            ' Refresh repaints the grid and ClearSelection drops any selected cells before the
            ' columns are removed.
            .Refresh()
            .ClearSelection()
            ' Setting ColumnCount to 0 removes every column and with them every row, so both show
            ' routines rebuild the whole layout after calling this.
            .ColumnCount = 0
            ' The grid keeps a single row until the caller sets its own column and row counts.
            .RowCount = 1
        End With

    End Sub

    'DGVプロパティFIX固定
    Public Sub FixDGVIndi(ByVal FixDGV As DataGridView)

        With FixDGV
            ' Rows keep the fixed height from RowTemplate instead of growing with their content.
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None   '行の高さの自動変更
            ' With AutoGenerateColumns off, binding a DataSource adds no columns; the show
            ' routines create every column themselves.
            .AutoGenerateColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            ' Both show routines call this before setting RowCount, so no extra new-record row is
            ' added and RowCount equals exactly the rows they asked for.
            .AllowUserToAddRows = False                             'ユーザーによる行追加
            .AllowUserToDeleteRows = False                          'ユーザーによる行削除
            .AllowUserToOrderColumns = False                        '列の入れ替え禁止
            ' Turning header visual styles off is what lets the custom header back colour set by
            ' the show routines be drawn.
            .EnableHeadersVisualStyles = False
        End With

    End Sub

End Module
