' Fills a DataGridView with drug stock rows from a DataTable, and the Iflug argument picks the
' layout. Modes 1, 3 and 4 build twelve text columns plus a check column and add a totals row
' below the data, while mode 2 builds eight text columns plus a check column and no totals. After
' filling, mode 3 colours the name and stock cells by stock against the proper quantity, and mode
' 4 colours the name and column 8 cells by the age of ST_date. The module-level flags Bpayment and
' Btyou_VD drive the generic-drug columns, the SHretioColor thresholds set the mode 3 bands, and
' the shared progressF form shows progress while rows load.
Option Strict Off
Option Explicit On
Partial Module IndicateB

    ''' <summary>
    ''' SHdataMax caps how many data rows are shown and SHdataSuu is the requested count; yrTAB rows
    ''' are read by index in step with grid rows, so grid row i always holds table row i.
    ''' </summary>
    Public Sub DGV_StockShowIndi(ByVal ObjF As Form, ByVal ObjDGV As DataGridView, ByVal SHdataMax As Short, ByVal SHdataSuu As Short, ByVal Iflug As Short, ByRef yrTAB As DataTable)
        'Iflug  =1 在庫（一品目表示)

        Dim Insuu, CNT, Icnt, totCNT, zzcol As Integer
        Dim i As Integer
        Dim DrvNam As String

        Dim datLast6, datLast1y, datLast2y As Date

        ' wstok holds one row's stock, amount, generic stock and generic amount; TOTstok sums
        ' those four in slots 0 to 3 and counts generic rows in slot 4.
        Dim wstok(3) As Double
        Dim TOTstok(4) As Double

        ' Added after the read-only loop below, so this check column is the only editable one.
        Dim clmN As New DataGridViewCheckBoxColumn

        Dim cG As Graphics = ObjF.CreateGraphics
        Dim xDpi, yDpi As Single

        ' 1440 twips per inch divided by the screen DPI gives twips per pixel, for example 96 DPI
        ' gives 15.
        xDpi = 1440 / cG.DpiX
        yDpi = 1440 / cG.DpiY
        cG.Dispose()

        Dim ZZRtioTBL_yakk As Short
        totCNT = 0
        zzcol = 0

        Dim FontK As Single

        Dim withDGV As DataGridView = ObjDGV
        ClearDGVIndi(ObjDGV)

        ' The grid stays hidden while it is rebuilt and filled, and it is shown again only at the
        ' end.
        withDGV.Visible = False
        FontK = 1.0!
        Call ColCellStyleDGVIndi(ObjDGV, 30, New Font("ＭＳ Ｐゴシック", CInt(9 * FontK), FontStyle.Regular), 20, New Font("ＭＳ Ｐゴシック", CInt(9 * FontK), FontStyle.Regular), FontK)

        Call FixDGVIndi(ObjDGV)

        '列数・行数

        Select Case Iflug
            Case 1, 3, 4     '在庫（一品目表示）、未納品のず
                withDGV.ColumnCount = 12    '12列
                ' When the data exceeds the cap, only SHdataMax rows are filled and one extra grid
                ' row is kept for totals, for example cap 500 and 600 rows gives 501 grid rows.
                If SHdataMax < SHdataSuu Then
                    MsgBox("データ数が " & SHdataMax & "件を越えました。すべてのデータを表示することは出来ません。")
                    Insuu = SHdataMax
                    withDGV.RowCount = Insuu + 1  '行数
                Else
                    ' Otherwise the budget is the data count plus one, so a table of SHdataSuu
                    ' rows ends naturally and leaves the last grid row free for totals.
                    Insuu = SHdataSuu + 1
                    withDGV.RowCount = Insuu '行数
                End If


            Case 2            'DR_inputフラグONのみ
                withDGV.ColumnCount = 8     '8列
                ' Mode 2 has no totals row, so the grid row count equals the budget in both
                ' branches.
                If SHdataMax < SHdataSuu Then
                    MsgBox("データ数が " & SHdataMax & "件を越えました。すべてのデータを表示することは出来ません。")
                    Insuu = SHdataMax
                    withDGV.RowCount = Insuu   '行数
                Else
                    Insuu = SHdataSuu
                    withDGV.RowCount = Insuu   '行数
                End If
        End Select
        'チェックボックスを追加するかたちに　再度読み込みと書き込み
        For i = 0 To withDGV.ColumnCount - 1
            ' Only the text columns exist at this point, so only they become read-only.
            withDGV.Columns(i).ReadOnly = True
        Next i
        withDGV.Columns.Add(CType(clmN, DataGridViewColumn))

        withDGV.ColumnHeadersHeight = 25
        withDGV.ColumnHeadersHeightSizeMode = Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        withDGV.ColumnHeadersDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 9, FontStyle.Regular)
        withDGV.ColumnHeadersDefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        withDGV.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(255, 150, 255, 150)
        withDGV.RowHeadersVisible = False        '行ヘッダー非表示

        withDGV.RowsDefaultCellStyle.Font = New Font("ＭＳ Ｐゴシック", 8, FontStyle.Regular)
        withDGV.RowTemplate.Height = 18         '行の高さ 
        Dim TOTAL_DGV_COL As Integer
        ' Widths are shares out of 100 of the grid width, for example a 1000-pixel grid gives
        ' column 1 a width of 230.
        TOTAL_DGV_COL = 100
        '列幅              
        withDGV.Columns(0).Width = ((withDGV.Width * 4) / TOTAL_DGV_COL)
        withDGV.Columns(1).Width = ((withDGV.Width * 23) / TOTAL_DGV_COL)
        withDGV.Columns(2).Width = ((withDGV.Width * 4) / TOTAL_DGV_COL)
        withDGV.Columns(3).Width = ((withDGV.Width * 5) / TOTAL_DGV_COL)
        withDGV.Columns(4).Width = ((withDGV.Width * 5) / TOTAL_DGV_COL)
        withDGV.Columns(5).Width = ((withDGV.Width * 5) / TOTAL_DGV_COL)
        withDGV.Columns(6).Width = ((withDGV.Width * 7) / TOTAL_DGV_COL)
        Select Case Iflug
            Case 1, 3, 4        '在庫（一品目表示)、未納品数
                withDGV.Columns(7).Width = ((withDGV.Width * 8) / TOTAL_DGV_COL)
                withDGV.Columns(8).Width = ((withDGV.Width * 7) / TOTAL_DGV_COL)
                withDGV.Columns(9).Width = ((withDGV.Width * 8) / TOTAL_DGV_COL)
                withDGV.Columns(10).Width = ((withDGV.Width * 10) / TOTAL_DGV_COL)
                withDGV.Columns(11).Width = ((withDGV.Width * 10) / TOTAL_DGV_COL)
                withDGV.Columns(12).Width = ((withDGV.Width * 2) / TOTAL_DGV_COL)
                ' Index 12 is the check column added above, so its header is centred too.
                For i = 0 To 12
                    withDGV.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next i
            Case 2
                withDGV.Columns(7).Width = ((withDGV.Width * 30) / TOTAL_DGV_COL)
                withDGV.Columns(8).Width = ((withDGV.Width * 2) / TOTAL_DGV_COL)

                For i = 0 To 8
                    withDGV.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Next i
        End Select

        'ヘッダー
        withDGV.Columns(0).HeaderText = "No"
        withDGV.Columns(1).HeaderText = "医薬品名"
        withDGV.Columns(2).HeaderText = "剤型"
        withDGV.Columns(3).HeaderText = "薬価"
        withDGV.Columns(4).HeaderText = "単位"
        withDGV.Columns(5).HeaderText = "適正数"
        withDGV.Columns(6).HeaderText = "在庫数"

        Select Case Iflug
            Case 1, 3, 4        '在庫（一品目表示)
                withDGV.Columns(7).HeaderText = "金額"
                withDGV.Columns(8).HeaderText = "後在庫数"
                withDGV.Columns(9).HeaderText = "後金額"
                withDGV.Columns(10).HeaderText = "登録日"
                withDGV.Columns(11).HeaderText = "最終更新日"
                withDGV.Columns(12).HeaderText = "印"
            Case 2
                withDGV.Columns(7).HeaderText = "実質在庫"
                withDGV.Columns(8).HeaderText = "印"
        End Select
       
        'field名
        withDGV.Columns(0).Name = "No"
        withDGV.Columns(1).Name = "医薬品名"
        withDGV.Columns(2).Name = "剤型"
        withDGV.Columns(3).Name = "薬価"
        withDGV.Columns(4).Name = "単位"
        withDGV.Columns(5).Name = "適正数"
        withDGV.Columns(6).Name = "在庫数"

        ' The check column is never given a name here.
        Select Case Iflug
            Case 1, 3, 4
                withDGV.Columns(7).Name = "金額"
                withDGV.Columns(8).Name = "後在庫数"
                withDGV.Columns(9).Name = "後金額"
                withDGV.Columns(10).Name = "登録日"
                withDGV.Columns(11).Name = "最終更新日"
            Case 2
                withDGV.Columns(7).Name = "実質在庫"
        End Select
        '配置
        withDGV.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        withDGV.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        withDGV.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        withDGV.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        withDGV.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        withDGV.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        withDGV.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Select Case Iflug
            Case 1, 3, 4
                withDGV.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                withDGV.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                withDGV.Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                withDGV.Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                withDGV.Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                withDGV.Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Case 2
                withDGV.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                withDGV.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End Select

        '## データセット開始

        If yrTAB.Rows.Count > 0 Then
            ' The progress form is shown only when FormLoad reports it is not already loaded.
            If Not FormLoad("progressF") Then
                progressF.Show()
            End If
            With progressF
                ' The indicator starts fully left of its base panel and slides right as rows are
                ' written.
                .indicateP.Left = -.baseP.Width
                .memoL.Text = "しばらくお待ちください。"
            End With
            totCNT = yrTAB.Rows.Count
            For CNT = 0 To yrTAB.Rows.Count - 1
                'No
                ObjDGV.Item(0, zzcol).Value = zzcol + 1

                '医薬品名
                ObjDGV.Item(1, zzcol).Value = yrTAB.Rows.Item(CNT).Item("DR_name")

                '剤型
                ObjDGV.Item(2, zzcol).Value = InvZaigataFunc(yrTAB.Rows.Item(CNT).Item("DR_data"), "")

                '薬価
                ObjDGV.Item(3, zzcol).Value = Format(Val(yrTAB.Rows.Item(CNT).Item("DR_yakka")), "########.0")

                '単位
                ObjDGV.Item(4, zzcol).Value = InvTaniFunc(yrTAB.Rows.Item(CNT).Item("DR_unit"))

                '適正数
                ObjDGV.Item(5, zzcol).Value = yrTAB.Rows.Item(CNT).Item("ST_regulations")


                '在庫数
                wstok(0) = Val(yrTAB.Rows.Item(CNT).Item("ST_number"))
                ' The one-decimal pattern shows 12.34 as "12.3", and zero shows as ".0".
                ObjDGV.Item(6, zzcol).Value = Format(wstok(0), "#########.0")
                Select Case Iflug
                    Case 1, 3, 4
                        '金額
                        wstok(1) = Val(yrTAB.Rows.Item(CNT).Item("DR_yakka")) * Val(yrTAB.Rows.Item(CNT).Item("ST_number"))
                        ObjDGV.Item(7, zzcol).Value = Format(wstok(1), "#########")
                        '後在庫
                        DrvNam = yrTAB.Rows.Item(CNT).Item("DR_data")
                        ' The sixth character of DR_data equal to 1 marks a generic row, but this
                        ' counts only when Bpayment or Btyou_VD is on; those rows repeat their
                        ' stock and amount in the "after" columns and add one to the generic
                        ' count.
                        If (Bpayment Or Btyou_VD) AndAlso Val(Mid(yrTAB.Rows.Item(CNT).Item("DR_data"), 6, 1)) = 1 Then
                            wstok(2) = Val(yrTAB.Rows.Item(CNT).Item("ST_number"))
                            ObjDGV.Item(8, zzcol).Value = Format(wstok(0), "#########.0")
                            '後金額

                            wstok(3) = Val(yrTAB.Rows.Item(CNT).Item("DR_yakka")) * Val(yrTAB.Rows.Item(CNT).Item("ST_number"))
                            ObjDGV.Item(9, zzcol).Value = Format(wstok(1), "#########")
                            TOTstok(4) += 1
                        Else
                            ' Non-generic rows, and every row when both flags are off, show zero
                            ' in the after columns and add nothing to their totals.
                            wstok(2) = 0
                            ObjDGV.Item(8, zzcol).Value = Format(wstok(2), "#########.0")
                            wstok(3) = 0
                            ObjDGV.Item(9, zzcol).Value = Format(wstok(3), "#########")
                        End If
                        '登録日
                        ObjDGV.Item(10, zzcol).Value = Format(CType(yrTAB.Rows.Item(CNT).Item("DR_registration"), Date), "yyyy年 MM月 dd日")
                        '最終更新日
                        ObjDGV.Item(11, zzcol).Value = Format(CType(yrTAB.Rows.Item(CNT).Item("ST_date"), Date), "yyyy年 MM月 dd日")

                        ' Each filled row starts with its mark box ticked.
                        ObjDGV.Item(12, zzcol).Value = True

                        ' Totals accumulate only in modes 1, 3 and 4, matching the totals row
                        ' written after the loop.
                        TOTstok(0) += wstok(0)
                        TOTstok(1) += wstok(1)
                        TOTstok(2) += wstok(2)
                        TOTstok(3) += wstok(3)

                    Case 2
                        ObjDGV.Item(8, zzcol).Value = True
                End Select


                zzcol += 1
                Icnt += 1

                ' Progress is the share of table rows processed, for example 25 of 100 moves Left
                ' to -0.75 of the base width; DoEvents lets the form repaint during the loop.
                progressF.indicateP.Left = -progressF.baseP.Width + ((progressF.baseP.Width * Icnt) / totCNT)
                System.Windows.Forms.Application.DoEvents()
                ' Stops once zzcol reaches the budget, so capped data fills exactly SHdataMax
                ' rows, or Insuu rows in mode 2.
                If Insuu - 1 < zzcol Then
                    Exit For
                End If
            Next CNT


            ' zzcol now points at the reserved row after the data, which receives the generic
            ' count, the "合計" label and the four totals.
            If Iflug <> 2 Then
                If (Bpayment Or Btyou_VD) Then ObjDGV.Item(1, zzcol).Value = "後発医薬品数　" & Format(TOTstok(4), "########") & " 種類"
                ObjDGV.Item(5, zzcol).Value = "合計"
                ObjDGV.Item(6, zzcol).Value = Format(TOTstok(0), "########")
                ObjDGV.Item(7, zzcol).Value = Format(TOTstok(1), "########")
                ObjDGV.Item(8, zzcol).Value = Format(TOTstok(2), "########")
                ObjDGV.Item(9, zzcol).Value = Format(TOTstok(3), "########")
            End If


            ' The progress form is closed before colouring, which does not report progress.
            If FormLoad("progressF") Then progressF.Close()

            Select Case Iflug
                Case 3

                    ' Only data rows are checked, because the loop ends before the totals row at
                    ' zzcol.
                    For i = 0 To zzcol - 1
                        ' Rows with a proper quantity of zero, or with stock above it, keep their
                        ' default colour.
                        If Val(ObjDGV.Item(5, i).Value) <> 0 AndAlso Val(ObjDGV.Item(6, i).Value) <= Val(ObjDGV.Item(5, i).Value) Then
                            ' Stock as a percentage of the proper quantity, stored as a Short and
                            ' so rounded, for example stock 2 against 3 gives 66.67, stored as 67.
                            ZZRtioTBL_yakk = Val(ObjDGV.Item(6, i).Value) / Val(ObjDGV.Item(5, i).Value) * 100
                            ' Bands are checked from high to low: above SHretioColor(1) up to (2)
                            ' turns light cyan, above (0) up to (1) turns yellow, and at or below
                            ' (0) turns red; ratios above (2) stay uncoloured.
                            If ZZRtioTBL_yakk > SHretioColor(1) And ZZRtioTBL_yakk <= SHretioColor(2) Then
                                ObjDGV.Item(1, i).Style.BackColor = ColorTranslator.FromOle(RGB(128, 255, 255))
                                ObjDGV.Item(6, i).Style.BackColor = ColorTranslator.FromOle(RGB(128, 255, 255))
                            ElseIf ZZRtioTBL_yakk > SHretioColor(0) And ZZRtioTBL_yakk <= SHretioColor(1) Then
                                ObjDGV.Item(1, i).Style.BackColor = ColorTranslator.FromOle(RGB(255, 255, 0))
                                ObjDGV.Item(6, i).Style.BackColor = ColorTranslator.FromOle(RGB(255, 255, 0))
                            ElseIf ZZRtioTBL_yakk <= SHretioColor(0) Then
                                ObjDGV.Item(1, i).Style.BackColor = ColorTranslator.FromOle(RGB(255, 0, 0))
                                ObjDGV.Item(6, i).Style.BackColor = ColorTranslator.FromOle(RGB(255, 0, 0))
                            End If
                        End If

                    Next i
                Case 4
                    ' The cut-offs are counted back from the current time: six months, one year
                    ' and two years.
                    datLast6 = DateAdd(DateInterval.Month, -6, Now)
                    datLast1y = DateAdd(DateInterval.Year, -1, Now)
                    datLast2y = DateAdd(DateInterval.Year, -2, Now)

                    For i = 0 To zzcol - 1
                        Dim YYYMMDD As Date
                        ' The date is read from the table again rather than from the grid, because
                        ' column 11 holds formatted text.
                        YYYMMDD = CType(yrTAB.Rows.Item(i).Item("ST_date"), Date)
                        ' Last update older than six months but within a year gives light cyan,
                        ' one to two years gives yellow, and two years or more gives red; anything
                        ' newer than six months stays uncoloured.
                        If YYYMMDD > datLast1y And YYYMMDD <= datLast6 Then
                            ObjDGV.Item(1, i).Style.BackColor = ColorTranslator.FromOle(RGB(128, 255, 255))
                            ObjDGV.Item(8, i).Style.BackColor = ColorTranslator.FromOle(RGB(128, 255, 255))
                        ElseIf YYYMMDD > datLast2y And YYYMMDD <= datLast1y Then
                            ObjDGV.Item(1, i).Style.BackColor = ColorTranslator.FromOle(RGB(255, 255, 0))
                            ObjDGV.Item(8, i).Style.BackColor = ColorTranslator.FromOle(RGB(255, 255, 0))
                        ElseIf YYYMMDD <= datLast2y Then
                            ObjDGV.Item(1, i).Style.BackColor = ColorTranslator.FromOle(RGB(255, 0, 0))
                            ObjDGV.Item(8, i).Style.BackColor = ColorTranslator.FromOle(RGB(255, 0, 0))
                        End If
                    Next i


            End Select
        End If
        ' The grid is shown even when yrTAB is empty, in which case no rows are filled and no
        ' totals are written.
        withDGV.Visible = True
        withDGV = Nothing
    End Sub

End Module
