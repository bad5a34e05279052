' Fills a stock-list DataGridView from a DataTable of drug and stock rows, in a layout chosen by
' Iflug (1 DR_DB, 2 stock, 3 inventory, 4 set). The grid is cleared, styled and hidden first, then
' its columns, widths, headers and alignments are set for the mode, and then each table row is
' copied into one grid row. Modes 1, 3 and 4 add an amount column and date columns, and a total
' row after the data. Mode 3 then colours rows by how stock compares with the proper count, and
' mode 4 colours them by how long ago they were last updated.
Partial Module IndicateB

    Public Sub FG_StockShowIndi(ByVal ObjF As Form, ByVal ObjDGV As DataGridView, _
                                ByVal SHdataMax As Short, _
                                ByVal SHdataSuu As Short, _
                                ByVal Iflug As Short, _
                                ByRef yrTAB As DataTable) 'メイン 在庫表の表示設定

        '1:Iflug DR_DB
        '2:Iflug 在庫
        '3:Iflug 棚卸
        '4:Iflug セット

        '在庫管理表への表示
        Dim yyy As Integer 'カウント
        Dim yyy1 As Integer 'カウント
        Dim yyy2 As Integer '表示数
        Dim KIN, GoStock As Double '金額／閾値
        Dim rrr_app As Graphics '判別してスケール変換
        Dim sc_wh As Single 'Width
        Dim sc_ht As Single 'Height
        Dim suu1 As Integer

        ' Everything below runs only when a grid is passed; the grid stays hidden while it is
        ' rebuilt and is shown again at the end, even if the table is empty.
        If TypeOf ObjDGV Is DataGridView Then
            rrr_app = ObjF.CreateGraphics()
            sc_wh = (1440 / rrr_app.DpiX)
            sc_ht = (1440 / rrr_app.DpiY)
            rrr_app.Dispose()
            With ObjDGV
                ClearDGVIndi(ObjDGV)
                .Visible = False
                Dim sat1 As Single
                sat1 = 1
                ColCellStyleDGVIndi(ObjDGV, 30, _
                                  New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * sat1), System.Drawing.FontStyle.Regular), _
                                  20, _
                                  New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * sat1), System.Drawing.FontStyle.Regular), _
                                  sat1)
                FixDGVIndi(ObjDGV)
                .RowHeadersVisible = False
                ' Row count is capped at SHdataMax, with a message when the data is cut. Modes 1,
                ' 3 and 4 reserve one extra row for the total, e.g. SHdataSuu=5 gives 6 rows,
                ' while mode 2 gives exactly 5.
                Select Case Iflug
                    Case 1, 3, 4
                        .ColumnCount = 13   '列数
                        If SHdataMax < SHdataSuu Then
                            MsgBox("データ数が " & CStr(SHdataMax) & "件を越えました。すべてのデータを表示することは出来ません。")
                            suu1 = SHdataMax + 1
                        Else
                            suu1 = SHdataSuu + 1
                        End If
                    Case 2
                        .ColumnCount = 9    '列数
                        If SHdataMax < SHdataSuu Then
                            MsgBox("データ数が " & CStr(SHdataMax) & "件を越えました。すべてのデータを表示することは出来ません。")
                            suu1 = SHdataMax
                        Else
                            suu1 = SHdataSuu
                        End If
                End Select
                ' If Iflug is outside 1 to 4, suu1 is still 0 here.
                .RowCount = suu1    '行数
                ' Widths are percentages of the grid width, rounded into the Integer Width, e.g. a
                ' grid 800 wide gives column 0 a width of 48 and column 1 a width of 200.
                .Columns(0).Width = .Width * 6 / 100
                .Columns(1).Width = .Width * 25 / 100
                .Columns(2).Width = .Width * 5 / 100
                .Columns(3).Width = .Width * 6 / 100
                .Columns(4).Width = .Width * 6 / 100
                .Columns(5).Width = .Width * 5 / 100
                .Columns(6).Width = .Width * 5 / 100
                .Columns(7).Width = .Width * 5 / 100
                Select Case Iflug
                    Case 1, 3, 4
                        .Columns(8).Width = .Width * 7 / 100
                        .Columns(9).Width = .Width * 7 / 100
                        .Columns(10).Width = .Width * 11 / 100
                        .Columns(11).Width = .Width * 11 / 100
                        .Columns(12).Width = .Width * 3 / 100
                    Case 2
                        .Columns(8).Width = .Width * 30 / 100
                End Select
                .Columns(0).HeaderText = "No"
                .Columns(1).HeaderText = "医薬品名"
                .Columns(2).HeaderText = "剤型"
                .Columns(3).HeaderText = "薬価"
                .Columns(4).HeaderText = "単位"
                .Columns(5).HeaderText = "適正数"
                .Columns(6).HeaderText = "在庫数"
                .Columns(7).HeaderText = "後在庫数"
                ' In modes 1, 3 and 4, column 7 is renamed from 後在庫数 to 金額 because it holds price
                ' times stock, not a later stock count.
                Select Case Iflug
                    Case 1, 3, 4
                        .Columns(7).HeaderText = "金額"
                        .Columns(8).HeaderText = "登録日"
                        .Columns(9).HeaderText = "最終更新日"
                        .Columns(12).HeaderText = "印刷"
                    Case 2
                        .Columns(8).HeaderText = "実質在庫"
                End Select
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Select Case Iflug
                    Case 1, 3, 4
                        .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    Case 2
                        .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End Select

                ' yyy walks the table, and yyy1 is the grid row being filled; they stay equal, but
                ' yyy1 also marks where the total row goes.
                If yrTAB.Rows.Count > 0 Then
                    yyy1 = 0
                    For yyy = 0 To yrTAB.Rows.Count - 1 'DB_Mastertable
                        ObjDGV(0, yyy1).Value = yyy1 + 1                                                     'No
                        ObjDGV(1, yyy1).Value = CStr(yrTAB.Rows(yyy)("DR_name"))                             '医薬品名
                        ObjDGV(2, yyy1).Value = FunctionB.InvZaigataFunc(CStr(yrTAB.Rows(yyy)("DR_data")), "") '剤形
                        ' Val tolerates non-numeric text. Formatting with one decimal and
                        ' converting back with CSng rounds the cell to 0.1, e.g. 12.36 becomes
                        ' 12.4.
                        ObjDGV(3, yyy1).Value = CSng(Format(Val(yrTAB.Rows(yyy)("DR_yakka")), "########.0")) '薬価
                        ObjDGV(4, yyy1).Value = FunctionB.InvTaniFunc(CStr(yrTAB.Rows(yyy)("DR_unit")))      '単位
                        ObjDGV(5, yyy1).Value = CSng(Format(Val(yrTAB.Rows(yyy)("ST_regulations")), "########.0")) '適正数
                        ObjDGV(6, yyy1).Value = CSng(Format(Val(yrTAB.Rows(yyy)("ST_number")), "########.0")) '在庫数
                        Select Case Iflug
                            Case 1, 3, 4
                                ' GoStock is the row amount (price × stock), and KIN sums these
                                ' for the total row, starting from the Double default of 0.
                                GoStock = Val(yrTAB.Rows(yyy)("DR_yakka")) * Val(yrTAB.Rows(yyy)("ST_number"))
                                ObjDGV(7, yyy1).Value = CSng(Format(GoStock, "########.0")) '金額
                                ObjDGV(8, yyy1).Value = Format(CDate(yrTAB.Rows(yyy)("DR_registration")), "yyyy年 MM月 dd日") '登録日
                                ObjDGV(9, yyy1).Value = Format(CDate(yrTAB.Rows(yyy)("ST_date")), "yyyy年 MM月 dd日") 'ルックアップより
                                KIN = KIN + GoStock
                        End Select
                        Select Case Iflug
                            Case 1, 3, 4
                                ' Stops once the last data row (suu1-2) is filled, moving yyy1 on
                                ' first so it points at the reserved total row. With suu1=6, rows
                                ' 0 to 4 get data and yyy1 ends at 5.
                                If suu1 - 2 <= yyy1 Then yyy1 = yyy1 + 1 : Exit For
                            Case 2
                                ' Mode 2 has no total row, so it stops after filling the last row,
                                ' suu1-1.
                                If suu1 - 2 < yyy1 Then Exit For
                        End Select
                        yyy1 = yyy1 + 1
                    Next
                    ' If the table has fewer rows than the cap, the loop ends naturally with yyy1
                    ' one past the last data row, so the total still lands right after the data.
                    If Iflug <> 2 Then
                        ObjDGV(6, yyy1).Value = "合計"
                        ' The total is written as whole-number text with no decimals, unlike the
                        ' per-row amounts.
                        ObjDGV(7, yyy1).Value = Format(KIN, "########") '金額
                    End If
                    Select Case Iflug
                        Case 3
                            ' Colouring loops cover rows 0 to yyy1-1 only, so the total row is
                            ' never coloured.
                            For yyy2 = 0 To yyy1 - 1
                                ' Only rows whose stock is at or below a nonzero proper count are
                                ' coloured. The check on 0 also keeps the division below from
                                ' dividing by zero.
                                If Val(ObjDGV(6, yyy2).Value) <= Val(ObjDGV(5, yyy2).Value) AndAlso Val(ObjDGV(5, yyy2).Value) <> 0 Then
                                    Dim SC As Short
                                    ' SC is stock as a percentage of the proper count, rounded by
                                    ' CShort, e.g. stock 3 and proper count 10 give 30.
                                    SC = CShort(Val(ObjDGV(6, yyy2).Value) / Val(ObjDGV(5, yyy2).Value) * 100)
                                    ' SC is tested against the SHretioColor thresholds from the
                                    ' top band down: above (1) up to (2) gives light cyan, above
                                    ' (0) up to (1) gives yellow, and (0) or below gives red.
                                    ' Above (2) leaves the row uncoloured.
                                    If SC > SHretioColor(1) And SC <= SHretioColor(2) Then
                                        ObjDGV(1, yyy2).Style.BackColor = Color.FromArgb(255, 128, 255, 255)
                                        ObjDGV(6, yyy2).Style.BackColor = Color.FromArgb(255, 128, 255, 255)
                                    ElseIf SC > SHretioColor(0) And SC <= SHretioColor(1) Then
                                        ObjDGV(1, yyy2).Style.BackColor = Color.FromArgb(255, 255, 255, 0)
                                        ObjDGV(6, yyy2).Style.BackColor = Color.FromArgb(255, 255, 255, 0)
                                    ElseIf SC <= SHretioColor(0) Then
                                        ObjDGV(1, yyy2).Style.BackColor = Color.FromArgb(255, 255, 0, 0)
                                        ObjDGV(6, yyy2).Style.BackColor = Color.FromArgb(255, 255, 0, 0)
                                    End If
                                End If
                            Next
                        Case 4

                            Dim d1, d2, d3, d4 As Date
                            ' These cut-offs are 6 months, 1 year and 2 years back from the
                            ' current time, taken once so every row is judged against the same
                            ' moment.
                            d1 = DateAdd(DateInterval.Month, -(6), Now)
                            d2 = DateAdd(DateInterval.Year, -(1), Now)
                            d3 = DateAdd(DateInterval.Year, -(2), Now)
                            For yyy2 = 0 To yyy1 - 1
                                ' The last-update date is parsed back from the 年/月/日 text written
                                ' into column 9 during the fill.
                                d4 = CDate(ObjDGV(9, yyy2).Value)
                                ' Updated 6 to 12 months ago gives light cyan, 1 to 2 years ago
                                ' gives yellow, and 2 years or more gives red. Rows updated within
                                ' the last 6 months stay uncoloured. The name cell and the
                                ' registration-date column are coloured, not the update column.
                                If d4 > d2 And d4 <= d1 Then
                                    ObjDGV(1, yyy2).Style.BackColor = Color.FromArgb(255, 128, 255, 255)
                                    ObjDGV(8, yyy2).Style.BackColor = Color.FromArgb(255, 128, 255, 255)
                                ElseIf d4 > d3 And d4 <= d2 Then
                                    ObjDGV(1, yyy2).Style.BackColor = Color.FromArgb(255, 255, 255, 0)
                                    ObjDGV(8, yyy2).Style.BackColor = Color.FromArgb(255, 255, 255, 0)
                                ElseIf d4 <= d3 Then
                                    ObjDGV(1, yyy2).Style.BackColor = Color.FromArgb(255, 255, 0, 0)
                                    ObjDGV(8, yyy2).Style.BackColor = Color.FromArgb(255, 255, 0, 0)
                                End If
                            Next
                    End Select
                End If

                .Visible = True

            End With
        End If

    End Sub

End Module
