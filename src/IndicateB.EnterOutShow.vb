Partial Module IndicateB
    ''' <summary>
    ''' Fills ObjDGV with the arrival or shipment rows of yrTAB in the column layout of search type
    ''' Iflug2 and ends the list with a totals row. The packing count and maker for each row are
    ''' looked up in the packings table. Nothing happens when ObjDGV is Nothing, since the type test
    ''' below is then false. yrTAB is only read here, although it is passed ByRef.
    ''' </summary>
    Public Sub FG_EnterOutFlexShowIndi( _
ByVal ObjF As System.Windows.Forms.Form, _
ByVal ObjDGV As DataGridView, _
ByVal SHdataMax As Short, _
ByVal SHdataSuu As Short, _
ByVal Iflug As Short, _
ByVal Iflug2 As Short, _
ByRef yrTAB As DataTable)

        ' -------------------------------------------------------------------------------
        '　機能：DataGridViewオブジェクトを初期化する
        '　引数：ObjF              -  初期化するオブジェクトが配置されているFORM
        '      ：ObjDGV            -  初期化する DataGridView
        '      ：SHdataMax         -  初期化する DataGridViewのデフォルト行数
        '    　：SHdataSuu         -  表示するデータ数
        '      ：Iflug             -  入出荷の選択(２：入荷、３：出荷)
        '      ：Iflug2            -  検索方法(１：在庫指標、２：日付検索、３：相手先検索)
        '　戻値：なし
        ' -------------------------------------------------------------------------------


        Dim SiGyou As Integer
        ' KEI_ALL holds the running totals: index 0 is the net amount, 1 the tax and 2 the amount
        ' with tax.
        Dim KEI_ALL() As Double
        ' Kin holds the current row's net amount in index 0 and its tax in index 1.
        Dim Kin() As Double

        ' SiDATALL is the divisor for every width share in the layouts below. Each branch sets it
        ' to 100 before its first width is computed, so no width is ever divided by the 0 it
        ' starts with.
        Dim SiDATALL As Integer

        ' The connection belongs to this call alone. It is opened inside the Try below and closed
        ' in the Finally block, and cmSaku is the only object that uses it.
        Dim cnSaku As New System.Data.OleDb.OleDbConnection


        ' One command and one reader variable serve every row. The reader is replaced on each
        ' ExecuteReader and closed before the next one.
        Dim cmSaku As New System.Data.OleDb.OleDbCommand
        ' Starting at Nothing lets the Finally block tell whether ExecuteReader ever ran. With an
        ' empty yrTAB, or a search type outside 1 to 8, no reader is created and the Finally test
        ' skips the Close.
        Dim drSaku As System.Data.OleDb.OleDbDataReader = Nothing

        'カウンタおよびデータを初期化
        SiGyou = 0
        ' ReDim gives both arrays indexes 0 to 2, all set to 0, so the totals start from zero on
        ' every call.
        ReDim Kin(2)
        ' Both arrays are declared above without bounds, so this ReDim is what creates them.
        ' Indexing either one before this line would fail on a Nothing array.
        ReDim KEI_ALL(2)

        'DataGridViewが存在しているならば、
        'フォントサイズを変更します
        If TypeOf ObjDGV Is DataGridView Then

            ' g is used only to read the screen resolution. It is released a few lines below,
            ' before the grid is touched.
            Dim g As Graphics
            ' CreateGraphics needs a live form, so ObjF must not be Nothing whenever a grid is
            ' passed.
            g = ObjF.CreateGraphics()


            Dim fx, fy As Single
            ' 1440 is the number of twips per inch, so fx and fy are twips per pixel. At 96 dots
            ' per inch both are 15.
            fx = 1440 / g.DpiX
            fy = 1440 / g.DpiY
            ' The Graphics object is disposed as soon as the DPI has been read, because one
            ' obtained from CreateGraphics must be released by the caller.
            g.Dispose()

            ' Inside this block every dotted member belongs to ObjDGV. That includes .Width, from
            ' which all column widths are derived, and .Visible, which the Finally block restores.
            With ObjDGV
                'DataGridViewの初期設定=========================================================
                '各セルの値をクリアする
                Call ClearDGVIndi(ObjDGV)

                ' データをロードされている時に中間処理を見せないため、隠す
                .Visible = False

                ' DataGridViewの文字フォントの設定
                Dim sngScaleX As Single

                ' With a scale of 1, both fonts below get a size of CInt(9 * 1) = 9.
                sngScaleX = 1

                ' Both fonts are built at CInt(9 * sngScaleX) points, so changing sngScaleX scales
                ' them together. For example, 1.5 gives CInt(13.5) = 14, because the halfway case
                ' rounds to the even neighbour.
                Call ColCellStyleDGVIndi(ObjDGV, 30, New System.Drawing.Font("ＭＳ Ｐゴシック", _
             CInt(9 * sngScaleX), System.Drawing.FontStyle.Regular), 20, _
             New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * sngScaleX), System.Drawing.FontStyle.Regular), sngScaleX)

                '列ごとの設定ができたところで、DataGridViewの大きさを適切に調整する
                '必要な大きさが利用できる大きさを超えない限りにおいて、
                'すべてのセルとヘッダーの内容を表示する
                Call FixDGVIndi(ObjDGV)

                '行見出しの非表示
                .RowHeadersVisible = False



                'DB接続文字列設定(S)===============================================
                cnSaku.ConnectionString = SconnectStr
                ' The command is tied to the connection before the connection is opened.
                ' SconnectStr is read on each call, so a change to it takes effect on the next
                ' call.
                cmSaku.Connection = cnSaku

                ' The connection is opened once before the loop and serves one packings lookup per
                ' displayed row. It is closed only after the grid has been made visible again.
                Try
                ' The Try has no Catch. If Open or any later step throws, the Finally block still
                ' closes the reader and the connection and shows the grid again, and the exception
                ' then continues to the caller.
                If Not cnSaku Is Nothing Then
                    '接続が閉じているならば、
                    If cnSaku.State = ConnectionState.Closed Then
                        'データベースをオープンします
                        cnSaku.Open()
                    End If
                End If

                ' DataGridViewの行を設定する
                Dim SiHYOU As Integer

                ' The number of grid rows comes from SHdataSuu, not from yrTAB.Rows.Count, and is
                ' capped at SHdataMax. If yrTAB holds fewer rows than SHdataSuu, the loop ends
                ' early and the totals row follows the last data row, with empty rows after it.
                ' For example, SHdataSuu = 10 with 6 rows in yrTAB gives 12 grid rows: data in
                ' rows 0 to 5, totals in row 6, and rows 7 to 11 empty.
                If SHdataMax < SHdataSuu Then
                    ' The message box is modal and appears while the grid is still hidden, before
                    ' any row is filled. After it is dismissed, only the first SHdataMax rows are
                    ' loaded.
                    MsgBox("データ数が " & SHdataMax & "件を越えました。すべてのデータを表示することは出来ません。")

                    ' SHdataMax = 100 with SHdataSuu = 150 gives 102 grid rows: 100 data rows, the
                    ' totals in row 100, and row 101 blank. The connection opened above stays open
                    ' while the message box waits for the user.
                    SiHYOU = SHdataMax + 2
                Else
                    ' When SHdataSuu is 0 and does not exceed SHdataMax, SiHYOU is 2. The exit
                    ' test runs after a row is written, so a non-empty yrTAB still shows one data
                    ' row in row 0 and puts the totals in row 1.
                    SiHYOU = SHdataSuu + 2
                End If

                ' RowCount is set before the columns of the chosen layout are defined. The two
                ' extra rows hold the totals row and one spare row.
                .RowCount = SiHYOU


                ' Search types 1 to 8 each build their own set of columns. Within a branch, the
                ' header texts, widths, alignments and the cell indexes used in the fill loop must
                ' stay in step. Every branch drops different columns, which shifts the later
                ' indexes. A value outside 1 to 8 runs no branch, so no columns, headers or cells
                ' are set here.
                Select Case Iflug2
                    ' Layout 1 fills the columns from these sources: 1 the date, 2 OT_name, 3 the
                    ' division through InvDiviFunc, 4 DR_name, 5 the unit through InvTaniFunc, 6
                    ' and 7 the packings lookup, 8 to 12 lot, period, state, price and quantity,
                    ' and 13 to 15 net, tax and amount with tax. It is the only layout that shows
                    ' partner, division and drug name together, hence 16 columns.
                    Case 1
                        '当日荷動(在庫指標検索)
                        .ColumnCount = 16

                        ' Each width is a share of the grid's current width out of SiDATALL; with
                        ' SiDATALL = 100 the figures are percentages. On a grid 850 pixels wide,
                        ' column 0 gets 850 * 3 / 100 = 25.5, which the conversion to Integer
                        ' rounds half to even, giving 26. A share of 5 gives 42.5, which becomes
                        ' 42. The shares in this layout add up to 97, so about 3 percent of the
                        ' width is left over. The widths use .Width as it stands after FixDGVIndi
                        ' above, so that call must come first.
                        SiDATALL = 100                      'データロード領域(全て)
                        'データロード領域の設定(全て)での列の幅の設定
                        .Columns(0).Width = .Width * 3 / SiDATALL         'NO.
                        ' On an 850-pixel grid the date column gets 850 * 8 / 100 = 68 pixels. The
                        ' partner column on the next line gets the same.
                        .Columns(1).Width = .Width * 8 / SiDATALL         '入出日
                        .Columns(2).Width = .Width * 8 / SiDATALL         '相手先（仕入れ先・得意先）
                        .Columns(3).Width = .Width * 5 / SiDATALL         '入出区分
                        ' The drug name has the largest share in this layout. 850 * 15 / 100 =
                        ' 127.5, which becomes 128 because the halfway case goes to the even
                        ' neighbour.
                        .Columns(4).Width = .Width * 15 / SiDATALL        '医薬品名
                        .Columns(5).Width = .Width * 4 / SiDATALL         '単位
                        .Columns(6).Width = .Width * 3 / SiDATALL         '梱数
                        ' The maker column gets 8 shares, 68 pixels on an 850-pixel grid. It shows
                        ' the PA_company value from packings, not a field of yrTAB.
                        .Columns(7).Width = .Width * 8 / SiDATALL         '販売会社（完結不必要）
                        .Columns(8).Width = .Width * 7 / SiDATALL         'Lot
                        .Columns(9).Width = .Width * 6 / SiDATALL         '使用期限
                        .Columns(10).Width = .Width * 5 / SiDATALL        '状態
                        .Columns(11).Width = .Width * 5 / SiDATALL        '単価
                        .Columns(12).Width = .Width * 4 / SiDATALL        '数量
                        .Columns(13).Width = .Width * 5 / SiDATALL        '金額
                        .Columns(14).Width = .Width * 5 / SiDATALL        '税額
                        ' On an 850-pixel grid the three money columns get 42, 42 and 51 pixels.
                        ' All sixteen columns together come to 824 pixels, leaving 26 unused at
                        ' the right.
                        .Columns(15).Width = .Width * 6 / SiDATALL        '税込金額


                        'データロード領域の設定(全て)での列のヘッダーの設定
                        .Columns(0).HeaderText = "No"
                        ' Only Iflug values 2 and 3 set these headers; any other value leaves them
                        ' as they were. The row loop below then writes no data cells for any row.
                        ' SiGyou still advances, and a totals row of zeros is written.
                        Select Case Iflug
                            ' Column 1's header follows Iflug. The data branch below reads EN_date
                            ' for 2 and OU_date for 3, so header and content change together.
                            Case 2
                                .Columns(1).HeaderText = "入荷日"
                            Case 3
                                .Columns(1).HeaderText = "出荷日"
                        End Select

                        ' The partner header in column 2 is the same for both directions; only the
                        ' date and division headers change with Iflug.
                        .Columns(2).HeaderText = "相手先"
                        Select Case Iflug
                            Case 2
                                ' The division header also follows Iflug. It matches the
                                ' EN_division or OU_division value that the row loop puts in
                                ' column 3.
                                .Columns(3).HeaderText = "入区分"
                            Case 3
                                .Columns(3).HeaderText = "出区分"
                        End Select
                        ' From the drug name onward the headers are fixed text and are the same
                        ' for arrivals and shipments.
                        .Columns(4).HeaderText = "医薬品名"
                        .Columns(5).HeaderText = "単位"
                        ' The packing count heads a column filled from the packings query, not
                        ' from yrTAB. In a row whose PA_ID has no match, this column gets no value
                        ' from this call.
                        .Columns(6).HeaderText = "梱数"
                        .Columns(7).HeaderText = "販売会社"
                        .Columns(8).HeaderText = "Lot"
                        .Columns(9).HeaderText = "使用期限"
                        .Columns(10).HeaderText = "状態"
                        .Columns(11).HeaderText = "単価"
                        ' Headers 11 to 15 sit over price, quantity and the three money columns.
                        ' In every layout these are the last five columns, in this order.
                        .Columns(12).HeaderText = "数量"
                        .Columns(13).HeaderText = "金額"
                        .Columns(14).HeaderText = "税額"
                        .Columns(15).HeaderText = "税込金額"

                        '桁合わせ
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' Only column 0, the packing count in column 6 and columns 11 to 15 are
                        ' right-aligned; every other column is left-aligned. Column 12's right
                        ' alignment also applies to the totals row, so the 合計 label placed there
                        ' sits flush against the sums to its right.
                        .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' The packing count is right-aligned like a number, although the cell
                        ' holds the text that CStr produced.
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

                        ' With no rows in yrTAB, the grid keeps the empty rows set above and gets
                        ' no totals row.
                        If yrTAB.Rows.Count > 0 Then

                            Dim SiHiDuke As Integer

                            ' SiGyou counts grid rows and equals SiHiDuke inside the loop. It is
                            ' kept separately because its value after the loop places the totals
                            ' row.
                            For SiHiDuke = 0 To yrTAB.Rows.Count - 1 '特定の年月
                                '---------------------------------------------------------
                                'データを表示(当日荷動(在庫指標検索)
                                Select Case Iflug

                                    ' Arrivals read the EN_ and END_ columns of yrTAB; shipments
                                    ' read the OU_ and OUD_ columns. OT_name, DR_name and DR_unit
                                    ' are shared by both. yrTAB must carry the set for the chosen
                                    ' Iflug, since DataRow.Item with an unknown column name throws
                                    ' ArgumentException.
                                    Case 2

                                        ' The DataGridView indexer takes the column first and the
                                        ' row second. The number shown is SiGyou + 1, so numbering
                                        ' starts at 1.
                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ' In the format string the slash is the culture's date
                                        ' separator. Under a culture that uses a dash, the date
                                        ' prints with dashes.
                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("EN_date"), "yyyy/MM/dd")

                                        ' OT_name fills the partner column only in layouts 1, 3, 4
                                        ' and 7. In those layouts it is read for every displayed
                                        ' row in both directions, so yrTAB must carry it whatever
                                        ' Iflug is.
                                        ObjDGV(2, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OT_name"))

                                        ' The division text is worked out with the direction
                                        ' passed in as Iflug, so arrivals and shipments go through
                                        ' the same call with different input.
                                        ObjDGV(3, SiGyou).Value = _
InvDiviFunc(yrTAB.Rows(SiHiDuke).Item("EN_division"), Iflug)

                                        ' DR_name is read only in layouts 1, 2, 3 and 5. The other
                                        ' layouts neither show it nor read it, so yrTAB needs the
                                        ' column only for those four.
                                        ObjDGV(4, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("DR_name"))

                                        ' InvTaniFunc receives only DR_unit and not Iflug, so
                                        ' nothing passed to it tells arrivals from shipments. Its
                                        ' return value is stored in the cell as it is.
                                        ObjDGV(5, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        ' The same command object is reused for every row, so the
                                        ' previous parameter must be cleared first. Otherwise each
                                        ' pass would add one more value to a query that has a
                                        ' single placeholder.
                                        cmSaku.Parameters.Clear()
                                        ' The OleDb provider binds parameters by position to the ?
                                        ' marks, not by name. The name given here need not match
                                        ' anything; only the order in which parameters are added
                                        ' counts.
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("END_pa_ID"))

                                        ' Each displayed row runs one packings query on the open
                                        ' connection, so 100 shown rows mean 100 round trips. Rows
                                        ' cut off by the row limit are never looked up.
                                        drSaku = cmSaku.ExecuteReader
                                        ' If no packings row matches, the packing count and maker
                                        ' cells of this grid row are not written and keep whatever
                                        ' they held before. If several rows match, the values of
                                        ' the last one read remain.
                                        While drSaku.Read

                                            ' A null PA_sum_number or PA_company comes back as
                                            ' DBNull.Value, and CStr of DBNull throws
                                            ' InvalidCastException.
                                            ObjDGV(6, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ' Of the SELECT * result, only PA_sum_number and
                                            ' PA_company are used, in this layout in columns 6 and
                                            ' 7.
                                            ObjDGV(7, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        ' The reader must be closed before the next row runs
                                        ' ExecuteReader on the same command and connection,
                                        ' because the connection serves one open reader at a time.
                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ' CStr throws InvalidCastException on DBNull. END_lot,
                                        ' END_period, END_price, END_number, OT_name and DR_name
                                        ' must therefore not be null in any row that is shown.
                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_lot"))

                                        ' END_period is shown as stored, through CStr, and is not
                                        ' formatted like the date in column 1.
                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_period"))

                                        ' InvStateFunc, like InvTaniFunc, is called with the
                                        ' stored value alone and is not given Iflug.
                                        ObjDGV(10, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("END_state"))

                                        ' The unit price and quantity cells show the stored values
                                        ' as text. The net amount below is computed from the table
                                        ' fields with Val, not read back from these cells.
                                        ObjDGV(11, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_price"))

                                        ' END_number is both shown here as text and multiplied
                                        ' below, where Val reads it again from yrTAB.
                                        ObjDGV(12, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_number"))

                                        ' The net amount is price times quantity, rounded to a
                                        ' whole number by adding 0.5 and taking Int, which rounds
                                        ' halves upward. A price of 12.5 and a quantity of 3 give
                                        ' 37.5 + 0.5 = 38. A price of 123.4 and a quantity of 3
                                        ' give 370.2 + 0.5, so 370. Because Int floors, a product
                                        ' of -2.5 becomes -2, not -3. If these fields hold text,
                                        ' Val reads only the leading number, so "1,200" counts as
                                        ' 1.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("END_price")) * _
                                        Val(yrTAB.Rows(SiHiDuke).Item("END_number")) + 0.5)
                                        ' CStr of a whole Double prints no decimal point, so a net
                                        ' amount of 38 shows as "38".
                                        ObjDGV(13, SiGyou).Value = CStr(Kin(0))
                                        ' KEI_ALL(0) sums the rounded nets, not the raw products.
                                        ' Rows of 12.5 x 3 and 12.5 x 1 add 38 + 13 = 51, not the
                                        ' 50 the raw products would give.
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)
                                        ' The tax is the stored amount with tax minus the rounded
                                        ' net amount, never below zero. With price 100, quantity 3
                                        ' and END_amount 324, the net is 300 and the tax 24. With
                                        ' END_amount 290 the tax is 0, while the amount column
                                        ' still shows 290. So net plus tax need not equal the
                                        ' amount with tax, either in a row or in the totals.
                                        If Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) - Kin(0)
                                        End If
                                        ' Kin(0) is whole but END_amount need not be, so the tax
                                        ' can carry a fraction. An END_amount of 324.5 against a
                                        ' net of 300 shows 24.5.
                                        ObjDGV(14, SiGyou).Value = CStr(Kin(1))
                                        ' KEI_ALL(1) adds each row's tax after the zero floor. A
                                        ' row whose amount is below its net therefore adds nothing
                                        ' rather than lowering the total.
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ' Column 15 shows END_amount as stored; only the tax
                                        ' column is derived from it.
                                        ObjDGV(15, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_amount"))
                                        ' The third total sums END_amount as stored, not net plus
                                        ' tax. It can therefore differ from KEI_ALL(0) +
                                        ' KEI_ALL(1) whenever a tax was held at zero.
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("END_amount"))

                                    ' The shipment branch writes the same columns in the same
                                    ' order as the arrival branch and differs only in reading the
                                    ' OU_ and OUD_ fields. A change to a column index in one
                                    ' branch must be made in the other as well.
                                    Case 3

                                        ' SiGyou is shared by both branches. Iflug does not change
                                        ' inside the loop, so every row of one call goes through
                                        ' the same branch.
                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ' OU_date gets the same yyyy/MM/dd pattern as EN_date,
                                        ' with the same culture-dependent separator.
                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("OU_date"), "yyyy/MM/dd")

                                        ObjDGV(2, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OT_name"))

                                        ' InvDiviFunc is given Iflug = 3 here, where the arrival
                                        ' branch passes 2. That is the only difference between the
                                        ' two division calls.
                                        ObjDGV(3, SiGyou).Value = _
InvDiviFunc(yrTAB.Rows(SiHiDuke).Item("OU_division"), Iflug)

                                        ObjDGV(4, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("DR_name"))

                                        ObjDGV(5, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        ' The packing key for shipments comes from OUD_pa_ID.
                                        ' Clearing the parameter and closing the reader follow the
                                        ' same rule as in the arrival branch.
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("OUD_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ObjDGV(6, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(7, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ' OUD_lot, OUD_period, OUD_price and OUD_number go through
                                        ' CStr, so none of them may be null in a shown shipment
                                        ' row. The same rule holds for the END_ fields.
                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_lot"))

                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_period"))

                                        ObjDGV(10, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("OUD_state"))

                                        ObjDGV(11, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_price"))

                                        ObjDGV(12, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_number"))

                                        ' The rounding is the same as for arrivals: the product of
                                        ' the two Val results plus 0.5, floored by Int.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("OUD_price")) * Val(yrTAB.Rows(SiHiDuke).Item("OUD_number")) + 0.5)
                                        ' The shipment net goes to column 13 and into the same
                                        ' KEI_ALL(0). Iflug is fixed for the whole call, so the
                                        ' totals never mix arrivals and shipments.
                                        ObjDGV(13, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        ' The tax is held at zero here too when OUD_amount does
                                        ' not exceed the rounded net amount.
                                        If Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            ' With an OUD_amount of 540 and a net of 500, the tax
                                            ' is 40. With an OUD_amount of 480 the tax would be
                                            ' held at 0.
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) - Kin(0)
                                        End If
                                        ObjDGV(14, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(15, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))
                                        ' As for arrivals, the third total adds OUD_amount as
                                        ' stored, so it equals the sum of the values shown in
                                        ' column 15.
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))

                                End Select



                                ' カウンタをインクリメント
                                SiGyou = SiGyou + 1

                                ' The loop stops once SiGyou reaches SiHYOU - 2. That leaves
                                ' exactly one row for the totals and one spare row after it. With
                                ' SHdataSuu = 5, SiHYOU is 7: rows 0 to 4 take data, the exit
                                ' fires when SiGyou becomes 5, the totals go to row 5, and row 6
                                ' stays blank. Rows of yrTAB past that point are neither shown nor
                                ' added to the totals.
                                If SiHYOU - 3 < SiGyou Then
                                    Exit For
                                End If

                            Next SiHiDuke

                            ' The totals row goes to row SiGyou, one past the last data row. Its
                            ' label sits in the quantity column, just left of the three money
                            ' columns. Totals cover only the rows that were shown, since KEI_ALL
                            ' is added to only inside the loop. When yrTAB is empty this block is
                            ' skipped and no totals row is written.
                            ObjDGV(12, SiGyou).Value = "合計"
                            ObjDGV(13, SiGyou).Value = CStr(KEI_ALL(0))
                            ObjDGV(14, SiGyou).Value = CStr(KEI_ALL(1))
                            ObjDGV(15, SiGyou).Value = CStr(KEI_ALL(2))

                        End If

                    ' This layout has no partner column, so from the division onward every index
                    ' is one lower than in search type 1. The drug name gets 20 of the 100 shares.
                    Case 2
                        '指定月の品目一覧検索
                        .ColumnCount = 15                    '日付検索の要素数は15ヶ

                        ' Layout 2 fills the columns from these sources: 1 the date, 2 the
                        ' division, 3 DR_name, 4 the unit, 5 and 6 the packings lookup, 7 to 11
                        ' lot, period, state, price and quantity, and 12 to 14 net, tax and amount
                        ' with tax.
                        SiDATALL = 100                      'データロード領域(全て)
                        'データロード領域の設定(全て)での列の幅の設定
                        .Columns(0).Width = .Width * 3 / SiDATALL         'NO.
                        ' The shares in this layout add up to 97.
                        .Columns(1).Width = .Width * 8 / SiDATALL         '入出日
                        ' The division gets 5 shares, 42 pixels on an 850-pixel grid. The drug
                        ' name beside it gets 20 shares, 170 pixels, the widest column in this
                        ' layout.
                        .Columns(2).Width = .Width * 5 / SiDATALL         '入出区分
                        .Columns(3).Width = .Width * 20 / SiDATALL        '医薬品名
                        .Columns(4).Width = .Width * 4 / SiDATALL         '単位
                        .Columns(5).Width = .Width * 3 / SiDATALL         '梱数
                        ' The maker column is one share wider than in layout 1. 850 * 9 / 100 =
                        ' 76.5, which rounds to the even 76.
                        .Columns(6).Width = .Width * 9 / SiDATALL         '販売会社（完結不必要）
                        .Columns(7).Width = .Width * 8 / SiDATALL         'Lot
                        .Columns(8).Width = .Width * 6 / SiDATALL         '使用期限
                        .Columns(9).Width = .Width * 6 / SiDATALL         '状態
                        .Columns(10).Width = .Width * 5 / SiDATALL        '単価
                        .Columns(11).Width = .Width * 4 / SiDATALL        '数量
                        .Columns(12).Width = .Width * 5 / SiDATALL        '金額
                        .Columns(13).Width = .Width * 5 / SiDATALL        '税額
                        ' The money columns keep the 5, 5 and 6 split of layout 1.
                        .Columns(14).Width = .Width * 6 / SiDATALL        '税込金額

                        'データロード領域の設定(全て)での列のヘッダーの設定
                        .Columns(0).HeaderText = "No"
                        ' Column 1's header follows Iflug as in layout 1. The second Select gives
                        ' column 2 the division header that layout 1 puts in column 3.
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
                        ' From the drug name onward the headers are fixed text, one index lower
                        ' than in layout 1.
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

                        '桁合わせ
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' Right-aligned in this layout are column 0, the packing count in column 5
                        ' and columns 10 to 14; the rest are left-aligned.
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

                        ' As in layout 1, an empty yrTAB leaves the rows set above unwritten and
                        ' gives no totals row.
                        If yrTAB.Rows.Count > 0 Then

                            Dim SiHiDuke As Integer

                            For SiHiDuke = 0 To yrTAB.Rows.Count - 1 '特定の年月
                                '---------------------------------------------------------
                                'データを表示(指定月の品目一覧検索)
                                Select Case Iflug
                                    Case 2

                                        ' Numbering here also starts at 1 and follows SiGyou, not
                                        ' the yrTAB row index, although the two are equal inside
                                        ' the loop.
                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("EN_date"), "yyyy/MM/dd")

                                        ' The division moves into column 2 here, where search type
                                        ' 1 shows the partner. OT_name is not read in this layout.
                                        ObjDGV(2, SiGyou).Value = _
InvDiviFunc(yrTAB.Rows(SiHiDuke).Item("EN_division"), Iflug)

                                        ' The drug name lands in column 3 here, one place left of
                                        ' layout 1, because no partner column comes before it.
                                        ObjDGV(3, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("DR_name"))

                                        ' The unit is column 4 in this layout, directly after the
                                        ' drug name.
                                        ObjDGV(4, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        ' END_pa_ID is the only yrTAB field that links an arrival
                                        ' row to packings. The same key field serves the arrival
                                        ' branch of all eight layouts.
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("END_pa_ID"))

                                        ' This reader takes the place of the one closed at the end
                                        ' of the previous row. ExecuteReader would fail if that
                                        ' earlier reader were still open on the connection.
                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ' Packing count and maker land in columns 5 and 6
                                            ' here, one lower than in search type 1.
                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(6, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ' From the lot onward the arrival fields land one column
                                        ' left of layout 1: lot 7, period 8, state 9, price 10,
                                        ' quantity 11.
                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_lot"))

                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_period"))

                                        ObjDGV(9, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("END_state"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_price"))

                                        ObjDGV(11, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_number"))

                                        ' The net amount lands in column 12 here. The rounding is
                                        ' the same as in layout 1.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("END_price")) * _
                                        Val(yrTAB.Rows(SiHiDuke).Item("END_number")) + 0.5)
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) - Kin(0)
                                        End If
                                        ObjDGV(13, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(14, SiGyou).Value = _
                                        CStr(yrTAB.Rows(SiHiDuke).Item("END_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("END_amount"))

                                    ' Shipments in layout 2 use the same column indexes as the
                                    ' arrival branch above, reading the OU_ and OUD_ fields
                                    ' instead.
                                    Case 3

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("OU_date"), "yyyy/MM/dd")

                                        ' The shipment division goes to column 2 with Iflug = 3.
                                        ' OT_name is not read in this layout for either direction.
                                        ObjDGV(2, SiGyou).Value = _
InvDiviFunc(yrTAB.Rows(SiHiDuke).Item("OU_division"), Iflug)

                                        ObjDGV(3, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("DR_name"))

                                        ObjDGV(4, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        ' OUD_pa_ID is the shipment counterpart of END_pa_ID and
                                        ' serves the shipment branch of every layout.
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("OUD_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(6, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ' The shipment lot, period and state follow in columns 7
                                        ' to 9, the same places as for arrivals in this layout.
                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_lot"))

                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_period"))

                                        ObjDGV(9, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("OUD_state"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_price"))

                                        ObjDGV(11, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_number"))

                                        ' For example, an OUD_price of 2.5 and an OUD_number of 3
                                        ' give 7.5 + 0.5 = 8 after Int.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("OUD_price")) * Val(yrTAB.Rows(SiHiDuke).Item("OUD_number")) + 0.5)
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) - Kin(0)
                                        End If
                                        ObjDGV(13, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ' The amount with tax goes to column 14, the last column
                                        ' of this 15-column layout.
                                        ObjDGV(14, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))

                                End Select

                                ' カウンタをインクリメント
                                SiGyou = SiGyou + 1

                                ' The row limit uses the same SiHYOU - 3 test as layout 1, so rows
                                ' of yrTAB beyond it are neither shown nor totalled.
                                If SiHYOU - 3 < SiGyou Then
                                    Exit For
                                End If

                            Next SiHiDuke
                            ' With 15 columns, the totals label goes to column 11 and the three
                            ' sums fill columns 12 to 14.
                            ObjDGV(11, SiGyou).Value = "合計"
                            ' The totals are Doubles, and CStr prints them without thousands
                            ' separators, so 1234567 shows as "1234567".
                            ObjDGV(12, SiGyou).Value = CStr(KEI_ALL(0))
                            ObjDGV(13, SiGyou).Value = CStr(KEI_ALL(1))
                            ObjDGV(14, SiGyou).Value = CStr(KEI_ALL(2))

                        End If

                    ' This layout keeps the partner but drops the division, so the drug name sits
                    ' in column 3. The indexes from column 3 onward match search type 2.
                    Case 3
                        '指定日相手の品目一覧検索
                        .ColumnCount = 15                        '相手先検索の要素数は15ヶ

                        ' Layout 3 fills the columns from these sources: 1 the date, 2 OT_name, 3
                        ' DR_name, 4 the unit, 5 and 6 the packings lookup, 7 to 11 lot, period,
                        ' state, price and quantity, and 12 to 14 net, tax and amount with tax.
                        ' EN_division and OU_division are not read here.
                        SiDATALL = 100                      'データロード領域(全て)
                        'データロード領域の設定(全て)での列の幅の設定
                        .Columns(0).Width = .Width * 3 / SiDATALL         'NO.
                        ' The partner gets 9 and the drug name 16 of the shares, which again add
                        ' up to 97.
                        .Columns(1).Width = .Width * 8 / SiDATALL         '入出日
                        ' On an 850-pixel grid the partner gets 850 * 9 / 100 = 76.5, which rounds
                        ' to the even 76.
                        .Columns(2).Width = .Width * 9 / SiDATALL         '相手先（仕入れ先・得意先）
                        ' The drug name gets 16 shares, 136 pixels on an 850-pixel grid, so the
                        ' partner column beside it can be wider than in layout 1.
                        .Columns(3).Width = .Width * 16 / SiDATALL        '医薬品名
                        .Columns(4).Width = .Width * 4 / SiDATALL         '単位
                        .Columns(5).Width = .Width * 3 / SiDATALL         '梱数
                        .Columns(6).Width = .Width * 9 / SiDATALL         '販売会社（完結不必要）
                        .Columns(7).Width = .Width * 8 / SiDATALL         'Lot
                        .Columns(8).Width = .Width * 6 / SiDATALL         '使用期限
                        .Columns(9).Width = .Width * 6 / SiDATALL         '状態
                        .Columns(10).Width = .Width * 5 / SiDATALL        '単価
                        .Columns(11).Width = .Width * 4 / SiDATALL        '数量
                        .Columns(12).Width = .Width * 5 / SiDATALL        '金額
                        .Columns(13).Width = .Width * 5 / SiDATALL        '税額
                        .Columns(14).Width = .Width * 6 / SiDATALL        '税込金額


                        'データロード領域の設定(全て)での列のヘッダーの設定
                        .Columns(0).HeaderText = "No"
                        ' Only the date header depends on Iflug here, because this layout has no
                        ' division column.
                        Select Case Iflug
                            Case 2
                                .Columns(1).HeaderText = "入荷日"
                            Case 3
                                .Columns(1).HeaderText = "出荷日"
                        End Select
                        ' The partner header is fixed text, as in layout 1, since OT_name serves
                        ' both directions.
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

                        '桁合わせ
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' The alignment pattern is the same as in layout 2: column 0, the packing
                        ' count in column 5 and columns 10 to 14 are right-aligned.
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

                        ' An empty yrTAB again leaves the rows unwritten and gives no totals row.
                        If yrTAB.Rows.Count > 0 Then

                            Dim SiHiDuke As Integer

                            For SiHiDuke = 0 To yrTAB.Rows.Count - 1 '特定の年月
                                '---------------------------------------------------------
                                'データを表示(指定日相手の品目一覧検索)
                                Select Case Iflug
                                    Case 2

                                        ' The row number is written before any field of yrTAB is
                                        ' read. A failure later in the row leaves the number
                                        ' already in place when the Finally block shows the grid.
                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("EN_date"), "yyyy/MM/dd")

                                        ' Column 2 holds the partner name here instead of the
                                        ' division, and InvDiviFunc is not called in this layout.
                                        ObjDGV(2, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OT_name"))

                                        ObjDGV(3, SiGyou).Value = _
                                        CStr(yrTAB.Rows(SiHiDuke).Item("DR_name"))

                                        ' The unit is column 4, the same index as in layout 2.
                                        ObjDGV(4, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        ' As in every arrival branch, the packings key comes from
                                        ' END_pa_ID.
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("END_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ' Packing count and maker land in columns 5 and 6, as
                                            ' in layout 2.
                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(6, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_lot"))

                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_period"))

                                        ObjDGV(9, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("END_state"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_price"))

                                        ObjDGV(11, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_number"))

                                        ' The net lands in column 12, the tax in 13 and the amount
                                        ' with tax in 14, the same as in layout 2.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("END_price")) * _
                                        Val(yrTAB.Rows(SiHiDuke).Item("END_number")) + 0.5)
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) - Kin(0)
                                        End If
                                        ObjDGV(13, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(14, SiGyou).Value = _
                                        CStr(yrTAB.Rows(SiHiDuke).Item("END_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("END_amount"))

                                    ' The shipment branch of layout 3 mirrors the arrival branch,
                                    ' reading OU_date and the OUD_ fields.
                                    Case 3

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("OU_date"), "yyyy/MM/dd")

                                        ' A shipment's partner comes from the same OT_name field
                                        ' as an arrival's, so yrTAB uses one name field for both
                                        ' directions.
                                        ObjDGV(2, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OT_name"))

                                        ObjDGV(3, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("DR_name"))

                                        ObjDGV(4, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("OUD_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(6, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_lot"))

                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_period"))

                                        ObjDGV(9, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("OUD_state"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_price"))

                                        ObjDGV(11, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_number"))

                                        ' A price of 100 with a quantity of 3 gives exactly 300,
                                        ' since adding 0.5 to a whole product and taking Int
                                        ' leaves it unchanged.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("OUD_price")) * Val(yrTAB.Rows(SiHiDuke).Item("OUD_number")) + 0.5)
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) - Kin(0)
                                        End If
                                        ObjDGV(13, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(14, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))

                                End Select

                                ' カウンタをインクリメント
                                SiGyou = SiGyou + 1

                                ' The same exit test applies here: data stops at row SiHYOU - 3,
                                ' leaving the totals row and one spare row.
                                If SiHYOU - 3 < SiGyou Then
                                    Exit For
                                End If

                            Next SiHiDuke
                            ' The totals go to the same columns as in search type 2: the label in
                            ' column 11 and the sums in columns 12 to 14.
                            ObjDGV(11, SiGyou).Value = "合計"
                            ' The net total in column 12 comes only from rows that passed the row
                            ' limit.
                            ObjDGV(12, SiGyou).Value = CStr(KEI_ALL(0))
                            ObjDGV(13, SiGyou).Value = CStr(KEI_ALL(1))
                            ObjDGV(14, SiGyou).Value = CStr(KEI_ALL(2))

                        End If

                    ' This layout keeps partner and division but drops the drug name, so DR_name
                    ' is not read and the unit moves to column 4.
                    Case 4
                        '一品目くま無く検索
                        .ColumnCount = 15                        '一品目くま無く検索の要素数は15ヶ

                        ' Layout 4 fills the columns from these sources: 1 the date, 2 OT_name, 3
                        ' the division, 4 the unit, 5 and 6 the packings lookup, 7 to 11 lot,
                        ' period, state, price and quantity, and 12 to 14 net, tax and amount with
                        ' tax.
                        SiDATALL = 100                      'データロード領域(全て)
                        'データロード領域の設定(全て)での列の幅の設定
                        .Columns(0).Width = .Width * 3 / SiDATALL         'NO.
                        ' The shares add up to 97, with the partner widened to 12 and the maker to
                        ' 11.
                        .Columns(1).Width = .Width * 8 / SiDATALL         '入出日
                        ' The partner gets 12 shares, 850 * 12 / 100 = 102 pixels on an 850-pixel
                        ' grid.
                        .Columns(2).Width = .Width * 12 / SiDATALL        '相手先（仕入れ先・得意先）
                        ' The division gets 6 shares here, 51 pixels, one more than in layout 1.
                        .Columns(3).Width = .Width * 6 / SiDATALL         '入出区分
                        .Columns(4).Width = .Width * 4 / SiDATALL         '単位
                        .Columns(5).Width = .Width * 3 / SiDATALL         '梱数
                        ' The maker gets 11 shares. 850 * 11 / 100 = 93.5, which rounds to the
                        ' even 94.
                        .Columns(6).Width = .Width * 11 / SiDATALL        '販売会社（完結不必要）
                        .Columns(7).Width = .Width * 9 / SiDATALL         'Lot
                        .Columns(8).Width = .Width * 7 / SiDATALL         '使用期限
                        .Columns(9).Width = .Width * 6 / SiDATALL         '状態
                        .Columns(10).Width = .Width * 5 / SiDATALL        '単価
                        .Columns(11).Width = .Width * 4 / SiDATALL        '数量
                        .Columns(12).Width = .Width * 6 / SiDATALL        '金額
                        .Columns(13).Width = .Width * 6 / SiDATALL        '税額
                        ' The amount with tax gets 7 shares. 850 * 7 / 100 = 59.5, which rounds to
                        ' the even 60.
                        .Columns(14).Width = .Width * 7 / SiDATALL        '税込金額

                        'データロード領域の設定(全て)での列のヘッダーの設定
                        .Columns(0).HeaderText = "No"
                        ' The date header follows Iflug as in every layout.
                        Select Case Iflug
                            Case 2
                                .Columns(1).HeaderText = "入荷日"
                            Case 3
                                .Columns(1).HeaderText = "出荷日"
                        End Select
                        .Columns(2).HeaderText = "相手先"
                        ' This layout has a division column, so a second Select sets its header
                        ' from Iflug, as in layouts 1, 2 and 6.
                        Select Case Iflug
                            Case 2
                                .Columns(3).HeaderText = "入区分"
                            Case 3
                                .Columns(3).HeaderText = "出区分"
                        End Select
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

                        '桁合わせ
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' Right-aligned here are column 0, the packing count in column 5 and
                        ' columns 10 to 14.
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

                        ' An empty yrTAB writes nothing and gives no totals row in this layout
                        ' either.
                        If yrTAB.Rows.Count > 0 Then

                            Dim SiHiDuke As Integer

                            For SiHiDuke = 0 To yrTAB.Rows.Count - 1 '特定の年月
                                '---------------------------------------------------------
                                'データを表示(一品目くま無く検索)
                                Select Case Iflug
                                    Case 2

                                        ' Numbering starts at 1, as in the other layouts.
                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("EN_date"), "yyyy/MM/dd")

                                        ObjDGV(2, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OT_name"))

                                        ' The division sits in column 3 with Iflug = 2, the same
                                        ' index as in layout 1.
                                        ObjDGV(3, SiGyou).Value = _
InvDiviFunc(yrTAB.Rows(SiHiDuke).Item("EN_division"), Iflug)

                                        ' The unit sits in column 4 here, directly after the
                                        ' division, because there is no drug name column.
                                        ObjDGV(4, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        ' The packings lookup uses END_pa_ID, as in every arrival
                                        ' branch.
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("END_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ' Packing count and maker land in columns 5 and 6.
                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(6, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_lot"))

                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_period"))

                                        ObjDGV(9, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("END_state"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_price"))

                                        ObjDGV(11, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_number"))

                                        ' The net lands in column 12, with the tax in 13 and the
                                        ' amount with tax in 14.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("END_price")) * _
                                        Val(yrTAB.Rows(SiHiDuke).Item("END_number")) + 0.5)
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) - Kin(0)
                                        End If
                                        ObjDGV(13, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(14, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("END_amount"))

                                    ' The shipment branch of layout 4 uses the same indexes as its
                                    ' arrival branch.
                                    Case 3

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("OU_date"), "yyyy/MM/dd")

                                        ObjDGV(2, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OT_name"))

                                        ' The division is computed with Iflug = 3 for shipments.
                                        ObjDGV(3, SiGyou).Value = _
InvDiviFunc(yrTAB.Rows(SiHiDuke).Item("OU_division"), Iflug)

                                        ObjDGV(4, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("OUD_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(6, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_lot"))

                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_period"))

                                        ObjDGV(9, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("OUD_state"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_price"))

                                        ObjDGV(11, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_number"))

                                        ' For example, an OUD_price of 19.9 and an OUD_number of
                                        ' 10 give 199 + 0.5, so the net is 199.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("OUD_price")) * Val(yrTAB.Rows(SiHiDuke).Item("OUD_number")) + 0.5)
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) - Kin(0)
                                        End If
                                        ObjDGV(13, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(14, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))

                                End Select

                                ' カウンタをインクリメント
                                SiGyou = SiGyou + 1

                                ' The same exit rule keeps one row for the totals and one spare
                                ' row after it.
                                If SiHYOU - 3 < SiGyou Then
                                    Exit For
                                End If

                            Next SiHiDuke
                            ' The totals again take the label in column 11 and the sums in columns
                            ' 12 to 14.
                            ObjDGV(11, SiGyou).Value = "合計"
                            ' The three sums take columns 12 to 14, directly under the money
                            ' columns of this layout.
                            ObjDGV(12, SiGyou).Value = CStr(KEI_ALL(0))
                            ObjDGV(13, SiGyou).Value = CStr(KEI_ALL(1))
                            ObjDGV(14, SiGyou).Value = CStr(KEI_ALL(2))

                        End If

                    ' Neither partner nor division appears here, so the drug name moves to column
                    ' 2 and the grid has 14 columns.
                    Case 5
                        '指定期間内品目検索
                        .ColumnCount = 14                        '指定期間内品目検索の要素数は14ヶ

                        ' Layout 5 fills the columns from these sources: 1 the date, 2 DR_name, 3
                        ' the unit, 4 and 5 the packings lookup, 6 to 10 lot, period, state, price
                        ' and quantity, and 11 to 13 net, tax and amount with tax. OT_name and the
                        ' division fields are not read, so yrTAB need not carry them for this
                        ' layout.
                        SiDATALL = 100                      'データロード領域(全て)
                        'データロード領域の設定(全て)での列の幅の設定
                        .Columns(0).Width = .Width * 3 / SiDATALL         'NO.
                        ' The shares add up to 96.
                        .Columns(1).Width = .Width * 8 / SiDATALL         '入出日
                        ' The drug name gets 20 shares, 170 pixels on an 850-pixel grid.
                        .Columns(2).Width = .Width * 20 / SiDATALL        '医薬品名
                        .Columns(3).Width = .Width * 4 / SiDATALL         '単位
                        .Columns(4).Width = .Width * 3 / SiDATALL         '梱数
                        .Columns(5).Width = .Width * 9 / SiDATALL         '販売会社（完結不必要）
                        .Columns(6).Width = .Width * 8 / SiDATALL         'Lot
                        .Columns(7).Width = .Width * 6 / SiDATALL         '使用期限
                        .Columns(8).Width = .Width * 5 / SiDATALL         '状態
                        ' The unit price is widened to 6 shares here, 51 pixels on an 850-pixel
                        ' grid.
                        .Columns(9).Width = .Width * 6 / SiDATALL         '単価
                        .Columns(10).Width = .Width * 5 / SiDATALL        '数量
                        .Columns(11).Width = .Width * 6 / SiDATALL        '金額
                        .Columns(12).Width = .Width * 6 / SiDATALL        '税額
                        ' The amount with tax gets 7 shares, which is 60 pixels after rounding
                        ' 59.5 to the even neighbour.
                        .Columns(13).Width = .Width * 7 / SiDATALL        '税込金額

                        'データロード領域の設定(全て)での列のヘッダーの設定
                        .Columns(0).HeaderText = "No"
                        ' Only the date header depends on Iflug, since this layout has no division
                        ' column.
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

                        '桁合わせ
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' Right-aligned here are column 0, the packing count in column 4 and
                        ' columns 9 to 13.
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

                        ' With no rows in yrTAB, nothing is written and no totals row appears.
                        If yrTAB.Rows.Count > 0 Then

                            Dim SiHiDuke As Integer

                            For SiHiDuke = 0 To yrTAB.Rows.Count - 1 '特定の年月
                                '---------------------------------------------------------
                                'データを表示(指定期間内品目検索)
                                Select Case Iflug
                                    Case 2

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("EN_date"), "yyyy/MM/dd")

                                        ' DR_name goes straight after the date, in column 2.
                                        ObjDGV(2, SiGyou).Value = _
                                        CStr(yrTAB.Rows(SiHiDuke).Item("DR_name"))

                                        ' The unit is column 3 in this layout.
                                        ObjDGV(3, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        ' The arrival key is END_pa_ID here too.
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("END_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ' Packing count and maker land in columns 4 and 5 in
                                            ' this 14-column layout.
                                            ObjDGV(4, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ' Lot, period and state land in columns 6 to 8.
                                        ObjDGV(6, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_lot"))

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_period"))

                                        ObjDGV(8, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("END_state"))

                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_price"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_number"))

                                        ' The net lands in column 11, the tax in 12 and the amount
                                        ' with tax in 13.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("END_price")) * _
                                        Val(yrTAB.Rows(SiHiDuke).Item("END_number")) + 0.5)
                                        ObjDGV(11, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) - Kin(0)
                                        End If
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(13, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("END_amount"))

                                    ' The shipment branch of layout 5 uses the same indexes,
                                    ' reading OU_date and the OUD_ fields.
                                    Case 3

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("OU_date"), "yyyy/MM/dd")

                                        ' DR_name is read for shipments as well, so yrTAB must
                                        ' carry it in both directions for this layout.
                                        ObjDGV(2, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("DR_name"))

                                        ObjDGV(3, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("OUD_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ObjDGV(4, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ObjDGV(6, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_lot"))

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_period"))

                                        ObjDGV(8, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("OUD_state"))

                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_price"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_number"))

                                        ' For example, an OUD_price of 0.5 and an OUD_number of 7
                                        ' give 3.5 + 0.5 = 4.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("OUD_price")) * Val(yrTAB.Rows(SiHiDuke).Item("OUD_number")) + 0.5)
                                        ObjDGV(11, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) - Kin(0)
                                        End If
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(13, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))

                                End Select

                                ' カウンタをインクリメント
                                SiGyou = SiGyou + 1

                                ' The same exit rule applies: the totals row follows the last data
                                ' row, and one spare row comes after it.
                                If SiHYOU - 3 < SiGyou Then
                                    Exit For
                                End If

                            Next SiHiDuke

                            ' With 14 columns, the label goes to column 10 and the sums fill
                            ' columns 11 to 13.
                            ObjDGV(10, SiGyou).Value = "合計"
                            ' The net total goes to column 11, under the net amounts of this
                            ' layout.
                            ObjDGV(11, SiGyou).Value = CStr(KEI_ALL(0))
                            ObjDGV(12, SiGyou).Value = CStr(KEI_ALL(1))
                            ObjDGV(13, SiGyou).Value = CStr(KEI_ALL(2))

                        End If

                    ' Of partner, division and drug name, only the division is shown, so OT_name
                    ' and DR_name are not read in this layout.
                    Case 6
                        '区分毎一覧検索
                        .ColumnCount = 14                        '日付検索の要素数は14ヶ

                        ' Layout 6 fills the columns from these sources: 1 the date, 2 the
                        ' division, 3 the unit, 4 and 5 the packings lookup, 6 to 10 lot, period,
                        ' state, price and quantity, and 11 to 13 net, tax and amount with tax.
                        SiDATALL = 100                      'データロード領域(全て)
                        'データロード領域の設定(全て)での列の幅の設定
                        .Columns(0).Width = .Width * 3 / SiDATALL         'NO.
                        ' The shares add up to 95.
                        .Columns(1).Width = .Width * 8 / SiDATALL         '入出日
                        ' The division gets 8 shares, 68 pixels on an 850-pixel grid.
                        .Columns(2).Width = .Width * 8 / SiDATALL         '入出区分
                        .Columns(3).Width = .Width * 5 / SiDATALL         '単位
                        .Columns(4).Width = .Width * 4 / SiDATALL         '梱数
                        ' The maker gets 10 shares, 85 pixels on an 850-pixel grid.
                        .Columns(5).Width = .Width * 10 / SiDATALL        '販売会社（完結不必要）
                        .Columns(6).Width = .Width * 9 / SiDATALL         'Lot
                        .Columns(7).Width = .Width * 7 / SiDATALL         '使用期限
                        .Columns(8).Width = .Width * 6 / SiDATALL         '状態
                        .Columns(9).Width = .Width * 7 / SiDATALL         '単価
                        .Columns(10).Width = .Width * 6 / SiDATALL        '数量
                        .Columns(11).Width = .Width * 7 / SiDATALL        '金額
                        .Columns(12).Width = .Width * 7 / SiDATALL        '税額
                        ' The amount with tax gets 8 shares, 68 pixels, the widest money column of
                        ' all layouts.
                        .Columns(13).Width = .Width * 8 / SiDATALL        '税込金額

                        'データロード領域の設定(全て)での列のヘッダーの設定
                        .Columns(0).HeaderText = "No"
                        ' The date header follows Iflug.
                        Select Case Iflug
                            Case 2
                                .Columns(1).HeaderText = "入荷日"
                            Case 3
                                .Columns(1).HeaderText = "出荷日"
                        End Select
                        ' The division header in column 2 follows Iflug as well, as in layout 2.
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

                        '桁合わせ
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' Right-aligned here are column 0, the packing count in column 4 and
                        ' columns 9 to 13.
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

                        ' An empty yrTAB writes no rows and no totals.
                        If yrTAB.Rows.Count > 0 Then

                            Dim SiHiDuke As Integer

                            For SiHiDuke = 0 To yrTAB.Rows.Count - 1 '特定の年月
                                '---------------------------------------------------------
                                'データを表示(区分毎一覧検索)
                                Select Case Iflug
                                    Case 2

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("EN_date"), "yyyy/MM/dd")

                                        ' The division goes to column 2 with Iflug = 2, the same
                                        ' place as in layout 2.
                                        ObjDGV(2, SiGyou).Value = _
InvDiviFunc(yrTAB.Rows(SiHiDuke).Item("EN_division"), Iflug)

                                        ' The unit is column 3, directly after the division.
                                        ObjDGV(3, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("END_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ' Packing count and maker land in columns 4 and 5, the
                                            ' same as in search type 5.
                                            ObjDGV(4, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ' Lot, period and state land in columns 6 to 8, as in
                                        ' layout 5.
                                        ObjDGV(6, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_lot"))

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_period"))

                                        ObjDGV(8, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("END_state"))

                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_price"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_number"))

                                        ' The net lands in column 11, as in layout 5.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("END_price")) * _
                                        Val(yrTAB.Rows(SiHiDuke).Item("END_number")) + 0.5)
                                        ObjDGV(11, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) - Kin(0)
                                        End If
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(13, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("END_amount"))

                                    ' The shipment branch of layout 6 uses the same indexes.
                                    Case 3

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("OU_date"), "yyyy/MM/dd")

                                        ' The division is computed with Iflug = 3 for shipments.
                                        ObjDGV(2, SiGyou).Value = _
InvDiviFunc(yrTAB.Rows(SiHiDuke).Item("OU_division"), Iflug)

                                        ObjDGV(3, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("OUD_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ObjDGV(4, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ObjDGV(6, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_lot"))

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_period"))

                                        ObjDGV(8, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("OUD_state"))

                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_price"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_number"))

                                        ' For example, an OUD_price of 1.25 and an OUD_number of 2
                                        ' give 2.5 + 0.5 = 3.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("OUD_price")) * Val(yrTAB.Rows(SiHiDuke).Item("OUD_number")) + 0.5)
                                        ObjDGV(11, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) - Kin(0)
                                        End If
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(13, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))

                                End Select

                                ' カウンタをインクリメント
                                SiGyou = SiGyou + 1

                                ' The same exit test limits the shown rows to SiHYOU - 2.
                                If SiHYOU - 3 < SiGyou Then
                                    Exit For
                                End If

                            Next SiHiDuke

                            ' The totals take the label in column 10 and the sums in columns 11 to
                            ' 13, the same as in search type 5.
                            ObjDGV(10, SiGyou).Value = "合計"
                            ' The net total goes to column 11.
                            ObjDGV(11, SiGyou).Value = CStr(KEI_ALL(0))
                            ObjDGV(12, SiGyou).Value = CStr(KEI_ALL(1))
                            ObjDGV(13, SiGyou).Value = CStr(KEI_ALL(2))

                        End If


                    ' The partner is shown, but the division and the drug name are not.
                    ' InvDiviFunc and DR_name are not used in this layout.
                    Case 7
                        '品目・区分毎検索
                        .ColumnCount = 14                        '品目・区分毎検索の要素数は14ヶ

                        ' Layout 7 fills the columns from these sources: 1 the date, 2 OT_name, 3
                        ' the unit, 4 and 5 the packings lookup, 6 to 10 lot, period, state, price
                        ' and quantity, and 11 to 13 net, tax and amount with tax. DR_name and the
                        ' division fields are not read.
                        SiDATALL = 100                      'データロード領域(全て)
                        'データロード領域の設定(全て)での列の幅の設定
                        .Columns(0).Width = .Width * 3 / SiDATALL         'NO.
                        ' The shares add up to 95, the same split as in search type 6, with the
                        ' partner in place of the division.
                        .Columns(1).Width = .Width * 8 / SiDATALL         '入出日
                        ' The partner gets 8 shares, 68 pixels on an 850-pixel grid.
                        .Columns(2).Width = .Width * 8 / SiDATALL         '相手先（仕入れ先・得意先）
                        .Columns(3).Width = .Width * 5 / SiDATALL         '単位
                        .Columns(4).Width = .Width * 4 / SiDATALL         '梱数
                        .Columns(5).Width = .Width * 10 / SiDATALL        '販売会社（完結不必要）
                        .Columns(6).Width = .Width * 9 / SiDATALL         'Lot
                        .Columns(7).Width = .Width * 7 / SiDATALL         '使用期限
                        .Columns(8).Width = .Width * 6 / SiDATALL         '状態
                        .Columns(9).Width = .Width * 7 / SiDATALL         '単価
                        .Columns(10).Width = .Width * 6 / SiDATALL        '数量
                        .Columns(11).Width = .Width * 7 / SiDATALL        '金額
                        .Columns(12).Width = .Width * 7 / SiDATALL        '税額
                        .Columns(13).Width = .Width * 8 / SiDATALL        '税込金額

                        'データロード領域の設定(全て)での列のヘッダーの設定
                        .Columns(0).HeaderText = "No"
                        ' Only the date header follows Iflug; the partner header in column 2 is
                        ' fixed.
                        Select Case Iflug
                            Case 2
                                .Columns(1).HeaderText = "入荷日"
                            Case 3
                                .Columns(1).HeaderText = "出荷日"
                        End Select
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

                        '桁合わせ
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' Right-aligned here are column 0, the packing count in column 4 and
                        ' columns 9 to 13.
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

                        ' An empty yrTAB writes no rows and no totals.
                        If yrTAB.Rows.Count > 0 Then

                            Dim SiHiDuke As Integer

                            For SiHiDuke = 0 To yrTAB.Rows.Count - 1 '特定の年月
                                '---------------------------------------------------------
                                'データを表示(品目・区分毎検索)
                                Select Case Iflug
                                    Case 2

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("EN_date"), "yyyy/MM/dd")

                                        ' The partner goes to column 2 for arrivals, from OT_name.
                                        ObjDGV(2, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OT_name"))

                                        ' The unit is column 3, directly after the partner.
                                        ObjDGV(3, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("END_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ' Packing count and maker land in columns 4 and 5 in
                                            ' this layout as well.
                                            ObjDGV(4, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ObjDGV(6, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_lot"))

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_period"))

                                        ObjDGV(8, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("END_state"))

                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_price"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_number"))

                                        ' The net lands in column 11, the tax in 12 and the amount
                                        ' with tax in 13.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("END_price")) * _
                                        Val(yrTAB.Rows(SiHiDuke).Item("END_number")) + 0.5)
                                        ObjDGV(11, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) - Kin(0)
                                        End If
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(13, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("END_amount"))

                                    ' The shipment branch of layout 7 uses the same indexes.
                                    Case 3

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("OU_date"), "yyyy/MM/dd")

                                        ' OT_name is read for shipments too.
                                        ObjDGV(2, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OT_name"))

                                        ObjDGV(3, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("OUD_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ObjDGV(4, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(5, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ObjDGV(6, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_lot"))

                                        ObjDGV(7, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_period"))

                                        ObjDGV(8, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("OUD_state"))

                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_price"))

                                        ObjDGV(10, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_number"))

                                        ' For example, an OUD_price of 33.3 and an OUD_number of 3
                                        ' give 99.9 + 0.5, so the net is 100.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("OUD_price")) * Val(yrTAB.Rows(SiHiDuke).Item("OUD_number")) + 0.5)
                                        ObjDGV(11, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) - Kin(0)
                                        End If
                                        ObjDGV(12, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(13, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))

                                End Select

                                ' カウンタをインクリメント
                                SiGyou = SiGyou + 1

                                ' The same exit rule keeps one row for the totals and one spare
                                ' row.
                                If SiHYOU - 3 < SiGyou Then
                                    Exit For
                                End If

                            Next SiHiDuke

                            ' The totals take the label in column 10 and the sums in columns 11 to
                            ' 13.
                            ObjDGV(10, SiGyou).Value = "合計"
                            ' The net total goes to column 11.
                            ObjDGV(11, SiGyou).Value = CStr(KEI_ALL(0))
                            ObjDGV(12, SiGyou).Value = CStr(KEI_ALL(1))
                            ObjDGV(13, SiGyou).Value = CStr(KEI_ALL(2))

                        End If

                    ' No partner, division or drug name is shown, so the unit is column 2 and the
                    ' grid has 13 columns.
                    Case 8
                        '品目・相手検索
                        .ColumnCount = 13                        '品目・相手検索の要素数は13ヶ

                        ' Layout 8 fills the columns from these sources: 1 the date, 2 the unit, 3
                        ' and 4 the packings lookup, 5 to 9 lot, period, state, price and
                        ' quantity, and 10 to 12 net, tax and amount with tax. OT_name, DR_name
                        ' and the division fields are not read, so yrTAB need not carry them for
                        ' this layout.
                        SiDATALL = 100                      'データロード領域(全て)
                        'データロード領域の設定(全て)での列の幅の設定
                        .Columns(0).Width = .Width * 4 / SiDATALL         'NO.
                        ' The shares add up to 90, and the No column is widened to 4.
                        .Columns(1).Width = .Width * 10 / SiDATALL        '入出日
                        ' The unit gets 6 shares, 51 pixels on an 850-pixel grid.
                        .Columns(2).Width = .Width * 6 / SiDATALL         '単位
                        .Columns(3).Width = .Width * 5 / SiDATALL         '梱数
                        ' The maker gets 11 shares, 94 pixels after 93.5 rounds to the even
                        ' neighbour.
                        .Columns(4).Width = .Width * 11 / SiDATALL        '販売会社（完結不必要）
                        .Columns(5).Width = .Width * 9 / SiDATALL         'Lot
                        .Columns(6).Width = .Width * 8 / SiDATALL         '使用期限
                        .Columns(7).Width = .Width * 7 / SiDATALL         '状態
                        .Columns(8).Width = .Width * 6 / SiDATALL         '単価
                        .Columns(9).Width = .Width * 5 / SiDATALL         '数量
                        .Columns(10).Width = .Width * 6 / SiDATALL        '金額
                        .Columns(11).Width = .Width * 6 / SiDATALL        '税額
                        ' On an 850-pixel grid the thirteen columns come to 765 pixels, leaving 85
                        ' unused at the right.
                        .Columns(12).Width = .Width * 7 / SiDATALL        '税込金額

                        'データロード領域の設定(全て)での列のヘッダーの設定
                        .Columns(0).HeaderText = "No"
                        ' Only the date header depends on Iflug; every other header here is fixed
                        ' text.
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

                        '桁合わせ
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' Right-aligned here are column 0, the packing count in column 3 and
                        ' columns 8 to 12.
                        .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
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

                        ' An empty yrTAB writes no rows and no totals.
                        If yrTAB.Rows.Count > 0 Then

                            Dim SiHiDuke As Integer

                            For SiHiDuke = 0 To yrTAB.Rows.Count - 1 '特定の年月
                                '---------------------------------------------------------
                                'データを表示(品目・相手検索)
                                Select Case Iflug
                                    Case 2

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("EN_date"), "yyyy/MM/dd")

                                        ' The unit goes to column 2, directly after the date.
                                        ObjDGV(2, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        ' The arrival key is END_pa_ID, as in every layout.
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("END_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ' Packing count and maker land in columns 3 and 4, the
                                            ' lowest of all layouts.
                                            ObjDGV(3, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(4, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ' Lot, period and state land in columns 5 to 7.
                                        ObjDGV(5, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_lot"))

                                        ObjDGV(6, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_period"))

                                        ObjDGV(7, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("END_state"))

                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_price"))

                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_number"))

                                        ' The net lands in column 10, the tax in 11 and the amount
                                        ' with tax in 12.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("END_price")) * _
                                        Val(yrTAB.Rows(SiHiDuke).Item("END_number")) + 0.5)
                                        ObjDGV(10, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("END_amount")) - Kin(0)
                                        End If
                                        ObjDGV(11, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(12, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("END_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("END_amount"))

                                    ' The shipment branch of layout 8 uses the same indexes.
                                    Case 3

                                        ObjDGV(0, SiGyou).Value = CStr(SiGyou + 1)

                                        ObjDGV(1, SiGyou).Value = _
Format(yrTAB.Rows(SiHiDuke).Item("OU_date"), "yyyy/MM/dd")

                                        ObjDGV(2, SiGyou).Value = _
InvTaniFunc(yrTAB.Rows(SiHiDuke).Item("DR_unit"))

                                        '梱数&販売会社の検索
                                        cmSaku.CommandText = "SELECT * FROM packings" _
                                        & " WHERE PA_ID=?"
                                        cmSaku.Parameters.Clear()
                                        cmSaku.Parameters.AddWithValue("PA_ID", yrTAB.Rows(SiHiDuke).Item("OUD_pa_ID"))

                                        drSaku = cmSaku.ExecuteReader

                                        While drSaku.Read

                                            ObjDGV(3, SiGyou).Value = CStr(drSaku("PA_sum_number"))
                                            ObjDGV(4, SiGyou).Value = CStr(drSaku("PA_company"))

                                        End While

                                        If drSaku.IsClosed = False Then
                                            drSaku.Close()
                                        End If

                                        ObjDGV(5, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_lot"))

                                        ObjDGV(6, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_period"))

                                        ObjDGV(7, SiGyou).Value = _
InvStateFunc(yrTAB.Rows(SiHiDuke).Item("OUD_state"))

                                        ObjDGV(8, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_price"))

                                        ObjDGV(9, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_number"))

                                        ' For example, an OUD_price of 4.5 and an OUD_number of 1
                                        ' give 4.5 + 0.5 = 5.
                                        Kin(0) = Int(Val(yrTAB.Rows(SiHiDuke).Item("OUD_price")) * Val(yrTAB.Rows(SiHiDuke).Item("OUD_number")) + 0.5)
                                        ObjDGV(10, SiGyou).Value = CStr(Kin(0))
                                        KEI_ALL(0) = KEI_ALL(0) + Kin(0)

                                        If Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) <= Kin(0) Then
                                            Kin(1) = 0
                                        Else
                                            Kin(1) = Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount")) - Kin(0)
                                        End If
                                        ObjDGV(11, SiGyou).Value = CStr(Kin(1))
                                        KEI_ALL(1) = KEI_ALL(1) + Kin(1)

                                        ObjDGV(12, SiGyou).Value = _
CStr(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))
                                        KEI_ALL(2) = KEI_ALL(2) + Val(yrTAB.Rows(SiHiDuke).Item("OUD_amount"))

                                End Select

                                ' カウンタをインクリメント
                                SiGyou = SiGyou + 1

                                ' The same exit rule applies as in the other layouts.
                                If SiHYOU - 3 < SiGyou Then
                                    Exit For
                                End If

                            Next SiHiDuke

                            ' With 13 columns, the label goes to column 9 and the sums fill
                            ' columns 10 to 12.
                            ObjDGV(9, SiGyou).Value = "合計"
                            ' In every layout the totals label sits in the quantity column,
                            ' ColumnCount - 4, and the three sums fill the last three columns.
                            ' Here that is 13 - 4 = 9 for the label and 10 to 12 for the sums.
                            ObjDGV(10, SiGyou).Value = CStr(KEI_ALL(0))
                            ObjDGV(11, SiGyou).Value = CStr(KEI_ALL(1))
                            ObjDGV(12, SiGyou).Value = CStr(KEI_ALL(2))

                        End If

                End Select

                '---------------------------------------------------------

                Finally
                ' This block runs after a normal finish and after an exception alike, so a grid
                ' filled only in part is still made visible. The reader is closed before the
                ' connection.
                If Not drSaku Is Nothing AndAlso Not drSaku.IsClosed Then
                    drSaku.Close()
                End If
                ' 表示完了
                .Visible = True
                'DB接続を閉じる
                If Not cnSaku Is Nothing Then
                    '接続しているならば、
                    If cnSaku.State = ConnectionState.Open Then
                        'データベースから切断します
                        cnSaku.Close()
                    End If
                End If
                End Try
            End With
        End If
    End Sub
End Module
