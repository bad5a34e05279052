' Lays out and fills a record-list DataGridView, and fills a ComboBox with rows from the others
' table. FG_RecordTitleShowIndi has to run before FG_RecordShowIndi, because it creates the
' columns that the fill step writes to by fixed index. Both calls must get the same Bflug: True
' means the 27-column detailed layout and False the 18-column compact one. Iflug 1, 2 or 3 picks
' the order, arrival or shipping wording in the headers, and in the compact layout it also decides
' which columns can be edited. OtherComboSetIndi builds an Access-style SQL query with at most one
' positional parameter, then formats each returned row as a combo item.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module IndicateB

#Region "データグリッドビュー初期設定処理"
    '機能:ViewG_Recordの初期設定

    Public Sub FG_RecordTitleShowIndi(ByVal ObjF As System.Windows.Forms.Form, ByVal ObjDGV As System.Windows.Forms.DataGridView, ByRef Iflug As Short, ByRef Bflug As Boolean)

        ' Builds the empty grid: it clears the grid, applies fonts and styles, then creates the
        ' columns with their widths and headers. The graphics object is only used to read the
        ' form's screen DPI.
        Dim gr As System.Drawing.Graphics
        Dim lRateX As Single
        Dim lRateY As Single
        Dim fGRX As Single

        '解像度取得
        If TypeOf ObjDGV Is System.Windows.Forms.DataGridView = False Then Exit Sub

        ' 1440 divided by DPI gives twips per pixel, so 96 DPI gives 15. The Graphics object is
        ' disposed right after the read so its handle is not held.
        gr = ObjF.CreateGraphics()
        lRateX = 1440 / gr.DpiX
        lRateY = 1440 / gr.DpiY
        gr.Dispose()
        With ObjDGV
            Call ClearDGVIndi(ObjDGV) 'とにかく全クリア
            .RowHeadersVisible = False 'データグリッドビューのヘッダ消去
            ' The grid stays hidden during the many column changes so it does not redraw after
            ' each one; it is shown again at the end of the With block.
            .Visible = False

            'ここでサイズ調整
            fGRX = 1
            ' With fGRX fixed at 1, both fonts come out as CInt(9 * 1) = 9 point.
            Call ColCellStyleDGVIndi(ObjDGV, 30, New Font("ＭＳ Ｐゴシック", CInt(9 * fGRX), FontStyle.Regular), 20, New Font("ＭＳ Ｐゴシック", CInt(9 * fGRX), FontStyle.Regular), fGRX)
            Call FixDGVIndi(ObjDGV)
            .RowHeadersVisible = False
            ' The detailed layout adds the counterparty, JAN and internal ID columns.
            ' FG_RecordShowIndi indexes up to column 26 here and up to column 17 otherwise, so the
            ' two layouts must stay in step with it.
            If Bflug = True Then
                .ColumnCount = 27
                ' The dummy row is replaced when FG_RecordShowIndi sets RowCount to the real
                ' record count.
                .RowCount = 1 'ダミー行
                ' Widths are percentages of the whole control width and add up to 98 here. For
                ' example, a 1000-pixel grid gives column 4 CInt(1000 * 9 / 100) = 90 pixels.
                .Columns(0).Width = CInt(.Width * 2 / 100)
                .Columns(1).Width = CInt(.Width * 5 / 100)
                .Columns(2).Width = CInt(.Width * 8 / 100)
                .Columns(3).Width = CInt(.Width * 3 / 100)
                .Columns(4).Width = CInt(.Width * 9 / 100)
                .Columns(5).Width = CInt(.Width * 3 / 100)
                .Columns(6).Width = CInt(.Width * 3 / 100)
                .Columns(7).Width = CInt(.Width * 4 / 100)
                .Columns(8).Width = CInt(.Width * 2 / 100)
                .Columns(9).Width = CInt(.Width * 3 / 100)
                .Columns(10).Width = CInt(.Width * 3 / 100)
                .Columns(11).Width = CInt(.Width * 3 / 100)
                .Columns(12).Width = CInt(.Width * 8 / 100)
                .Columns(13).Width = CInt(.Width * 8 / 100)
                .Columns(14).Width = CInt(.Width * 8 / 100)
                .Columns(15).Width = CInt(.Width * 5 / 100)
                .Columns(16).Width = CInt(.Width * 3 / 100)
                .Columns(17).Width = CInt(.Width * 5 / 100)
                .Columns(18).Width = CInt(.Width * 3 / 100)
                .Columns(19).Width = CInt(.Width * 2 / 100)
                .Columns(20).Width = CInt(.Width * 2 / 100)
                .Columns(21).Width = CInt(.Width * 1 / 100)
                .Columns(22).Width = CInt(.Width * 1 / 100)
                .Columns(23).Width = CInt(.Width * 1 / 100)
                .Columns(24).Width = CInt(.Width * 1 / 100)
                .Columns(25).Width = CInt(.Width * 1 / 100)
                .Columns(26).Width = CInt(.Width * 1 / 100)
                .Columns(0).HeaderText = "No"
                ' Only Iflug 1 to 3 set this header; any other value leaves the text the column
                ' had when it was created. The same holds for every Select Case on Iflug below.
                Select Case Iflug
                    Case 1
                        .Columns(1).HeaderText = "注文日"
                    Case 2
                        .Columns(1).HeaderText = "入荷日"
                    Case 3
                        .Columns(1).HeaderText = "出荷日"
                End Select
                .Columns(2).HeaderText = "相手先"
                Select Case Iflug
                    Case 1
                        .Columns(3).HeaderText = "注区分"
                    Case 2
                        .Columns(3).HeaderText = "入区分"
                    Case 3
                        .Columns(3).HeaderText = "出区分"
                End Select
                .Columns(4).HeaderText = "医薬品名"
                .Columns(5).HeaderText = "剤型"
                .Columns(6).HeaderText = "単位"
                .Columns(7).HeaderText = "薬価"
                .Columns(8).HeaderText = "JAN"
                .Columns(9).HeaderText = "形態"
                .Columns(10).HeaderText = "単数"
                .Columns(11).HeaderText = "梱数"
                .Columns(12).HeaderText = "販売会社"
                .Columns(13).HeaderText = "Lot"
                .Columns(14).HeaderText = "使用期限"
                .Columns(15).HeaderText = "単価"
                .Columns(16).HeaderText = "数量"
                .Columns(17).HeaderText = "計"
                .Columns(18).HeaderText = "Min"
                .Columns(19).HeaderText = "在庫"
                ' Columns 20 and 21 get ID names that depend on the mode, while columns 22 to 26
                ' have fixed ID names.
                Select Case Iflug
                    Case 1
                        .Columns(20).HeaderText = "OR_ID"
                    Case 2
                        .Columns(20).HeaderText = "EN_ID"
                    Case 3
                        .Columns(20).HeaderText = "OU_ID"
                End Select
                Select Case Iflug
                    Case 1
                        .Columns(21).HeaderText = "ORD_ID"
                    Case 2
                        .Columns(21).HeaderText = "END_ID"
                    Case 3
                        .Columns(21).HeaderText = "OUD_ID"
                End Select
                .Columns(22).HeaderText = "OT_ID"
                .Columns(23).HeaderText = "DR_ID"
                .Columns(24).HeaderText = "PA_ID"
                .Columns(25).HeaderText = "ST_ID"
                .Columns(26).HeaderText = "SP_ID"
            Else
                ' In the compact layout the widths add up to 97 percent, and the ID columns are
                ' left out.
                .ColumnCount = 18
                .RowCount = 1 'ダミー行
                .Columns(0).Width = CInt(.Width * 3 / 100)
                .Columns(1).Width = CInt(.Width * 8 / 100)
                .Columns(2).Width = CInt(.Width * 3 / 100)
                .Columns(3).Width = CInt(.Width * 14 / 100)
                .Columns(4).Width = CInt(.Width * 5 / 100)
                .Columns(5).Width = CInt(.Width * 5 / 100)
                .Columns(6).Width = CInt(.Width * 5 / 100)
                .Columns(7).Width = CInt(.Width * 4 / 100)
                .Columns(8).Width = CInt(.Width * 3 / 100)
                .Columns(9).Width = CInt(.Width * 4 / 100)
                .Columns(10).Width = CInt(.Width * 8 / 100)
                .Columns(11).Width = CInt(.Width * 9 / 100)
                .Columns(12).Width = CInt(.Width * 6 / 100)
                .Columns(13).Width = CInt(.Width * 5 / 100)
                .Columns(14).Width = CInt(.Width * 3 / 100)
                .Columns(15).Width = CInt(.Width * 5 / 100)
                .Columns(16).Width = CInt(.Width * 3 / 100)
                .Columns(17).Width = CInt(.Width * 4 / 100)
                .Columns(0).HeaderText = "No"
                Select Case Iflug
                    Case 1
                        .Columns(1).HeaderText = "注文日"
                    Case 2
                        .Columns(1).HeaderText = "入荷日"
                    Case 3
                        .Columns(1).HeaderText = "出荷日"
                End Select
                .Columns(2).HeaderText = "区分"
                .Columns(3).HeaderText = "医薬品名"
                .Columns(4).HeaderText = "剤型"
                .Columns(5).HeaderText = "単位"
                .Columns(6).HeaderText = "薬価"
                .Columns(7).HeaderText = "形態"
                .Columns(8).HeaderText = "単数"
                .Columns(9).HeaderText = "梱数"
                .Columns(10).HeaderText = "販売会社"
                .Columns(11).HeaderText = "Lot"
                .Columns(12).HeaderText = "使用期限"
                .Columns(13).HeaderText = "単価"
                .Columns(14).HeaderText = "数量"
                .Columns(15).HeaderText = "計"
                .Columns(16).HeaderText = "Min"
                .Columns(17).HeaderText = "在庫"
            End If
            .Visible = True
        End With

    End Sub

#End Region
#Region "データグリッドViewの表示"
    '機能:レコード抽出結果の表示

    Public Sub FG_RecordShowIndi(ByVal ObjF As System.Windows.Forms.Form, ByVal ObjDGV As System.Windows.Forms.DataGridView, ByVal Irows As Integer, ByVal Iflug As Short, ByRef Bflug As Boolean)

        ' Writes up to Irows records from the Sdispose array into the grid, which must already be
        ' laid out by FG_RecordTitleShowIndi. Inn counts groups of rows and Sgchk holds the
        ' previous row's field 29 value, which is what drives the row colouring.
        Dim cnt As Integer
        Dim Inn As Integer = 0
        Dim knt As Integer 'も1つカウンタ
        Dim Sgchk As String = ""
        Dim fGRX As Single

        With ObjDGV
            ' Hiding the grid while every cell is written avoids a repaint for each assignment.
            .Visible = False
            'ここでサイズ調整
            fGRX = 1
            .RowHeadersVisible = False
            ' The row count is capped at 2000. Records past that are not shown, because the loops
            ' also run only up to the capped Irows.
            If Irows > 2000 Then Irows = 2000
            .RowCount = Irows
            ' Bflug must match the layout call; the detailed branch assigns up to column 25 and
            ' styles every column.
            If Bflug = True Then
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(16).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(17).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(18).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(19).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(20).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(21).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(22).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(23).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(24).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(25).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(26).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Sdispose is indexed as (field, record), and grid columns map to fields out of
                ' order: column 1 takes field 29, column 2 takes field 24, and so on.
                For cnt = 0 To Irows - 1
                    ObjDGV(0, cnt).Value = cnt + 1
                    ' Field 29 goes through CDate here, so it must be text that parses as a date,
                    ' or an exception escapes this method. The compact branch shows the same field
                    ' as stored.
                    ObjDGV(1, cnt).Value = DateJapan(CDate(Sdispose(29, cnt)), 0)
                    ObjDGV(2, cnt).Value = Sdispose(24, cnt)
                    ObjDGV(3, cnt).Value = InvDiviFunc(Sdispose(30, cnt), SHmode)
                    ObjDGV(4, cnt).Value = Sdispose(2, cnt)
                    ObjDGV(5, cnt).Value = InvZaigataFunc(Sdispose(8, cnt), "")
                    ObjDGV(6, cnt).Value = InvTaniFunc(Sdispose(5, cnt))
                    ' Val followed by CDbl stores a Double, so these columns sort as numbers. Val
                    ' reads leading digits and gives 0 for text that does not start with a number:
                    ' "12.5kg" becomes 12.5 and "abc" becomes 0.
                    ObjDGV(7, cnt).Value = CDbl(Val(Sdispose(6, cnt)))
                    ObjDGV(8, cnt).Value = Sdispose(12, cnt)
                    ObjDGV(9, cnt).Value = Sdispose(14, cnt)
                    ObjDGV(10, cnt).Value = CDbl(Val(Sdispose(15, cnt)))
                    ObjDGV(11, cnt).Value = CDbl(Val(Sdispose(16, cnt)))
                    ObjDGV(12, cnt).Value = Sdispose(13, cnt)
                    ObjDGV(13, cnt).Value = Sdispose(18, cnt)
                    ObjDGV(14, cnt).Value = Sdispose(19, cnt)
                    ObjDGV(15, cnt).Value = CDbl(Val(Sdispose(20, cnt)))
                    ObjDGV(16, cnt).Value = CDbl(Val(Sdispose(21, cnt)))
                    ObjDGV(17, cnt).Value = CDbl(Val(Sdispose(22, cnt)))
                    ObjDGV(18, cnt).Value = CDbl(Val(Sdispose(9, cnt)))
                    ObjDGV(19, cnt).Value = CDbl(Val(Sdispose(23, cnt)))
                    ObjDGV(20, cnt).Value = Sdispose(26, cnt)
                    ObjDGV(21, cnt).Value = Sdispose(27, cnt)
                    ObjDGV(22, cnt).Value = Sdispose(25, cnt)
                    ObjDGV(23, cnt).Value = Sdispose(1, cnt)
                    ObjDGV(24, cnt).Value = Sdispose(11, cnt)
                    ObjDGV(25, cnt).Value = Sdispose(28, cnt)
                    ' A new group starts whenever field 29 differs from the row before it.
                    ' Consecutive records with the same value therefore share one Inn and one
                    ' colour, while records with equal values that are not next to each other get
                    ' separate groups.
                    If Sgchk <> Sdispose(29, cnt) Then
                        Sgchk = Sdispose(29, cnt)
                        Inn = Inn + 1
                    End If
                    For knt = 0 To .ColumnCount - 1
                        ' The arguments are alpha, red, green, blue. Red alternates with Inn Mod 2
                        ' and blue cycles with Inn Mod 3. Inn = 1 gives (250, 255, 225), Inn = 2
                        ' gives (200, 255, 250), and Inn = 3 gives (250, 255, 200). The pattern
                        ' repeats every 6 groups, and neighbouring groups always differ in red.
                        ObjDGV(knt, cnt).Style.BackColor = Color.FromArgb(CInt(255), CInt(200 + 50 * (Inn Mod 2)), CInt(255), CInt(200 + 25 * (Inn Mod 3)))
                    Next
                Next
            Else
                .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Columns(13).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(14).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(15).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(16).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(17).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                ' The compact branch has no counterparty or ID columns, so fields 24 to 28 and 12
                ' are not shown.
                For cnt = 0 To Irows - 1
                    ObjDGV(0, cnt).Value = cnt + 1
                    ObjDGV(1, cnt).Value = Sdispose(29, cnt)
                    ObjDGV(2, cnt).Value = InvDiviFunc(Sdispose(30, cnt), SHmode)
                    ObjDGV(3, cnt).Value = Sdispose(2, cnt)
                    ObjDGV(4, cnt).Value = InvZaigataFunc(Sdispose(8, cnt), "")
                    ObjDGV(5, cnt).Value = InvTaniFunc(Sdispose(5, cnt))
                    ObjDGV(6, cnt).Value = CDbl(Val(Sdispose(6, cnt)))
                    ObjDGV(7, cnt).Value = Sdispose(14, cnt)
                    ObjDGV(8, cnt).Value = CDbl(Val(Sdispose(15, cnt)))
                    ObjDGV(9, cnt).Value = CDbl(Val(Sdispose(16, cnt)))
                    ObjDGV(10, cnt).Value = Sdispose(13, cnt)
                    ObjDGV(11, cnt).Value = Sdispose(18, cnt)
                    ObjDGV(12, cnt).Value = Sdispose(19, cnt)
                    ObjDGV(13, cnt).Value = CDbl(Val(Sdispose(20, cnt)))
                    ObjDGV(14, cnt).Value = CDbl(Val(Sdispose(21, cnt)))
                    ObjDGV(15, cnt).Value = CDbl(Val(Sdispose(22, cnt)))
                    ' Unlike the detailed layout, Min and stock are assigned as stored here rather
                    ' than through Val and CDbl.
                    ObjDGV(16, cnt).Value = Sdispose(9, cnt)
                    ObjDGV(17, cnt).Value = Sdispose(23, cnt)
                    If Sgchk <> Sdispose(29, cnt) Then
                        Sgchk = Sdispose(29, cnt)
                        Inn = Inn + 1
                    End If
                    For knt = 0 To .ColumnCount - 1
                        ObjDGV(knt, cnt).Style.BackColor = Color.FromArgb(CInt(255), CInt(200 + 50 * (Inn Mod 2)), CInt(255), CInt(200 + 25 * (Inn Mod 3)))
                    Next
                Next
                ' Read-only flags are set only in the compact layout. In mode 2, columns 11 to 14
                ' (Lot, expiry, unit price, quantity) can be edited; in every other mode only
                ' column 14 (quantity) can.
                If Iflug = 2 Then
                    For cnt = 0 To .ColumnCount - 1
                        Select Case cnt
                            Case 11, 12, 13, 14
                                .Columns(cnt).ReadOnly = False
                            Case Else
                                .Columns(cnt).ReadOnly = True
                        End Select
                    Next
                Else
                    For cnt = 0 To .ColumnCount - 1
                        Select Case cnt
                            Case 14
                                .Columns(cnt).ReadOnly = False
                            Case Else
                                .Columns(cnt).ReadOnly = True
                        End Select
                    Next
                End If
            End If
            ' The grid is shown again only after the values, colours and read-only flags are all
            ' set.
            .Visible = True
        End With

    End Sub
#End Region

#Region "Combo内容指定処理"
    '機能:Combo内容指定処理

    Public Sub OtherComboSetIndi(ByRef st_ocsiCON As OleDbConnection, ByVal objCO As System.Windows.Forms.ComboBox, ByVal Iflug As Short, ByVal Bflug As Boolean, ByVal Iflug2 As Short, ByVal Iflug3 As Short, Optional ByVal Sdata As String = "")

        ' Fills the combo from the others table. It takes an optional division filter (Iflug), an
        ' optional text search on one column (Iflug2), and a choice of contains or prefix match
        ' (Bflug), and it formats items according to Iflug3. Slot 0 holds the ORDER BY, slot 1 the
        ' division condition and slot 2 the search condition.
        Dim stSql(3) As String '"SELECT~FROM~WHERE~ORDER"
        Dim ocm_oCOM As OleDbCommand 'コマンド
        Dim odr_oDR As OleDbDataReader 'データリーダー
        Dim knt As Integer

        If TypeOf objCO Is System.Windows.Forms.ComboBox = False Then Exit Sub

        ' Every query is sorted by furigana, whatever filters are chosen.
        stSql(0) = " ORDER BY OT_furigana ASC" 'カナ昇順
        ' Iflug 0 adds no division filter. A value outside 0 to 4 leaves slot 1 as Nothing, which
        ' Len reports as 0, so that also means no filter.
        Select Case Iflug
            Case 0 '全表示
                stSql(1) = ""
            Case 1
                stSql(1) = " OT_division=1"
            Case 2
                stSql(1) = " OT_division=2"
            Case 3
                stSql(1) = " OT_division=3"
            Case 4
                stSql(1) = " OT_division=4"
        End Select
        ' Iflug2 1, or any value outside 1 to 5, adds no search. Otherwise Bflug True gives a
        ' contains match through instr, and False gives a prefix match whose length comes from
        ' Sdata. For example, Sdata "abc" with Iflug2 5 gives " left$(OT_name,3)=?".
        Select Case Iflug2
            Case 1
                stSql(2) = ""
            Case 2
                If Bflug = True Then
                    stSql(2) = " instr(OT_tel,?)>0"
                Else
                    knt = Len(Sdata)
                    stSql(2) = " left$(OT_tel," & CStr(knt) & ")=?"
                End If
            Case 3
                If Bflug = True Then
                    stSql(2) = " instr(OT_mail,?)>0"
                Else
                    knt = Len(Sdata)
                    stSql(2) = " left$(OT_mail," & CStr(knt) & ")=?"
                End If
            Case 4
                If Bflug = True Then
                    stSql(2) = " instr(OT_furigana,?)>0"
                Else
                    knt = Len(Sdata)
                    stSql(2) = " left$(OT_furigana," & CStr(knt) & ")=?"
                End If
            Case 5
                If Bflug = True Then
                    stSql(2) = " instr(OT_name,?)>0"
                Else
                    knt = Len(Sdata)
                    stSql(2) = " left$(OT_name," & CStr(knt) & ")=?"
                End If
        End Select
        ' The search condition comes before the division condition in the WHERE clause, so AND
        ' goes on the end of slot 2. Iflug 1 with Iflug2 5 and Bflug True gives "WHERE
        ' instr(OT_name,?)>0 AND OT_division=1 ORDER BY OT_furigana ASC".
        If Len(stSql(1)) > 0 And Len(stSql(2)) > 0 Then
            stSql(2) = stSql(2) & " AND"
        End If
        ocm_oCOM = New OleDbCommand
        odr_oDR = Nothing
        ocm_oCOM.Connection = st_ocsiCON
        ' OleDb parameters are positional and the name is ignored. Exactly one parameter is added,
        ' and only when slot 2 holds the single "?" placeholder, so the count matches. If
        ' substitutes an empty string when Sdata is Nothing.
        If Len(stSql(2)) > 0 Then
            ocm_oCOM.Parameters.AddWithValue("@Sdata", If(Sdata, ""))
        End If
        ' When neither condition is set, the query drops WHERE entirely, because a bare WHERE
        ' followed by ORDER BY would not parse.
        If Len(stSql(2) & stSql(1)) > 0 Then
            ocm_oCOM.CommandText = "SELECT DISTINCTROW OT_name,OT_tel,OT_address FROM others WHERE" & stSql(2) & stSql(1) & stSql(0)
        Else
            ocm_oCOM.CommandText = "SELECT DISTINCTROW OT_name,OT_tel,OT_address FROM others " & stSql(0)
        End If
        ' The combo is hidden and pending UI messages are processed before the query runs, so the
        ' screen is updated while the reader executes.
        objCO.Visible = False
        System.Windows.Forms.Application.DoEvents()
        ' Items are cleared before the query, so a failed query leaves an empty combo rather than
        ' stale entries.
        objCO.Items.Clear()
        Try
            ' The caller must pass a connection that is already open. A closed or broken
            ' connection raises here, and the Catch reports it in a message box.
            odr_oDR = ocm_oCOM.ExecuteReader

            objCO.BeginUpdate()
            ' Iflug3 1 shows the name only. Iflug3 2 pads the phone with six full-width spaces and
            ' cuts the result to 17 characters: a 10-character phone keeps all 16 characters,
            ' while a 14-character phone keeps 14 plus 3 spaces. Iflug3 3 takes at most 8 address
            ' characters plus six spaces, which is never over 20, so the name starts after 6 to 14
            ' characters. Any other value reads rows but adds nothing.
            Select Case Iflug3
                Case 1
                    Do While odr_oDR.Read
                        objCO.Items.Add(StrCheck(odr_oDR.Item("OT_name")))
                    Loop
                Case 2
                    Do While odr_oDR.Read
                        objCO.Items.Add(Microsoft.VisualBasic.Left(StrCheck(odr_oDR.Item("OT_tel")) & "　　　　　　", 17) & StrCheck(odr_oDR.Item("OT_name")))
                    Loop
                Case 3
                    Do While odr_oDR.Read
                        objCO.Items.Add(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Left(StrCheck(odr_oDR.Item("OT_address")), 8) & "　　　　　　", 20) & StrCheck(odr_oDR.Item("OT_name")))
                    Loop
            End Select
            objCO.EndUpdate()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        Finally
            ' Only the reader and the command are released here. The connection is not closed, so
            ' it stays with the caller for later queries.
            If Not odr_oDR Is Nothing AndAlso odr_oDR.IsClosed = False Then
                odr_oDR.Close()
            End If

            If Not ocm_oCOM Is Nothing Then
                ocm_oCOM.Dispose()
            End If
        End Try '例外処理終了
        ' The combo is shown again whether the query succeeded or failed.
        objCO.Visible = True
        System.Windows.Forms.Application.DoEvents()
    End Sub


#End Region

End Module
