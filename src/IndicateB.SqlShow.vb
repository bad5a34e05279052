' Fills a DataGridView from a DataTable, with the columns driven by a comma-separated title
' string. Each method splits Stitle into tokens and matches each token against headings in the
' module-level SdbArray rows picked by SHflug. From this it builds a work table of field name,
' heading and width for each grid column. The grid is then cleared and styled through
' ClearDGVIndi, ColCellStyleDGVIndi and FixDGVIndi, sized from the widths, and filled row by row
' from yrTAB, with each column's alignment taken from the first data row. FG_SqlFlexShowIndi
' leaves grid row 0 empty, while DGV_QuerySqlShowIndi adds a trailing check-box column and drives
' the progressF form.
Partial Module IndicateB

    ''' <summary>
    ''' The grid gets one more row than the rows shown: row 0 is left without values and yrTAB row n
    ''' goes to grid row n+1. With SHdataMax 100 and SHdataSuu 250, the grid has 101 rows and yrTAB
    ''' rows 0 to 99 are written.
    ''' </summary>
    Public Sub FG_SqlFlexShowIndi(ByVal ObjF As System.Windows.Forms.Form, ByVal ObjDGV As System.Windows.Forms.DataGridView, ByVal SHdataMax As Short, ByVal SHdataSuu As Short, ByVal SHflug As Short, ByVal Stitle As String, ByRef yrTAB As System.Data.DataTable)
        'SHdataMax : 最大表示件数
        'SHdataSuu : 表示すべきデータ件数
        'SHflug    : 表示フラグ
        'Stitle    :タイトル「,」でカラム区切り

        Dim OBJkmk As New OleDb.OleDbCommand ' 科目 (ADO)
        Dim ObjGL As System.Drawing.Graphics

        ' ObjDGV is already typed DataGridView, so this test fails only when it is Nothing, and
        ' the method then returns before the form is touched.
        If Not TypeOf ObjDGV Is System.Windows.Forms.DataGridView Then Exit Sub
        ObjGL = ObjF.CreateGraphics()

        Dim n1, n2, n3, N3max As Integer
        Dim strTYmoto, strWkA, strBALmoto, strBALmoto2, strBALmoto3 As String
        Dim strTY, strBAL As String
        Dim BoolFlug, bolKari As Boolean '

        Dim strWf(2, 0) As String
        Dim SHflgr As Integer

        Dim X1InchDPI, Y1InchDPI As Single
        X1InchDPI = 1440 / ObjGL.DpiX
        Y1InchDPI = 1440 / ObjGL.DpiY

        strBALmoto = Stitle

        Dim SHr As Short

        ' Each comma-separated token becomes one grid column. An empty token between commas still
        ' makes a column, but a trailing comma adds none because the loop stops once the remainder
        ' is empty, so "a,,b" gives three columns and "a,b," gives two.
        While strBALmoto <> ""
            If InStr(strBALmoto, ",") > 0 Then
                n1 = InStr(strBALmoto, ",")
                strBALmoto2 = Left(strBALmoto, n1 - 1)
                strBALmoto = Mid(strBALmoto, n1 + 1)
            Else
                strBALmoto2 = strBALmoto
                strBALmoto = ""
            End If
            ReDim Preserve strWf(2, N3max)

            bolKari = False
            ' SHflug picks which first-index rows of SdbArray are searched. Any value other than
            ' 1, 2 or 3 picks none, so every token falls to the fallback below. Entries at third
            ' index 0 are never read because n2 starts at 1.
            For n1 = 0 To UBound(SdbArray, 1)
                BoolFlug = False
                Select Case SHflug
                    Case 1 '元帳
                        If n1 = 0 Or n1 = 1 Or n1 = 2 Or n1 = 3 Or n1 = 4 Or n1 = 7 Then
                            BoolFlug = True
                        End If
                    Case 2 '仕訳帳
                        If n1 = 0 Or n1 = 1 Or n1 = 2 Or n1 = 3 Or n1 = 4 Then
                            BoolFlug = True '5以下
                        End If
                    Case 3 '残高一覧
                        If n1 = 0 Or n1 = 1 Or n1 = 2 Or n1 = 5 Or n1 = 6 Then
                            BoolFlug = True
                        End If
                End Select
                If BoolFlug Then
                    For n2 = 1 To UBound(SdbArray, 3)
                        If Len(SdbArray(n1, 0, n2)) > 0 And Len(SdbArray(n1, 1, n2)) > 0 Then
                            ' A match only needs the SdbArray heading to occur somewhere inside
                            ' the token, so a longer token still matches. When several entries
                            ' match, the last one scanned overwrites the earlier ones.
                            If InStr(strBALmoto2, SdbArray(n1, 1, n2)) > 0 Then
                                strWf(0, N3max) = SdbArray(n1, 0, n2) '項目名
                                strWf(1, N3max) = SdbArray(n1, 1, n2) '見出し
                                strWf(2, N3max) = SdbArray(n1, 2, n2) '幅
                                bolKari = True
                            End If
                        End If
                    Next n2
                End If
            Next n1
            ' With no match, the trimmed token serves as both field name and heading with width 7.
            ' A blank token gives a column with no field name and width 1, which stays empty when
            ' the grid is filled.
            If bolKari = False Then
                If Len(Trim(strBALmoto2)) > 0 Then
                    strWf(0, N3max) = Trim(strBALmoto2) '項目名
                    strWf(1, N3max) = Trim(strBALmoto2) '見出し
                    strWf(2, N3max) = "7" '幅
                Else
                    strWf(0, N3max) = ""
                    strWf(1, N3max) = ""
                    strWf(2, N3max) = "1" '幅
                End If
            End If
            N3max = N3max + 1
        End While

        ObjGL.Dispose()

        With ObjDGV
            ClearDGVIndi(ObjDGV)
            .Visible = False
            Dim X1InchTwips As Single = 1.0!
            ColCellStyleDGVIndi(ObjDGV, 30, New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * X1InchTwips), System.Drawing.FontStyle.Regular), 20, New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * X1InchTwips), System.Drawing.FontStyle.Regular), X1InchTwips)
            FixDGVIndi(ObjDGV)
            .RowHeadersVisible = False
            MsgBox("データ数  " & SHdataSuu & " 件")
            ' SHflgr caps the rows shown at SHdataMax and adds the spare row 0.
            If SHdataMax < SHdataSuu Then
                MsgBox("データ数が " & SHdataMax & "件を越えました。すべてのデータを表示することは出来ません。")
                SHflgr = SHdataMax + 1
            Else
                SHflgr = SHdataSuu + 1
            End If
            .RowCount = SHflgr
            .ColumnCount = N3max
            Dim hundou As Integer = 0
            ' The widths are summed and raised by 4 percent, then stored back as an Integer, so
            ' the columns fill about 96 percent of the grid. Widths 7, 7, 7 and 1 sum to 22, and
            ' 22.88 rounds to 23. On a 600-pixel grid, a width-7 column then gets 600*7/23, about
            ' 183.
            For n3 = 0 To N3max - 1
                hundou = hundou + CInt(Val(strWf(2, n3)))
            Next n3
            hundou = hundou * 1.04

            For n3 = 0 To N3max - 1
                .Columns(n3).Width = .Width * Val(strWf(2, n3)) / hundou
                .Columns(n3).HeaderText = strWf(1, n3)
            Next n3

            If yrTAB.Rows.Count > 0 Then
                For n1 = 0 To yrTAB.Rows.Count - 1
                    ' This stops after grid row SHflgr-1, so at most the smaller of SHdataMax and
                    ' SHdataSuu rows of yrTAB are written, even if yrTAB holds more.
                    If n1 + 1 >= SHflgr Then Exit For
                    For n3 = 0 To N3max - 1

                        ' Columns without a field name are skipped. Every other field name must be
                        ' a column of yrTAB, since the DataRow indexer by name throws for an
                        ' unknown column.
                        If Len(strWf(0, n3)) > 0 Then
                            strTYmoto = StrCheck(yrTAB.Rows(n1)(strWf(0, n3)))

                            ' Each column's alignment is decided from the first yrTAB row.
                            If n1 = 0 Then 'タイトル確認
                                If IsNumeric(strTYmoto) Then
                                    ObjDGV.Columns(n3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                Else
                                    ObjDGV.Columns(n3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                End If
                            End If

                            ObjDGV.Item(n3, n1 + 1).Value = strTYmoto
                        End If
                    Next n3
                Next n1
            End If

            .Visible = True
        End With
    End Sub
    ''' <summary>
    ''' Unlike FG_SqlFlexShowIndi, grid rows start at 0 with no spare row. The data columns are
    ''' read-only and are followed by one check-box column at index N3max, which is ticked for every
    ''' row written.
    ''' </summary>
    Public Sub DGV_QuerySqlShowIndi(ByVal ObjF As System.Windows.Forms.Form, ByVal ObjDGV As System.Windows.Forms.DataGridView, ByVal SHdataMax As Short, ByVal SHdataSuu As Short, ByVal SHflug As Short, ByVal Stitle As String, ByRef yrTAB As System.Data.DataTable)
        'SHdataMax : 最大表示件数
        'SHdataSuu : 表示すべきデータ件数
        'SHflug    : 表示フラグ
        'Stitle    :タイトル「,」でカラム区切り

        Dim ObjGL As System.Drawing.Graphics

        Dim n1, n2, n3, N3max As Integer
        Dim strTYmoto, strWkA, strBALmoto, strBALmoto2, strBALmoto3 As String
        Dim strTY, strBAL As String
        Dim BoolFlug, bolKari As Boolean '

        Dim ObjDGVc As System.Windows.Forms.DataGridViewCheckBoxColumn
        Dim strWf(2, 0) As String
        Dim SHflgr As Integer
        Dim n4 As Integer
        ObjDGVc = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Dim n6 As Integer = 0
        Dim n5 As Integer = 0

        ObjGL = ObjF.CreateGraphics()

        Dim X1InchDPI, Y1InchDPI As Single
        X1InchDPI = 1440 / ObjGL.DpiX
        Y1InchDPI = 1440 / ObjGL.DpiY

        strBALmoto = Stitle

        Dim SHr As Short

        ' The column work table is built the same way as in FG_SqlFlexShowIndi, including the
        ' substring match and the width 7 and width 1 fallbacks.
        While strBALmoto <> ""
            If InStr(strBALmoto, ",") > 0 Then
                n1 = InStr(strBALmoto, ",")
                strBALmoto2 = Left(strBALmoto, n1 - 1)
                strBALmoto = Mid(strBALmoto, n1 + 1)
            Else
                strBALmoto2 = strBALmoto
                strBALmoto = ""
            End If
            ReDim Preserve strWf(2, N3max)

            bolKari = False
            For n1 = 0 To UBound(SdbArray, 1)
                BoolFlug = False
                Select Case SHflug
                    Case 1 '元帳
                        If n1 = 0 Or n1 = 1 Or n1 = 2 Or n1 = 3 Or n1 = 4 Or n1 = 7 Then
                            BoolFlug = True
                        End If
                    Case 2 '仕訳帳
                        If n1 = 0 Or n1 = 1 Or n1 = 2 Or n1 = 3 Or n1 = 4 Then
                            BoolFlug = True '5以下
                        End If
                    Case 3 '残高一覧
                        If n1 = 0 Or n1 = 1 Or n1 = 2 Or n1 = 5 Or n1 = 6 Then
                            BoolFlug = True
                        End If
                End Select
                If BoolFlug Then
                    For n2 = 1 To UBound(SdbArray, 3)
                        If Len(SdbArray(n1, 0, n2)) > 0 And Len(SdbArray(n1, 1, n2)) > 0 Then
                            If InStr(strBALmoto2, SdbArray(n1, 1, n2)) > 0 Then
                                strWf(0, N3max) = SdbArray(n1, 0, n2) '項目名
                                strWf(1, N3max) = SdbArray(n1, 1, n2) '見出し
                                strWf(2, N3max) = SdbArray(n1, 2, n2) '幅
                                bolKari = True
                            End If
                        End If
                    Next n2
                End If
            Next n1
            If bolKari = False Then
                If Len(Trim(strBALmoto2)) > 0 Then
                    strWf(0, N3max) = Trim(strBALmoto2) '項目名
                    strWf(1, N3max) = Trim(strBALmoto2) '見出し
                    strWf(2, N3max) = "7" '幅
                Else
                    strWf(0, N3max) = ""
                    strWf(1, N3max) = ""
                    strWf(2, N3max) = "1" '幅
                End If
            End If
            N3max = N3max + 1
        End While

        ObjGL.Dispose()

        With ObjDGV
            ClearDGVIndi(ObjDGV)
            .Visible = False
            Dim X1InchTwips As Single = 1.0!
            ColCellStyleDGVIndi(ObjDGV, 30, New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * X1InchTwips), System.Drawing.FontStyle.Regular), 20, New System.Drawing.Font("ＭＳ Ｐゴシック", CInt(9 * X1InchTwips), System.Drawing.FontStyle.Regular), X1InchTwips)
            FixDGVIndi(ObjDGV)
            MsgBox("データ数  " & SHdataSuu & " 件")
            If SHdataMax < SHdataSuu Then
                MsgBox("データ数が " & SHdataMax & "件を越えました。すべてのデータを表示することは出来ません。")
                ' Here SHflgr is exactly the number of rows shown, with no spare row.
                SHflgr = SHdataMax
            Else
                SHflgr = SHdataSuu
            End If
            .RowCount = SHflgr
            .ColumnCount = N3max
            ' This runs before the check-box column is added, so only the N3max data columns are
            ' marked read-only.
            For n1 = 0 To .ColumnCount - 1
                .Columns(n1).ReadOnly = True
            Next n1
            .Columns.Add(ObjDGVc)

            .ColumnHeadersHeight = 25
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9, System.Drawing.FontStyle.Regular)
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .ColumnHeadersDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))

            .RowHeadersVisible = False
            .RowsDefaultCellStyle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8, System.Drawing.FontStyle.Regular)
            .RowTemplate.Height = 18
            Dim hundou As Integer = 0
            For n3 = 0 To N3max - 1
                hundou = hundou + CInt(Val(strWf(2, n3)))
            Next n3
            ' The 6 percent margin leaves the data columns about 94 percent of the width, and the
            ' check-box column below takes 2.4 percent. With widths summing to 22, hundou is 23,
            ' and on a 600-pixel grid the check column is 14 pixels wide.
            hundou = hundou * 1.06


            For n3 = 0 To N3max - 1
                .Columns(n3).Width = .Width * Val(strWf(2, n3)) / hundou
                .Columns(n3).HeaderText = strWf(1, n3)
                .Columns(n3).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next n3
            .Columns(N3max).Width = .Width * 0.024
            .Columns(N3max).HeaderText = "印"
            .Columns(N3max).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            If yrTAB.Rows.Count > 0 Then
                ' progressF is shown unless FormLoad returns True for it. Its indicator panel
                ' starts fully off to the left, one baseP width back.
                If Not FormLoad("progressF") Then progressF.Show()
                progressF.indicateP.Left = -progressF.baseP.Width
                progressF.memoL.Text = "しばらくお待ちください。"
                n5 = yrTAB.Rows.Count
                For n1 = 0 To yrTAB.Rows.Count - 1
                    For n3 = 0 To N3max - 1


                        If Len(strWf(0, n3)) > 0 Then
                            strTYmoto = StrCheck(yrTAB.Rows(n1)(strWf(0, n3)))

                            If n1 = 0 Then 'タイトル確認
                                If IsNumeric(strTYmoto) Then
                                    .Columns(n3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                Else
                                    .Columns(n3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                End If
                            End If
                            ' The row index has no offset here, so yrTAB row n fills grid row n.
                            ObjDGV.Item(n3, n1).Value = strTYmoto
                        End If

                    Next n3
                    ObjDGV.Item(N3max, n1).Value = True
                    n6 = n6 + 1
                    ' The indicator moves from -baseP.Width toward 0 in proportion to rows done
                    ' over all yrTAB rows. With baseP 200 wide and 50 rows, Left is -160 after 10
                    ' rows. When rows are cut off at SHflgr, the bar stops short of 0.
                    progressF.indicateP.Left = -progressF.baseP.Width + (progressF.baseP.Width * n6) / n5
                    ' DoEvents lets the progress form repaint while this loop holds the UI thread.
                    Application.DoEvents()
                    ' The loop ends once row SHflgr-1, the last grid row, has been written; with
                    ' SHflgr 1, only row 0 is filled.
                    If SHflgr - 2 < n1 Then Exit For
                Next n1
                ' progressF is closed only when FormLoad returns True for it.
                If FormLoad("progressF") Then progressF.Close()
            End If
            .Visible = True
        End With
    End Sub

End Module
