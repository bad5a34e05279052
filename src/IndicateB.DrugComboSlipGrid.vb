' Looks up drug records into a combo box or a data reader, and lays out read-only slip grids from
' rows of the shared Sdispose array. DrugSQLSetIndi turns its flag codes into WHERE fragments held
' in slots of PGsqlwhere. It joins the non-empty fragments with AND, picks the table join from
' which fragments are present, binds the positional parameters, and then either fills the combo
' box or passes back the open reader. The four grid builders follow one sequence: clear and hide
' the grid, apply the shared cell styling, set columns, widths, headers and alignment, copy
' Sdispose rows Irow1 to Irow2 into grid rows 0 onward, lock every column and show the grid.
' Wherever a builder shows money, the amount is unit price times quantity rounded to a whole
' number, and the tax is the amount by which the stored tax-inclusive figure exceeds it.
Option Strict Off
Option Explicit On
Imports ADOX
Imports System.Data.OleDb
Partial Module IndicateB
    ''' <summary>
    ''' Builds one SELECT over drugs from the flag arguments, then either fills objCO with drug
    ''' names or hands the open reader back through REA. The code, reading or name search text and
    ''' the date are bound as parameters; stock and supplier values are written into the SQL text.
    ''' </summary>
    Public Sub DrugSQLSetIndi(ByRef st_dsqlssiCON As OleDbConnection, ByVal objCO As System.Windows.Forms.ComboBox, ByVal Bflug As Boolean, _
                              ByVal Bflug2 As Boolean, ByVal Bflug4 As Boolean, _
                              ByVal Iflug As Short, ByVal Sdata As String, ByVal Iflug2 As Short, ByVal Istock As Single, _
                              ByVal Iflug3 As Short, ByVal Ddate As Date, ByVal Iflug4 As Short, _
                              ByRef REA As OleDbDataReader, ByVal Iflug5 As Short, ByVal Iother As Integer)

        '検索コマンドのEXCUTE
        '機能：ドラッグデータの配列作成（検索項目、並替え項目の選択）
        '変数：st_dsqlssiCON(I)　      ：DB接続
        '      ByVal objCO(I)　        ：結果を表示するComboBox
        '      ByVal Bflug(I)    　　　：TrueーDR_Name順　　FalseーDR_Furigana順 
        '      ByVal Bflug2(I)　       ：Trueー使用停止含む　　Falseー使用停止除く
        '      ByVal Bflug4(I)　　　　　：Trueー含むのー部分一致　　Falseー先頭のー部分一致
        '（引用）ByVal Iflug(I)         ：1ー判断せず　　　　2ー薬品コード　3ー薬品形態　4ーよみがな　5ー薬品名　6ー備考
        '（引用）ByVal Sdata(I)         ：検索データ（外部より値が代入）
        '（引用）ByVal Iflug2(I)        ：1ー判断せず　　　　2ー在庫数以上　　3ー在庫数未満　　4ー保管規定数以上　5ー保管規定数未満（IN）
        '（引用）ByVal Istock(I)        ：検索データ（在庫数）
        '（引用）ByVal Iflug3(I)        ：1ー判断せず　　　　2ー選択日付けより未来　　3ー選択日付けより過去（IN）
        '（引用）ByVal Ddate(I)         ：検索データ（日付け）
        '（引用）ByVal Iflug4(I)        ：1ードロップダウン用　　　　　　　　　　　　2ーデータグリット用
        '      ByRef REA(O)　          ：データリーダー
        '（引用）ByVal Iflug5(I)       ：1ー使用なし (Enter)
        '                                    　2ー仕入・入荷　　　　　　　　(Enter)
        '                                    　3ー仕入・入荷 (数量>0)       (Enter)
        '                                    　4ー出荷   　 (Out)
        '（引用）ByVal Iother(I)       ：処理対象仕入先コード
        '関数：StrCheck()

        Dim PGsqlwhere() As String
        '変数定義
        Dim ICWhere As Integer
        ' Despite its comment, Sdrsq2 ends up holding the select list chosen from Iflug4, not a
        ' code.
        Dim Sdrsq2 As String       '仮変数（データコード）
        Dim Sdrsq5 As String    '仮変数（論理式）
        Dim Sdrsq3 As String       '仮変数（データ項目名）
        Dim Sdrsq4 As String        '仮変数（項目初期値）
        ' Sdrsq gathers the WHERE conditions; every fragment begins with a space, so joining needs
        ' only " AND" between two fragments and nothing before the first.
        Dim Sdrsq As String
        'ｺﾏﾝﾄﾞﾋﾞｭｰ
        Dim BDcom1 As OleDbCommand
        Dim BDrea1 As OleDbDataReader         'データリーダー
        Dim exc As Exception

        '仮変数格納
        Sdrsq = ""     'Where句格納
        Sdrsq2 = ""

        ' TypeOf on Nothing is False, so a missing combo box ends the call before any query; grid
        ' mode (Iflug4 = 2) still needs a real combo box because its Visible property is set at
        ' the end.
        If TypeOf objCO Is ComboBox = False Then Exit Sub
        If Iflug4 = 1 Then
            ' Only drop-down mode clears the list; in grid mode the existing items are left as
            ' they are.
            objCO.Items.Clear()
        End If

        ' Slot 0 holds the ORDER BY and is appended last; the other slots hold WHERE fragments,
        ' which are combined below starting from slot 6 and working down to slot 1.
        ReDim PGsqlwhere(6)
        'Select並替え項目決定
        If Bflug Then
            PGsqlwhere(0) = " ORDER BY DR_name ASC"
        Else
            PGsqlwhere(0) = " ORDER BY DR_furigana ASC"
        End If

        '使用停止の除外

        If Bflug2 Then
            PGsqlwhere(1) = ""
        Else
            ' A row is dropped only when DR_keikaDate is exactly eight characters and sorts before
            ' today's yyyyMMdd text; equal-width digit strings compare as text in date order, so a
            ' value equal to today is kept, as is any value of another length, such as an empty
            ' one.
            PGsqlwhere(1) = " NOT (len(DR_keikaDate)=8 AND DR_keikaDate<'" _
                    & Format$(Now(), "yyyyMMdd") & "')"
        End If

        'データ項目Select
        Select Case Iflug
            ' No search-text condition; slot 3 stays empty, so Sdata is not bound as a parameter.
            Case 1
                PGsqlwhere(3) = ""
            Case 2
                ' Contains-match on the code: with Sdata "12", both 312 and 120 qualify.
                If Bflug4 Then
                    ' OleDb binds parameters by position. The date fragment precedes this one in the
                    ' WHERE text, so its parameter is added first; each only when its slot is filled.
                    PGsqlwhere(3) = " instr(DR_ID,?)>0"
                Else
                    ' The compared length follows the search text, and DR_ID must have that same
                    ' length, so Sdata "12" finds DR_ID 12 only, not 120 to 129.
                    ICWhere = Len(Sdata)
                    PGsqlwhere(3) = " left$(DR_ID," & _
                            CStr(ICWhere) & ")=? AND len(DR_ID)=" & CStr(ICWhere)
                End If
            Case 4
                If Bflug4 Then
                    ' Contains-match on the reading, with the search text bound to the
                    ' placeholder.
                    PGsqlwhere(3) = " instr(DR_furigana,?)>0"
                Else
                    ' Prefix match with no length check, unlike the code search: Sdata "AB" gives
                    ' left$(DR_furigana,2)=? and matches both AB and ABC.
                    ICWhere = Len(Sdata)
                    PGsqlwhere(3) = " left$(DR_furigana," & _
                        CStr(ICWhere) & ")=?"
                End If
            Case 5
                If Bflug4 Then
                    ' Same contains-or-prefix choice as the reading search, applied to DR_name.
                    PGsqlwhere(3) = " instr(DR_name,?)>0"
                Else
                    ICWhere = Len(Sdata)
                    PGsqlwhere(3) = " left$(DR_name," & _
                            CStr(ICWhere) & ")=?"
                End If
            Case Else
        End Select

        '在庫数取得
        Select Case Iflug2
            Case 1                        '指定なし      1
                PGsqlwhere(4) = ""
            Case 2                    '以上          2
                ' Istock goes into the SQL text instead of a parameter: Istock 10 gives "
                ' ST_number>=10".
                PGsqlwhere(4) = " ST_number>=" & _
                                Istock
            Case 3                    '未満          3
                ' This is the complement of case 2: with Istock 10, a stock of exactly 10 matches
                ' case 2 but not case 3, so the two cases never overlap.
                PGsqlwhere(4) = " ST_number<" & _
                                Istock
            Case 4                    '以上          4
                ' Compares two columns of the same stock row, so Istock is ignored here.
                PGsqlwhere(4) = " ST_number>=ST_regulations"
            Case 5                    '未満          5
                PGsqlwhere(4) = " ST_number<ST_regulations"
        End Select

        '日付選択
        Select Case Iflug3
            Case 1                    '指定なし      1
                PGsqlwhere(5) = ""
            Case 2                    '先           2
                ' Ddate is bound to this placeholder; case 2 keeps rows dated strictly before
                ' Ddate.
                PGsqlwhere(5) = " ST_date<?"
            Case 3                        '後           3
                ' Case 3 keeps rows dated on or after Ddate, so a row on Ddate itself falls here
                ' and not under case 2.
                PGsqlwhere(5) = " ST_date>=?"
        End Select

        '仕入・入荷日付選択
        Select Case Iflug5
            Case 1
                PGsqlwhere(6) = ""
            Case 2
                ' These EN_ columns exist only in the enters/enterDrs join chosen further down,
                ' which is why any Iflug5 above 1 switches the FROM clause.
                PGsqlwhere(6) = " EN_co_ID=" & Format$(Iother, "")
            Case 3
                ' Adds a positive END_gross requirement on top of the supplier match.
                PGsqlwhere(6) = " END_gross>0 AND EN_co_ID=" & Format$(Iother, "")
            Case 4
                ' Filters by OU_co_ID, which comes from the outs/outDrs join used when Iflug5 is
                ' 4.
                PGsqlwhere(6) = " OU_co_ID=" & Format$(Iother, "")
        End Select
        '###########１
        If Len(Sdrsq) > 0 And Len(PGsqlwhere(6)) > 0 Then
            ' The Len(Sdrsq) > 0 test keeps a leading AND out: the first non-empty fragment is
            ' appended bare and each later one gets " AND" in front; empty fragments add nothing.
            Sdrsq = Sdrsq & " AND" & PGsqlwhere(6)
        Else
            Sdrsq = Sdrsq & PGsqlwhere(6)
        End If

        '###########２
        If Len(Sdrsq) > 0 And Len(PGsqlwhere(5)) > 0 Then
            ' The date fragment is placed before the search-text fragment in the text, and the
            ' AddWithValue calls below rely on that order; moving this block after the search-text
            ' block would require swapping them.
            Sdrsq = Sdrsq & " AND" & PGsqlwhere(5)
        Else
            Sdrsq = Sdrsq & PGsqlwhere(5)
        End If

        '###########３
        If Len(Sdrsq) > 0 And Len(PGsqlwhere(4)) > 0 Then
            Sdrsq = Sdrsq & " AND" & PGsqlwhere(4)
        Else
            Sdrsq = Sdrsq & PGsqlwhere(4)
        End If

        '###########４
        If Len(Sdrsq) > 0 And Len(PGsqlwhere(3)) > 0 Then
            Sdrsq = Sdrsq & " AND" & PGsqlwhere(3)
        Else
            Sdrsq = Sdrsq & PGsqlwhere(3)
        End If

        '###########５
        'データ種類アップ処理
        If Len(Sdrsq) > 0 And Len(PGsqlwhere(2)) > 0 Then
            Sdrsq = Sdrsq & " AND" & PGsqlwhere(2)
        Else
            Sdrsq = Sdrsq & PGsqlwhere(2)
        End If


        '###########６
        If Len(Sdrsq) > 0 And Len(PGsqlwhere(1)) > 0 Then
            ' Example: Iflug3 2, Iflug2 2 with Istock 10, Iflug 5 with Bflug4 True, Bflug2 False
            ' and Iflug5 1 build " ST_date<? AND ST_number>=10 AND instr(DR_name,?)>0 AND NOT
            ' (len(DR_keikaDate)=8 AND ...)".
            Sdrsq = Sdrsq & " AND" & PGsqlwhere(1)
        Else
            Sdrsq = Sdrsq & PGsqlwhere(1)
        End If

        Select Case Iflug4
            Case 1
                ' DR_furigana is selected alongside the name so that ORDER BY on either column
                ' names a selected column, which DISTINCT requires; one name with two different
                ' readings still yields two rows.
                Sdrsq2 = "DISTINCT DR_name,DR_furigana"
            Case 2
                ' Grid mode returns every column of all joined tables.
                Sdrsq2 = "*"
            Case Else

        End Select

        BDcom1 = New OleDbCommand

        BDcom1.Connection = st_dsqlssiCON
        If Len(PGsqlwhere(5)) > 0 Then
            BDcom1.Parameters.AddWithValue("@Ddate", Ddate)
        End If
        If Len(PGsqlwhere(3)) > 0 Then
            ' If(Sdata, "") binds an empty string when Sdata is Nothing; the parameter is added
            ' only when a search-text fragment exists, which keeps the placeholder count equal to
            ' the parameter count.
            BDcom1.Parameters.AddWithValue("@Sdata", If(Sdata, ""))
        End If

        ' Iflug5 values 2 to 4 always fill slot 6, so Sdrsq is non-empty here and the "AND"
        ' written just before it always has a condition to join; this join also includes stocks,
        ' so stock and date fragments still work.
        If Iflug5 > 1 Then
            If Iflug5 = 4 Then
                BDcom1.CommandText = "SELECT " & Sdrsq2 & " FROM drugs,stocks,outs,outDrs WHERE DR_ID=ST_dr_ID AND OU_ID=OUD_ou_ID AND OUD_dr_ID=DR_ID AND" & _
                                     Sdrsq & PGsqlwhere(0)
            Else
                ' Iflug5 2 and 3 both use the enters/enterDrs join; only 4 uses outs.
                BDcom1.CommandText = "SELECT " & Sdrsq2 & " FROM drugs,stocks,enters,enterDrs WHERE DR_ID=ST_dr_ID AND EN_ID=END_en_ID AND END_dr_ID=DR_ID AND" & _
                                     Sdrsq & PGsqlwhere(0)

            End If

        ElseIf Len(PGsqlwhere(4) & PGsqlwhere(5)) > 0 Then
            ' A stock or date fragment refers to ST_ columns, so stocks must be joined to drugs on
            ' the drug ID.
            If Len(Sdrsq) > 0 Then
                BDcom1.CommandText = "SELECT " & Sdrsq2 & " FROM drugs,stocks WHERE DR_ID=ST_dr_ID AND" & _
                                        Sdrsq & PGsqlwhere(0)
            Else
                BDcom1.CommandText = "SELECT " & Sdrsq2 & " FROM drugs,stocks WHERE DR_ID=ST_dr_ID" & PGsqlwhere(0)
            End If
        ElseIf Len(Sdrsq) > 0 Then
            ' With only code, name, reading or usage-stop conditions, drugs is queried alone.
            BDcom1.CommandText = "SELECT " & Sdrsq2 & " FROM drugs WHERE" & _
                                     Sdrsq & PGsqlwhere(0)
        Else
            ' No condition at all: every drug row, sorted by the chosen column.
            BDcom1.CommandText = "SELECT " & Sdrsq2 & " FROM drugs" & PGsqlwhere(0)
        End If

        Try
            ' The connection must already be open; this method neither opens it nor reassigns it
            ' despite the ByRef.
            BDrea1 = BDcom1.ExecuteReader()
            Select Case Iflug4
                Case 1
                    ' The list is hidden and BeginUpdate holds repainting until EndUpdate, so a
                    ' long result is added without redrawing after each item.
                    objCO.Visible = False
                    objCO.BeginUpdate()
                    Do While BDrea1.Read()
                        ' Each DR_name value passes through StrCheck before being added to the
                        ' list.
                        objCO.Items.Add(StrCheck(BDrea1("DR_name")))
                    Loop
                    objCO.EndUpdate()
                    ' In drop-down mode the reader is closed here, so the connection is free for
                    ' the next command.
                    If BDrea1.IsClosed = False Then
                        BDrea1.Close()
                    End If

                Case 2
                    ' In grid mode the reader is handed back still open; this method never closes
                    ' it, so the caller must read it and close it.
                    REA = BDrea1
                Case Else
            End Select
        Catch exc
            ' Any failure in execution or filling is shown as a message box; in grid mode REA then
            ' keeps whatever it held before the call.
            MessageBox.Show(exc.Message)
        Finally
            If Not (BDcom1 Is Nothing) Then
                BDcom1.Dispose()
            End If
        End Try
        ' Runs after the Try block whether or not it succeeded, so the combo box is shown again
        ' even after an error; DoEvents lets the form repaint before returning.
        objCO.Visible = True
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Builds the order-slip grid: SHflug 1 gives seven columns without prices, any other value
    ''' gives ten columns with unit price and quantity with unit, and only SHflug 2 also fills the
    ''' amount and tax columns.
    ''' </summary>
    Public Sub FG_mainTyumonIndi(ByVal ObjF As System.Windows.Forms.Form, _
                                 ByVal ObjDGV As System.Windows.Forms.DataGridView, _
                                 ByVal SHflug As Short, _
                                 ByVal Irow1 As Integer, ByVal Irow2 As Integer)

        'ターミナルへの発注書イメージの作成
        '機能：グリット（発注書）作成
        '変数：ObjF(I)              ：フォームの設定
        '      ObjDGV(O)            ：グリット
        '      SHflug(I)            : 1-表示   2-印刷
        '      Irow1(I)             :起点
        '      Irow2(I)             :終点

        '領域の確保
        Dim intArray(2) As Double

        Dim ICci As Integer             'LOOP counter
        Dim SHcount2 As Short       '数集計用

        '標準画面アリ
        If TypeOf ObjDGV Is DataGridView = False Then Exit Sub
        Dim PGloghd As Graphics
        '文書作成処理設定イニシアライズ
        'MM/ 10809 はResolution = 96 （ヨコ　・　タテ）
        Dim col1wid As Single
        Dim row1wid As Single

        PGloghd = ObjF.CreateGraphics()
        col1wid = 1440 / PGloghd.DpiX        '96
        row1wid = 1440 / PGloghd.DpiY        '96
        PGloghd.Dispose()
        With ObjDGV

            ' The grid is cleared and hidden before restyling and is shown again only after every
            ' column and cell is set.
            ClearDGVIndi(ObjDGV)

            .Visible = False
            Dim IZOOM As Single
            ' IZOOM stays 1, so CInt(9 * IZOOM) gives 9 for both fonts passed to the styling call.
            IZOOM = 1
            'Care 4/10 コントロール変更か？


            ColCellStyleDGVIndi(ObjDGV, 30, _
                                New Font("ＭＳ Ｐゴシック", _
                                CInt(9 * IZOOM), _
                                FontStyle.Regular), 20, _
                                New Font("ＭＳ Ｐゴシック", _
                                CInt(9 * IZOOM), _
                                FontStyle.Regular), _
                                IZOOM)


            ' FixDGVIndi runs after styling and before the column count is set.
            FixDGVIndi(ObjDGV)
            .RowHeadersVisible = False

            '商品
            If SHflug = 1 Then

                ' Seven columns; the loop below fills columns 0 to 5 and leaves column 6 empty.
                .ColumnCount = 7            '目検
                ' Rows Irow1 to Irow2 inclusive: Irow1 3 and Irow2 7 give 5 grid rows, indexed 0
                ' to 4 as ICci - Irow1; Irow2 = Irow1 - 1 gives no rows and the loop body never
                ' runs.
                .RowCount = Irow2 + 1 - Irow1

                '列ヘッダーの設定
                .Columns(0).Width = CInt(.Width * 4 / 100)      '30     15
                ' Widths are percentages of the grid's current width and add up to 94; with a grid
                ' 800 pixels wide, column 1 gets CInt(800 * 35 / 100) = 280.
                .Columns(1).Width = CInt(.Width * 35 / 100)       '130    60
                .Columns(2).Width = CInt(.Width * 8 / 100)       '160     85
                .Columns(3).Width = CInt(.Width * 6 / 100)      '110  50
                .Columns(4).Width = CInt(.Width * 15 / 100)     '120  55
                .Columns(5).Width = CInt(.Width * 6 / 100)      '120  55
                .Columns(6).Width = CInt(.Width * 20 / 100)      '120  55

                .Columns(0).HeaderText = "No"
                .Columns(1).HeaderText = "医薬品名"
                .Columns(2).HeaderText = "形態"
                .Columns(3).HeaderText = "梱数"
                .Columns(4).HeaderText = "販売会社"
                .Columns(5).HeaderText = "数量"
                .Columns(6).HeaderText = "備考"
                '列の表示設定
                .Columns(0).DefaultCellStyle.Alignment = _
                               DataGridViewContentAlignment.MiddleRight
                .Columns(1).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleLeft
                .Columns(2).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleLeft
                .Columns(3).DefaultCellStyle.Alignment = _
                   DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleLeft
                .Columns(5).DefaultCellStyle.Alignment = _
                                  DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleLeft

                'データの設定
                SHcount2 = 0

                For ICci = Irow1 To Irow2
                    SHcount2 = SHcount2 + 1
                    ' The number in column 0 restarts at 1 on every call and counts the filled
                    ' rows, not the Sdispose index.
                    ObjDGV.Item(0, ICci - Irow1).Value = CStr(SHcount2)
                    ' Sdispose is read as (field, row): fields 2, 14, 16 and 13 go to the name,
                    ' form, pack-count and company columns.
                    ObjDGV.Item(1, ICci - Irow1).Value = Sdispose(2, ICci)
                    ObjDGV.Item(2, ICci - Irow1).Value = Sdispose(14, ICci)
                    ObjDGV.Item(3, ICci - Irow1).Value = Sdispose(16, ICci)
                    ObjDGV.Item(4, ICci - Irow1).Value = Sdispose(13, ICci)
                    ' In this seven-column layout field 21 is the quantity; the ten-column layout
                    ' puts field 20 in column 5 and field 21 in column 6.
                    ObjDGV.Item(5, ICci - Irow1).Value = Sdispose(21, ICci)
                Next ICci


            Else

                ' Ten columns; column 9 is never filled by the loop.
                .ColumnCount = 10            '目検
                .RowCount = Irow2 + 1 - Irow1

                '列ヘッダーの設定
                .Columns(0).Width = CInt(.Width * 4 / 100)      '30     15
                ' These widths add up to 93 percent of the grid width.
                .Columns(1).Width = CInt(.Width * 29 / 100)       '130    60
                .Columns(2).Width = CInt(.Width * 6 / 100)       '160     85
                .Columns(3).Width = CInt(.Width * 5 / 100)      '110  50
                .Columns(4).Width = CInt(.Width * 13 / 100)     '120  55
                .Columns(5).Width = CInt(.Width * 5 / 100)      '120  55
                .Columns(6).Width = CInt(.Width * 10 / 100)      '120  55
                .Columns(7).Width = CInt(.Width * 8 / 100)      '120  55
                .Columns(8).Width = CInt(.Width * 8 / 100)      '120  55
                .Columns(9).Width = CInt(.Width * 5 / 100)      '120  55


                .Columns(0).HeaderText = "No"
                .Columns(1).HeaderText = "医薬品名"
                .Columns(2).HeaderText = "形態"
                .Columns(3).HeaderText = "梱数"
                .Columns(4).HeaderText = "販売会社"
                .Columns(5).HeaderText = "単価"
                .Columns(6).HeaderText = "数量 (単位)"
                .Columns(7).HeaderText = "計"
                .Columns(8).HeaderText = "税額"
                .Columns(9).HeaderText = "備考"
                '列の表示設定
                .Columns(0).DefaultCellStyle.Alignment = _
                               DataGridViewContentAlignment.MiddleRight
                .Columns(1).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleLeft
                .Columns(2).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleLeft
                .Columns(3).DefaultCellStyle.Alignment = _
                   DataGridViewContentAlignment.MiddleRight
                .Columns(4).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleLeft
                .Columns(5).DefaultCellStyle.Alignment = _
                                  DataGridViewContentAlignment.MiddleRight
                .Columns(6).DefaultCellStyle.Alignment = _
                                 DataGridViewContentAlignment.MiddleRight
                .Columns(7).DefaultCellStyle.Alignment = _
                                  DataGridViewContentAlignment.MiddleRight
                .Columns(8).DefaultCellStyle.Alignment = _
                                 DataGridViewContentAlignment.MiddleRight
                .Columns(9).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleLeft

                'データの設定
                SHcount2 = 0

                For ICci = Irow1 To Irow2
                    SHcount2 = SHcount2 + 1
                    ObjDGV.Item(0, ICci - Irow1).Value = CStr(SHcount2)
                    ObjDGV.Item(1, ICci - Irow1).Value = Sdispose(2, ICci)
                    ObjDGV.Item(2, ICci - Irow1).Value = Sdispose(14, ICci)
                    ObjDGV.Item(3, ICci - Irow1).Value = Sdispose(16, ICci)
                    ObjDGV.Item(4, ICci - Irow1).Value = Sdispose(13, ICci)
                    ObjDGV.Item(5, ICci - Irow1).Value = Sdispose(20, ICci)
                    ' Quantity and its unit are joined with a space; the unit text comes from
                    ' InvTaniFunc applied to field 5.
                    ObjDGV.Item(6, ICci - Irow1).Value = Sdispose(21, ICci) & " " & _
                                                 InvTaniFunc(Sdispose(5, ICci))
                    ' Only SHflug 2 fills the amount and tax columns; any other non-1 value leaves
                    ' columns 7 and 8 blank.
                    If SHflug = 2 Then
                        ' Adding 0.5 before Int rounds a non-negative product half up: unit price
                        ' 12.5 times quantity 3 is 37.5, which becomes 38; Val turns non-numeric
                        ' text into 0.
                        intArray(0) = Int(Val(Sdispose(20, ICci)) * _
                                          Val(Sdispose(21, ICci)) + 0.5)
                        ObjDGV.Item(7, ICci - Irow1).Value = CStr(intArray(0))
                        ' Field 22 is treated as the tax-inclusive total: 41 against an amount of
                        ' 38 gives tax 3, while any value up to 38 gives tax 0, so the tax is
                        ' never negative.
                        If Val(Sdispose(22, ICci)) <= intArray(0) Then
                            intArray(1) = 0
                            ObjDGV.Item(8, ICci - Irow1).Value = CStr(intArray(1))
                        Else
                            intArray(1) = Val(Sdispose(22, ICci)) - intArray(0)
                            ObjDGV.Item(8, ICci - Irow1).Value = CStr(intArray(1))
                        End If
                    End If
                Next ICci


            End If
            ' Columns are locked only after the data is written.
            For ICci = 0 To .ColumnCount - 1
                .Columns(ICci).ReadOnly = True
            Next ICci

            .Visible = True
        End With

    End Sub

    ''' <summary>
    ''' Builds the ten-column delivery-slip grid, with name and form in one column and pack count
    ''' with unit in another; the amount, tax and tax-inclusive total are always filled.
    ''' </summary>
    Public Sub FG_mainNouhinIndi(ByVal ObjF As System.Windows.Forms.Form, _
                                 ByVal ObjDGV As System.Windows.Forms.DataGridView, _
                                ByVal Irow1 As Integer, ByVal Irow2 As Integer)

        '納品書印刷機能
        '機能：グリット（納品書の印刷）作成
        '変数：ObjF(I)              ：フォームの設定
        '      ObjDGV(O)            ：グリット
        '      Irow1(I)             :起点
        '      Irow2(I)             :終点

        '領域の確保
        Dim intArray(2) As Double

        Dim ICci As Integer             'LOOP counter
        Dim SHcount2 As Short       '数集計用
        If TypeOf ObjDGV Is DataGridView = False Then Exit Sub

        Dim PGloghd As Graphics
        '文書作成処理設定イニシアライズ
        'MM/ 10809 はResolution = 96 （ヨコ　・　タテ）
        Dim col1wid As Single
        Dim row1wid As Single

        PGloghd = ObjF.CreateGraphics()
        col1wid = 1440 / PGloghd.DpiX        '96
        row1wid = 1440 / PGloghd.DpiY        '96
        PGloghd.Dispose()
        With ObjDGV

            ClearDGVIndi(ObjDGV)

            .Visible = False
            Dim IZOOM As Single
            IZOOM = 1
            'Care 4/10 コントロール変更か？


            ColCellStyleDGVIndi(ObjDGV, 30, _
                                New Font("ＭＳ Ｐゴシック", _
                                CInt(9 * IZOOM), _
                                FontStyle.Regular), 20, _
                                New Font("ＭＳ Ｐゴシック", _
                                CInt(9 * IZOOM), _
                                FontStyle.Regular), _
                                IZOOM)


            FixDGVIndi(ObjDGV)
            .RowHeadersVisible = False

            .ColumnCount = 10            '目検
            ' Grid rows match Sdispose rows Irow1 to Irow2 inclusive, offset so that Irow1 lands
            ' in grid row 0.
            .RowCount = Irow2 + 1 - Irow1

            '列ヘッダーの設定
            .Columns(0).Width = CInt(.Width * 4 / 100)      '30     15
            ' These widths add up to 99 percent of the grid width.
            .Columns(1).Width = CInt(.Width * 30 / 100)       '130    60
            .Columns(2).Width = CInt(.Width * 9 / 100)       '160     85
            .Columns(3).Width = CInt(.Width * 13 / 100)      '110  50
            .Columns(4).Width = CInt(.Width * 6 / 100)     '120  55
            .Columns(5).Width = CInt(.Width * 5 / 100)      '120  55
            .Columns(6).Width = CInt(.Width * 8 / 100)      '120  55
            .Columns(7).Width = CInt(.Width * 6 / 100)      '120  55
            .Columns(8).Width = CInt(.Width * 8 / 100)      '120  55
            .Columns(9).Width = CInt(.Width * 10 / 100)      '120  55

            .Columns(0).HeaderText = "No"
            .Columns(1).HeaderText = "医薬品名(形態)"
            .Columns(2).HeaderText = "梱数 (単位)"
            .Columns(3).HeaderText = "販売会社"
            .Columns(4).HeaderText = "単価"
            .Columns(5).HeaderText = "数量"
            .Columns(6).HeaderText = "金額"
            .Columns(7).HeaderText = "税額"
            .Columns(8).HeaderText = "税込金額"
            .Columns(9).HeaderText = "備考"
            '列の表示設定
            .Columns(0).DefaultCellStyle.Alignment = _
                           DataGridViewContentAlignment.MiddleRight
            .Columns(1).DefaultCellStyle.Alignment = _
                          DataGridViewContentAlignment.MiddleLeft
            .Columns(2).DefaultCellStyle.Alignment = _
                          DataGridViewContentAlignment.MiddleLeft
            .Columns(3).DefaultCellStyle.Alignment = _
               DataGridViewContentAlignment.MiddleLeft
            .Columns(4).DefaultCellStyle.Alignment = _
                          DataGridViewContentAlignment.MiddleRight
            .Columns(5).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleRight
            .Columns(6).DefaultCellStyle.Alignment = _
                             DataGridViewContentAlignment.MiddleRight
            .Columns(7).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleRight
            .Columns(8).DefaultCellStyle.Alignment = _
                             DataGridViewContentAlignment.MiddleRight
            .Columns(9).DefaultCellStyle.Alignment = _
                          DataGridViewContentAlignment.MiddleLeft

            'データの設定
            SHcount2 = 0

            For ICci = Irow1 To Irow2
                SHcount2 = SHcount2 + 1
                ObjDGV.Item(0, ICci - Irow1).Value = CStr(SHcount2)
                ' Name and form are shown as "Name (Form)" from fields 2 and 14.
                ObjDGV.Item(1, ICci - Irow1).Value = Sdispose(2, ICci) & _
                                             " (" & Sdispose(14, ICci) & ")"
                ' Pack count from field 16, followed by the unit text InvTaniFunc derives from
                ' field 5.
                ObjDGV.Item(2, ICci - Irow1).Value = Sdispose(16, ICci) & " " & _
                                             InvTaniFunc(Sdispose(5, ICci))
                ObjDGV.Item(3, ICci - Irow1).Value = Sdispose(13, ICci)
                ObjDGV.Item(4, ICci - Irow1).Value = Sdispose(20, ICci)
                ObjDGV.Item(5, ICci - Irow1).Value = Sdispose(21, ICci)
                ' Same rounding as the order slip: unit price 12.5 and quantity 3 give 38.
                intArray(0) = Int(Val(Sdispose(20, ICci)) * _
                                  Val(Sdispose(21, ICci)) + 0.5)
                ObjDGV.Item(6, ICci - Irow1).Value = CStr(intArray(0))
                ' Tax is field 22 minus the amount when field 22 is larger, otherwise 0.
                If Val(Sdispose(22, ICci)) <= intArray(0) Then
                    intArray(1) = 0
                    ObjDGV.Item(7, ICci - Irow1).Value = CStr(intArray(1))
                Else
                    intArray(1) = Val(Sdispose(22, ICci)) - intArray(0)
                    ObjDGV.Item(7, ICci - Irow1).Value = CStr(intArray(1))
                End If
                ' Column 8 shows field 22 as stored, so when field 22 is at least the amount,
                ' columns 6 and 7 add up to it: 38 + 3 = 41.
                ObjDGV.Item(8, ICci - Irow1).Value = Sdispose(22, ICci)
            Next ICci

            For ICci = 0 To .ColumnCount - 1
                .Columns(ICci).ReadOnly = True
            Next ICci

            .Visible = True
        End With
    End Sub


    ''' <summary>
    ''' Builds the return-slip grid with the same ten columns, widths, headers and cell values as
    ''' the delivery slip, so a layout change must be made in both methods.
    ''' </summary>
    Public Sub FG_mainHenpinIndi(ByVal ObjF As System.Windows.Forms.Form, _
                                 ByVal ObjDGV As System.Windows.Forms.DataGridView, _
                                 ByVal Irow1 As Integer, ByVal Irow2 As Integer)

        '返品書印刷機能
        '機能：グリット（返品書の印刷）作成
        '変数：ObjF(I)              ：フォームの設定
        '      ObjDGV(O)            ：グリット
        '      Irow1(I)             :起点
        '      Irow2(I)             :終点

        '領域の確保
        Dim intArray(2) As Double

        Dim ICci As Integer             'LOOP counter
        Dim SHcount2 As Short       '数集計用
        If TypeOf ObjDGV Is DataGridView = False Then Exit Sub

        Dim PGloghd As Graphics
        '文書作成処理設定イニシアライズ
        'MM/ 10809 はResolution = 96 （ヨコ　・　タテ）
        Dim col1wid As Single
        Dim row1wid As Single

        PGloghd = ObjF.CreateGraphics()
        col1wid = 1440 / PGloghd.DpiX        '96
        row1wid = 1440 / PGloghd.DpiY        '96
        PGloghd.Dispose()
        With ObjDGV

            ClearDGVIndi(ObjDGV)

            .Visible = False
            Dim IZOOM As Single
            IZOOM = 1
            'Care 4/10 コントロール変更か？


            ColCellStyleDGVIndi(ObjDGV, 30, _
                                New Font("ＭＳ Ｐゴシック", _
                                CInt(9 * IZOOM), _
                                FontStyle.Regular), 20, _
                                New Font("ＭＳ Ｐゴシック", _
                                CInt(9 * IZOOM), _
                                FontStyle.Regular), _
                                IZOOM)


            FixDGVIndi(ObjDGV)
            .RowHeadersVisible = False

            .ColumnCount = 10            '目検
            ' Row count follows the inclusive Irow1 to Irow2 range, as in the delivery slip.
            .RowCount = Irow2 + 1 - Irow1

            '列ヘッダーの設定
            .Columns(0).Width = CInt(.Width * 4 / 100)      '30     15
            .Columns(1).Width = CInt(.Width * 30 / 100)       '130    60
            .Columns(2).Width = CInt(.Width * 9 / 100)       '160     85
            .Columns(3).Width = CInt(.Width * 13 / 100)      '110  50
            .Columns(4).Width = CInt(.Width * 6 / 100)     '120  55
            .Columns(5).Width = CInt(.Width * 5 / 100)      '120  55
            .Columns(6).Width = CInt(.Width * 8 / 100)      '120  55
            .Columns(7).Width = CInt(.Width * 6 / 100)      '120  55
            .Columns(8).Width = CInt(.Width * 8 / 100)      '120  55
            .Columns(9).Width = CInt(.Width * 10 / 100)      '120  55

            .Columns(0).HeaderText = "No"
            .Columns(1).HeaderText = "医薬品名(形態)"
            .Columns(2).HeaderText = "梱数 (単位)"
            .Columns(3).HeaderText = "販売会社"
            .Columns(4).HeaderText = "単価"
            .Columns(5).HeaderText = "数量"
            .Columns(6).HeaderText = "金額"
            .Columns(7).HeaderText = "税額"
            .Columns(8).HeaderText = "税込金額"
            .Columns(9).HeaderText = "備考"
            '列の表示設定
            .Columns(0).DefaultCellStyle.Alignment = _
                           DataGridViewContentAlignment.MiddleRight
            .Columns(1).DefaultCellStyle.Alignment = _
                          DataGridViewContentAlignment.MiddleLeft
            .Columns(2).DefaultCellStyle.Alignment = _
                          DataGridViewContentAlignment.MiddleLeft
            .Columns(3).DefaultCellStyle.Alignment = _
               DataGridViewContentAlignment.MiddleLeft
            .Columns(4).DefaultCellStyle.Alignment = _
                          DataGridViewContentAlignment.MiddleRight
            .Columns(5).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleRight
            .Columns(6).DefaultCellStyle.Alignment = _
                             DataGridViewContentAlignment.MiddleRight
            .Columns(7).DefaultCellStyle.Alignment = _
                              DataGridViewContentAlignment.MiddleRight
            .Columns(8).DefaultCellStyle.Alignment = _
                             DataGridViewContentAlignment.MiddleRight
            .Columns(9).DefaultCellStyle.Alignment = _
                          DataGridViewContentAlignment.MiddleLeft

            'データの設定
            SHcount2 = 0

            For ICci = Irow1 To Irow2
                SHcount2 = SHcount2 + 1
                ObjDGV.Item(0, ICci - Irow1).Value = CStr(SHcount2)
                ObjDGV.Item(1, ICci - Irow1).Value = Sdispose(2, ICci) & _
                                             " (" & Sdispose(14, ICci) & ")"
                ObjDGV.Item(2, ICci - Irow1).Value = Sdispose(16, ICci) & " " & _
                                             InvTaniFunc(Sdispose(5, ICci))
                ObjDGV.Item(3, ICci - Irow1).Value = Sdispose(13, ICci)
                ObjDGV.Item(4, ICci - Irow1).Value = Sdispose(20, ICci)
                ObjDGV.Item(5, ICci - Irow1).Value = Sdispose(21, ICci)
                intArray(0) = Int(Val(Sdispose(20, ICci)) * _
                                  Val(Sdispose(21, ICci)) + 0.5)
                ObjDGV.Item(6, ICci - Irow1).Value = CStr(intArray(0))
                ' Tax is 0 unless field 22 exceeds the rounded amount.
                If Val(Sdispose(22, ICci)) <= intArray(0) Then
                    intArray(1) = 0
                    ObjDGV.Item(7, ICci - Irow1).Value = CStr(intArray(1))
                Else
                    intArray(1) = Val(Sdispose(22, ICci)) - intArray(0)
                    ObjDGV.Item(7, ICci - Irow1).Value = CStr(intArray(1))
                End If
                ' The stored tax-inclusive field is shown unchanged, not recomputed from the
                ' amount and tax.
                ObjDGV.Item(8, ICci - Irow1).Value = Sdispose(22, ICci)
            Next ICci

            For ICci = 0 To .ColumnCount - 1
                .Columns(ICci).ReadOnly = True
            Next ICci

            .Visible = True
        End With
    End Sub

    ''' <summary>
    ''' 分割付票・廃棄処分票・分割付票兼領収書・分割受領書のグリッドを Sdispose の Irow1 から Irow2 の行で作る。
    ''' 納品書の並びの販売会社の後にロット（使用期限）の列を入れ、金額・税額・税込金額を 7・8・9 列にする。
    ''' </summary>
    Public Sub FG_mainBunkatuHaikiIndi(ByVal ObjF As System.Windows.Forms.Form, _
                                       ByVal ObjDGV As System.Windows.Forms.DataGridView, _
                                       ByVal Irow1 As Integer, ByVal Irow2 As Integer)

        '分割付票・廃棄処分票印刷機能
        '機能：グリット（分割付票・廃棄処分票の印刷）作成
        '変数：ObjF(I)              ：フォームの設定
        '      ObjDGV(O)            ：グリット
        '      Irow1(I)             :起点
        '      Irow2(I)             :終点

        '領域の確保
        Dim intArray(2) As Double

        Dim ICci As Integer             'LOOP counter
        Dim SHcount2 As Short       '数集計用
        ' Iwid and Stitle are indexed by column number, so each must hold at least ColumnCount
        ' (11) entries; adding a column means extending both arrays.
        Dim Iwid() As Integer = {4, 26, 8, 11, 12, 6, 5, 7, 6, 8, 6}
        Dim Stitle() As String = {"No", "医薬品名(形態)", "梱数 (単位)", "販売会社", "ロット (使用期限)", "単価", "数量", "金額", "税額", "税込金額", "備考"}
        If TypeOf ObjDGV Is DataGridView = False Then Exit Sub

        With ObjDGV

            ClearDGVIndi(ObjDGV)

            .Visible = False

            ' Fixed 9-point fonts and a zoom of 1 give the same styling the other builders get
            ' with IZOOM = 1.
            ColCellStyleDGVIndi(ObjDGV, 30, _
                                New Font("ＭＳ Ｐゴシック", 9, FontStyle.Regular), 20, _
                                New Font("ＭＳ Ｐゴシック", 9, FontStyle.Regular), 1)

            FixDGVIndi(ObjDGV)
            .RowHeadersVisible = False

            ' Eleven columns; every one is filled by the loop except the last (remarks).
            .ColumnCount = 11            '目検
            ' Inclusive range: Irow1 and Irow2 equal give one grid row.
            .RowCount = Irow2 + 1 - Irow1

            '列ヘッダーの設定（幅の合計はグリッド幅の99%）
            For ICci = 0 To .ColumnCount - 1
                ' With a grid 1000 pixels wide, column 1 gets CInt(1000 * 26 / 100) = 260.
                .Columns(ICci).Width = CInt(.Width * Iwid(ICci) / 100)
                .Columns(ICci).HeaderText = Stitle(ICci)
                '名称・梱数・会社・ロット・備考は左、数値は右に寄せる
                If ICci = 0 Or (ICci >= 5 And ICci <= 9) Then
                    ' Columns 0 and 5 to 9 (number, unit price, quantity, amount, tax, total) are
                    ' right-aligned; this is one place to the right of the delivery slip because
                    ' of the inserted lot column.
                    .Columns(ICci).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Else
                    .Columns(ICci).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
            Next ICci

            'データの設定
            SHcount2 = 0

            For ICci = Irow1 To Irow2
                SHcount2 = SHcount2 + 1
                ObjDGV.Item(0, ICci - Irow1).Value = CStr(SHcount2)
                ObjDGV.Item(1, ICci - Irow1).Value = Sdispose(2, ICci) & _
                                             " (" & Sdispose(14, ICci) & ")"
                ObjDGV.Item(2, ICci - Irow1).Value = Sdispose(16, ICci) & " " & _
                                             InvTaniFunc(Sdispose(5, ICci))
                ObjDGV.Item(3, ICci - Irow1).Value = Sdispose(13, ICci)
                ' Lot from field 18 with the expiry from field 19 in parentheses.
                ObjDGV.Item(4, ICci - Irow1).Value = Sdispose(18, ICci) & _
                                             " (" & Sdispose(19, ICci) & ")"
                ' Unit price and quantity move to columns 5 and 6 here, after the lot column.
                ObjDGV.Item(5, ICci - Irow1).Value = Sdispose(20, ICci)
                ObjDGV.Item(6, ICci - Irow1).Value = Sdispose(21, ICci)
                '金額・税額は納品書と同じ計算
                intArray(0) = Int(Val(Sdispose(20, ICci)) * _
                                  Val(Sdispose(21, ICci)) + 0.5)
                ObjDGV.Item(7, ICci - Irow1).Value = CStr(intArray(0))
                ' Both branches only set intArray(1); the tax cell is written once after the
                ' branch.
                If Val(Sdispose(22, ICci)) <= intArray(0) Then
                    intArray(1) = 0
                Else
                    intArray(1) = Val(Sdispose(22, ICci)) - intArray(0)
                End If
                ObjDGV.Item(8, ICci - Irow1).Value = CStr(intArray(1))
                ' Column 9 holds the stored tax-inclusive figure, so amount plus tax equals it
                ' whenever it is not below the amount.
                ObjDGV.Item(9, ICci - Irow1).Value = Sdispose(22, ICci)
            Next ICci

            ' Columns are locked only after the data is written.
            For ICci = 0 To .ColumnCount - 1
                .Columns(ICci).ReadOnly = True
            Next ICci

            ' The grid is shown again only after every column and row has been filled.
            .Visible = True
        End With
    End Sub

End Module
