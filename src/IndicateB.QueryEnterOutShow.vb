' Fills a DataGridView with receipt or shipment detail rows from a DataTable, using one of eight
' column layouts, and adds a totals row after the data. The grid is first cleared, styled, frozen
' and hidden. Its row count comes from the caller's limit and count. Then text columns and one
' checkbox column are built for the layout that Iflug2 selects. Each source row is copied into the
' grid, with a packing lookup per row on the shared connection, a rounded net amount and a clamped
' tax. Running sums collect these values for the totals row. A progress form is advanced and
' Application.DoEvents is pumped after every row, and the grid is shown again only at the end.
Partial Module IndicateB

    ''' <summary>
    ''' st_dqeosiCON must already be open, because each filled row runs ExecuteReader on it; ObjF is
    ''' used only for its Graphics. SHdataMax caps the rows shown and SHdataSuu is the caller's row
    ''' count. Iflug selects the receipt fields (2, EN_ and END_ columns of yrTAB) or the shipment
    ''' fields (3, OU_ and OUD_ columns). Iflug2 selects the layout, 1 to 8. Neither ByRef argument
    ''' is reassigned here. With any other Iflug, no data cells are written, but a non-empty yrTAB
    ''' still gets a zero totals row at row 0.
    ''' </summary>
    Public Sub DGV_QueryEnterOutShowIndi(ByRef st_dqeosiCON As OleDb.OleDbConnection, _
                                    ByVal ObjF As Form, _
                                    ByVal ObjDGV As DataGridView, _
                                    ByVal SHdataMax As Short, ByVal SHdataSuu As Short, _
                                    ByVal Iflug As Short, ByVal Iflug2 As Short, _
                                    ByRef yrTAB As DataTable)

        ' A single command object serves every packing lookup in every layout. It is bound to
        ' st_dqeosiCON once, just before the row-count check, and its text and parameter are
        ' rewritten for each source row before ExecuteReader.
        Dim CMlocal As New OleDb.OleDbCommand      'コマンド
        ' Holds the reader of the current packing lookup only. Each row closes it before moving
        ' on, so at most one reader from this routine is open on the connection at any time.
        Dim RDlocal As OleDb.OleDbDataReader  'データリーダー

        ' Shared loop index: each For below reinitialises it, so the read-only loop, the
        ' header-alignment loop and the source-row loop never inherit a value from one another.
        Dim SwT As Integer
        ' Width divisor, set to 100 in every layout, so each factor in the width assignments reads
        ' as a percent of the grid's Width.
        Dim SHdsuu As Integer
        ' Scratch values for the row just read: element 0 is the rounded net amount and element 1
        ' the tax. Both are overwritten on every filled row.
        Dim TWlocal As Double()
        ' Running totals written into the totals row: element 0 sums the rounded net amounts, 1
        ' sums the clamped tax values and 2 sums the tax-inclusive amounts as read.
        Dim TWlocalSUM As Double()
        ' Short-lived Graphics taken from ObjF, used only to read DpiX and DpiY before it is
        ' disposed.
        Dim objGr As Graphics
        Dim RtX As Single
        Dim RtY As Single
        ' Index of the next grid row to fill. It rises only when a row is written for Iflug 2 or
        ' 3, so after the loop it points one past the last data row, and the totals row is written
        ' there.
        Dim IKcount As Integer
        ' Source-row count used as the denominator of the progress position. It is set only inside
        ' the non-empty branch, so the division never sees zero.
        Dim ISmax As Integer
        ' Base font size in points; it is multiplied by FMfsize and passed through CInt to build
        ' the two fonts handed to ColCellStyleDGVIndi.
        Dim FMfsizeDEF As Single
        Dim FMfsize As Single
        ' Created anew on each call and added once, as the last column, by whichever layout runs.
        ' Every data row and the totals row set its cell to True.
        Dim ObjCheck As New DataGridViewCheckBoxColumn
        ' Loop bound and source of RowCount: the loop stops once IKcount exceeds datmax - 1, and
        ' RowCount is chosen so that one row remains after the data for the totals.
        Dim datmax As Integer
        ' Counts source rows processed, whether or not a grid row was written for them, and drives
        ' the progress bar; IKcount counts written grid rows instead.
        Dim INdcount As Integer
        Dim INkcount As Integer

        '行カウント
        IKcount = 0

        '配列準備
        ReDim TWlocal(2)
        ' ReDim without Preserve yields three zeroed elements, indexes 0 to 2, so the sums start
        ' at 0 on every call and nothing carries over from an earlier fill.
        ReDim TWlocalSUM(2)

        'カウント
        INdcount = 0
        INkcount = 0

        '基準フォントサイズ
        FMfsizeDEF = 9

        'ピクセル数取得
        objGr = ObjF.CreateGraphics
        RtX = (1440 / objGr.DpiX)
        RtY = (1440 / objGr.DpiY)
        ' The Graphics object is released as soon as the two DPI values have been read from it.
        objGr.Dispose()

        ' Inside this block every unqualified member refers to ObjDGV. The grid is hidden first
        ' and shown again only after the layout switch. That way the column rebuild and the cell
        ' writes, including the repaints DoEvents would allow, are not drawn one by one.
        With ObjDGV

            '初期化
            ClearDGVIndi(ObjDGV)

            '非表示
            .Visible = False

            ' With a factor of 1, both fonts passed to ColCellStyleDGVIndi are CInt(9 * 1) = 9
            ' points. A factor of 1.5 would give CInt(13.5) = 14, since CInt rounds halves to the
            ' even integer.
            FMfsize = 1

            'フォントサイズの設定
            ColCellStyleDGVIndi(ObjDGV, 30, New Font("ＭＳ Ｐゴシック", CInt(FMfsizeDEF * FMfsize), FontStyle.Regular), 20, New Font("ＭＳ Ｐゴシック", CInt(FMfsizeDEF * FMfsize), FontStyle.Regular), FMfsize)

            'データグリッドビューのヘッダー固定
            FixDGVIndi(ObjDGV)

            'コンテクション作成
            CMlocal.Connection = st_dqeosiCON

            '最大件数を越えた場合の処理
            If SHdataMax < SHdataSuu Then
                ' Shown once, before any column is built, when the caller's count exceeds the
                ' limit. The message says only SHdataMax rows can be displayed; the cap itself is
                ' enforced by the loop through datmax.
                MsgBox("データ数が " & SHdataMax & "件を越えました。" & _
                        "すべてのデータを表示することは出来ません。")
                ' Capped case: SHdataMax = 500 and SHdataSuu = 800 give datmax = 500 and RowCount
                ' = 501, so grid rows 0 to 499 take data and row 500 takes the totals.
                datmax = SHdataMax
                .RowCount = datmax + 1
            Else
                ' Uncapped case, which also covers equal values: SHdataSuu = 10 gives datmax = 11
                ' and RowCount = 11, with rows 0 to 9 for data and row 10 for totals. The exit
                ' test then needs IKcount above 10, so when yrTAB holds exactly SHdataSuu rows the
                ' loop ends by running out of rows.
                datmax = SHdataSuu + 1
                .RowCount = datmax
            End If


            ' Iflug2 picks which of counterparty, category and drug name appear. Layout 1 shows
            ' all three, 2 drops counterparty, 3 drops category, 4 drops drug name, 5 keeps only
            ' drug name, 6 keeps only category, 7 keeps only counterparty and 8 shows none. Any
            ' other value builds no columns and writes no cells, leaving only the cleared, sized
            ' grid.
            Select Case Iflug2

                ' Layout 1, the widest: sixteen text columns (No, date, counterparty, category,
                ' drug name, unit, pack count, sales company, lot, expiry, state, unit price,
                ' quantity, amount, tax and tax-inclusive amount), followed by the checkbox column
                ' at index 16.
                Case 1

                    ''Indicateモード
                    .ColumnCount = 16
                    ' The read-only loop runs before the checkbox column is added, so it locks
                    ' only the text columns; the checkbox column is never part of it.
                    For SwT = 0 To .ColumnCount - 1
                        .Columns(SwT).ReadOnly = True
                    Next
                    ' Columns.Add appends, so the checkbox column takes index 16 here, one past
                    ' the last text column, and the True values below are written to that index.
                    .Columns.Add(ObjCheck)

                    '行の高さ
                    .ColumnHeadersHeight = 25
                    ' Header height is fixed at 25 pixels and cannot be dragged by the user;
                    ' layouts 2 to 8 use 30 pixels instead.
                    .ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    ' Layout 1 sets the header font, alignment and back color through
                    ' ColumnHeadersDefaultCellStyle, with a regular rather than bold font; the
                    ' other layouts set only a bold font there.
                    .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Regular)
                    .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    .ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(255, 150, 255, 150)

                    '行ヘッダーは非表示
                    .RowHeadersVisible = False

                    '行の高さ
                    .RowsDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)
                    ' Layout 1 styles data rows with RowsDefaultCellStyle and an 18-pixel row
                    ' template. Layouts 2 to 8 put the 8-point font on the grid-wide
                    ' DefaultCellStyle and set no row height.
                    .RowTemplate.Height = 18

                    ' Divisor 100 turns each width factor below into a percentage of the grid's
                    ' Width as it is at this moment; a later resize of the grid does not recompute
                    ' the widths.
                    SHdsuu = 100

                    '列幅
                    .Columns(0).Width = .Width * 4 / SHdsuu
                    ' Width * n / 100 is a Double, rounded when stored in the Integer Width. A
                    ' 1000-pixel grid gives 40, 70, 80, 40 and 150 for columns 0 to 4. An
                    ' 850-pixel grid gives 850 * 7 / 100 = 59.5 for column 1, stored as 60.
                    .Columns(1).Width = .Width * 7 / SHdsuu
                    .Columns(2).Width = .Width * 8 / SHdsuu
                    .Columns(3).Width = .Width * 4 / SHdsuu
                    .Columns(4).Width = .Width * 15 / SHdsuu
                    .Columns(5).Width = .Width * 4 / SHdsuu
                    .Columns(6).Width = .Width * 3 / SHdsuu
                    .Columns(7).Width = .Width * 8 / SHdsuu
                    .Columns(8).Width = .Width * 7 / SHdsuu
                    .Columns(9).Width = .Width * 6 / SHdsuu
                    .Columns(10).Width = .Width * 4 / SHdsuu
                    .Columns(11).Width = .Width * 5 / SHdsuu
                    .Columns(12).Width = .Width * 4 / SHdsuu
                    .Columns(13).Width = .Width * 5 / SHdsuu
                    .Columns(14).Width = .Width * 5 / SHdsuu
                    .Columns(15).Width = .Width * 6 / SHdsuu
                    ' The factors of this layout add to 97, so about 3 percent of the grid width
                    ' (30 pixels on a 1000-pixel grid) goes to no column; the 2 percent here
                    ' belongs to the checkbox column.
                    .Columns(16).Width = .Width * 2 / SHdsuu

                    'ヘッダー位置
                    For SwT = 0 To 16
                        ' The bound 16 is inclusive, so the checkbox column's header is centred
                        ' along with the text headers.
                        .Columns(SwT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Next SwT

                    'ヘッダータイトル
                    .Columns(0).HeaderText = "No"
                    ' Column 1 is labelled receipt date for Iflug 2 and shipment date for Iflug 3;
                    ' for any other Iflug this switch sets neither a label nor, further down, a
                    ' name.
                    Select Case Iflug
                        Case 2
                            .Columns(1).HeaderText = "入荷日"
                        Case 3
                            .Columns(1).HeaderText = "出荷日"
                    End Select
                    ' Counterparty label; both fill branches put OT_name in this column.
                    .Columns(2).HeaderText = "相手先"
                    ' Column 3 switches the same way between the receipt-category and
                    ' shipment-category labels; its cells come from InvDiviFunc.
                    Select Case Iflug
                        Case 2
                            .Columns(3).HeaderText = "入区分"
                        Case 3
                            .Columns(3).HeaderText = "出区分"
                    End Select
                    .Columns(4).HeaderText = "医薬品名"
                    .Columns(5).HeaderText = "単位"
                    .Columns(6).HeaderText = "梱数"
                    .Columns(7).HeaderText = "販売会社"
                    .Columns(8).HeaderText = "Lot"
                    .Columns(9).HeaderText = "使用期限"
                    .Columns(10).HeaderText = "状態"
                    .Columns(11).HeaderText = "単価"
                    .Columns(12).HeaderText = "数量"
                    .Columns(13).HeaderText = "金額"
                    .Columns(14).HeaderText = "税額"
                    .Columns(15).HeaderText = "税込金額"
                    ' Only the header text is set for the checkbox column; the naming block below
                    ' covers columns 0 to 15.
                    .Columns(16).HeaderText = "印"
                    ' Names repeat the header texts, so these columns can be looked up by name
                    ' (the amount column as 金額, for example) even though its index differs from
                    ' layout to layout.
                    .Columns(0).Name = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).Name = "入荷日"
                        Case 3
                            .Columns(1).Name = "出荷日"
                    End Select
                    .Columns(2).Name = "相手先"
                    Select Case Iflug
                        Case 2
                            .Columns(3).Name = "入区分"
                        Case 3
                            .Columns(3).Name = "出区分"
                    End Select
                    .Columns(4).Name = "医薬品名"
                    .Columns(5).Name = "単位"
                    .Columns(6).Name = "梱数"
                    .Columns(7).Name = "販売会社"
                    .Columns(8).Name = "Lot"
                    .Columns(9).Name = "使用期限"
                    .Columns(10).Name = "状態"
                    .Columns(11).Name = "単価"
                    .Columns(12).Name = "数量"
                    .Columns(13).Name = "金額"
                    .Columns(14).Name = "税額"
                    .Columns(15).Name = "税込金額"

                    ''データの位置
                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' Text columns are left-aligned. The row number, pack count, unit price,
                    ' quantity, amount, tax and tax-inclusive columns (0, 6 and 11 to 15) are
                    ' right-aligned, and the checkbox is centred.
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(16).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


                    ' With an empty yrTAB everything below is skipped: no progress form, blank
                    ' rows only, and no totals row.
                    If yrTAB.Rows.Count > 0 Then
                        ''プログレスバー表示
                        If FormLoad("progressF") = False Then
                            ' The progress form is shown only when FormLoad("progressF") returns
                            ' False; when it returns True, the form already there is reused and
                            ' just reset below.
                            progressF.Show()
                        End If
                        ' The indicator starts one full base width left of 0 and slides right as
                        ' rows are processed, reaching Left = 0 after the last source row.
                        progressF.indicateP.Left = 0 - progressF.baseP.Width
                        progressF.memoL.Text = "しばらくお待ちください。"

                        ''ループ数設定
                        ISmax = yrTAB.Rows.Count

                        '' ループ ''
                        For SwT = 0 To yrTAB.Rows.Count - 1

                            ' Iflug 2 reads the receipt fields (EN_ and END_ prefixes) and Iflug 3
                            ' the shipment fields (OU_ and OUD_); otherwise the two branches are
                            ' parallel. A row with any other Iflug writes nothing and leaves
                            ' IKcount where it was.
                            Select Case Iflug
                                Case 2
                                    ' Row numbers are 1-based: grid row 0 shows 1, and since
                                    ' IKcount has no gaps, the shown number always matches the
                                    ' grid position plus one.
                                    .Item(0, IKcount).Value = IKcount + 1
                                    ' The date is formatted as a four-digit year, two-digit month
                                    ' and two-digit day; '/' in a .NET custom format stands for
                                    ' the current culture's date separator.
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("EN_date"), "yyyy/MM/dd")
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("OT_name")
                                    ' InvDiviFunc also receives Iflug, unlike InvTaniFunc and
                                    ' InvStateFunc, which take only the stored value; receipt and
                                    ' shipment category codes both pass through it.
                                    .Item(3, IKcount).Value = InvDiviFunc(yrTAB.Rows(SwT).Item("EN_division"), Iflug)
                                    .Item(4, IKcount).Value = yrTAB.Rows(SwT).Item("DR_name")
                                    ' DR_unit passes through InvTaniFunc for the unit column; the
                                    ' packing lookup below fills the pack count and sales company
                                    ' that follow it.
                                    .Item(5, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    ' Parameters are cleared for each row, so only the current
                                    ' row's id is bound when the command text is reused; otherwise
                                    ' the list would grow by one entry per row.
                                    CMlocal.Parameters.Clear()
                                    ' OleDb binds '?' markers by position, so the name PA_ID only
                                    ' labels the single parameter. One query runs per source row,
                                    ' so N rows mean N round trips on the connection.
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("END_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    ' If several packing rows match, each overwrites the pack
                                    ' count and sales company, and the last one read wins. With no
                                    ' match, both cells stay empty and the rest of the row is
                                    ' still filled.
                                    While (RDlocal.Read = True)
                                        .Item(6, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(7, IKcount).Value = RDlocal!PA_company
                                    End While
                                    ' An open OleDbDataReader keeps its connection busy, so
                                    ' closing it here lets the next row's ExecuteReader run on the
                                    ' same command.
                                    RDlocal.Close()
                                    ' Lot and expiry are copied as stored; END_period is not
                                    ' passed through Format as the date column is.
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("END_lot")
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("END_period")
                                    ' The state code passes through InvStateFunc, while the unit
                                    ' price and quantity that follow are shown as stored.
                                    .Item(10, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("END_state"))
                                    .Item(11, IKcount).Value = yrTAB.Rows(SwT).Item("END_price")
                                    .Item(12, IKcount).Value = yrTAB.Rows(SwT).Item("END_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("END_price")) * (Val(yrTAB.Rows(SwT).Item("END_number"))) + 0.5)
                                    ' The net amount above is price times quantity rounded half
                                    ' up. Val turns each field into a Double, and Int drops the
                                    ' fraction after 0.5 is added: 120.5 * 3 = 361.5 gives 362,
                                    ' and 33.3 * 3 = 99.9 gives 100. Int floors, so negative
                                    ' products go from -2.5 to -2 and from -2.6 to -3.
                                    .Item(13, IKcount).Value = TWlocal(0)
                                    ' The sum takes the rounded value, so the amount total equals
                                    ' the sum of the amount cells as displayed.
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("END_amount")) <= TWlocal(0) Then
                                        ' Tax is whatever END_amount holds above the rounded net,
                                        ' clamped at 0. An amount of 390 against a net of 362
                                        ' gives 28, while 350 against 362 gives 0 rather than -12.
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("END_amount")) - TWlocal(0)
                                    End If
                                    .Item(14, IKcount).Value = TWlocal(1)
                                    ' Tax totals add the clamped values, so a row whose stored
                                    ' amount is below its net does not reduce the tax sum.
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(15, IKcount).Value = (yrTAB.Rows(SwT).Item("END_amount"))
                                    ' The tax-inclusive cell shows END_amount exactly as stored,
                                    ' while this sum adds Val of it. A stored 390 adds 390.0, so
                                    ' the column and its total agree whenever every amount is
                                    ' numeric.
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("END_amount"))
                                    ' Every written row starts with its checkbox, index 16 in this
                                    ' layout, set to True.
                                    .Item(16, IKcount).Value = True

                                    ' IKcount advances only after the whole row is filled, so it
                                    ' equals the number of grid rows written so far.
                                    IKcount = IKcount + 1

                                ' Shipment branch: the same cells in the same columns, read from
                                ' OU_date, OU_division and the OUD_ detail fields.
                                Case 3
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("OU_date"), "yyyy/MM/dd")
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("OT_name")
                                    .Item(3, IKcount).Value = InvDiviFunc(yrTAB.Rows(SwT).Item("OU_division"), Iflug)
                                    .Item(4, IKcount).Value = yrTAB.Rows(SwT).Item("DR_name")
                                    .Item(5, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    ' Shipment rows take the packing id from OUD_pa_ID; the lookup
                                    ' and the last-row-wins rule match the receipt branch.
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("OUD_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(6, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(7, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_lot")
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_period")
                                    .Item(10, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("OUD_state"))
                                    .Item(11, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_price")
                                    .Item(12, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("OUD_price")) * (Val(yrTAB.Rows(SwT).Item("OUD_number"))) + 0.5)
                                    ' Same half-up rounding on OUD_price and OUD_number: 15.25 * 3
                                    ' = 45.75, plus 0.5 is 46.25, stored as 46.
                                    .Item(13, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("OUD_amount")) <= TWlocal(0) Then
                                        ' Tax for a shipment row is OUD_amount minus the rounded
                                        ' net, clamped at 0 in the same way: an amount of 50
                                        ' against a net of 46 gives 4.
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("OUD_amount")) - TWlocal(0)
                                    End If
                                    .Item(14, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(15, IKcount).Value = (yrTAB.Rows(SwT).Item("OUD_amount"))
                                    ' Shipment rows add into the same three sums, so one call
                                    ' totals whichever Iflug branch ran.
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("OUD_amount"))
                                    .Item(16, IKcount).Value = True

                                    IKcount = IKcount + 1
                            End Select

                            ' INdcount counts every source row, so the bar moves even when Iflug
                            ' matches neither branch. The position set just below is Left = -W + W
                            ' * done / total. With a 300-pixel base and 4 rows, Left becomes -225,
                            ' -150, -75 and 0, rounded when the Double is stored.
                            INdcount = INdcount + 1

                            ''プログレスバー
                            progressF.indicateP.Left = 0 - progressF.baseP.Width + ((progressF.baseP.Width * INdcount) / ISmax)
                            ' DoEvents processes pending window messages so the progress form can
                            ' repaint between rows. It also runs any other queued events of the
                            ' application before the next row is read.
                            System.Windows.Forms.Application.DoEvents()

                            ''ループの途中で終了
                            If datmax - 1 < IKcount Then
                                ' Leaves the loop once IKcount passes datmax - 1. In the capped
                                ' example datmax = 500, so after grid row 499 is filled IKcount is
                                ' 500, and the loop ends with row 500 free for the totals. Later
                                ' source rows are not read, and the bar stops short of the end.
                                Exit For
                            End If

                        Next  'next SwT

                        ' Totals row at IKcount, one past the last data row: the label goes in the
                        ' quantity column (12) and the three sums in the amount, tax and
                        ' tax-inclusive columns. Column 0 gets no number.
                        .Item(12, IKcount).Value = "合計"
                        .Item(13, IKcount).Value = TWlocalSUM(0)
                        .Item(14, IKcount).Value = TWlocalSUM(1)
                        .Item(15, IKcount).Value = TWlocalSUM(2)
                        ' The totals row's checkbox is set to True as well.
                        .Item(16, IKcount).Value = True

                        'プログレスバーを閉じる
                        If FormLoad("progressF") = True Then
                            ' The progress form is closed only when FormLoad("progressF") returns
                            ' True.
                            progressF.Close()
                        End If

                    End If

                ' Layout 2 drops the counterparty column: fifteen text columns (No, date,
                ' category, drug name, unit, pack count, sales company, lot, expiry, state, unit
                ' price, quantity, amount, tax and tax-inclusive amount), with the checkbox at
                ' index 15. From category on, every field sits one index left of layout 1.
                Case 2

                    ''Indicateモード
                    .ColumnCount = 15
                    ' Locks columns 0 to 14 before the checkbox column exists, leaving the
                    ' checkbox outside the read-only loop as in layout 1.
                    For SwT = 0 To .ColumnCount - 1
                        .Columns(SwT).ReadOnly = True
                    Next
                    ' The checkbox is appended at index 15, one past the text columns.
                    .Columns.Add(ObjCheck)

                    '行の高さ
                    .ColumnHeadersHeight = 30
                    ' Header height is 30 with user resizing disabled; this and the bold header
                    ' font below are shared by layouts 2 to 8.
                    .ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    ' Only the header font is set through ColumnHeadersDefaultCellStyle here;
                    ' header alignment comes from the per-column loop, and no header back color is
                    ' set.
                    .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)

                    '行ヘッダーは非表示
                    .RowHeadersVisible = False

                    ' The 8-point regular font goes on the grid-wide DefaultCellStyle, so it
                    ' applies to every cell whose more specific styles set no font of their own.
                    .DefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)

                    SHdsuu = 100

                    '列幅
                    .Columns(0).Width = .Width * 4 / SHdsuu
                    ' Factors here add to 97; the drug-name column takes 19 percent, against 15 in
                    ' layout 1, and the category column gets 5.
                    .Columns(1).Width = .Width * 7 / SHdsuu
                    .Columns(2).Width = .Width * 5 / SHdsuu
                    .Columns(3).Width = .Width * 19 / SHdsuu
                    .Columns(4).Width = .Width * 4 / SHdsuu
                    .Columns(5).Width = .Width * 3 / SHdsuu
                    .Columns(6).Width = .Width * 9 / SHdsuu
                    .Columns(7).Width = .Width * 8 / SHdsuu
                    .Columns(8).Width = .Width * 6 / SHdsuu
                    .Columns(9).Width = .Width * 5 / SHdsuu
                    .Columns(10).Width = .Width * 5 / SHdsuu
                    .Columns(11).Width = .Width * 4 / SHdsuu
                    .Columns(12).Width = .Width * 5 / SHdsuu
                    .Columns(13).Width = .Width * 5 / SHdsuu
                    .Columns(14).Width = .Width * 6 / SHdsuu
                    .Columns(15).Width = .Width * 2 / SHdsuu

                    'ヘッダー位置
                    For SwT = 0 To 15
                        ' Centres headers 0 to 15, which includes the checkbox.
                        .Columns(SwT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Next SwT

                    'ヘッダータイトル
                    .Columns(0).HeaderText = "No"
                    ' Both the date label and the category label switch on Iflug; with no
                    ' counterparty column, the category label sits at index 2.
                    Select Case Iflug
                        Case 2
                            .Columns(1).HeaderText = "入荷日"
                        Case 3
                            .Columns(1).HeaderText = "出荷日"
                    End Select
                    Select Case Iflug
                        Case 2
                            .Columns(2).HeaderText = "入区分"
                        Case 3
                            .Columns(2).HeaderText = "出区分"
                    End Select
                    .Columns(3).HeaderText = "医薬品名"
                    .Columns(4).HeaderText = "単位"
                    .Columns(5).HeaderText = "梱数"
                    .Columns(6).HeaderText = "販売会社"
                    .Columns(7).HeaderText = "Lot"
                    .Columns(8).HeaderText = "使用期限"
                    .Columns(9).HeaderText = "状態"
                    .Columns(10).HeaderText = "単価"
                    .Columns(11).HeaderText = "数量"
                    .Columns(12).HeaderText = "金額"
                    .Columns(13).HeaderText = "税額"
                    .Columns(14).HeaderText = "税込金額"
                    .Columns(15).HeaderText = "印"

                    ' Names repeat the header texts for columns 0 to 14; the checkbox column gets
                    ' no name here.
                    .Columns(0).Name = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).Name = "入荷日"
                        Case 3
                            .Columns(1).Name = "出荷日"
                    End Select
                    Select Case Iflug
                        Case 2
                            .Columns(2).Name = "入区分"
                        Case 3
                            .Columns(2).Name = "出区分"
                    End Select
                    .Columns(3).Name = "医薬品名"
                    .Columns(4).Name = "単位"
                    .Columns(5).Name = "梱数"
                    .Columns(6).Name = "販売会社"
                    .Columns(7).Name = "Lot"
                    .Columns(8).Name = "使用期限"
                    .Columns(9).Name = "状態"
                    .Columns(10).Name = "単価"
                    .Columns(11).Name = "数量"
                    .Columns(12).Name = "金額"
                    .Columns(13).Name = "税額"
                    .Columns(14).Name = "税込金額"

                    ''データの位置
                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' Right alignment goes to columns 0, 5 and 10 to 14, the same fields as in
                    ' layout 1 but one index lower; the checkbox at 15 is centred.
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


                    ' Same empty-table rule: nothing below runs and no totals row appears when
                    ' yrTAB has no rows.
                    If yrTAB.Rows.Count > 0 Then
                        ''プログレスバー表示
                        If FormLoad("progressF") = False Then
                            progressF.Show()
                        End If
                        ' Resetting Left here also matters when the progress form was already
                        ' loaded and still shows an earlier position.
                        progressF.indicateP.Left = 0 - progressF.baseP.Width
                        progressF.memoL.Text = "しばらくお待ちください。"

                        ''ループ数設定
                        ISmax = yrTAB.Rows.Count

                        '' ループ ''
                        For SwT = 0 To yrTAB.Rows.Count - 1

                            Select Case Iflug
                                Case 2
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("EN_date"), "yyyy/MM/dd")
                                    ' Category text goes to column 2 and the drug name to column
                                    ' 3; OT_name is never read in this layout.
                                    .Item(2, IKcount).Value = InvDiviFunc(yrTAB.Rows(SwT).Item("EN_division"), Iflug)
                                    .Item(3, IKcount).Value = yrTAB.Rows(SwT).Item("DR_name")
                                    .Item(4, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    ' The packing lookup fills columns 5 and 6 here (pack count
                                    ' and sales company), one index lower than in layout 1.
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("END_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(5, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(6, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("END_lot")
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("END_period")
                                    .Item(9, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("END_state"))
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("END_price")
                                    .Item(11, IKcount).Value = yrTAB.Rows(SwT).Item("END_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("END_price")) * (Val(yrTAB.Rows(SwT).Item("END_number"))) + 0.5)
                                    ' Same rounding here: price 0.5 and quantity 1 give 0.5 + 0.5
                                    ' = 1.0, stored as 1, while price 0.49 and quantity 1 give
                                    ' 0.99, stored as 0.
                                    .Item(12, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("END_amount")) <= TWlocal(0) Then
                                        ' The clamp also covers an empty END_amount, since Val of
                                        ' empty text is 0, which never exceeds a non-negative net.
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("END_amount")) - TWlocal(0)
                                    End If
                                    .Item(13, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(14, IKcount).Value = (yrTAB.Rows(SwT).Item("END_amount"))
                                    ' The tax-inclusive sum is fed from column 14's source value
                                    ' here; the checkbox follows at 15.
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("END_amount"))
                                    .Item(15, IKcount).Value = True

                                    IKcount = IKcount + 1

                                Case 3
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("OU_date"), "yyyy/MM/dd")
                                    ' Shipment category comes from OU_division through
                                    ' InvDiviFunc, with Iflug 3 passed along.
                                    .Item(2, IKcount).Value = InvDiviFunc(yrTAB.Rows(SwT).Item("OU_division"), Iflug)
                                    .Item(3, IKcount).Value = yrTAB.Rows(SwT).Item("DR_name")
                                    .Item(4, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    ' For shipments the id read is OUD_pa_ID; its pack count and
                                    ' company fill columns 5 and 6.
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("OUD_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(5, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(6, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_lot")
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_period")
                                    .Item(9, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("OUD_state"))
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_price")
                                    .Item(11, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("OUD_price")) * (Val(yrTAB.Rows(SwT).Item("OUD_number"))) + 0.5)
                                    .Item(12, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("OUD_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("OUD_amount")) - TWlocal(0)
                                    End If
                                    .Item(13, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(14, IKcount).Value = (yrTAB.Rows(SwT).Item("OUD_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("OUD_amount"))
                                    .Item(15, IKcount).Value = True

                                    IKcount = IKcount + 1
                            End Select

                            ' Progress example for this loop: a 200-pixel base and 8 rows move the
                            ' indicator 25 pixels per row, from -200 up to 0.
                            INdcount = INdcount + 1

                            ''プログレスバー
                            progressF.indicateP.Left = 0 - progressF.baseP.Width + ((progressF.baseP.Width * INdcount) / ISmax)
                            System.Windows.Forms.Application.DoEvents()

                            ''ループの途中で終了
                            If datmax - 1 < IKcount Then
                                ' A limit of 100 with 250 source rows stops here after grid row
                                ' 99, leaving row 100 for the totals written next.
                                Exit For
                            End If

                        Next  'next SwT

                        ' Totals row for this layout: label in the quantity column (11), sums in
                        ' 12 to 14, checkbox in 15.
                        .Item(11, IKcount).Value = "合計"
                        .Item(12, IKcount).Value = TWlocalSUM(0)
                        .Item(13, IKcount).Value = TWlocalSUM(1)
                        .Item(14, IKcount).Value = TWlocalSUM(2)
                        .Item(15, IKcount).Value = True

                        'プログレスバーを閉じる
                        If FormLoad("progressF") = True Then
                            progressF.Close()
                        End If
                    End If

                ' Layout 3 keeps counterparty but drops category: fifteen text columns (No, date,
                ' counterparty, drug name, unit, pack count, sales company, lot, expiry, state,
                ' unit price, quantity, amount, tax and tax-inclusive amount), then the checkbox
                ' at 15.
                Case 3

                    ''Indicateモード
                    .ColumnCount = 15
                    For SwT = 0 To .ColumnCount - 1
                        .Columns(SwT).ReadOnly = True
                    Next
                    ' The checkbox is appended at 15, after the read-only loop over columns 0 to
                    ' 14.
                    .Columns.Add(ObjCheck)

                    '行の高さ
                    .ColumnHeadersHeight = 30
                    .ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)

                    '行ヘッダーは非表示
                    .RowHeadersVisible = False

                    .DefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)

                    SHdsuu = 100

                    '列幅
                    .Columns(0).Width = .Width * 4 / SHdsuu
                    .Columns(1).Width = .Width * 7 / SHdsuu
                    ' Counterparty gets 10 percent and drug name 16 in this layout; the factors
                    ' add to 97, as in layouts 1 and 2.
                    .Columns(2).Width = .Width * 10 / SHdsuu
                    .Columns(3).Width = .Width * 16 / SHdsuu
                    .Columns(4).Width = .Width * 4 / SHdsuu
                    .Columns(5).Width = .Width * 3 / SHdsuu
                    .Columns(6).Width = .Width * 8 / SHdsuu
                    .Columns(7).Width = .Width * 7 / SHdsuu
                    .Columns(8).Width = .Width * 6 / SHdsuu
                    .Columns(9).Width = .Width * 5 / SHdsuu
                    .Columns(10).Width = .Width * 5 / SHdsuu
                    .Columns(11).Width = .Width * 4 / SHdsuu
                    .Columns(12).Width = .Width * 5 / SHdsuu
                    .Columns(13).Width = .Width * 5 / SHdsuu
                    .Columns(14).Width = .Width * 6 / SHdsuu
                    .Columns(15).Width = .Width * 2 / SHdsuu

                    'ヘッダー位置
                    For SwT = 0 To 15
                        .Columns(SwT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Next SwT

                    'ヘッダータイトル
                    .Columns(0).HeaderText = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).HeaderText = "入荷日"
                        Case 3
                            .Columns(1).HeaderText = "出荷日"
                    End Select
                    ' The counterparty label is fixed; with no category column, only column 1
                    ' switches on Iflug.
                    .Columns(2).HeaderText = "相手先"
                    .Columns(3).HeaderText = "医薬品名"
                    .Columns(4).HeaderText = "単位"
                    .Columns(5).HeaderText = "梱数"
                    .Columns(6).HeaderText = "販売会社"
                    .Columns(7).HeaderText = "Lot"
                    .Columns(8).HeaderText = "使用期限"
                    .Columns(9).HeaderText = "状態"
                    .Columns(10).HeaderText = "単価"
                    .Columns(11).HeaderText = "数量"
                    .Columns(12).HeaderText = "金額"
                    .Columns(13).HeaderText = "税額"
                    .Columns(14).HeaderText = "税込金額"
                    .Columns(15).HeaderText = "印"

                    .Columns(0).Name = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).Name = "入荷日"
                        Case 3
                            .Columns(1).Name = "出荷日"
                    End Select
                    .Columns(2).Name = "相手先"
                    .Columns(3).Name = "医薬品名"
                    .Columns(4).Name = "単位"
                    .Columns(5).Name = "梱数"
                    .Columns(6).Name = "販売会社"
                    .Columns(7).Name = "Lot"
                    .Columns(8).Name = "使用期限"
                    .Columns(9).Name = "状態"
                    .Columns(10).Name = "単価"
                    .Columns(11).Name = "数量"
                    .Columns(12).Name = "金額"
                    .Columns(13).Name = "税額"
                    .Columns(14).Name = "税込金額"

                    ''データの位置
                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    ' Right alignment goes to columns 0, 5 and 10 to 14, as in layout 2.
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


                    If yrTAB.Rows.Count > 0 Then
                        ''プログレスバー表示
                        If FormLoad("progressF") = False Then
                            progressF.Show()
                        End If
                        progressF.indicateP.Left = 0 - progressF.baseP.Width
                        progressF.memoL.Text = "しばらくお待ちください。"

                        ''ループ数設定
                        ISmax = yrTAB.Rows.Count

                        '' ループ ''
                        For SwT = 0 To yrTAB.Rows.Count - 1

                            ' Neither EN_division nor OU_division is read in this layout, so
                            ' InvDiviFunc is never called.
                            Select Case Iflug
                                Case 2
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("EN_date"), "yyyy/MM/dd")
                                    ' OT_name fills column 2 and DR_name column 3, so each text
                                    ' field keeps its own column with no category between them.
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("OT_name")
                                    .Item(3, IKcount).Value = yrTAB.Rows(SwT).Item("DR_name")
                                    .Item(4, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("END_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        ' Pack count and company land in columns 5 and 6, the same
                                        ' positions as in layout 2.
                                        .Item(5, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(6, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("END_lot")
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("END_period")
                                    .Item(9, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("END_state"))
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("END_price")
                                    .Item(11, IKcount).Value = yrTAB.Rows(SwT).Item("END_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("END_price")) * (Val(yrTAB.Rows(SwT).Item("END_number"))) + 0.5)
                                    ' Amount goes to 12, tax to 13, tax-inclusive to 14 and the
                                    ' checkbox to 15, the same money positions as in layout 2.
                                    .Item(12, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("END_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("END_amount")) - TWlocal(0)
                                    End If
                                    .Item(13, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(14, IKcount).Value = (yrTAB.Rows(SwT).Item("END_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("END_amount"))
                                    .Item(15, IKcount).Value = True

                                    IKcount = IKcount + 1

                                Case 3
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("OU_date"), "yyyy/MM/dd")
                                    ' Shipment rows fill the same positions from OU_date, OT_name
                                    ' and DR_name.
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("OT_name")
                                    .Item(3, IKcount).Value = yrTAB.Rows(SwT).Item("DR_name")
                                    .Item(4, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("OUD_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(5, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(6, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_lot")
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_period")
                                    .Item(9, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("OUD_state"))
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_price")
                                    .Item(11, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("OUD_price")) * (Val(yrTAB.Rows(SwT).Item("OUD_number"))) + 0.5)
                                    .Item(12, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("OUD_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("OUD_amount")) - TWlocal(0)
                                    End If
                                    .Item(13, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(14, IKcount).Value = (yrTAB.Rows(SwT).Item("OUD_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("OUD_amount"))
                                    .Item(15, IKcount).Value = True

                                    IKcount = IKcount + 1
                            End Select

                            ' While Iflug is 2 or 3, INdcount and IKcount stay equal in this loop,
                            ' and the bar reaches the end unless the exit below fires first.
                            INdcount = INdcount + 1

                            ''プログレスバー
                            progressF.indicateP.Left = 0 - progressF.baseP.Width + ((progressF.baseP.Width * INdcount) / ISmax)
                            System.Windows.Forms.Application.DoEvents()

                            ''ループの途中で終了
                            If datmax - 1 < IKcount Then
                                ' Same exit rule; in the capped case RowCount is datmax + 1, so
                                ' row datmax is the one row left for the totals.
                                Exit For
                            End If

                        Next  'next SwT

                        ' Totals: label at 11, sums at 12 to 14, checkbox at 15.
                        .Item(11, IKcount).Value = "合計"
                        .Item(12, IKcount).Value = TWlocalSUM(0)
                        .Item(13, IKcount).Value = TWlocalSUM(1)
                        .Item(14, IKcount).Value = TWlocalSUM(2)
                        .Item(15, IKcount).Value = True

                        'プログレスバーを閉じる
                        If FormLoad("progressF") = True Then
                            progressF.Close()
                        End If

                    End If

                ' Layout 4 keeps counterparty and category but has no drug-name column: No, date,
                ' counterparty, category, unit and the shared packing, lot and money columns. That
                ' makes fifteen text columns, with the checkbox at 15.
                Case 4

                    ''Indicateモード
                    .ColumnCount = 15
                    For SwT = 0 To .ColumnCount - 1
                        .Columns(SwT).ReadOnly = True
                    Next
                    .Columns.Add(ObjCheck)

                    '行の高さ
                    .ColumnHeadersHeight = 30
                    .ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)

                    '行ヘッダーは非表示
                    .RowHeadersVisible = False

                    .DefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)

                    SHdsuu = 100

                    '列幅
                    .Columns(0).Width = .Width * 4 / SHdsuu
                    .Columns(1).Width = .Width * 7 / SHdsuu
                    ' Factors add to 96; counterparty at 12 and sales company at 11 get the widest
                    ' shares, and about 4 percent of the width is left unassigned.
                    .Columns(2).Width = .Width * 12 / SHdsuu
                    .Columns(3).Width = .Width * 6 / SHdsuu
                    .Columns(4).Width = .Width * 4 / SHdsuu
                    .Columns(5).Width = .Width * 3 / SHdsuu
                    .Columns(6).Width = .Width * 11 / SHdsuu
                    .Columns(7).Width = .Width * 9 / SHdsuu
                    .Columns(8).Width = .Width * 7 / SHdsuu
                    .Columns(9).Width = .Width * 5 / SHdsuu
                    .Columns(10).Width = .Width * 5 / SHdsuu
                    .Columns(11).Width = .Width * 4 / SHdsuu
                    .Columns(12).Width = .Width * 6 / SHdsuu
                    .Columns(13).Width = .Width * 5 / SHdsuu
                    .Columns(14).Width = .Width * 6 / SHdsuu
                    .Columns(15).Width = .Width * 2 / SHdsuu

                    'ヘッダー位置
                    For SwT = 0 To 15
                        .Columns(SwT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Next SwT

                    'ヘッダータイトル
                    .Columns(0).HeaderText = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).HeaderText = "入荷日"
                        Case 3
                            .Columns(1).HeaderText = "出荷日"
                    End Select
                    .Columns(2).HeaderText = "相手先"
                    ' The category label at index 3 switches on Iflug, just as the date label
                    ' does.
                    Select Case Iflug
                        Case 2
                            .Columns(3).HeaderText = "入区分"
                        Case 3
                            .Columns(3).HeaderText = "出区分"
                    End Select
                    ' The unit column directly follows category because the drug-name column is
                    ' absent.
                    .Columns(4).HeaderText = "単位"
                    .Columns(5).HeaderText = "梱数"
                    .Columns(6).HeaderText = "販売会社"
                    .Columns(7).HeaderText = "Lot"
                    .Columns(8).HeaderText = "使用期限"
                    .Columns(9).HeaderText = "状態"
                    .Columns(10).HeaderText = "単価"
                    .Columns(11).HeaderText = "数量"
                    .Columns(12).HeaderText = "金額"
                    .Columns(13).HeaderText = "税額"
                    .Columns(14).HeaderText = "税込金額"
                    .Columns(15).HeaderText = "印"

                    .Columns(0).Name = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).Name = "入荷日"
                        Case 3
                            .Columns(1).Name = "出荷日"
                    End Select
                    .Columns(2).Name = "相手先"
                    Select Case Iflug
                        Case 2
                            .Columns(3).Name = "入区分"
                        Case 3
                            .Columns(3).Name = "出区分"
                    End Select
                    .Columns(4).Name = "単位"
                    .Columns(5).Name = "梱数"
                    .Columns(6).Name = "販売会社"
                    .Columns(7).Name = "Lot"
                    .Columns(8).Name = "使用期限"
                    .Columns(9).Name = "状態"
                    .Columns(10).Name = "単価"
                    .Columns(11).Name = "数量"
                    .Columns(12).Name = "金額"
                    .Columns(13).Name = "税額"
                    .Columns(14).Name = "税込金額"

                    ''データの位置
                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


                    If yrTAB.Rows.Count > 0 Then
                        ''プログレスバー表示
                        If FormLoad("progressF") = False Then
                            progressF.Show()
                        End If
                        progressF.indicateP.Left = 0 - progressF.baseP.Width
                        progressF.memoL.Text = "しばらくお待ちください。"

                        ''ループ数設定
                        ISmax = yrTAB.Rows.Count

                        '' ループ ''
                        For SwT = 0 To yrTAB.Rows.Count - 1

                            Select Case Iflug
                                Case 2
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("EN_date"), "yyyy/MM/dd")
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("OT_name")
                                    ' Category is still converted through InvDiviFunc here, while
                                    ' DR_name is never read in this layout.
                                    .Item(3, IKcount).Value = InvDiviFunc(yrTAB.Rows(SwT).Item("EN_division"), Iflug)
                                    ' Unit lands at column 4; the packing lookup then fills 5 and
                                    ' 6.
                                    .Item(4, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("END_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(5, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(6, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("END_lot")
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("END_period")
                                    .Item(9, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("END_state"))
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("END_price")
                                    .Item(11, IKcount).Value = yrTAB.Rows(SwT).Item("END_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("END_price")) * (Val(yrTAB.Rows(SwT).Item("END_number"))) + 0.5)
                                    .Item(12, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("END_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("END_amount")) - TWlocal(0)
                                    End If
                                    .Item(13, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(14, IKcount).Value = (yrTAB.Rows(SwT).Item("END_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("END_amount"))
                                    .Item(15, IKcount).Value = True

                                    IKcount = IKcount + 1

                                Case 3
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("OU_date"), "yyyy/MM/dd")
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("OT_name")
                                    ' Shipment category comes from OU_division with Iflug passed
                                    ' along, as in layout 1.
                                    .Item(3, IKcount).Value = InvDiviFunc(yrTAB.Rows(SwT).Item("OU_division"), Iflug)
                                    .Item(4, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("OUD_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(5, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(6, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_lot")
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_period")
                                    .Item(9, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("OUD_state"))
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_price")
                                    .Item(11, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("OUD_price")) * (Val(yrTAB.Rows(SwT).Item("OUD_number"))) + 0.5)
                                    .Item(12, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("OUD_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("OUD_amount")) - TWlocal(0)
                                    End If
                                    .Item(13, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(14, IKcount).Value = (yrTAB.Rows(SwT).Item("OUD_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("OUD_amount"))
                                    .Item(15, IKcount).Value = True

                                    IKcount = IKcount + 1
                            End Select

                            INdcount = INdcount + 1

                            ''プログレスバー
                            progressF.indicateP.Left = 0 - progressF.baseP.Width + ((progressF.baseP.Width * INdcount) / ISmax)
                            System.Windows.Forms.Application.DoEvents()

                            ''ループの途中で終了
                            If datmax - 1 < IKcount Then
                                ' Same exit rule; the test runs after the progress update, so the
                                ' bar already shows the row just filled when the loop stops.
                                Exit For
                            End If

                        Next  'next SwT

                        ' Totals: label at 11, sums at 12 to 14, checkbox at 15, the same
                        ' positions as in layouts 2 and 3.
                        .Item(11, IKcount).Value = "合計"
                        .Item(12, IKcount).Value = TWlocalSUM(0)
                        .Item(13, IKcount).Value = TWlocalSUM(1)
                        .Item(14, IKcount).Value = TWlocalSUM(2)
                        .Item(15, IKcount).Value = True

                        'プログレスバーを閉じる
                        If FormLoad("progressF") = True Then
                            progressF.Close()
                        End If
                    End If

                ' Layout 5 shows the drug name but neither counterparty nor category: fourteen
                ' text columns (No, date, drug name, unit, pack count, sales company, lot, expiry,
                ' state, unit price, quantity, amount, tax and tax-inclusive amount), with the
                ' checkbox at 14.
                Case 5

                    ''Indicateモード
                    .ColumnCount = 14
                    For SwT = 0 To .ColumnCount - 1
                        .Columns(SwT).ReadOnly = True
                    Next
                    ' The checkbox is appended at 14, after the read-only loop over columns 0 to
                    ' 13.
                    .Columns.Add(ObjCheck)

                    '行の高さ
                    .ColumnHeadersHeight = 30
                    .ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)

                    '行ヘッダーは非表示
                    .RowHeadersVisible = False

                    .DefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)

                    SHdsuu = 100

                    '列幅
                    .Columns(0).Width = .Width * 4 / SHdsuu
                    .Columns(1).Width = .Width * 7 / SHdsuu
                    ' The drug name takes 19 percent; the factors add to 96.
                    .Columns(2).Width = .Width * 19 / SHdsuu
                    .Columns(3).Width = .Width * 4 / SHdsuu
                    .Columns(4).Width = .Width * 3 / SHdsuu
                    .Columns(5).Width = .Width * 9 / SHdsuu
                    .Columns(6).Width = .Width * 8 / SHdsuu
                    .Columns(7).Width = .Width * 6 / SHdsuu
                    .Columns(8).Width = .Width * 5 / SHdsuu
                    .Columns(9).Width = .Width * 5 / SHdsuu
                    .Columns(10).Width = .Width * 5 / SHdsuu
                    .Columns(11).Width = .Width * 6 / SHdsuu
                    .Columns(12).Width = .Width * 6 / SHdsuu
                    .Columns(13).Width = .Width * 7 / SHdsuu
                    .Columns(14).Width = .Width * 2 / SHdsuu

                    'ヘッダー位置
                    For SwT = 0 To 14
                        ' The loop bound 14 covers the checkbox header.
                        .Columns(SwT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Next SwT

                    'ヘッダータイトル
                    .Columns(0).HeaderText = "No"
                    ' Only the date label switches on Iflug; every other label in this layout is
                    ' fixed.
                    Select Case Iflug
                        Case 2
                            .Columns(1).HeaderText = "入荷日"
                        Case 3
                            .Columns(1).HeaderText = "出荷日"
                    End Select
                    .Columns(2).HeaderText = "医薬品名"
                    .Columns(3).HeaderText = "単位"
                    .Columns(4).HeaderText = "梱数"
                    .Columns(5).HeaderText = "販売会社"
                    .Columns(6).HeaderText = "Lot"
                    .Columns(7).HeaderText = "使用期限"
                    .Columns(8).HeaderText = "状態"
                    .Columns(9).HeaderText = "単価"
                    .Columns(10).HeaderText = "数量"
                    .Columns(11).HeaderText = "金額"
                    .Columns(12).HeaderText = "税額"
                    .Columns(13).HeaderText = "税込金額"
                    .Columns(14).HeaderText = "印"

                    .Columns(0).Name = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).Name = "入荷日"
                        Case 3
                            .Columns(1).Name = "出荷日"
                    End Select
                    .Columns(2).Name = "医薬品名"
                    .Columns(3).Name = "単位"
                    .Columns(4).Name = "梱数"
                    .Columns(5).Name = "販売会社"
                    .Columns(6).Name = "Lot"
                    .Columns(7).Name = "使用期限"
                    .Columns(8).Name = "状態"
                    .Columns(9).Name = "単価"
                    .Columns(10).Name = "数量"
                    .Columns(11).Name = "金額"
                    .Columns(12).Name = "税額"
                    .Columns(13).Name = "税込金額"

                    ''データの位置
                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' Right alignment goes to columns 0, 4 and 9 to 13; the checkbox at 14 is
                    ' centred.
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                    If yrTAB.Rows.Count > 0 Then
                        ''プログレスバー表示
                        If FormLoad("progressF") = False Then
                            progressF.Show()
                        End If
                        progressF.indicateP.Left = 0 - progressF.baseP.Width
                        progressF.memoL.Text = "しばらくお待ちください。"

                        ''ループ数設定
                        ISmax = yrTAB.Rows.Count

                        '' ループ ''
                        For SwT = 0 To yrTAB.Rows.Count - 1

                            Select Case Iflug
                                Case 2
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("EN_date"), "yyyy/MM/dd")
                                    ' DR_name goes straight into column 2 after the date; no
                                    ' counterparty or category is read.
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("DR_name")
                                    .Item(3, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("END_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        ' Pack count and sales company fill columns 4 and 5 in
                                        ' this layout.
                                        .Item(4, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(5, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(6, IKcount).Value = yrTAB.Rows(SwT).Item("END_lot")
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("END_period")
                                    .Item(8, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("END_state"))
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("END_price")
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("END_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("END_price")) * (Val(yrTAB.Rows(SwT).Item("END_number"))) + 0.5)
                                    ' Money columns move down one more place: amount 11, tax 12,
                                    ' tax-inclusive 13, checkbox 14.
                                    .Item(11, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("END_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("END_amount")) - TWlocal(0)
                                    End If
                                    .Item(12, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(13, IKcount).Value = (yrTAB.Rows(SwT).Item("END_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("END_amount"))
                                    .Item(14, IKcount).Value = True

                                    IKcount = IKcount + 1

                                Case 3
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("OU_date"), "yyyy/MM/dd")
                                    ' Shipment rows also put DR_name in column 2.
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("DR_name")
                                    .Item(3, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("OUD_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(4, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(5, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(6, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_lot")
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_period")
                                    .Item(8, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("OUD_state"))
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_price")
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("OUD_price")) * (Val(yrTAB.Rows(SwT).Item("OUD_number"))) + 0.5)
                                    .Item(11, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("OUD_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("OUD_amount")) - TWlocal(0)
                                    End If
                                    .Item(12, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(13, IKcount).Value = (yrTAB.Rows(SwT).Item("OUD_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("OUD_amount"))
                                    .Item(14, IKcount).Value = True

                                    IKcount = IKcount + 1
                            End Select

                            INdcount = INdcount + 1

                            ''プログレスバー
                            progressF.indicateP.Left = 0 - progressF.baseP.Width + ((progressF.baseP.Width * INdcount) / ISmax)
                            System.Windows.Forms.Application.DoEvents()

                            ''ループの途中で終了
                            If datmax - 1 < IKcount Then
                                Exit For
                            End If

                        Next  'next SwT

                        ' Totals: label under quantity at 10, sums at 11 to 13, checkbox at 14.
                        .Item(10, IKcount).Value = "合計"
                        .Item(11, IKcount).Value = TWlocalSUM(0)
                        .Item(12, IKcount).Value = TWlocalSUM(1)
                        .Item(13, IKcount).Value = TWlocalSUM(2)
                        .Item(14, IKcount).Value = True

                        'プログレスバーを閉じる
                        If FormLoad("progressF") = True Then
                            progressF.Close()
                        End If
                    End If

                ' Layout 6 keeps only the category: No, date, category, unit and the shared
                ' columns, fourteen text columns with the checkbox at 14.
                Case 6

                    ''Indicateモード
                    .ColumnCount = 14
                    For SwT = 0 To .ColumnCount - 1
                        .Columns(SwT).ReadOnly = True
                    Next
                    .Columns.Add(ObjCheck)

                    '行の高さ
                    .ColumnHeadersHeight = 30
                    .ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)

                    '行ヘッダーは非表示
                    .RowHeadersVisible = False

                    .DefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)

                    SHdsuu = 100

                    '列幅
                    .Columns(0).Width = .Width * 4 / SHdsuu
                    .Columns(1).Width = .Width * 7 / SHdsuu
                    ' Factors add to 95; category gets 7 and sales company 10.
                    .Columns(2).Width = .Width * 7 / SHdsuu
                    .Columns(3).Width = .Width * 5 / SHdsuu
                    .Columns(4).Width = .Width * 4 / SHdsuu
                    .Columns(5).Width = .Width * 10 / SHdsuu
                    .Columns(6).Width = .Width * 9 / SHdsuu
                    .Columns(7).Width = .Width * 7 / SHdsuu
                    .Columns(8).Width = .Width * 5 / SHdsuu
                    .Columns(9).Width = .Width * 7 / SHdsuu
                    .Columns(10).Width = .Width * 6 / SHdsuu
                    .Columns(11).Width = .Width * 7 / SHdsuu
                    .Columns(12).Width = .Width * 7 / SHdsuu
                    .Columns(13).Width = .Width * 8 / SHdsuu
                    .Columns(14).Width = .Width * 2 / SHdsuu

                    'ヘッダー位置
                    For SwT = 0 To 14
                        .Columns(SwT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Next SwT

                    'ヘッダータイトル
                    .Columns(0).HeaderText = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).HeaderText = "入荷日"
                        Case 3
                            .Columns(1).HeaderText = "出荷日"
                    End Select
                    ' The category label at index 2 switches on Iflug.
                    Select Case Iflug
                        Case 2
                            .Columns(2).HeaderText = "入区分"
                        Case 3
                            .Columns(2).HeaderText = "出区分"
                    End Select
                    .Columns(3).HeaderText = "単位"
                    .Columns(4).HeaderText = "梱数"
                    .Columns(5).HeaderText = "販売会社"
                    .Columns(6).HeaderText = "Lot"
                    .Columns(7).HeaderText = "使用期限"
                    .Columns(8).HeaderText = "状態"
                    .Columns(9).HeaderText = "単価"
                    .Columns(10).HeaderText = "数量"
                    .Columns(11).HeaderText = "金額"
                    .Columns(12).HeaderText = "税額"
                    .Columns(13).HeaderText = "税込金額"
                    .Columns(14).HeaderText = "印"

                    .Columns(0).Name = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).Name = "入荷日"
                        Case 3
                            .Columns(1).Name = "出荷日"
                    End Select
                    Select Case Iflug
                        Case 2
                            .Columns(2).Name = "入区分"
                        Case 3
                            .Columns(2).Name = "出区分"
                    End Select
                    .Columns(3).Name = "単位"
                    .Columns(4).Name = "梱数"
                    .Columns(5).Name = "販売会社"
                    .Columns(6).Name = "Lot"
                    .Columns(7).Name = "使用期限"
                    .Columns(8).Name = "状態"
                    .Columns(9).Name = "単価"
                    .Columns(10).Name = "数量"
                    .Columns(11).Name = "金額"
                    .Columns(12).Name = "税額"
                    .Columns(13).Name = "税込金額"

                    ''データの位置
                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                    If yrTAB.Rows.Count > 0 Then
                        ''プログレスバー表示
                        If FormLoad("progressF") = False Then
                            progressF.Show()
                        End If
                        progressF.indicateP.Left = 0 - progressF.baseP.Width
                        progressF.memoL.Text = "しばらくお待ちください。"

                        ''ループ数設定
                        ISmax = yrTAB.Rows.Count

                        '' ループ ''
                        For SwT = 0 To yrTAB.Rows.Count - 1

                            Select Case Iflug
                                Case 2
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("EN_date"), "yyyy/MM/dd")
                                    ' Category goes to column 2 and unit to 3; OT_name and DR_name
                                    ' are not read.
                                    .Item(2, IKcount).Value = InvDiviFunc(yrTAB.Rows(SwT).Item("EN_division"), Iflug)
                                    .Item(3, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("END_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        ' Pack count and company go to columns 4 and 5.
                                        .Item(4, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(5, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(6, IKcount).Value = yrTAB.Rows(SwT).Item("END_lot")
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("END_period")
                                    .Item(8, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("END_state"))
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("END_price")
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("END_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("END_price")) * (Val(yrTAB.Rows(SwT).Item("END_number"))) + 0.5)
                                    .Item(11, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("END_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("END_amount")) - TWlocal(0)
                                    End If
                                    .Item(12, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(13, IKcount).Value = (yrTAB.Rows(SwT).Item("END_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("END_amount"))
                                    .Item(14, IKcount).Value = True

                                    IKcount = IKcount + 1

                                Case 3
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("OU_date"), "yyyy/MM/dd")
                                    ' Shipment category comes from OU_division.
                                    .Item(2, IKcount).Value = InvDiviFunc(yrTAB.Rows(SwT).Item("OU_division"), Iflug)
                                    .Item(3, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("OUD_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(4, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(5, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(6, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_lot")
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_period")
                                    .Item(8, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("OUD_state"))
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_price")
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("OUD_price")) * (Val(yrTAB.Rows(SwT).Item("OUD_number"))) + 0.5)
                                    .Item(11, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("OUD_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("OUD_amount")) - TWlocal(0)
                                    End If
                                    .Item(12, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(13, IKcount).Value = (yrTAB.Rows(SwT).Item("OUD_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("OUD_amount"))
                                    .Item(14, IKcount).Value = True

                                    IKcount = IKcount + 1
                            End Select

                            INdcount = INdcount + 1

                            ''プログレスバー
                            progressF.indicateP.Left = 0 - progressF.baseP.Width + ((progressF.baseP.Width * INdcount) / ISmax)
                            System.Windows.Forms.Application.DoEvents()

                            ''ループの途中で終了
                            If datmax - 1 < IKcount Then
                                Exit For
                            End If

                        Next  'next SwT

                        ' Totals at 10 to 14, the same positions as in layout 5.
                        .Item(10, IKcount).Value = "合計"
                        .Item(11, IKcount).Value = TWlocalSUM(0)
                        .Item(12, IKcount).Value = TWlocalSUM(1)
                        .Item(13, IKcount).Value = TWlocalSUM(2)
                        .Item(14, IKcount).Value = True

                        'プログレスバーを閉じる
                        If FormLoad("progressF") = True Then
                            progressF.Close()
                        End If

                    End If

                ' Layout 7 keeps only the counterparty: No, date, counterparty, unit and the
                ' shared columns, fourteen text columns with the checkbox at 14.
                Case 7

                    ''Indicateモード
                    .ColumnCount = 14
                    For SwT = 0 To .ColumnCount - 1
                        .Columns(SwT).ReadOnly = True
                    Next
                    .Columns.Add(ObjCheck)

                    '行の高さ
                    .ColumnHeadersHeight = 30
                    .ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)

                    '行ヘッダーは非表示
                    .RowHeadersVisible = False

                    .DefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)

                    SHdsuu = 100

                    '列幅
                    .Columns(0).Width = .Width * 4 / SHdsuu
                    .Columns(1).Width = .Width * 7 / SHdsuu
                    ' Counterparty gets 8 percent; the factors add to 95, as in layout 6.
                    .Columns(2).Width = .Width * 8 / SHdsuu
                    .Columns(3).Width = .Width * 5 / SHdsuu
                    .Columns(4).Width = .Width * 4 / SHdsuu
                    .Columns(5).Width = .Width * 9 / SHdsuu
                    .Columns(6).Width = .Width * 9 / SHdsuu
                    .Columns(7).Width = .Width * 7 / SHdsuu
                    .Columns(8).Width = .Width * 5 / SHdsuu
                    .Columns(9).Width = .Width * 7 / SHdsuu
                    .Columns(10).Width = .Width * 6 / SHdsuu
                    .Columns(11).Width = .Width * 7 / SHdsuu
                    .Columns(12).Width = .Width * 7 / SHdsuu
                    .Columns(13).Width = .Width * 8 / SHdsuu
                    .Columns(14).Width = .Width * 2 / SHdsuu

                    'ヘッダー位置
                    For SwT = 0 To 14
                        .Columns(SwT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Next SwT

                    'ヘッダータイトル
                    .Columns(0).HeaderText = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).HeaderText = "入荷日"
                        Case 3
                            .Columns(1).HeaderText = "出荷日"
                    End Select
                    ' The counterparty label is fixed; only the date label switches on Iflug.
                    .Columns(2).HeaderText = "相手先"
                    .Columns(3).HeaderText = "単位"
                    .Columns(4).HeaderText = "梱数"
                    .Columns(5).HeaderText = "販売会社"
                    .Columns(6).HeaderText = "Lot"
                    .Columns(7).HeaderText = "使用期限"
                    .Columns(8).HeaderText = "状態"
                    .Columns(9).HeaderText = "単価"
                    .Columns(10).HeaderText = "数量"
                    .Columns(11).HeaderText = "金額"
                    .Columns(12).HeaderText = "税額"
                    .Columns(13).HeaderText = "税込金額"
                    .Columns(14).HeaderText = "印"

                    .Columns(0).Name = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).Name = "入荷日"
                        Case 3
                            .Columns(1).Name = "出荷日"
                    End Select
                    .Columns(2).Name = "相手先"
                    .Columns(3).Name = "単位"
                    .Columns(4).Name = "梱数"
                    .Columns(5).Name = "販売会社"
                    .Columns(6).Name = "Lot"
                    .Columns(7).Name = "使用期限"
                    .Columns(8).Name = "状態"
                    .Columns(9).Name = "単価"
                    .Columns(10).Name = "数量"
                    .Columns(11).Name = "金額"
                    .Columns(12).Name = "税額"
                    .Columns(13).Name = "税込金額"

                    ''データの位置
                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


                    If yrTAB.Rows.Count > 0 Then
                        ''プログレスバー表示
                        If FormLoad("progressF") = False Then
                            progressF.Show()
                        End If
                        progressF.indicateP.Left = 0 - progressF.baseP.Width
                        progressF.memoL.Text = "しばらくお待ちください。"

                        ''ループ数設定
                        ISmax = yrTAB.Rows.Count

                        '' ループ ''
                        For SwT = 0 To yrTAB.Rows.Count - 1

                            Select Case Iflug
                                Case 2
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("EN_date"), "yyyy/MM/dd")
                                    ' OT_name goes to column 2 and unit to 3; no category or drug
                                    ' name is read.
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("OT_name")
                                    .Item(3, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("END_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(4, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(5, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(6, IKcount).Value = yrTAB.Rows(SwT).Item("END_lot")
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("END_period")
                                    .Item(8, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("END_state"))
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("END_price")
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("END_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("END_price")) * (Val(yrTAB.Rows(SwT).Item("END_number"))) + 0.5)
                                    .Item(11, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("END_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("END_amount")) - TWlocal(0)
                                    End If
                                    .Item(12, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(13, IKcount).Value = (yrTAB.Rows(SwT).Item("END_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("END_amount"))
                                    .Item(14, IKcount).Value = True

                                    IKcount = IKcount + 1

                                Case 3
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("OU_date"), "yyyy/MM/dd")
                                    ' Shipment rows read OT_name the same way.
                                    .Item(2, IKcount).Value = yrTAB.Rows(SwT).Item("OT_name")
                                    .Item(3, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("OUD_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(4, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(5, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(6, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_lot")
                                    .Item(7, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_period")
                                    .Item(8, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("OUD_state"))
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_price")
                                    .Item(10, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("OUD_price")) * (Val(yrTAB.Rows(SwT).Item("OUD_number"))) + 0.5)
                                    .Item(11, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("OUD_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("OUD_amount")) - TWlocal(0)
                                    End If
                                    .Item(12, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(13, IKcount).Value = (yrTAB.Rows(SwT).Item("OUD_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("OUD_amount"))
                                    .Item(14, IKcount).Value = True

                                    IKcount = IKcount + 1
                            End Select

                            INdcount = INdcount + 1

                            ''プログレスバー
                            progressF.indicateP.Left = 0 - progressF.baseP.Width + ((progressF.baseP.Width * INdcount) / ISmax)
                            System.Windows.Forms.Application.DoEvents()

                            ''ループの途中で終了
                            If datmax - 1 < IKcount Then
                                Exit For
                            End If

                        Next  'next SwT

                        ' Totals at 10 to 14.
                        .Item(10, IKcount).Value = "合計"
                        .Item(11, IKcount).Value = TWlocalSUM(0)
                        .Item(12, IKcount).Value = TWlocalSUM(1)
                        .Item(13, IKcount).Value = TWlocalSUM(2)
                        .Item(14, IKcount).Value = True

                        'プログレスバーを閉じる
                        If FormLoad("progressF") = True Then
                            progressF.Close()
                        End If

                    End If

                ' Layout 8 shows none of the optional columns: thirteen text columns (No, date,
                ' unit, pack count, sales company, lot, expiry, state, unit price, quantity,
                ' amount, tax and tax-inclusive amount), with the checkbox at 13.
                Case 8

                    ''Indicateモード
                    .ColumnCount = 13
                    For SwT = 0 To .ColumnCount - 1
                        .Columns(SwT).ReadOnly = True
                    Next
                    ' The checkbox is appended at 13.
                    .Columns.Add(ObjCheck)

                    '行の高さ
                    .ColumnHeadersHeight = 30
                    .ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                    .ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Bold)

                    '行ヘッダーは非表示
                    .RowHeadersVisible = False

                    .DefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)

                    SHdsuu = 100

                    '列幅
                    .Columns(0).Width = .Width * 4 / SHdsuu
                    .Columns(1).Width = .Width * 7 / SHdsuu
                    .Columns(2).Width = .Width * 6 / SHdsuu
                    .Columns(3).Width = .Width * 5 / SHdsuu
                    ' Factors add to 88, so about 12 percent of the width (120 pixels on a
                    ' 1000-pixel grid) goes to no column; sales company takes the widest share at
                    ' 11.
                    .Columns(4).Width = .Width * 11 / SHdsuu
                    .Columns(5).Width = .Width * 9 / SHdsuu
                    .Columns(6).Width = .Width * 8 / SHdsuu
                    .Columns(7).Width = .Width * 6 / SHdsuu
                    .Columns(8).Width = .Width * 6 / SHdsuu
                    .Columns(9).Width = .Width * 5 / SHdsuu
                    .Columns(10).Width = .Width * 6 / SHdsuu
                    .Columns(11).Width = .Width * 6 / SHdsuu
                    .Columns(12).Width = .Width * 7 / SHdsuu
                    .Columns(13).Width = .Width * 2 / SHdsuu

                    'ヘッダー位置
                    For SwT = 0 To 13
                        ' The bound 13 covers the checkbox header.
                        .Columns(SwT).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Next SwT

                    'ヘッダータイトル
                    .Columns(0).HeaderText = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).HeaderText = "入荷日"
                        Case 3
                            .Columns(1).HeaderText = "出荷日"
                    End Select
                    .Columns(2).HeaderText = "単位"
                    .Columns(3).HeaderText = "梱数"
                    .Columns(4).HeaderText = "販売会社"
                    .Columns(5).HeaderText = "Lot"
                    .Columns(6).HeaderText = "使用期限"
                    .Columns(7).HeaderText = "状態"
                    .Columns(8).HeaderText = "単価"
                    .Columns(9).HeaderText = "数量"
                    .Columns(10).HeaderText = "金額"
                    .Columns(11).HeaderText = "税額"
                    .Columns(12).HeaderText = "税込金額"
                    .Columns(13).HeaderText = "印"

                    .Columns(0).Name = "No"
                    Select Case Iflug
                        Case 2
                            .Columns(1).Name = "入荷日"
                        Case 3
                            .Columns(1).Name = "出荷日"
                    End Select
                    .Columns(2).Name = "単位"
                    .Columns(3).Name = "梱数"
                    .Columns(4).Name = "販売会社"
                    .Columns(5).Name = "Lot"
                    .Columns(6).Name = "使用期限"
                    .Columns(7).Name = "状態"
                    .Columns(8).Name = "単価"
                    .Columns(9).Name = "数量"
                    .Columns(10).Name = "金額"
                    .Columns(11).Name = "税額"
                    .Columns(12).Name = "税込金額"

                    ''データの位置
                    .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    ' Right alignment goes to columns 0, 3 and 8 to 12; the checkbox at 13 is
                    ' centred.
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter


                    If yrTAB.Rows.Count > 0 Then
                        ''プログレスバー表示
                        If FormLoad("progressF") = False Then
                            progressF.Show()
                        End If
                        progressF.indicateP.Left = 0 - progressF.baseP.Width
                        progressF.memoL.Text = "しばらくお待ちください。"

                        ''ループ数設定
                        ISmax = yrTAB.Rows.Count

                        '' ループ ''
                        For SwT = 0 To yrTAB.Rows.Count - 1

                            Select Case Iflug
                                Case 2
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("EN_date"), "yyyy/MM/dd")
                                    ' Unit follows the date directly, at column 2.
                                    .Item(2, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("END_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        ' Pack count and company go to columns 3 and 4, the lowest
                                        ' indexes of any layout.
                                        .Item(3, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(4, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(5, IKcount).Value = yrTAB.Rows(SwT).Item("END_lot")
                                    .Item(6, IKcount).Value = yrTAB.Rows(SwT).Item("END_period")
                                    .Item(7, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("END_state"))
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("END_price")
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("END_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("END_price")) * (Val(yrTAB.Rows(SwT).Item("END_number"))) + 0.5)
                                    ' Amount goes to 10, tax to 11, tax-inclusive to 12 and the
                                    ' checkbox to 13.
                                    .Item(10, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("END_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("END_amount")) - TWlocal(0)
                                    End If
                                    .Item(11, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(12, IKcount).Value = (yrTAB.Rows(SwT).Item("END_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("END_amount"))
                                    .Item(13, IKcount).Value = True

                                    IKcount = IKcount + 1

                                Case 3
                                    .Item(0, IKcount).Value = IKcount + 1
                                    .Item(1, IKcount).Value = Format(yrTAB.Rows(SwT).Item("OU_date"), "yyyy/MM/dd")
                                    ' Shipment rows also go date, then unit.
                                    .Item(2, IKcount).Value = InvTaniFunc(yrTAB.Rows(SwT).Item("DR_unit"))
                                    ''単位
                                    CMlocal.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                                    CMlocal.Parameters.Clear()
                                    CMlocal.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SwT).Item("OUD_pa_ID"))
                                    RDlocal = CMlocal.ExecuteReader()
                                    While (RDlocal.Read = True)
                                        .Item(3, IKcount).Value = RDlocal!PA_sum_number
                                        .Item(4, IKcount).Value = RDlocal!PA_company
                                    End While
                                    RDlocal.Close()
                                    .Item(5, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_lot")
                                    .Item(6, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_period")
                                    .Item(7, IKcount).Value = InvStateFunc(yrTAB.Rows(SwT).Item("OUD_state"))
                                    .Item(8, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_price")
                                    .Item(9, IKcount).Value = yrTAB.Rows(SwT).Item("OUD_number")
                                    '金額
                                    TWlocal(0) = Int(Val(yrTAB.Rows(SwT).Item("OUD_price")) * (Val(yrTAB.Rows(SwT).Item("OUD_number"))) + 0.5)
                                    .Item(10, IKcount).Value = TWlocal(0)
                                    TWlocalSUM(0) = TWlocalSUM(0) + TWlocal(0)
                                    '税額
                                    If Val(yrTAB.Rows(SwT).Item("OUD_amount")) <= TWlocal(0) Then
                                        TWlocal(1) = 0
                                    Else
                                        TWlocal(1) = Val(yrTAB.Rows(SwT).Item("OUD_amount")) - TWlocal(0)
                                    End If
                                    .Item(11, IKcount).Value = TWlocal(1)
                                    TWlocalSUM(1) = TWlocalSUM(1) + TWlocal(1)
                                    '税込金額
                                    .Item(12, IKcount).Value = (yrTAB.Rows(SwT).Item("OUD_amount"))
                                    TWlocalSUM(2) = TWlocalSUM(2) + Val(yrTAB.Rows(SwT).Item("OUD_amount"))
                                    .Item(13, IKcount).Value = True

                                    IKcount = IKcount + 1
                            End Select

                            INdcount = INdcount + 1

                            ''プログレスバー
                            progressF.indicateP.Left = 0 - progressF.baseP.Width + ((progressF.baseP.Width * INdcount) / ISmax)
                            System.Windows.Forms.Application.DoEvents()

                            ''ループの途中で終了
                            If datmax - 1 < IKcount Then
                                ' The exit rule is the same in every layout: only the column
                                ' indexes differ, while the row bookkeeping with IKcount and
                                ' datmax stays the same.
                                Exit For
                            End If

                        Next  'next SwT

                        ' Totals: label at 9, sums at 10 to 12, checkbox at 13.
                        .Item(9, IKcount).Value = "合計"
                        .Item(10, IKcount).Value = TWlocalSUM(0)
                        .Item(11, IKcount).Value = TWlocalSUM(1)
                        .Item(12, IKcount).Value = TWlocalSUM(2)
                        .Item(13, IKcount).Value = True

                        'プログレスバーを閉じる
                        If FormLoad("progressF") = True Then
                            progressF.Close()
                        End If

                    End If

                '' END SELECT CASE 
            End Select


            ' Reached after any Iflug2, including values outside 1 to 8. An exception thrown
            ' above, for example by ExecuteReader, skips this step and the progress close, since
            ' nothing in the routine catches it.
            .Visible = True

        End With

    End Sub
End Module
