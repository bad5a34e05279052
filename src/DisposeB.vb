' Keeps a shared in-memory grid of stock-movement rows and converts external dispensing files into
' stock bookings. Sdispose is indexed (field, row), and IdispSuu, IdispArray and IdispSum describe
' it. ClearDisp, InputReadDisp, RecordRead3Disp, RowDelDisp and EnterDataDisp all change these
' together, so after any of them IdispArray is IdispSuu - 1 and IdispSum is the running sum of
' field 22. ReadRenDisp and ReadNsipsRenDisp read a file line by line and pass each code to
' DrugData1InOut. Depending on the mode flags, they then either book stock changes inside one
' transaction on the stock connection, or build the text log Sout_log for display. Both readers
' share DcreaationTime and SreadText to skip a file they have already read, and they pause
' mainF.connectTI while they work.
Imports System.Data.OleDb
Imports System.Text
Imports System.IO

Module DisposeB

    ''' <summary>
    ''' Highest row index of Sdispose. ClearDisp loops up to it, so it must stay equal to the second
    ''' bound of the array.
    ''' </summary>
    Public Const CmaxDispose As Int16 = 32766
    ''' <summary>
    ''' First index is the field (0 to 32) and second is the row (0 to CmaxDispose). Every value is
    ''' held as text, and numeric fields such as 20 (price), 21 (quantity) and 22 (amount) are
    ''' turned back into numbers with Val where they are used.
    ''' </summary>
    Public Sdispose(32, 32766) As String

    ''' <summary>
    ''' Neither reader sets this flag. While it is False, both readers switch mainF.connectTI back
    ''' on as they finish, on success and on error alike.
    ''' </summary>
    Public BtimerFlug As Boolean = False

    Public IdispSuu As Integer      '全レコード数
    Public IdispArray As Integer    '配列番号
    Public Dimput As Date   'フィールドの入力時刻
    ''' <summary>
    ''' Recomputed by RowDelDisp as the sum of CInt(Val(field 22)) over rows 0 to IdispArray.
    ''' RecordRead3Disp adds to it row by row.
    ''' </summary>
    Public IdispSum As Integer    '調剤数の集計用

    Public SnsipsFileName As String     'Nsipsファイル名
    ''' <summary>
    ''' DcreaationTime and SreadText are shared by both file readers. In automatic mode, a file is
    ''' treated as already read when either its write time or its full text matches these values.
    ''' </summary>
    Public DcreaationTime As Date       'ファイルの更新時刻（読み込み用）
    Public SreadText As String          'ファイルの内容（読み込み用）

    ''' <summary>
    ''' Cleared at the start of each pass over a file. Each log line ends with CR LF, and the result
    ''' is shown in importF or in the first-run prompt.
    ''' </summary>
    Public Sout_log As String = ""      '調剤ログ

    ''' <summary>
    ''' Blanks every cell of the grid and zeroes all three counters. It always walks all 33 × 32767
    ''' cells, whatever the current row count.
    ''' </summary>
    Public Sub ClearDisp()
        Dim Ix, Iy As Integer
        For Iy = 0 To CmaxDispose
            ' UBound with no dimension argument gives the bound of the first dimension (32), so Ix
            ' runs over the fields of row Iy.
            For Ix = 0 To UBound(Sdispose)
                Sdispose(Ix, Iy) = ""
            Next Ix
        Next Iy
        IdispSuu = 0
        IdispArray = 0
        IdispSum = 0
    End Sub

    ''' <summary>
    ''' Appends one row built from the eight arguments and from module-level drug, material and
    ''' package variables filled elsewhere. Sdata1 to Sdata8 land in fields 9, 17, 18, 19, 20, 21,
    ''' 27 and 23.
    ''' </summary>
    Public Sub InputReadDisp(ByVal Sdata1 As String, ByVal Sdata2 As String, ByVal Sdata3 As String, ByVal Sdata4 As String, _
                             ByVal Sdata5 As String, ByVal Sdata6 As String, ByVal Sdata7 As String, ByVal Sdata8 As String)
        Dim Dkei(2) As Double
        ' Count first, then index, so the new row is always at IdispSuu - 1. Other methods rely on
        ' IdispArray pointing at the last row.
        IdispSuu += 1
        IdispArray = IdispSuu - 1

        Sdispose(17, IdispArray) = Sdata2       '種類フラグ
        Sdispose(18, IdispArray) = Sdata3       'ロット
        Sdispose(19, IdispArray) = Sdata4       '使用期限
        Sdispose(20, IdispArray) = Sdata5       '単価
        Sdispose(21, IdispArray) = Sdata6       '数量

        ' The pre-tax amount is price × quantity, rounded half up with Int(x + 0.5). For example,
        ' 12.3 × 7 = 86.1 gives Int(86.6) = 86, and 10.25 × 2 = 20.5 gives Int(21.0) = 21.
        Dkei(0) = Int(Val(Sdispose(20, IdispArray)) * Val(Sdispose(21, IdispArray)) + 0.5)
        ' VB And does not short-circuit, so mainDiviCO's text is read on every call. Val turns
        ' non-numeric text into 0, which keeps CShort from failing. Tax is forced to 0 only when
        ' all three tests hold; otherwise it depends on taxCB.
        If SHmode = 3 And SHtaxFlug = 2 And CShort(Val(mainF.FormInstance.mainDiviCO.Text)) = 2 Then
            Dkei(1) = 0
        Else
            If mainF.FormInstance.taxCB.Checked = True Then
                ' Tax is rounded half up the same way. With SItax at 0.1, an amount of 86 gives
                ' Int(9.1) = 9, so field 22 holds 95.
                Dkei(1) = Int(Dkei(0) * SItax + 0.5)
            Else
                Dkei(1) = 0
            End If
        End If
        ' The Double sum is stored in the text field through implicit conversion.
        Sdispose(22, IdispArray) = Dkei(0) + Dkei(1)     '金額

        Sdispose(24, IdispArray) = Sother_name       '取引先
        Sdispose(25, IdispArray) = Lother_ID       '取引先ID

        Sdispose(27, IdispArray) = Sdata7       '明細
        ' A drug (Ldrug_ID > 0) takes precedence over a medical material (Srese_ID not empty).
        ' When neither is set, only a message is shown, and fields 0 to 8 and 31 keep whatever the
        ' row held before.
        If Ldrug_ID > 0 Then
            Sdispose(0, IdispArray) = "1"       '種類（医薬品）
            Sdispose(1, IdispArray) = Ldrug_ID       '医薬品コード（在庫を一意に特定するためのＩＤ）
            Sdispose(2, IdispArray) = Sdrug_name       '薬品名
            Sdispose(3, IdispArray) = Sdrug_furi       '薬品名フリガナ
            Sdispose(4, IdispArray) = Sdrug_code       '個別医薬品コード
            Sdispose(5, IdispArray) = Sdrug_unit       '単位
            Sdispose(6, IdispArray) = Format(SIdrug_yakka, "#######.##") '薬価
            Sdispose(7, IdispArray) = Sdrug_keika       '経過
            Sdispose(8, IdispArray) = Sdrug_data       'データ
            Sdispose(31, IdispArray) = Sdrug_standard       '規格
        ElseIf Len(Srese_ID) > 0 Then
            Sdispose(0, IdispArray) = "2"       '種類（医療材料）
            Sdispose(1, IdispArray) = Srese_ID       '医療材料コード（在庫を一意に特定するためのＩＤ）
            Sdispose(2, IdispArray) = Srese_name       '医療材料名
            Sdispose(3, IdispArray) = Srese_kana       'フリガナ
            ' For materials, field 4 repeats the material ID, so fields 1 and 4 are the same.
            Sdispose(4, IdispArray) = Srese_ID       '分類
            Sdispose(5, IdispArray) = Srese_tani       '医療材料単位
            Sdispose(6, IdispArray) = Srese_yakka       '個別薬価
            Sdispose(7, IdispArray) = Srese_keikaDate       '経過年限
            Sdispose(8, IdispArray) = Srese_data       '医療材料データ
            Sdispose(31, IdispArray) = Srese_kizyunCode       '基準コード
        Else
            MsgBox("医薬品データが読み込めませんでした。")
        End If
        Sdispose(9, IdispArray) = Sdata1        '通常在庫数
        ' Field 9 and field 23 come straight from the caller and are not checked against stock
        ' here.
        Sdispose(23, IdispArray) = Sdata8       '在庫数
        'パッケージコード
        If Lpack_ID > 0 Then
            'データがあった場合
            Sdispose(10, IdispArray) = "1"       'パッケージフラグ
            ' Field 10 records which source filled fields 11 to 16: "1" for a package record, "2"
            ' for the hot-package variables.
            Sdispose(11, IdispArray) = Lpack_ID       'パッケージＩD
            Sdispose(12, IdispArray) = Spack_jan       'Janコード
            Sdispose(13, IdispArray) = Spack_com       '会社名
            Sdispose(14, IdispArray) = Spack_keitai       '形態
            Sdispose(15, IdispArray) = SIpack_tani_suu       '単位数
            Sdispose(16, IdispArray) = SIpack_sum_suu       '総数
        ElseIf Len(Shot_ID) > 0 Then
            Sdispose(10, IdispArray) = "2"       'ホットパッケージフラグ
            Sdispose(11, IdispArray) = Shot_ID       'ホットパッケージＩD
            Sdispose(12, IdispArray) = Shot_jan       'ホットJanコード
            Sdispose(13, IdispArray) = Shot_sale_com       'ホット製造元
            Sdispose(14, IdispArray) = Shot_pack_shape       'パッケージ形態
            Sdispose(15, IdispArray) = Shot_pack_suu       'パッケージ数
            Sdispose(16, IdispArray) = Shot_pack_sumsuu       '全数量
        Else
            ' With no package source and a kind flag of 1, the total count in field 16 defaults to
            ' "1" after the message, so the row still has a usable total.
            If Val(Sdispose(17, IdispArray)) = 1 Then
                MsgBox("パッケージデータが読み込めませんでした。")      'エラー
                Sdispose(16, IdispArray) = "1"       '全数量
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends one row per DataTable row (up to 2001 rows), after any rows already present, and
    ''' runs per-row lookups on stockCON. Iflug picks the column layout: 1 reads OR_/ORD_ columns, 2
    ''' reads EN_/END_ columns, 3 reads OU_/OUD_ columns. Iflug2 picks how price and quantity are
    ''' derived. Iflug3 = 1 clears the grid first, and Iflug3 of 3 or more leaves quantity and
    ''' amount unset for layouts 2 and 3.
    ''' </summary>
    Public Sub RecordRead3Disp(ByRef stockCON As OleDbConnection, ByRef yrTAB As DataTable, _
                                ByVal Iflug As Short, ByVal Iflug2 As Short, ByVal Iflug3 As Short)

        Dim Subcmd As New OleDbCommand
        Dim Readers As OleDbDataReader
        Dim Dslip As String
        Dim Dbtn As DialogResult
        Dim Ix, Ix2 As Integer
        Try
            '調剤DB調剤データ読み込み（Iflug=1:入庫、Iflug=2:出庫、Iflug=3:出納）
            If Iflug3 = 1 Then Call ClearDisp()     'データを初期化
            ' Caps the read at indexes 0 to 2000. A table of 5000 rows reads 2001 of them, a table
            ' of 2001 rows also sets Ix2 to 2000, and an empty table gives Ix2 = -1, so the loop
            ' does not run.
            If yrTAB.Rows.Count > 2000 + 1 Then
                Ix2 = 2000
            Else
                Ix2 = yrTAB.Rows.Count - 1
            End If
            ' One command is reused for every lookup. Its text and parameters are replaced before
            ' each ExecuteReader, and each reader is closed before the command runs again.
            Subcmd.Connection = stockCON
            For Ix = 0 To Ix2
                IdispSuu += 1
                IdispArray = IdispSuu - 1
                Sdispose(0, IdispArray) = "1"       '医薬品データフラグ
                Sdispose(1, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("DR_ID"))      '医薬品コード
                Sdispose(2, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("DR_name"))      '医薬品名
                Sdispose(3, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("DR_furigana"))      'フリガナ
                Sdispose(4, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("DR_resecode"))      '個別医薬品コード
                Sdispose(5, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("DR_unit"))      '単位
                Sdispose(6, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("DR_yakka"))      '単価
                Sdispose(7, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("DR_keikaDate"))      '経過
                Sdispose(8, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("DR_data"))      'データ
                Sdispose(31, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("DR_standard"))      '規格
                Select Case Iflug
                    Case 1
                        Sdispose(29, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OR_date"))      '日付
                        Sdispose(30, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OR_division"))      '起票区分
                        Sdispose(17, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("ORD_state"))      '種類フラグ
                        ' The price comes from enters/enterDrs rows for this supplier and drug. If
                        ' several rows match, the last one read wins; if none match, field 20 is
                        ' left as it was. The quantity is ORD_recerve when positive, otherwise
                        ' ORD_number.
                        If Iflug2 = 2 Then              '在庫にデータがない場合の残り読み込みの場合
                            Subcmd.CommandText = "SELECT * FROM enters,enterDrs WHERE EN_ID=END_en_ID AND EN_co_ID=?" & _
                                                " AND END_dr_ID=?"
                            Subcmd.Parameters.Clear()
                            Subcmd.Parameters.AddWithValue("@EN_co_ID", yrTAB.Rows(Ix).Item("OT_ID"))
                            Subcmd.Parameters.AddWithValue("@END_dr_ID", yrTAB.Rows(Ix).Item("DR_ID"))
                            Readers = Subcmd.ExecuteReader
                            Do While Readers.Read
                                Sdispose(20, IdispArray) = StrCheck(Readers("END_price"))      '単価
                            Loop
                            Readers.Close()
                            If ValCheck(yrTAB.Rows(Ix).Item("ORD_recerve")) > 0 Then
                                Sdispose(21, IdispArray) = StrCheck(ValCheck(yrTAB.Rows(Ix).Item("ORD_recerve")))      '数量
                            Else
                                Sdispose(21, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("ORD_number"))      '数量
                            End If
                        ElseIf Iflug2 = 3 Then  '出納残り数データ読み込みの場合
                            Sdispose(20, IdispArray) = Sdispose(6, IdispArray)      '単価
                            If ValCheck(yrTAB.Rows(Ix).Item("ORD_recerve")) > 0 Then
                                Sdispose(21, IdispArray) = StrCheck(Val(yrTAB.Rows(Ix).Item("ORD_number")) - _
                                                                    CDbl(ValCheck(yrTAB.Rows(Ix).Item("ORD_recerve"))))      '数量
                            Else
                                Sdispose(21, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("ORD_number"))      '数量
                            End If
                        Else                        '在庫にデータがある場合
                            Sdispose(21, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("ORD_number"))      '数量
                        End If
                        Sdispose(26, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OR_ID"))      '入庫I．D.
                        Sdispose(27, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("ORD_ID"))      '入庫明細I．D.
                        ' Only sets up the package query. It runs after the Select, together with
                        ' the queries for layouts 2 and 3, which differ only in the column
                        ' supplying PA_ID.
                        Subcmd.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                        Subcmd.Parameters.Clear()
                        Subcmd.Parameters.AddWithValue("@PA_ID", yrTAB.Rows(Ix).Item("ORD_pa_ID"))
                    Case 2          '入庫
                        Sdispose(29, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("EN_date"))      '日付
                        Sdispose(30, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("EN_division"))      '起票区分
                        Sdispose(32, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("EN_pay"))      '支払区分
                        Sdispose(17, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("END_state"))      '種類フラグ
                        Sdispose(18, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("END_lot"))      'ロット
                        Sdispose(19, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("END_period"))      '使用期限
                        Sdispose(20, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("END_price"))      '単価
                        ' With Iflug3 below 3, quantity and amount are loaded and the amount is
                        ' added to IdispSum. Otherwise fields 21 and 22 are not written for this
                        ' row.
                        If Iflug3 < 3 Then                        '在庫にデータがある場合
                            Sdispose(21, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("END_number"))      '数量
                            Sdispose(22, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("END_amount"))      '金額
                            ' CInt rounds halves to even, so an amount of "12.5" adds 12 and
                            ' "13.5" adds 14. RowDelDisp uses the same conversion, so the two
                            ' totals agree.
                            IdispSum += CInt(Val(Sdispose(22, IdispArray)))
                        End If
                        Sdispose(23, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("END_gross"))       '在庫数
                        Sdispose(26, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("EN_ID"))       '入庫ID．
                        Sdispose(27, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("END_ID"))       '入庫明細I．D.
                        Subcmd.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                        Subcmd.Parameters.Clear()
                        Subcmd.Parameters.AddWithValue("@PA_ID", yrTAB.Rows(Ix).Item("END_pa_ID"))
                    Case 3          '出庫
                        Sdispose(29, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OU_date"))      '日付
                        Sdispose(30, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OU_division"))      '起票区分
                        Sdispose(32, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OU_pay"))      '支払区分
                        Sdispose(17, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OUD_state"))      '種類フラグ
                        Sdispose(18, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OUD_lot"))      'ロット
                        Sdispose(19, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OUD_period"))      '使用期限
                        Sdispose(20, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OUD_price"))       '単価
                        If Iflug3 < 3 Then                        '在庫にデータがある場合
                            Sdispose(21, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OUD_number"))       '数量
                            Sdispose(22, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OUD_amount"))       '金額
                            IdispSum += CInt(Val(Sdispose(22, IdispArray)))
                        End If
                        Sdispose(26, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OU_ID"))           '出庫I．D.
                        Sdispose(27, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OUD_ID"))          '出庫明細I．D.
                        Subcmd.CommandText = "SELECT * FROM packings WHERE PA_ID=?"
                        Subcmd.Parameters.Clear()
                        Subcmd.Parameters.AddWithValue("@PA_ID", yrTAB.Rows(Ix).Item("OUD_pa_ID"))
                End Select
                ' Fills fields 10 to 16 from the package row; if several rows match, the last one
                ' wins. When no package matches, those fields are left untouched and field 10 is
                ' not set to "1".
                Readers = Subcmd.ExecuteReader
                Do While Readers.Read
                    'パッケージコード
                    Sdispose(10, IdispArray) = "1"       'パッケージフラグ
                    Sdispose(11, IdispArray) = StrCheck(Readers("PA_ID"))       'パッケージＩD
                    Sdispose(12, IdispArray) = StrCheck(Readers("PA_jan"))       'Janコード
                    Sdispose(14, IdispArray) = StrCheck(Readers("PA_keitai"))       '形態
                    Sdispose(15, IdispArray) = StrCheck(Readers("PA_tani_number"))       '単位数
                    Sdispose(16, IdispArray) = StrCheck(Readers("PA_sum_number"))       '総数
                    Sdispose(13, IdispArray) = StrCheck(Readers("PA_company"))       '会社名
                Loop
                Readers.Close()
                Sdispose(24, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OT_name"))     '取引先
                Sdispose(25, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("OT_ID"))      '取引先ID
                ' Stock row for the drug. Field 9 and the stock ID in field 28 always come from
                ' here, but field 23 is overwritten only outside layout 2, which keeps the
                ' END_gross value set above.
                Subcmd.CommandText = "SELECT * FROM stocks WHERE ST_dr_ID=?"
                Subcmd.Parameters.Clear()
                Subcmd.Parameters.AddWithValue("@ST_dr_ID", yrTAB.Rows(Ix).Item("DR_ID"))
                Readers = Subcmd.ExecuteReader
                Do While Readers.Read
                    Sdispose(9, IdispArray) = StrCheck(Readers("ST_regulations"))      '規定数
                    If Iflug <> 2 Then Sdispose(23, IdispArray) = StrCheck(Readers("ST_number"))     '在庫数
                    Sdispose(28, IdispArray) = StrCheck(Readers("ST_ID"))      '在庫ID
                Loop
                Readers.Close()
                ' Mode 4 re-marks the row as kind "2", takes the quantity from END_gross and
                ' blanks the amount. It reads END_state, END_price and END_gross, so the table
                ' must carry the END_ columns of layout 2.
                If Iflug2 = 4 Then                      '在庫入力後の残り読み込みの場合
                    Sdispose(17, IdispArray) = "2"      '種類フラグ
                    If CInt(yrTAB.Rows(Ix).Item("END_state")) = 1 Then
                        ' For END_state = 1, the unit price is END_price divided by the package
                        ' total just read into field 16. For example, 1200 / 100 gives "12".
                        Sdispose(20, IdispArray) = StrCheck(ValCheck(yrTAB.Rows(Ix).Item("END_price")) / ValCheck(Sdispose(16, IdispArray)))    '単価
                    End If
                    Sdispose(21, IdispArray) = StrCheck(yrTAB.Rows(Ix).Item("END_gross"))      '数量
                    Sdispose(22, IdispArray) = ""      '金額
                End If
            Next Ix
        Catch ex As Exception
            ' Any failure stops the loop with a message. Rows appended before the failure stay in
            ' the grid, and the counters keep their values.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub

    '入庫有効データフィールド番号数取得
    Public Sub EnterDataDisp(ByVal Irow_suu As Integer)
        Dim Dstrrow_No As Integer       '必要行
        Dim Ix, Iy As Integer
        Dim Inumber As Double
        Dim Dbtn As DialogResult
        If Irow_suu < 1 Then Exit Sub
        For Ix = 0 To Irow_suu - 1
            ' Each deletion shifts later rows up one place, so Dstrrow_No (rows deleted so far) is
            ' subtracted to reach the row originally at Ix. For quantities 0, 5, 0: row 0 is
            ' deleted; Ix = 1 reads index 0, which now holds the 5, and keeps it; Ix = 2 reads
            ' index 1 and deletes it.
            Inumber = Val(Sdispose(21, Ix - Dstrrow_No))
            If Inumber <= 0 Then    'この行が出納となりデータがない場合
                Call RowDelDisp(Ix - Dstrrow_No)
                Dstrrow_No += 1     '一行削除
            End If
        Next Ix

    End Sub

    ''' <summary>
    ''' Deletes one row by moving every field of the later rows up one place, then recomputes
    ''' IdispSum. A negative index does nothing, and deleting the only row falls back to ClearDisp.
    ''' </summary>
    Public Sub RowDelDisp(ByVal Irow_No As Integer)
        Dim Ix, Iy As Integer

        If Irow_No < 0 Then Exit Sub
        If IdispSuu = 1 Then
            Call ClearDisp()
        Else
            For Ix = Irow_No To IdispSuu - 1
                For Iy = 0 To UBound(Sdispose)
                    Sdispose(Iy, Ix) = Sdispose(Iy, Ix + 1)
                Next Iy
            Next Ix
            ' Keeps the invariant that IdispArray is IdispSuu - 1.
            IdispSuu -= 1
            IdispArray = IdispSuu - 1
        End If
        ' The total is rebuilt from scratch instead of subtracting the removed amount. This uses
        ' the same CInt(Val()) conversion as RecordRead3Disp, so halves round to even.
        If IdispSuu > 0 Then    '全レコードが0でない場合
            IdispSum = 0
            For Ix = 0 To IdispArray
                IdispSum = IdispSum + CInt(Val(Sdispose(22, Ix)))
            Next Ix
        End If
    End Sub

    ''' <summary>
    ''' Reads the connect file and turns each coded line into a quantity. Depending on the flags, it
    ''' either books outgoing stock inside one transaction or writes a log line per item. It returns
    ''' False when the file is missing, when an unchanged file is skipped in automatic mode, or
    ''' after an error; it returns True after the commit. Callers also pass 3, which enables booking
    ''' without the first-run check.
    ''' </summary>
    Public Function ReadRenDisp(ByVal SHdispFlug As Short) As Boolean
        'SHdispFlug=1:メインから呼ばれた時に変換開始動作、2または0:ファイル参照で調剤データを読み込んで変換表示（Ileng, SHconnectDivide）

        Dim Ifile_No, Iafi_No, Ifile_No2, Ip, [Is], Init, Iout As Integer
        Dim ADOCmd, ADOCmd2 As OleDbCommand
        ' Static, so the value survives between calls. Once set it stays True, which switches
        ' timer-driven calls (SHdispFlug = 1) with Bpayment into booking mode.
        Static BentDraft As Boolean = False     '一度でも調剤データの反映確認を行ったかのフラグ
        Dim Bout_log_ren, Bentr_ren As Boolean
        Dim Dnumber As Decimal = 0
        Dim Ires, Ireader As Integer
        Dim Lou_ID As Long

        Dim Nsuu, Inew_key, Ileng As Long
        Dim IdrugID, Isearch As Integer
        Dim Sslip_num, Sstate As String
        Dim Sdbuf, Sdrug_kubun, Sdrug_ID, Sdrug_ID2, Ser_str As String
        Dim Sstartday, Sotherday_str, Ssubstr As String
        Dim Sout_log_ren As String = ""
        Dim Dbtn As MsgBoxResult
        Dim SgenkaItems(5), SgenkaItem As String
        Dim SendEnter As String = ""
        Dim Sread_str As String = ""
        ' The return value starts as False (0 converts to False).
        ReadRenDisp = 0

        Dim Dsuuryo As Decimal      '数量
        Bout_log_ren = False         '帳票に出力をしたかどうか
        Bentr_ren = False
        Dim Dnumber_del, Dnumber_ent As Decimal
        Dim SnewStockCON, SnewReseCON, SnewMedisCON As OleDbConnection
        Dim SnewStockCMD, SnewStockCMD2, SnewStockCMD3 As OleDbCommand
        Dim SnewStockTran As OleDbTransaction
        Dim SdrugCodeStr, SotherIDStr, SotherCodeStr, SotherNameStr As String
        Dim ALSIPS(5), Sdate As String
        Dim Ssearch, Sword, Sfileread, SLastDate, Soder_key, Sst_num As String
        Dim SfileStr As String = ""
        Dim INSordNo, IsipsLine, IdiIti, IdiKei, Idel As Integer
        Dim Drea As OleDbDataReader
        Dim Reser, Medser As OleDbDataReader
        Dim Query_sale_company As String
        Dim InsipsFiles() As String
        Dim Dsendtime As Date
        Dim Dcdata As Decimal
        Dim Sdatare As DataTable = Nothing

        '初期化
        Iout = 0 : Init = 0
        SnewStockCON = New OleDb.OleDbConnection
        SnewStockCMD = New OleDb.OleDbCommand
        SnewStockTran = Nothing
        SnewReseCON = New OleDb.OleDbConnection
        SnewMedisCON = New OleDb.OleDbConnection

        Try
            ' A missing file returns at once. Finally still runs, so the fresh, unopened
            ' connections are passed to the close helpers.
            If Not File.Exists(GetOneFileName(SconnectName)) Then
                'ファイルが存在しない場合はコネクションタイマーを起動
                Return False        '処理を抜ける
            End If
            ' Only timer runs in automatic mode compare the file with the last one read. If the
            ' write time or the content matches, the file is treated as already handled: it is
            ' deleted when BconnectDelete is set, and the method returns False. Otherwise both
            ' values are remembered and the timer is paused.
            If SHdispFlug = 1 Then
                'タイマースタートの場合
                Dim reader As New StreamReader(GetOneFileName(SconnectName), Encoding.Default)
                SfileStr = reader.ReadToEnd()
                reader.Close()
                If BconnectAuto = True Then '自動連動の場合
                    If DcreaationTime = File.GetLastWriteTime(GetOneFileName(SconnectName)) Or _
                        SreadText = SfileStr Then
                        '更新されていない場合（この前読み込んだファイルと同じであるとみなす）
                        If BconnectDelete = True Then
                            Kill(GetOneFileName(SconnectName))      'コネクトファイル削除
                        End If
                        Return False        '処理を抜ける
                    Else
                        '更新されている場合
                        DcreaationTime = File.GetLastWriteTime(GetOneFileName(SconnectName))
                        SreadText = SfileStr
                        If mainF.connectTI.Enabled = True Then mainF.connectTI.Enabled = False
                        '調剤データ読み込み中はコネクトタイマーを停止し、読み込み完了後にタイマー再開
                    End If
                Else
                End If
            Else
            End If
            'initファイル座標用区切り文字
            If SHconnectDivide = 1 Then
                Sread_str = ","
            ElseIf SHconnectDivide = 2 Then
                Sread_str = vbTab
            Else
            End If

            ' Every write in this run goes through SnewStockTran, which is passed to the helper
            ' calls. It is committed once after the read loop, or rolled back in Catch.
            SnewStockCON = MainB.OpenNewStockCON()      '新在庫データベースを開く
            SnewStockCMD.Connection = SnewStockCON
            SnewStockTran = SnewStockCON.BeginTransaction(IsolationLevel.ReadCommitted)
            SnewStockCMD.Transaction = SnewStockTran

            SnewReseCON = MainB.OpenNewReseCON()
            SnewMedisCON = MainB.OpenNewMedisCON()

            ' This loop normally runs once. Continue Do after the first-run prompt re-reads the
            ' whole file from the start.
            Do
                Iout = 0
                Ifile_No = FreeFile()
                FileOpen(Ifile_No, GetOneFileName(SconnectName), OpenMode.Input)       '調剤データファイルオープン
                'まず、行数を数える
                Do While Not EOF(Ifile_No)
                    Sdbuf = LineInput(Ifile_No)
                    Iout += 1
                Loop
                FileClose(Ifile_No)

                If FormLoad("progressF") = False Then
                    progressF.Show()
                End If
                ' The bar slides indicateP from -Width to 0. With a width of 200 and 50 of 200
                ' lines done, Left is -200 + 200 × 50 / 200 = -150.
                progressF.indicateP.Left = -(progressF.baseP.Width)
                If Bpayment = True And (BentDraft = True And SHdispFlug = 1 Or SHdispFlug = 3) Then
                    progressF.memoL.Text = "データ読み込み中、しばらくお待ちください。"
                Else
                    progressF.memoL.Text = "しばらくお待ちください。"
                End If

                Ifile_No = FreeFile()
                FileOpen(Ifile_No, GetOneFileName(SconnectName), OpenMode.Input)       '調剤データファイルオープン
                Sout_log = ""
                Sdbuf = ""

                Do While Not EOF(Ifile_No)
                    Sdbuf = LineInput(Ifile_No)
                    Sdrug_ID = ""
                    ' Slot 0 of ALSIPS holds the count and slots 1 to 5 hold up to five amounts.
                    ' All six are reset for each line so that no value carries over.
                    For Iafi_No = 0 To 5
                        ALSIPS(Iafi_No) = ""
                    Next Iafi_No

                    ' With a recognition sign set, only lines that start with it are parsed, and
                    ' each configured position is passed as is. Lines without the sign leave
                    ' Sdrug_ID empty and only move the progress bar.
                    If Len(SconnectSign) > 0 AndAlso InStr(Sdbuf, SconnectSign) = 1 Then     '認識記号がある場合
                        'ここではコードのみ取得（変更２レコードの場合）
                        If SHconnectCodeIti > 0 Then    'コードが分割の場合
                            Sdrug_ID = SeekStrRight(Sdbuf, Sread_str, SHconnectCodeIti)
                        End If
                        If SHconnectSuuIti > 0 Then
                            ALSIPS(0) = SeekStrRight(Sdbuf, Sread_str, SHconnectSuuIti)     '数量
                        End If
                        If SHconnectRyou1Iti > 0 Then
                            ALSIPS(1) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou1Iti)     '量１
                        End If
                        If SHconnectRyou2Iti > 0 Then
                            ALSIPS(2) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou2Iti)     '量２
                        End If
                        If SHconnectRyou3Iti > 0 Then
                            ALSIPS(3) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou3Iti)     '量3
                        End If
                        If SHconnectRyou4Iti > 0 Then
                            ALSIPS(4) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou4Iti)     '量4
                        End If
                        If SHconnectRyou5Iti > 0 Then
                            ALSIPS(5) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou5Iti)     '量5
                        End If
                    ElseIf Len(SconnectSign) < 1 Then         '認識記号がない場合
                        If SHconnectCodeIti > 0 Then    'コードが分割の場合
                            If SHconnectCodeIti < 2 Then
                                Sdrug_ID = SeekStrLeft(Sdbuf, Sread_str, SHconnectCodeIti)
                            Else
                                Sdrug_ID = SeekStrRight(Sdbuf, Sread_str, SHconnectCodeIti - 1)
                            End If
                        End If
                        If SHconnectSuuIti > 0 Then
                            If SHconnectSuuIti < 2 Then
                                ALSIPS(0) = SeekStrLeft(Sdbuf, Sread_str, SHconnectSuuIti)     '数量
                            Else
                                ALSIPS(0) = SeekStrRight(Sdbuf, Sread_str, SHconnectSuuIti - 1)     '数量
                            End If
                        End If
                        If SHconnectRyou1Iti > 0 Then
                            If SHconnectRyou1Iti < 2 Then
                                ALSIPS(1) = SeekStrLeft(Sdbuf, Sread_str, SHconnectRyou1Iti)     '量１
                            Else
                                ALSIPS(1) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou1Iti - 1)     '量１
                            End If
                        End If
                        If SHconnectRyou2Iti > 0 Then
                            If SHconnectRyou2Iti < 2 Then
                                ALSIPS(2) = SeekStrLeft(Sdbuf, Sread_str, SHconnectRyou2Iti)     '量2
                            Else
                                ALSIPS(2) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou2Iti - 1)     '量2
                            End If
                        End If
                        If SHconnectRyou3Iti > 0 Then
                            If SHconnectRyou3Iti < 2 Then
                                ALSIPS(3) = SeekStrLeft(Sdbuf, Sread_str, SHconnectRyou3Iti)     '量3
                            Else
                                ALSIPS(3) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou3Iti - 1)     '量3
                            End If
                        End If
                        If SHconnectRyou4Iti > 0 Then
                            If SHconnectRyou4Iti < 2 Then
                                ALSIPS(4) = SeekStrLeft(Sdbuf, Sread_str, SHconnectRyou4Iti)     '量4
                            Else
                                ALSIPS(4) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou4Iti - 1)     '量4
                            End If
                        End If
                        If SHconnectRyou5Iti > 0 Then
                            If SHconnectRyou5Iti < 2 Then
                                ALSIPS(5) = SeekStrLeft(Sdbuf, Sread_str, SHconnectRyou5Iti)     '量5
                            Else
                                ALSIPS(5) = SeekStrRight(Sdbuf, Sread_str, SHconnectRyou5Iti - 1)     '量5
                            End If
                        End If
                    Else
                    End If
                    '読み込み終わり
                    If Len(Sdrug_ID) > 0 Then            '医薬品コードを読み込めた場合
                        ' Thousands separators must go before Val, which stops at the first comma:
                        ' Val("1,000") is 1, while Val("1000") is 1000.
                        Sdrug_ID = Sdrug_ID.Replace(",", "")     'カンマがあれば消す
                        For Iafi_No = 0 To 5            '全ての数量のカンマを消す
                            ALSIPS(Iafi_No) = ALSIPS(Iafi_No).Replace(",", "")
                        Next Iafi_No
                        'ここから変換
                        If CDec(Val(ALSIPS(1))) + CDec(Val(ALSIPS(2))) + CDec(Val(ALSIPS(3))) + CDec(Val(ALSIPS(4))) + CDec(Val(ALSIPS(5))) > 0 Then
                            Dsuuryo = CDec(Val(ALSIPS(0))) * (CDec(Val(ALSIPS(1))) + CDec(Val(ALSIPS(2))) + CDec(Val(ALSIPS(3))) + CDec(Val(ALSIPS(4))) + CDec(Val(ALSIPS(5))))
                        Else
                            Dsuuryo = Val(ALSIPS(0))
                        End If

                        ' SHconnectCode picks the lookup mode passed to DrugData1InOut: code 1
                        ' uses mode 3, code 2 uses mode 4, code 3 uses mode 5. The booking below
                        ' goes ahead only when the result is 1.
                        If SHconnectCode = 1 Then               'コードがレセ電コードの場合
                            Ires = DrugData1InOut(SnewStockCON, SnewMedisCON, SnewStockTran, Sdrug_ID, 3, False, False)
                            '戻り値が"1"ならデータがすでに読み込まれている
                        ElseIf SHconnectCode = 2 Then           'コードがカナ名称の場合
                            Ires = DrugData1InOut(SnewStockCON, SnewMedisCON, SnewStockTran, Sdrug_ID, 4, False, False)
                        ElseIf SHconnectCode = 3 Then           '9桁包括コードの場合
                            Ires = DrugData1InOut(SnewStockCON, SnewMedisCON, SnewStockTran, Sdrug_ID, 5, False, False)
                        Else
                        End If

                        ' And binds tighter than Or, so this reads Bpayment And ((BentDraft And
                        ' SHdispFlug = 1) Or SHdispFlug = 3). In booking mode, lines whose lookup
                        ' did not return 1 are skipped without a log entry.
                        If Bpayment = True And (BentDraft = True And SHdispFlug = 1 Or SHdispFlug = 3) Then     '支払基金 And 下書以外のみ
                            If Ires = 1 Then                '変換データある
                                If Bout_log_ren = False Then    '帳票にデータを一度も入れていない
                                    ' Only the first booked line creates the header, stamped with
                                    ' Now() as text and an empty OU_recerve. Bout_log_ren then
                                    ' stays True for the rest of the run, and also drives the Beep
                                    ' after the commit.
                                    SnewStockCMD.CommandText = "INSERT INTO outs (OU_co_ID,OU_date,OU_division,OU_recerve) VALUES (1,'" & _
                                                            Now() & "',1,'')"   '出庫発生伝票データ
                                    Ireader = SnewStockCMD.ExecuteNonQuery
                                    ' The new header's ID is read back as @@IDENTITY, so this
                                    ' must follow the insert on the same connection with no
                                    ' other insert between them. Later lines of the file
                                    ' reuse Lou_ID, giving one header with one outDrs row per
                                    ' booked line.
                                    SnewStockCMD.CommandText = "SELECT @@IDENTITY AS max_ID"
                                    Drea = SnewStockCMD.ExecuteReader
                                    Do While Drea.Read
                                        Lou_ID = CInt(Drea("max_ID"))
                                    Loop
                                    If Drea.IsClosed = False Then
                                        Drea.Close()
                                    End If
                                End If
                                Bout_log_ren = True
                                ' One detail row per booked line. It holds the state 2, package 0,
                                ' the drug price, the quantity, and price × quantity as the
                                ' amount; a price of 12.5 and a quantity of 4.5 give 56.25. The
                                ' values come from the globals filled by DrugData1InOut.
                                SnewStockCMD.CommandText = "INSERT INTO outDrs (OUD_ou_ID,OUD_dr_ID,OUD_state,OUD_pa_ID,OUD_period,OUD_lot,OUD_price,OUD_number,OUD_amount) VALUES (" & _
                                    Lou_ID & "," & Ldrug_ID & ",2,0,'',''," & SIdrug_yakka & "," & Dsuuryo & "," & SIdrug_yakka * Dsuuryo & ")"   '出庫明細
                                Ireader = SnewStockCMD.ExecuteNonQuery

                                ' Stock is adjusted only when the stock lookup for the drug
                                ' returns 1. The adjustment uses mode 3 with the quantity just
                                ' booked; ReadNsipsRenDisp passes mode 2 for incoming lines.
                                If StocData1InOut(SnewStockCON, SnewStockTran, Ldrug_ID, 2, "", 1, "", CDate("2000/01/01"), Now(), 1, 1, 1, False, "", "", "", Sdatare) = 1 Then
                                    Dnumber = StockEnterAddDeduct12InOut(SnewStockCON, SnewStockTran, Ldrug_ID, Now(), 3, DEst_regula, Dsuuryo, 0, 0, 0, 1, SnewStockCMD)
                                End If
                            Else
                            End If          'エラー（審査中にデータを呼んでいない）
                        Else
                            ' Outside booking mode nothing is written. Each coded line adds a log
                            ' entry: the name padded to 50 characters, then the quantity padded to
                            ' 10. Items missing from stock, or from both stock and the master, get
                            ' a suffix naming what is missing.
                            Dim SenderDr() As String
                            If Len(Sdrug_name) > 0 Then     '医薬品の場合
                                Sout_log_ren = StrBL(Sdrug_name, 50) & "数量" & StrBR(Format(Dsuuryo, ""), 10)
                            ElseIf SHconnectCode = 1 Then    'レセコードの場合
                                ' The material and hot-code lookups fill their own globals. Those
                                ' are cleared right after the text is built, so the next line
                                ' starts blank.
                                If ReseDataInOut(SnewReseCON, Sdrug_ID, False, False) = 1 Then            '在庫・医療材料両方にない場合
                                    Sout_log_ren = StrBL(Srese_name, 50) & "数量" & StrBR(Format(Dsuuryo, ""), 10) & "　(在庫未登録)"
                                Else
                                    Sout_log_ren = StrBL("ID=" & Sdrug_ID, 50) & "数量" & StrBR(Format(Dsuuryo, ""), 10) & "　(在庫・医薬品マスタ未登録)"
                                End If
                                Call Rese_ClearInOut()
                            ElseIf SHconnectCode = 3 Then    '9桁包括コードの場合
                                If HotDataInOut(SnewMedisCON, Sdrug_ID, 4, False) > 0 Then            '整形データがある場合
                                    Sout_log_ren = StrBL(Shot_rese_name, 50) & "数量" & StrBR(Format(Dsuuryo, ""), 10) & "　(在庫未登録)"
                                Else
                                    Sout_log_ren = StrBL("ID=" & Sdrug_ID, 50) & "数量" & StrBR(Format(Dsuuryo, ""), 10) & "　(在庫・医薬品マスタ未登録)"
                                End If
                                Call Hot_ClearInOut()
                            Else
                            End If
                            Sout_log = Sout_log & Sout_log_ren & Chr(13) & Chr(10)
                        End If
                        ' Clears the drug globals after every coded line. The Len(Sdrug_name) test
                        ' on the next line depends on this.
                        Call Drug_ClearInOut()           '名称クリア
                    Else
                    End If
                    Init = Init + 1
                    progressF.indicateP.Left = -(progressF.baseP.Width) + progressF.baseP.Width * Init / Iout
                    Application.DoEvents()
                Loop
                FileClose(Ifile_No)

                If FormLoad("progressF") = True Then
                    progressF.Close()
                End If

                ' Runs once per program session, on the first automatic run with Bpayment.
                ' BentDraft is set before asking, so later timer runs book even when the user
                ' answers No. Yes clears the log and the counter and re-reads the file; that rerun
                ' books only if this call had SHdispFlug 1 or 3.
                If Bpayment = True And BconnectAuto = True And BentDraft = False Then
                    '支払基金、自動連動、まだ一度もエントリされていない場合
                    BentDraft = True
                    '在庫をクリアして残りのデータを上書き
                    If Len(Sout_log) > 0 Then   '在庫されていない項目がある場合
                        Dbtn = MsgBox(Sout_log & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                      "「IxteNo」起動後、初めて上記の調剤データを読み込みました。" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                      "調剤データを在庫データベースに反映させる場合は「はい」、" & _
                                      "反映させない場合は「いいえ」を選択してください。", MsgBoxStyle.YesNo)
                        If Dbtn = MsgBoxResult.Yes Then
                            Sout_log = ""
                            Init = 0
                            Continue Do
                        End If
                    End If
                End If
                Exit Do
            Loop

            ' Commits everything booked in this run; in log-only mode the transaction holds no
            ' writes.
            SnewStockTran.Commit()

            If Bpayment = True And Bout_log_ren = True Then        '出庫データがある場合
                Beep()
            End If

            ' Results are shown for file-browse runs, or whenever Bpayment is off. An empty log
            ' means no coded line was read, and the message box says so.
            If SHdispFlug = 2 Or Bpayment = False Then
                If Len(Sout_log) > 0 Then
                    If FormLoad("importF") = True Then      '確認フォームが開かれている場合
                        importF.BringToFront()
                        If Bpayment = False Then      '支払基金の自動連動でない場合
                            importF.dataRT.Text = importF.dataRT.Text & Chr(13) & Chr(10) & Format(Now(), "HH:mm:ss") & _
                            "　読込" & Chr(13) & Chr(10) & Sout_log
                            ' Keeps the window text bounded: once it passes 10000 characters, only
                            ' the latest block is kept.
                            If Len(importF.dataRT.Text) > 10000 Then
                                MsgBox("確認ウィンドウの文字数が多くなりました。一旦クリアします。")
                                importF.dataRT.Text = Format(Now(), "HH:mm:ss") & _
                                "　読込" & Chr(13) & Chr(10) & Sout_log
                            End If
                        End If
                    Else                                    '確認ウィンドウ開く
                        Cursor.Current = Cursors.WaitCursor
                        importF.Show()      '薬品反映結果ウインドウ起動
                        If Bpayment = False Then      '支払基金の自動連動でない場合
                            importF.dataRT.Text = Format(Now(), "HH:mm:ss") & _
                            "　読込" & Chr(13) & Chr(10) & Sout_log
                        End If
                        Cursor.Current = Cursors.Default
                    End If
                Else
                    MsgBox("医薬品が読み込めませんでした。" & Chr(13) & Chr(10) & "読み込むファイルの内容を確認してください。")
                End If
            Else
            End If
            ' Only timer runs copy the file out. The copy is named after the text following the
            ' last backslash, and True overwrites an existing copy.
            If BconnectOut = True And SHdispFlug = 1 Then    '自動変換ファイルを外部に出力する場合
                My.Computer.FileSystem.CopyFile(GetOneFileName(SconnectName), SconnectOutFolder & "\" & RightRight(GetOneFileName(SconnectName), _
                                                "\"), True)
            End If            '変換したファイルを外部フォルダーに出力
            ' File-browse runs (SHdispFlug = 2) keep the file; every other run deletes it when
            ' BconnectDelete is set.
            If BconnectDelete = True And SHdispFlug <> 2 Then    '自動変換ファイルを消去する場合
                Kill(GetOneFileName(SconnectName))
            End If
            ' The timer is switched on whether or not this run paused it.
            If BtimerFlug = False Then
                mainF.connectTI.Enabled = True  '調剤データ読み込み中でなければタイマー再スタート
            End If
            Return True
        Catch ex As System.Exception
            ' Rolls back only if the transaction was begun and is still attached to a connection;
            ' the open file is closed in the same branch.
            If SnewStockTran IsNot Nothing AndAlso SnewStockTran.Connection IsNot Nothing Then      '現在接続中の場合
                SnewStockTran.Rollback()       '更新前の状態に戻す
                FileClose(Ifile_No)
            End If
            System.Windows.Forms.MessageBox.Show(ex.Message)
            If BtimerFlug = False Then
                mainF.connectTI.Enabled = True  '止めたタイマーを再スタート
            End If
            Return False        '処理を抜ける
            'あとはファイルが削除されるのを待つ
        Finally
            ' Finally runs on every exit from the Try, including the early returns, so the command
            ' is disposed and the three connections are closed.
            If SnewStockCMD IsNot Nothing Then SnewStockCMD.Dispose()
            Call CloseNewStockCON(SnewStockCON)
            Call CloseNewReseCON(SnewReseCON)
            Call CloseNewMedisCON(SnewMedisCON)
        End Try
    End Function

    ''' <summary>
    ''' Takes the oldest file in the INDEX folder tree and reads the file of the same name in DATA.
    ''' Each line's leading number picks its record type. Type 2 sets the direction (1 in, 2 out)
    ''' from its action letter and the Insips settings. Type 3 sets the detail kind and unit price.
    ''' Type 4 is a drug line. Booking and logging follow ReadRenDisp, but the header is keyed by
    ''' the file's slip key. This method has no Try block, so exceptions pass to the caller.
    ''' </summary>
    Public Function ReadNsipsRenDisp(ByVal SHdispFlug As Short) As Boolean
        'SHdispFlug=1:メインから呼ばれた時に変換開始動作、2または0:ファイル参照で調剤データを読み込んで変換表示
        '戻り値：False→読み込みなし、True→読み込み成功

        Dim Ifile_No, Iafi_No, Ifile_No2, Ip, [Is], Init, Iout As Integer
        Dim ADOCmd, ADOCmd2 As OleDbCommand
        Static BentDraft As Boolean = False     '一度でも調剤データの反映確認を行ったかのフラグ
        Dim Bout_log_ren, Bentr_ren As Boolean
        Dim Dnumber As Decimal = 0
        Dim Ires, Ireader As Integer
        Dim Lou_ID As Long
        Dim First As Double         'データの種類
        Dim ADOCON As OleDbConnection       '使わない

        Dim Nsuu, Inew_key, Ileng As Long
        Dim IdrugID, Isearch As Integer
        Dim Sslip_num, Sstate As String
        Dim Sdbuf, Sdrug_kubun, Sdrug_ID, Sdrug_ID2, Ser_str As String
        Dim Sstartday, Sotherday_str, Ssubstr As String
        Dim Sout_log_ren As String = ""
        Dim Dbtn As MsgBoxResult
        Dim SgenkaItems(5), SgenkaItem As String
        Dim SendEnter As String = ""
        Dim SOTComp As String = ""
        Dim Dsuuryo As Decimal = 0      '数量
        Bout_log_ren = False         '帳票に出力をしたかどうか
        Bentr_ren = False
        Dim Dnumber_del, Dnumber_ent As Decimal
        Dim SnewStockCON, SnewReseCON, SnewMedisCON As OleDbConnection
        Dim SnewStockCMD, SnewStockCMD2, SnewStockCMD3 As OleDbCommand
        Dim SnewStockTran As OleDbTransaction
        Dim SdrugCodeStr, SotherIDStr, SotherCodeStr, SotherNameStr As String
        Dim ALSIPS(5) As String
        Dim Sdate As String = ""
        Dim Ssearch As String = ""
        Dim Sword, Sfileread, Sst_num As String
        Dim SfileStr As String = ""
        Dim Soder_key As String = ""
        Dim SLastDate As Date
        Dim INSordNo, IsipsLine, IdiIti, IdiKei, Idel As Integer
        Dim Drea As OleDbDataReader
        Dim Reser, Medser As OleDbDataReader
        Dim Query_sale_company As String
        Dim InsipsFiles() As String
        Dim Dsendtime As Date
        Dim Dcdata As Decimal
        Dim Sdatare As DataTable = Nothing
        Dim SdataIO As Integer = 0        '入庫出庫区分（入庫：1、出庫：2）
        Dim SdataEnter As Short = 0     '入庫データかどうか（入庫：1、出庫または出納：2）
        Dim Sread_str As String = ""        'データの分割文字
        Dim SnsipsWord As String = ""       '出納の種類
        Dim Sentret As String = ""
        Dim SdataSipsWord, Sboron() As String
        Dim Dense_pr As Decimal = 0         '取引単価
        Dim Ders_numb As Decimal = 0        '数量
        Dim Lnsips_fiel As Integer = 0      '伝票明細区分
        Dim UcommandSel, UcommandIns, UcommandDel As String

        '初期化
        Iout = 0 : Init = 0
        SnewStockCON = New OleDb.OleDbConnection
        SnewStockCMD = New OleDb.OleDbCommand
        SnewStockCMD2 = New OleDb.OleDbCommand
        SnewStockTran = Nothing
        SnewReseCON = New OleDb.OleDbConnection
        SnewMedisCON = New OleDb.OleDbConnection

        'ファイル読込み
        InsipsFiles = Directory.GetFiles(SnsipsFolder & "\INDEX", "*", SearchOption.AllDirectories)    'フォルダにあるファイルを取得
        ' Starting far in the future makes any real file earlier. Only a strictly earlier write
        ' time replaces the choice, so ties keep the first file listed.
        SLastDate = CDate("2200/1/1")       '初期の読み込むファイルの参照終了日付
        Dim ifini As Integer
        ' For a one-dimensional array, Rank - 1 is 0, so this is the last index.
        For ifini = 0 To InsipsFiles.GetUpperBound(InsipsFiles.Rank - 1)
            If File.GetLastWriteTime(InsipsFiles(ifini)) < SLastDate Then
                SLastDate = File.GetLastWriteTime(InsipsFiles(ifini))
                SnsipsFileName = Path.GetFileName(InsipsFiles(ifini))    'データファイル名設定（区切りが / の環境でも名前だけ）
                ' The slip key is characters 3 to 21 of the file name, so names must be at least
                ' 21 characters long or Substring throws. The same slice is applied to the update
                ' key, so the two can match.
                Soder_key = SnsipsFileName.Substring(2, 19)     '伝票番号取得
            Else
            End If
        Next ifini
        If Not File.Exists(GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName)) Then
            'ファイルが存在しない場合はコネクションタイマーを起動
            Return False      '処理を抜ける
        Else
            If SHdispFlug = 1 Then      'タイマースタートの場合
                Dim reader As New StreamReader(GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName), Encoding.Default)
                SfileStr = reader.ReadToEnd()
                reader.Close()
                If BconnectAuto = True Then '自動連動の場合
                    If DcreaationTime = File.GetLastWriteTime(GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName)) Or _
                        SreadText = SfileStr Then
                        '更新されていない場合（この前読み込んだファイルと同じであるとみなす）
                        If BconnectDelete = True Then
                            Kill(GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName))      'データファイル削除
                        End If
                        Return False        '処理を抜ける
                    Else
                        '更新されている場合
                        DcreaationTime = File.GetLastWriteTime(GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName))
                        SreadText = SfileStr
                        If mainF.connectTI.Enabled = True Then mainF.connectTI.Enabled = False
                        '調剤データ読み込み中はコネクトタイマーを停止し、読み込み完了後にタイマー再開
                    End If
                Else
                End If
            Else
            End If
            ' Fields in these files are always comma-separated.
            Sread_str = ","             'データの分割文字設定
            SnewStockCON = MainB.OpenNewStockCON()      '新在庫データベースを開く
            SnewStockCMD.Connection = SnewStockCON
            ' A second command on the same connection and transaction lets the update pass hand
            ' SnewStockCMD2 to StockEnterAddDeduct12InOut while Drea still reads from
            ' SnewStockCMD.
            SnewStockCMD2.Connection = SnewStockCON
            SnewStockTran = SnewStockCON.BeginTransaction(IsolationLevel.ReadCommitted)
            SnewStockCMD.Transaction = SnewStockTran
            SnewStockCMD2.Transaction = SnewStockTran
            SnewReseCON = MainB.OpenNewReseCON()
            SnewMedisCON = MainB.OpenNewMedisCON()

            '行数カウント
            Do
                Iout = 0
                Ifile_No = FreeFile()
                FileOpen(Ifile_No, GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName), OpenMode.Input)       '調剤データファイルオープン
                Do While Not EOF(Ifile_No)
                    Sdbuf = LineInput(Ifile_No)
                    ' Only the first line's last field is kept, for the update check below.
                    If Iout < 1 Then Sentret = RightRight(Sdbuf, ",")  '一行目の最終項目（ヘッドデータを無視するため）
                    Iout += 1           '行数カウント
                Loop
                FileClose(Ifile_No)

                If FormLoad("progressF") = False Then
                    progressF.Show()
                End If
                progressF.indicateP.Left = -(progressF.baseP.Width)
                If Bpayment = True And (BentDraft = True And SHdispFlug = 1 Or SHdispFlug = 3) Then
                    progressF.memoL.Text = "データ読み込み中、しばらくお待ちください。"
                Else
                    progressF.memoL.Text = "しばらくお待ちください。"
                End If

                ' For update files (name starting with "U") with InsipsUpdate = 4 and a
                ' 21-character key field, this reverses earlier bookings. Characters 3 to 21 form
                ' the key, which matches the OU_recerve values written for out headers below. Each
                ' matching detail's quantity goes back into stock through mode 2, and the headers
                ' are then deleted.
                If SnsipsFileName.Substring(0, 1) = "U" Then
                    If InsipsUpdate = 4 Then    'データがある場合
                        If Len(Sentret) = 21 Then     '最終行が出納だとここでは21桁
                            Sentret = Sentret.Substring(2, 19)
                            SnewStockCMD.CommandText = "SELECT * FROM outs,outDrs,drugs,stocks" & _
                                     " WHERE OU_ID=OUD_ou_ID AND DR_ID=OUD_dr_ID AND ST_dr_ID=DR_ID" & _
                                     " AND OU_recerve=?"
                            SnewStockCMD.Parameters.Clear()
                            SnewStockCMD.Parameters.AddWithValue("@OU_recerve", Sentret)
                            Drea = SnewStockCMD.ExecuteReader
                            Do While Drea.Read      '在庫から消す
                                Idel = StockEnterAddDeduct12InOut(SnewStockCON, SnewStockTran, _
                                                                Drea("DR_ID"), _
                                                                Now(), 2, Drea("ST_regulations"), Drea("OUD_number"), 0, 0, 0, Lother_ID, SnewStockCMD2)
                            Loop
                            If Drea.IsClosed = False Then Drea.Close()
                            SnewStockCMD.CommandText = "DELETE FROM outs WHERE OU_recerve=?"        '出庫発生伝票データよりレコードを削除
                            SnewStockCMD.Parameters.Clear()
                            SnewStockCMD.Parameters.AddWithValue("@OU_recerve", Sentret)
                            Ireader = SnewStockCMD.ExecuteNonQuery
                            SnewStockCMD.Parameters.Clear()
                        End If
                    Else
                    End If
                Else
                End If
                Ifile_No = FreeFile()
                FileOpen(Ifile_No, GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName), OpenMode.Input)       '調剤データファイルオープン
                Sout_log = ""
                Sdbuf = ""

                Do While Not EOF(Ifile_No)
                    Sdbuf = LineInput(Ifile_No)
                    ' Val reads the leading number and stops at the first comma, so a line
                    ' starting "2," gives 2.
                    First = Val(Sdbuf)
                    If First = 2 Then     'データの種類（２）出納データ
                        ' Field 3 is the action letter. A means out and D means in. For U, P and B
                        ' the direction comes from a setting: 2 means in, 3 means out, and for U,
                        ' 4 also means out. Any other value leaves SdataIO as it was, 0 before the
                        ' first type-2 line, so the drug lines that follow are neither booked nor
                        ' logged.
                        SnsipsWord = SeekStrRight(Sdbuf, ",", 3)
                        If SnsipsWord = "A" Then  '出納データの種類が追加の場合
                            SdataIO = 2
                        ElseIf SnsipsWord = "D" Then      'データの種類（２）かつ出納の種類（Ｄ）の場合
                            SdataIO = 1
                        ElseIf SnsipsWord = "U" Then    '出庫削除（この時点で出庫データは溜まっている）
                            If InsipsUpdate = 2 Then    '入庫の場合
                                SdataIO = 1
                            ElseIf InsipsUpdate = 3 Then '出納データ出庫削除が出庫の場合
                                SdataIO = 2
                            ElseIf InsipsUpdate = 4 Then         '出庫発生から出庫に変換して読み込む
                                SdataIO = 2
                            Else        'このファイルは読み込まない
                            End If
                        ElseIf SnsipsWord = "P" Then        '出納データ調整
                            If InsipsRe = 2 Then    '入庫の場合
                                SdataIO = 1
                            ElseIf InsipsRe = 3 Then '出納データ出庫の場合
                                SdataIO = 2
                            Else        'このファイルは読み込まない
                            End If
                        ElseIf SnsipsWord = "B" Then        '出納データ一括追加
                            If InsipsLump = 2 Then    '入庫の場合
                                SdataIO = 1
                            ElseIf InsipsLump = 3 Then '出納データ一括出庫の場合
                                SdataIO = 2
                            Else        'このファイルは読み込まない
                            End If
                        Else            'このファイルは読み込まない
                        End If
                    ElseIf First = 3 Then     'データの種類（３）調整データ
                        ' The detail kind and unit price apply to every type-4 line until the next
                        ' type-3 line. CInt and CDec throw on non-numeric fields.
                        Lnsips_fiel = CInt(SeekStrRight(Sdbuf, ",", 8))   '伝票明細区分
                        Dense_pr = CDec(SeekStrRight(Sdbuf, ",", 10))     '取引単価
                    ElseIf First = 4 Then     'データの種類（４）薬品データ
                        ' A 9-character code in field 5 is looked up first (mode 3); otherwise a
                        ' 12-character code in field 4 is used (mode 5). Field 16 is the raw
                        ' quantity.
                        Sdate = Format(SeekStrRight(Sdbuf, ",", 4), "")     '包括コード
                        Ssearch = Format(SeekStrRight(Sdbuf, ",", 5), "")      'レセコード
                        Ders_numb = CDec(SeekStrRight(Sdbuf, ",", 16))     '数量

                        '品名検索
                        If Len(Ssearch) = 9 Then    'レセコードの場合
                            Ires = DrugData1InOut(SnewStockCON, SnewMedisCON, SnewStockTran, Ssearch, 3, False, False)
                        ElseIf Len(Sdate) = 12 Then '包括コードの場合
                            Ires = DrugData1InOut(SnewStockCON, SnewMedisCON, SnewStockTran, Sdate, 5, False, False)
                        Else
                        End If
                        ' For detail kinds 2, 3, 7, 8 and 9 with a positive unit price, the
                        ' quantity is price × number: a price of 10 with a number of 3 gives 30.
                        ' Any other kind keeps the number, 3.
                        If Dense_pr > 0 Then
                            If Lnsips_fiel = 2 Or Lnsips_fiel = 3 Or Lnsips_fiel = 7 Or Lnsips_fiel = 8 Or Lnsips_fiel = 9 Then
                                Dsuuryo = Dense_pr * Ders_numb       '数量
                            Else
                                Dsuuryo = Ders_numb       '数量
                            End If
                        Else
                            Dsuuryo = Ders_numb       '数量
                        End If
                        If Bpayment = True And (BentDraft = True And SHdispFlug = 1 Or SHdispFlug = 3) Then     '支払基金 And 下書以外のみ
                            If Ires = 1 Then                '変換データある
                                ' On the first booked line, the in branch removes out headers
                                ' carrying this file's slip key. Stock then goes up through mode 2
                                ' with the computed quantity.
                                If SdataIO = 1 Then         '入庫の場合
                                    If Bout_log_ren = False Then    '帳票にデータを一度も入れていない
                                        SnewStockCMD.CommandText = "DELETE FROM outs WHERE OU_recerve= ?"
                                        SnewStockCMD.Parameters.Clear()
                                        SnewStockCMD.Parameters.AddWithValue("@OU_recerve", Soder_key)
                                        Ireader = SnewStockCMD.ExecuteNonQuery
                                        SnewStockCMD.Parameters.Clear()
                                    End If
                                    Bout_log_ren = True
                                    If StocData1InOut(SnewStockCON, SnewStockTran, Ldrug_ID, 2, "", 1, "", CDate("2000/01/01"), Now(), 1, 1, 1, False, "", "", "", Sdatare) = 1 Then
                                        Dnumber = StockEnterAddDeduct12InOut(SnewStockCON, SnewStockTran, Ldrug_ID, Now(), 2, DEst_regula, Dsuuryo, 0, 0, 0, 0, SnewStockCMD)
                                    End If
                                ElseIf SdataIO = 2 Then
                                    ' Runs only while nothing has been booked yet from this file.
                                    ' The header is keyed by Soder_key and its ID is read back as
                                    ' @@IDENTITY on the same transaction.
                                    If Bout_log_ren = False Then    '帳票にデータを一度も入れていない
                                        SnewStockCMD.CommandText = "INSERT INTO outs (OU_co_ID,OU_date,OU_division,OU_recerve) VALUES (1,'" & _
                                                                Now() & "',1,?)"
                                        SnewStockCMD.Parameters.Clear()
                                        SnewStockCMD.Parameters.AddWithValue("@OU_recerve", Soder_key)
                                        Ireader = SnewStockCMD.ExecuteNonQuery
                                        SnewStockCMD.Parameters.Clear()
                                        SnewStockCMD.CommandText = "SELECT @@IDENTITY AS max_ID"
                                        Drea = SnewStockCMD.ExecuteReader
                                        Do While Drea.Read
                                            Lou_ID = CInt(Drea("max_ID"))
                                        Loop
                                        If Drea.IsClosed = False Then
                                            Drea.Close()
                                        End If
                                    End If
                                    ' From here the header, detail row and stock deduction follow
                                    ' the same pattern as ReadRenDisp, except that the header
                                    ' carries Soder_key in OU_recerve.
                                    Bout_log_ren = True
                                    SnewStockCMD.CommandText = "INSERT INTO outDrs (OUD_ou_ID,OUD_dr_ID,OUD_state,OUD_pa_ID,OUD_period,OUD_lot,OUD_price,OUD_number,OUD_amount) VALUES (" & _
                                        Lou_ID & "," & Ldrug_ID & ",2,0,'',''," & SIdrug_yakka & "," & Dsuuryo & "," & SIdrug_yakka * Dsuuryo & ")"   '出庫明細
                                    Ireader = SnewStockCMD.ExecuteNonQuery

                                    If StocData1InOut(SnewStockCON, SnewStockTran, Ldrug_ID, 2, "", 1, "", CDate("2000/01/01"), Now(), 1, 1, 1, False, "", "", "", Sdatare) = 1 Then
                                        Dnumber = StockEnterAddDeduct12InOut(SnewStockCON, SnewStockTran, Ldrug_ID, Now(), 3, DEst_regula, Dsuuryo, 0, 0, 0, 1, SnewStockCMD)
                                    End If
                                End If
                            Else
                            End If          'エラー（審査中にデータを呼んでいない）
                        Else
                            ' The log line names the direction ("入庫" or "出庫") and is written only
                            ' when a type-2 line has set SdataIO to 1 or 2.
                            Dim SenderDr() As String
                            If SdataIO = 1 Then
                                SOTComp = "入庫"
                            ElseIf SdataIO = 2 Then
                                SOTComp = "出庫"
                            End If
                            If SdataIO = 1 Or SdataIO = 2 Then
                                If Len(Sdrug_name) > 0 Then     '医薬品の場合
                                    Sout_log_ren = StrBL(Sdrug_name, 50) & SOTComp & "数量" & StrBR(Format(Dsuuryo, ""), 10)
                                ElseIf Len(Ssearch) = 9 Then  '医療材料の場合
                                    If ReseDataInOut(SnewReseCON, Ssearch, False, False) = 1 Then
                                        Sout_log_ren = StrBL(Srese_name, 50) & SOTComp & "数量" & StrBR(Format(Dsuuryo, ""), 10) & "　(在庫未登録)"
                                    Else
                                        Sout_log_ren = StrBL("ID=" & Ssearch, 50) & SOTComp & "数量" & StrBR(Format(Dsuuryo, ""), 10) & "　(在庫・医薬品マスタ未登録)"
                                    End If
                                    Rese_ClearInOut()
                                ElseIf Len(Sdate) = 12 Then '包括コードの場合
                                    If HotDataInOut(SnewMedisCON, Sdate, 4, False) > 0 Then            '整形データがある場合
                                        Sout_log_ren = StrBL(Shot_rese_name, 50) & SOTComp & "数量" & StrBR(Format(Dsuuryo, ""), 10) & "　(在庫未登録)"
                                    Else
                                        Sout_log_ren = StrBL("ID=" & Sdate, 50) & SOTComp & "数量" & StrBR(Format(Dsuuryo, ""), 10) & "　(在庫・医薬品マスタ未登録)"
                                    End If
                                    Call Hot_ClearInOut()
                                Else
                                End If
                                Sout_log = Sout_log & Sout_log_ren & Chr(13) & Chr(10)
                            End If
                        End If
                        ' Clears the drug globals after each type-4 line, so a failed lookup on
                        ' the next line cannot reuse this drug.
                        Call Drug_ClearInOut()           '名称クリア
                    End If
                    Init = Init + 1
                    progressF.indicateP.Left = -(progressF.baseP.Width) + progressF.baseP.Width * Init / Iout
                    Application.DoEvents()
                Loop
                FileClose(Ifile_No)

                If FormLoad("progressF") = True Then
                    progressF.Close()
                End If

                ' Same first-run prompt as ReadRenDisp. Yes re-reads the file, and the update pass
                ' at the top of the loop runs again as well.
                If Bpayment = True And BconnectAuto = True And BentDraft = False Then
                    '支払基金、自動連動、まだ一度もエントリされていない場合
                    BentDraft = True
                    '在庫をクリアして残りのデータを上書き
                    If Len(Sout_log) > 0 Then   '在庫されていない項目がある場合
                        Dbtn = MsgBox(Sout_log & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                      "「IxteNo」起動後、初めて上記の調剤データを読み込みました。" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                                      "調剤データを在庫データベースに反映させる場合は「はい」、" & _
                                      "反映させない場合は「いいえ」を選択してください。", MsgBoxStyle.YesNo)
                        If Dbtn = MsgBoxResult.Yes Then
                            Sout_log = ""
                            Init = 0
                            Continue Do
                        End If
                    End If
                End If
                Exit Do
            Loop

            ' Commits the update reversals and every booking from this file together.
            SnewStockTran.Commit()

            If Bpayment = True And Bout_log_ren = True Then        '出納データがある場合
                Beep()
            End If

            ' Display also requires SdataIO to be 1 or 2; this is the value left by the file's
            ' last type-2 line.
            If SHdispFlug = 2 Or Bpayment = False Then
                If (SdataIO = 1 Or SdataIO = 2) Then      '入庫、出庫データがある場合以外、対象でない
                    If Len(Sout_log) > 0 Then
                        If FormLoad("importF") = True Then      '確認フォームが開かれている場合
                            importF.BringToFront()
                            If Bpayment = False Then      '支払基金の自動連動でない場合
                                importF.dataRT.Text = importF.dataRT.Text & Chr(13) & Chr(10) & Format(Now(), "HH:mm:ss") & _
                                "　読込" & Chr(13) & Chr(10) & Sout_log
                                If Len(importF.dataRT.Text) > 10000 Then
                                    MsgBox("確認ウィンドウの文字数が多くなりました。一旦クリアします。")
                                    importF.dataRT.Text = Format(Now(), "HH:mm:ss") & _
                                    "　読込" & Chr(13) & Chr(10) & Sout_log
                                End If
                            End If
                        Else                                    '確認ウィンドウ開く
                            Cursor.Current = Cursors.WaitCursor
                            importF.Show()      '薬品反映結果ウインドウ起動
                            If Bpayment = False Then      '支払基金の自動連動でない場合
                                importF.dataRT.Text = Format(Now(), "HH:mm:ss") & _
                                    "　読込" & Chr(13) & Chr(10) & Sout_log
                            End If
                            Cursor.Current = Cursors.Default
                        End If
                    Else
                        MsgBox("医薬品が読み込めませんでした。" & Chr(13) & Chr(10) & "読み込むファイルの内容を確認してください。")
                    End If
                End If
            Else
            End If
            If BconnectOut = True And SHdispFlug = 1 Then    '自動変換ファイルを外部に出力する場合
                My.Computer.FileSystem.CopyFile(GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName), SconnectOutFolder & "\" & RightRight(GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName), _
                                                "\"), True)
            End If            '変換したファイルを外部フォルダーに出力
            ' Deleting both the INDEX and the DATA copy means the next call picks the next-oldest
            ' index file.
            If BconnectDelete = True And SHdispFlug <> 2 Then    '自動変換ファイルを消去する場合
                Kill(GetOneFileName(SnsipsFolder & "\INDEX\" & SnsipsFileName))
                Kill(GetOneFileName(SnsipsFolder & "\DATA\" & SnsipsFileName))
            End If
            If BtimerFlug = False Then
                mainF.connectTI.Enabled = True  '調剤データ読み込み中でなければタイマー再スタート
            End If

            ' Here the command and connections are released only on this success path.
            If SnewStockCMD IsNot Nothing Then SnewStockCMD.Dispose()
            Call CloseNewStockCON(SnewStockCON)
            Call CloseNewReseCON(SnewReseCON)
            Call CloseNewMedisCON(SnewMedisCON)
            Return True
        End If
    End Function

End Module
