' Lays out and fills a DataGridView of item rows: FG_mainTitleShowIndi rebuilds the columns,
' sizing each as a percentage of the grid's width and setting headers by Bflug and Iflug, and
' FG_mainShowIndi then writes IdispSuu rows from the shared Sdispose array into those columns. The
' two must be called in that order with the same Bflug and Iflug, because the fill step addresses
' columns by fixed index and sets only RowCount, never ColumnCount. Besides copying fields, the
' fill step derives a rounded line total, a tax from SItax and the state of mainF.FormInstance, a
' drug-price amount and, for Iflug 2 or 3 without Bflug, a colour-banded discount rate. It also
' writes a computed amount back into Sdispose when the stored one is below 1, so showing the rows
' changes the shared array.
Imports ADOX
Partial Module IndicateB
    Public Sub FG_mainTitleShowIndi(ByVal ObjF As Form, ByVal ObjDGV As DataGridView, _
                  ByVal Iflug As Short, ByVal Bflug As Boolean)
        Dim BaseGrp As Graphics
        Dim firstX As Single, firstY As Single
        Dim v1 As Single

        ' Only the grid is checked for Nothing; ObjF is used right after and must be a live form.
        If ObjDGV Is Nothing Then Exit Sub '2014/09/03
        ' Reads the form's DPI and disposes the Graphics at once, so no drawing handle outlives
        ' this call; 1440 / DpiX is twips per pixel, e.g. 15 at 96 DPI.
        BaseGrp = ObjF.CreateGraphics()
        firstX = 1440 / BaseGrp.DpiX
        firstY = 1440 / BaseGrp.DpiY
        BaseGrp.Dispose()

        With ObjDGV
            ClearDGVIndi(ObjDGV)
            ' The grid stays hidden from here until the end of the With block, so clearing,
            ' restyling and resizing are not shown half done.
            .Visible = False

            ' v1 scales both fonts and is passed on as well; at 1 the fonts are CInt(9 * 1) = 9
            ' points.
            v1 = 1
            ColCellStyleDGVIndi(ObjDGV, 30, New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * v1), FontStyle.Regular), _
                                20, New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * v1), FontStyle.Regular), v1)

            FixDGVIndi(ObjDGV)
            .RowHeadersVisible = False

            If Bflug = True Then
                ' Layout with Bflug set: 23 columns whose percentages add up to 97% of the grid
                ' width. CInt rounds half to even, so on a 925-pixel grid a 2% column gets
                ' CInt(18.5) = 18 pixels, not 19.
                .ColumnCount = 23
                .RowCount = 1

                .Columns(0).Width = CInt(.Width * 2 / 100) '2014/09/04
                .Columns(1).Width = CInt(.Width * 2 / 100) '2014/09/04
                .Columns(2).Width = CInt(.Width * 4 / 100) '2014/09/04(5% > 4%)
                .Columns(3).Width = CInt(.Width * 12 / 100) '2014/09/04(25% > 12%)
                .Columns(4).Width = CInt(.Width * 5 / 100) '2014/09/04(8% > 5%)
                .Columns(5).Width = CInt(.Width * 5 / 100)
                .Columns(6).Width = CInt(.Width * 2 / 100) '2014/09/04
                .Columns(7).Width = CInt(.Width * 3 / 100) '2014/09/04
                .Columns(8).Width = CInt(.Width * 2 / 100) '2014/09/04
                .Columns(9).Width = CInt(.Width * 5 / 100)
                .Columns(10).Width = CInt(.Width * 5 / 100)
                .Columns(11).Width = CInt(.Width * 3 / 100) '2014/09/04(4% > 3%)
                .Columns(12).Width = CInt(.Width * 4 / 100) '2014/09/04(5% > 4%)
                .Columns(13).Width = CInt(.Width * 8 / 100) '2014/09/04(12% > 8%)
                .Columns(14).Width = CInt(.Width * 6 / 100) '2014/09/04(7% > 6%)
                .Columns(15).Width = CInt(.Width * 6 / 100) '2014/09/04(7% > 6%)
                .Columns(16).Width = CInt(.Width * 4 / 100) '2014/09/04(5% > 4%)
                .Columns(17).Width = CInt(.Width * 3 / 100) '2014/09/04(4% > 3%)
                .Columns(18).Width = CInt(.Width * 4 / 100) '2014/09/04(5% > 4%)
                .Columns(19).Width = CInt(.Width * 3 / 100)
                .Columns(20).Width = CInt(.Width * 3 / 100)
                .Columns(21).Width = CInt(.Width * 3 / 100)
                .Columns(22).Width = CInt(.Width * 3 / 100)

                .Columns(0).HeaderText = "No"
                .Columns(1).HeaderText = "D"
                .Columns(2).HeaderText = "医ID"
                .Columns(3).HeaderText = "医薬品名"
                .Columns(4).HeaderText = "剤型"
                .Columns(5).HeaderText = "薬価"
                .Columns(6).HeaderText = "単位"
                .Columns(7).HeaderText = "D"
                .Columns(8).HeaderText = "パID"
                .Columns(9).HeaderText = "JAN"
                .Columns(10).HeaderText = "形態"
                .Columns(11).HeaderText = "単数"
                .Columns(12).HeaderText = "梱数"
                .Columns(13).HeaderText = "販売会社"
                .Columns(14).HeaderText = "Lot"
                .Columns(15).HeaderText = "使用期限"
                .Columns(16).HeaderText = "価格"
                ' Column 17's header depends on Iflug; for any value other than 1, 2 or 3 the
                ' header is left untouched.
                Select Case Iflug
                    Case 1
                        .Columns(17).HeaderText = "注数"
                    Case 2
                        .Columns(17).HeaderText = "入数"
                    Case 3 '2015/02/02
                        .Columns(17).HeaderText = "出数"
                End Select
                .Columns(18).HeaderText = "計"
                .Columns(19).HeaderText = "税額"
                .Columns(20).HeaderText = "金額"
                .Columns(21).HeaderText = "薬価額"
                .Columns(22).HeaderText = "適正在庫"
            Else
                ' Without Bflug, only Iflug 1, 2 or 3 build a layout; any other value leaves
                ' ColumnCount and RowCount as they were after ClearDGVIndi and FixDGVIndi.
                Select Case Iflug
                    Case 1
                        ' Thirteen columns that add up to 93% of the width; FG_mainShowIndi's
                        ' Iflug 1 branch fills exactly indexes 0 to 12.
                        .ColumnCount = 13
                        .RowCount = 1

                        .Columns(0).Width = CInt(.Width * 3 / 100)
                        .Columns(1).Width = CInt(.Width * 20 / 100)
                        .Columns(2).Width = CInt(.Width * 5 / 100)
                        .Columns(3).Width = CInt(.Width * 5 / 100)
                        .Columns(4).Width = CInt(.Width * 6 / 100)
                        .Columns(5).Width = CInt(.Width * 11 / 100)
                        .Columns(6).Width = CInt(.Width * 6 / 100)
                        .Columns(7).Width = CInt(.Width * 5 / 100)
                        .Columns(8).Width = CInt(.Width * 5 / 100)
                        .Columns(9).Width = CInt(.Width * 12 / 100)
                        .Columns(10).Width = CInt(.Width * 5 / 100)
                        .Columns(11).Width = CInt(.Width * 5 / 100)
                        .Columns(12).Width = CInt(.Width * 5 / 100)

                        .Columns(0).HeaderText = "No"
                        .Columns(1).HeaderText = "医薬品名"
                        .Columns(2).HeaderText = "剤型"
                        .Columns(3).HeaderText = "薬価"
                        .Columns(4).HeaderText = "単位"
                        .Columns(5).HeaderText = "JAN"
                        .Columns(6).HeaderText = "形態"
                        .Columns(7).HeaderText = "単数"
                        .Columns(8).HeaderText = "梱数"
                        .Columns(9).HeaderText = "販売会社"
                        .Columns(10).HeaderText = "数量"
                        .Columns(11).HeaderText = "在庫"
                        .Columns(12).HeaderText = "適正数"
                    Case 2, 3 '2015/02/02
                        ' Seventeen columns with half-percent steps adding up to 97%; e.g. on a
                        ' 1000-pixel grid the 4.5% columns are 45 pixels wide. Iflug 2 and 3 share
                        ' this layout and differ only in which columns FG_mainShowIndi makes
                        ' editable.
                        .ColumnCount = 17
                        .RowCount = 1

                        .Columns(0).Width = CInt(.Width * 2 / 100) ' (3% > 2%)
                        .Columns(1).Width = CInt(.Width * 17 / 100) ' (20% > 17%)
                        .Columns(2).Width = CInt(.Width * 4.5 / 100) ' (5% > 4.5%)
                        .Columns(3).Width = CInt(.Width * 4.5 / 100)
                        .Columns(4).Width = CInt(.Width * 4.5 / 100)
                        .Columns(5).Width = CInt(.Width * 4.5 / 100) ' (5% > 4.5%)
                        .Columns(6).Width = CInt(.Width * 4 / 100) ' (5% > 4%)
                        .Columns(7).Width = CInt(.Width * 9 / 100) ' (12% > 9%)
                        .Columns(8).Width = CInt(.Width * 8.5 / 100) ' (12% > 8.5%)
                        .Columns(9).Width = CInt(.Width * 5.5 / 100) ' (7% > 5.5%)
                        .Columns(10).Width = CInt(.Width * 5 / 100) ' (7% > 5%)
                        .Columns(11).Width = CInt(.Width * 4 / 100) ' (5% > 4%)
                        .Columns(12).Width = CInt(.Width * 5 / 100)
                        .Columns(13).Width = CInt(.Width * 5 / 100)
                        .Columns(14).Width = CInt(.Width * 5 / 100)
                        .Columns(15).Width = CInt(.Width * 5 / 100)
                        .Columns(16).Width = CInt(.Width * 4 / 100) ' (5% > 4%)

                        .Columns(0).HeaderText = "No"
                        .Columns(1).HeaderText = "医薬品名"
                        .Columns(2).HeaderText = "剤型"
                        .Columns(3).HeaderText = "薬価"
                        .Columns(4).HeaderText = "単位"
                        .Columns(5).HeaderText = "形態"
                        .Columns(6).HeaderText = "梱数"
                        .Columns(7).HeaderText = "販売会社"
                        .Columns(8).HeaderText = "Lot"
                        .Columns(9).HeaderText = "使用期限"
                        .Columns(10).HeaderText = "単価"
                        .Columns(11).HeaderText = "数量"
                        .Columns(12).HeaderText = "計"
                        .Columns(13).HeaderText = "税額"
                        .Columns(14).HeaderText = "金額"
                        .Columns(15).HeaderText = "薬価額"
                        .Columns(16).HeaderText = "割引率"
                End Select
            End If
            .Visible = True
        End With
        Exit Sub
    End Sub
    ''' <summary>
    ''' Fills rows 0 to IdispSuu - 1 of a grid already laid out by FG_mainTitleShowIndi with the
    ''' same Bflug and Iflug. Iflug2 picks the first row written: 1 rewrites only the last row, 2 or
    ''' any other value rewrites all of them, since iI4 then stays at its default of 0.
    ''' </summary>
    Public Sub FG_mainShowIndi(ByVal ObjF As Form, ByVal ObjDGV As DataGridView, _
                                ByVal Iflug As Short, ByVal Iflug2 As Short, ByVal Bflug As Boolean) '2019/10/27
        '■メイン表示

        '------------------------------------------------------------------------------ 
        Dim iI0 As Integer, iI1 As Integer, iI2 As Integer
        Dim v1 As Single
        Dim v2(3) As Double
        Dim iI4 As Integer '2019/10/27
        If ObjDGV Is Nothing Then Exit Sub '2014/09/03
        '------------------------------------------------------------------------------ 
        Select Case Iflug2 '2019/10/27
            Case 1
                ' Iflug2 = 1 expects IdispSuu to be at least 1, since the loops then start at
                ' index IdispSuu - 1.
                iI4 = IdispSuu - 1
            Case 2
                iI4 = 0
        End Select
        With ObjDGV
            .Visible = False

            v1 = 1
            ColCellStyleDGVIndi(ObjDGV, 30, New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * v1), FontStyle.Regular), _
                                20, New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * v1), FontStyle.Regular), v1)

            ' RowCount is set on every call, even when only the last row is refilled, so rows
            ' above iI4 keep the values from earlier calls.
            .RowCount = IdispSuu
            'ⅰ)
            If Bflug = True Then
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(16).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(17).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(18).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight '2015/02/04
                .Columns(19).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(20).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(21).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight '2015/02/04
                .Columns(22).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight '2018/01/16

                ' Sdispose is indexed as (field, row); the field numbers used here do not follow
                ' column order, e.g. column 13 reads field 13 but column 10 reads field 14.
                For iI1 = iI4 To IdispSuu - 1
                    ' The row number is stored as text in this branch but as a Long in the other
                    ' two, which changes how the column sorts.
                    ObjDGV(0, iI1).Value = CStr(iI1 + 1)      'No
                    ObjDGV(1, iI1).Value = Sdispose(0, iI1)   'D
                    ObjDGV(2, iI1).Value = Sdispose(1, iI1)   '医ID
                    ObjDGV(3, iI1).Value = Sdispose(2, iI1)  '医薬品名
                    ObjDGV(4, iI1).Value = InvZaigataFunc(Sdispose(8, iI1), "")  '剤型
                    ' Val reads the leading number of the text and gives 0 for empty or
                    ' non-numeric text, so a blank price shows as 0 instead of raising an error.
                    ObjDGV(5, iI1).Value = CSng(Val(Sdispose(6, iI1)))          '薬価
                    ObjDGV(6, iI1).Value = InvTaniFunc(Sdispose(5, iI1))    '単位
                    ObjDGV(7, iI1).Value = Sdispose(10, iI1)  'D
                    ObjDGV(8, iI1).Value = Sdispose(11, iI1)  'パID
                    ObjDGV(9, iI1).Value = Sdispose(12, iI1)  'JAN
                    ObjDGV(10, iI1).Value = Sdispose(14, iI1)  '形態
                    ObjDGV(11, iI1).Value = Sdispose(15, iI1)  '単数
                    ObjDGV(12, iI1).Value = Sdispose(16, iI1)  '梱数
                    ObjDGV(13, iI1).Value = Sdispose(13, iI1) '販売会社
                    ObjDGV(14, iI1).Value = Sdispose(18, iI1)  'Lot
                    ObjDGV(15, iI1).Value = Sdispose(19, iI1)  '使用期限
                    ObjDGV(16, iI1).Value = CSng(Val(Sdispose(20, iI1)))  '価格
                    ObjDGV(17, iI1).Value = CSng(Val(Sdispose(21, iI1))) '入出数
                    ' Line total is unit price times quantity, rounded half up by Int(x + 0.5):
                    ' 12.5 × 3 = 37.5 gives 38, 12.3 × 4 = 49.2 gives 49.
                    v2(0) = Int(Val(Sdispose(20, iI1)) * Val(Sdispose(21, iI1)) + 0.5)
                    ObjDGV(18, iI1).Value = v2(0)   '計 '2016/04/25
                    ' VB's And does not short-circuit, so mainF.FormInstance.mainDiviCO is read
                    ' and converted on every row even when Iflug is not 3; tax is forced to 0 only
                    ' when all three conditions hold.
                    If Iflug = 3 And SHtaxFlug = 2 And CShort(Val(mainF.FormInstance.mainDiviCO.Text)) = 2 Then
                        v2(1) = 0 '2014/09/04
                    Else
                        If mainF.FormInstance.taxCB.Checked = True Then
                            ' Tax is the total times SItax, rounded half up; e.g. with SItax 0.1 a
                            ' total of 1235 gives Int(123.5 + 0.5) = 124.
                            v2(1) = Int(v2(0) * SItax + 0.5)
                        Else
                            v2(1) = 0 '2014/09/05
                        End If
                    End If
                    ObjDGV(19, iI1).Value = v2(1)   '税額 '2016/04/25
                    ' A stored amount that reads below 1 (empty, zero, negative or non-numeric) is
                    ' replaced by total plus tax and written back into Sdispose, e.g. 1235 + 124
                    ' becomes "1359"; later calls then keep that figure even if the tax checkbox
                    ' changes.
                    If Val(Sdispose(22, iI1)) < 1 Then '2015/01/14
                        Sdispose(22, iI1) = CStr(v2(0) + v2(1)) '2015/01/14
                    End If
                    ObjDGV(20, iI1).Value = CSng(Val(Sdispose(22, iI1)))   '2015/01/14
                    ' When field 17 reads 1, the drug-price amount also multiplies by field 16,
                    ' the value shown as 梱数; e.g. 10.5 × 20 × 3 = 630 versus 10.5 × 3 = 31.5
                    ' otherwise.
                    If CShort(Val(Sdispose(17, iI1))) = 1 Then '先発品  2015/09/18
                        v2(2) = CDbl(Val(Sdispose(6, iI1))) * Val(Sdispose(16, iI1)) * Val(Sdispose(21, iI1))
                    Else
                        v2(2) = CDbl(Val(Sdispose(6, iI1))) * Val(Sdispose(21, iI1))
                    End If
                    ObjDGV(21, iI1).Value = v2(2)   '薬価額 '2016/04/25
                    ObjDGV(22, iI1).Value = CSng(Val(Sdispose(9, iI1)))   '適正在庫 '2018/01/16
                Next iI1
            Else
                Select Case Iflug
                    Case 1
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                        ' In this layout only column 10, filled from field 21, is editable; all
                        ' other columns are set read-only.
                        For iI1 = 0 To .ColumnCount - 1
                            Select Case iI1
                                Case 10
                                    .Columns(iI1).ReadOnly = False '在庫
                                Case Else
                                    .Columns(iI1).ReadOnly = True
                            End Select
                        Next
                        For iI1 = iI4 To IdispSuu - 1
                            ObjDGV(0, iI1).Value = CLng(iI1 + 1)      'No
                            ObjDGV(1, iI1).Value = Sdispose(2, iI1)  '医薬品名
                            ObjDGV(2, iI1).Value = InvZaigataFunc(Sdispose(8, iI1), "")  '剤型
                            ' Format to one decimal and back to Single rounds the price for
                            ' display, e.g. 12.34 becomes "12.3" and then 12.3.
                            ObjDGV(3, iI1).Value = CSng(Format(Val(Sdispose(6, iI1)), "########.0"))          '薬価
                            ObjDGV(4, iI1).Value = InvTaniFunc(Sdispose(5, iI1))    '単位
                            ObjDGV(5, iI1).Value = Sdispose(12, iI1)  'JAN
                            ObjDGV(6, iI1).Value = Sdispose(14, iI1)  '形態
                            ObjDGV(7, iI1).Value = Sdispose(15, iI1)  '単数
                            ObjDGV(8, iI1).Value = Sdispose(16, iI1)  '梱数
                            ObjDGV(9, iI1).Value = Sdispose(13, iI1) '販売会社
                            ObjDGV(10, iI1).Value = CSng(Val(Sdispose(21, iI1))) '在庫
                            ObjDGV(11, iI1).Value = CSng(Val(Sdispose(23, iI1))) '適正数
                            ObjDGV(12, iI1).Value = CSng(Val(Sdispose(9, iI1))) '適正在庫
                        Next iI1
                    Case 3, 2 '出庫  2015/02/02
                        .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Columns(16).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        ' Iflug 2 makes Lot, expiry, unit price and quantity (columns 8 to 11)
                        ' editable; Iflug 3 leaves only the quantity column 11 editable.
                        If Iflug = 2 Then
                            For iI1 = 0 To .ColumnCount - 1
                                Select Case iI1
                                    Case 8, 9, 10, 11
                                        .Columns(iI1).ReadOnly = False '在庫
                                    Case Else
                                        .Columns(iI1).ReadOnly = True
                                End Select
                            Next
                        Else
                            For iI1 = 0 To .ColumnCount - 1
                                Select Case iI1
                                    Case 11
                                        .Columns(iI1).ReadOnly = False '在庫
                                    Case Else
                                        .Columns(iI1).ReadOnly = True
                                End Select
                            Next
                        End If
                        For iI1 = iI4 To IdispSuu - 1
                            ObjDGV(0, iI1).Value = CLng(iI1 + 1)      'No
                            ObjDGV(1, iI1).Value = Sdispose(2, iI1)  '医薬品名
                            ObjDGV(2, iI1).Value = InvZaigataFunc(Sdispose(8, iI1), "")  '剤型
                            ObjDGV(3, iI1).Value = CSng(Format(Val(Sdispose(6, iI1)), "########.0"))          '薬価
                            ObjDGV(4, iI1).Value = InvTaniFunc(Sdispose(5, iI1))    '単位
                            ObjDGV(5, iI1).Value = Sdispose(14, iI1)  '形態
                            ObjDGV(6, iI1).Value = Sdispose(16, iI1)  '梱数
                            ObjDGV(7, iI1).Value = Sdispose(13, iI1) '販売会社
                            ObjDGV(8, iI1).Value = Sdispose(18, iI1)  'Lot
                            ObjDGV(9, iI1).Value = Sdispose(19, iI1)  '使用期限
                            ObjDGV(10, iI1).Value = CSng(Val(Sdispose(20, iI1))) '入出単価
                            ObjDGV(11, iI1).Value = CSng(Val(Sdispose(21, iI1))) '入出数
                            v2(0) = Int(Val(Sdispose(20, iI1)) * Val(Sdispose(21, iI1)) + 0.5)
                            ObjDGV(12, iI1).Value = v2(0)  '計
                            If Iflug = 3 And SHtaxFlug = 2 And CShort(Val(mainF.FormInstance.mainDiviCO.Text)) = 2 Then
                                v2(1) = 0 '2014/09/04
                            Else
                                If mainF.FormInstance.taxCB.Checked = True Then
                                    v2(1) = Int(v2(0) * SItax + 0.5)
                                Else
                                    v2(1) = 0 '2014/09/05
                                End If
                            End If
                            ObjDGV(13, iI1).Value = v2(1)   '税額
                            ' Same write-back as in the Bflug branch: an amount below 1 in
                            ' Sdispose is replaced by total plus tax and kept for later calls.
                            If Val(Sdispose(22, iI1)) < 1 Then
                                Sdispose(22, iI1) = CStr(v2(0) + v2(1))
                            End If
                            ObjDGV(14, iI1).Value = CSng(Val(Sdispose(22, iI1))) '金額

                            If CShort(Val(Sdispose(17, iI1))) = 1 Then
                                v2(2) = CDbl(Val(Sdispose(6, iI1))) * Val(Sdispose(16, iI1)) * Val(Sdispose(21, iI1))
                            Else
                                v2(2) = CDbl(Val(Sdispose(6, iI1))) * Val(Sdispose(21, iI1))
                            End If
                            ObjDGV(15, iI1).Value = v2(2) '薬価額
                            ' Discount rate is the percentage by which the amount falls short of
                            ' the drug-price amount, e.g. (630 - 567) / 630 × 100 = 10. A zero
                            ' drug-price amount gives a rate of 0 rather than dividing by zero,
                            ' and an amount above the drug-price amount gives a negative rate.
                            If v2(2) <> 0 Then
                                v2(3) = (v2(2) - Val(Sdispose(22, iI1))) / v2(2) * 100
                            Else
                                v2(3) = 0
                            End If
                            ' The cell shows the rate rounded to two decimals, but the colour
                            ' bands below test the unrounded v2(3), so 4.996 displays as 5.00 yet
                            ' is banded as 4.996.
                            ObjDGV(16, iI1).Value = CSng(Format(v2(3), "##0.00")) '割引率
                            ' Bands: up to SIdiscountColor(0) red, then orange, yellow,
                            ' yellow-green and light cyan up to SIdiscountColor(4); the thresholds
                            ' must ascend for the bands to hold. Above SIdiscountColor(4) the
                            ' cell's own back colour is cleared, so it shows the default.
                            If v2(3) <= SIdiscountColor(0) Then '2019/01/24
                                ObjDGV(16, iI1).Style.BackColor = Color.FromArgb(255, 255, 0, 0)
                            ElseIf v2(3) > SIdiscountColor(0) And v2(3) <= SIdiscountColor(1) Then
                                ObjDGV(16, iI1).Style.BackColor = Color.FromArgb(255, 255, 128, 0)
                            ElseIf v2(3) > SIdiscountColor(1) And v2(3) <= SIdiscountColor(2) Then
                                ObjDGV(16, iI1).Style.BackColor = Color.FromArgb(255, 255, 255, 0)
                            ElseIf v2(3) > SIdiscountColor(2) And v2(3) <= SIdiscountColor(3) Then
                                ObjDGV(16, iI1).Style.BackColor = Color.FromArgb(255, 128, 255, 0)
                            ElseIf v2(3) > SIdiscountColor(3) And v2(3) <= SIdiscountColor(4) Then
                                ObjDGV(16, iI1).Style.BackColor = Color.FromArgb(255, 128, 255, 255)
                            Else
                                ObjDGV(16, iI1).Style.BackColor = Color.Empty
                            End If
                        Next iI1
                End Select
            End If '2016/04/25
            ' The grid is shown again only after every row has been written and every cell style
            ' set.
            .Visible = True
        End With
    End Sub
End Module
