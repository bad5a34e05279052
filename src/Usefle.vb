Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports System.Text

'汎用関数モジュール
'文字列・日付・フォーム・データベース・バーコード・シリアルの共通処理
'Win32(user32,imm32)とパスワードの部分は stubs にある
Module Usefle

    '半角カタカナ(U+FF61～U+FF9F)に対応する全角文字の並び
    Private Const C_zenKana As String = "。「」、・ヲァィゥェォャュョッーアイウエオカキクケコサシスセソタチツテトナニヌネノハヒフヘホマミムメモヤユヨラリルレロワン゛゜"
    '濁音・半濁音とその元の文字
    Private Const C_dakuon As String = "ガギグゲゴザジズゼゾダヂヅデドバビブベボヴ"
    ''' <summary>
    ''' Each character lines up with the one at the same position in C_dakuon, so a voiced kana maps
    ''' back to its unvoiced base; e.g. ガ, first in C_dakuon, maps to カ, and ヴ maps to ウ.
    ''' </summary>
    Private Const C_dakuon0 As String = "カキクケコサシスセソタチツテトハヒフヘホウ"
    Private Const C_handaku As String = "パピプペポ"
    ''' <summary>
    ''' Aligned position for position with C_handaku in the same way, e.g. パ maps to ハ.
    ''' </summary>
    Private Const C_handaku0 As String = "ハヒフヘホ"
    '半角にない小文字・旧字
    Private Const C_koKana As String = "ヮヵヶヰヱ"
    ''' <summary>
    ''' Gives the half-width replacement at the same position as in C_koKana, so ヵ becomes ｶ and the
    ''' small form is lost.
    ''' </summary>
    Private Const C_koKana0 As String = "ﾜｶｹｲｴ"
    'シリアルに使う文字
    Private Const C_serialChr As String = "0123456789ABCDEFGHJKLMNPQRSTUVWXYZ"

#Region "値の読込"
    'DBの値を文字列で返す　DBNull・Nothingは""
    Public Function StrCheck(ByVal obj As Object) As String
        ' Nothing and DBNull both become an empty string, so callers can concatenate or compare
        ' without their own checks.
        If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
        Return CStr(obj)
    End Function

    'DBの値を数値で返す　DBNull・Nothing・数値でない文字は0
    Public Function ValCheck(ByVal obj As Object) As Double
        If obj Is Nothing OrElse IsDBNull(obj) Then Return 0
        ' IsNumeric guards CDbl, so text such as "abc" returns 0 instead of throwing, while "12.5"
        ' returns 12.5.
        If IsNumeric(obj) Then Return CDbl(obj)
        Return 0
    End Function

    'DBの値を日付で返す　日付でない時は1900/1/1
    Public Function DateCheck(ByVal obj As Object) As Date
        ' The same 1900/1/1 is returned for missing and for unreadable values, so callers cannot
        ' tell them from a stored 1900/1/1.
        If obj Is Nothing OrElse IsDBNull(obj) Then Return #1/1/1900#
        If IsDate(obj) Then Return CDate(obj)
        Return #1/1/1900#
    End Function
#End Region

#Region "固定幅の文字列"
    'シフトJISのバイト数でnバイトに揃える（左詰め・右を空白で埋める）
    Public Function StrBL(ByVal s As String, ByVal n As Integer) As String
        ' The text is first cut to at most n bytes, then padded by the remaining byte count, not
        ' the character count; e.g. "薬品" is 4 bytes, so n = 6 adds two spaces.
        Dim Stmp As String = StrByteCut(s, n)
        Return Stmp & Space(Math.Max(0, n - Encoding.GetEncoding("shift_jis").GetByteCount(Stmp)))
    End Function

    'シフトJISのバイト数でnバイトに揃える（右詰め・左を空白で埋める）
    Public Function StrBR(ByVal s As String, ByVal n As Integer) As String
        Dim Stmp As String = StrByteCut(s, n)
        ' Same cut as StrBL, but the padding goes on the left.
        Return Space(Math.Max(0, n - Encoding.GetEncoding("shift_jis").GetByteCount(Stmp))) & Stmp
    End Function

    'nバイトに収まる先頭部分　全角文字の途中では切らない
    Private Function StrByteCut(ByVal s As String, ByVal n As Integer) As String
        Dim Ienc As Encoding = Encoding.GetEncoding("shift_jis")
        Dim i, Ibyte As Integer
        If s Is Nothing Then Return ""
        For i = 0 To s.Length - 1
            ' Bytes are added one character at a time, so the cut falls before the first character
            ' that would overflow; e.g. "aあ" with n = 2 gives "a", because あ would make 3 bytes.
            Ibyte += Ienc.GetByteCount(s.Substring(i, 1))
            If Ibyte > n Then Return s.Substring(0, i)
        Next
        Return s
    End Function

    '文字数で右詰め　長い時はそのまま
    Public Function StrR(ByVal obj As Object, ByVal n As Integer) As String
        ' Counts characters, not bytes. PadLeft never shortens, so longer text comes back
        ' unchanged, and a negative n is treated as 0.
        Return StrCheck(obj).PadLeft(Math.Max(0, n))
    End Function
#End Region

#Region "区切り文字列"
    '区切りでn番目(0から)の項目　前後の半角空白は除く　無い時は""
    Public Function SeekStrRight(ByVal s As String, ByVal sep As String, ByVal n As Integer) As String
        Dim Sparts() As String
        ' An empty text, an empty separator or a negative index all give "".
        If Len(s) = 0 Or Len(sep) = 0 Or n < 0 Then Return ""
        Sparts = Split(s, sep)
        If n > UBound(Sparts) Then Return ""
        ' Only half-width spaces are trimmed, e.g. index 1 of "a, b ,c" with "," gives "b".
        Return Sparts(n).Trim(" "c)
    End Function

    '区切りでn番目(1から)の項目　区切りが無い時は全体
    Public Function SeekStrLeft(ByVal s As String, ByVal sep As String, ByVal n As Integer) As String
        ' With no separator the whole text is returned. Otherwise the 1-based n becomes the
        ' 0-based index SeekStrRight expects.
        If Len(sep) = 0 Then Return StrCheck(s).Trim(" "c)
        Return SeekStrRight(s, sep, n - 1)
    End Function

    '最初の区切りより前　区切りが無い時は全体
    Public Function LeftStr(ByVal s As String, ByVal sep As String) As String
        Dim Ipos As Integer = StrPos(s, sep)
        If Ipos < 1 Then Return StrCheck(s)
        ' E.g. LeftStr("abc=def", "=") gives "abc".
        Return Left(s, Ipos - 1)
    End Function

    '最初の区切りより後　区切りが無い時は""
    Public Function RightStr(ByVal s As String, ByVal sep As String) As String
        Dim Ipos As Integer = StrPos(s, sep)
        If Ipos < 1 Then Return ""
        ' Mid starts just past the whole separator, so multi-character separators are skipped
        ' completely; e.g. "x WHERE y" with " WHERE " gives "y".
        Return Mid(s, Ipos + Len(sep))
    End Function

    '語(WHERE等)より前
    Public Function LeftStrS(ByVal s As String, ByVal key As String) As String
        ' The match is case-sensitive (binary), so a lower-case "where" is not found and the whole
        ' text is returned.
        Return LeftStr(s, key)
    End Function

    '語(WHERE等)より前　語を含む
    Public Function LeftStrSC(ByVal s As String, ByVal key As String) As String
        Dim Ipos As Integer = StrPos(s, key)
        If Ipos < 1 Then Return StrCheck(s)
        ' The key stays in the result, e.g. "SELECT * FROM t WHERE a" with "WHERE" gives "SELECT *
        ' FROM t WHERE".
        Return Left(s, Ipos - 1 + Len(key))
    End Function

    '語(WHERE等)より後
    Public Function RightStrS(ByVal s As String, ByVal key As String) As String
        ' Case-sensitive like LeftStrS. If the key is absent the result is "".
        Return RightStr(s, key)
    End Function

    '最後の区切りより後　区切りが無い時は全体
    Public Function RightRight(ByVal s As String, ByVal sep As String) As String
        Dim Ipos As Integer
        If Len(sep) = 0 Then Return StrCheck(s)
        ' A start of -1 makes InStrRev search from the end, e.g. "a\b\c.txt" with "\" gives
        ' "c.txt".
        Ipos = InStrRev(StrCheck(s), sep, -1, CompareMethod.Binary)
        If Ipos < 1 Then Return StrCheck(s)
        Return Mid(s, Ipos + Len(sep))
    End Function

    '区切りの数
    Public Function StrPartCount(ByVal s As String, ByVal sep As String) As Integer
        If Len(s) = 0 Or Len(sep) = 0 Then Return 0
        ' The upper bound of the split equals the number of separators, e.g. "a,b,c" gives 2.
        Return UBound(Split(s, sep))
    End Function

    '区切りの位置(1から)　無い時・区切りが空の時は0
    Private Function StrPos(ByVal s As String, ByVal sep As String) As Integer
        If Len(s) = 0 Or Len(sep) = 0 Then Return 0
        ' Binary comparison, so the search is case-sensitive and the position is 1-based.
        Return InStr(1, s, sep, CompareMethod.Binary)
    End Function
#End Region

#Region "文字列の編集"
    '指定文字をすべて取り除く
    Public Function StrPartCrea(ByVal s As String, ByVal part As String) As String
        Return StrChangeAll(s, part, "")
    End Function

    '指定文字をすべて置き換える
    Public Function StrChangeAll(ByVal s As String, ByVal find As String, ByVal repl As String) As String
        If Len(s) = 0 Then Return ""
        ' An empty search string returns the text unchanged. A Nothing replacement becomes ""
        ' through StrCheck.
        If Len(find) = 0 Then Return s
        Return Replace(s, find, StrCheck(repl), 1, -1, CompareMethod.Binary)
    End Function

    'CSV の一項目。カンマ・引用符・改行を含むときは引用符で囲む
    Public Function CsvField(ByVal v As Object) As String
        Dim s As String = "" & v
        If s.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            ' Inner quotes are doubled before wrapping, e.g. say "hi" becomes "say ""hi""" in
            ' quotes.
            Return """" & s.Replace("""", """""") & """"
        End If
        Return s
    End Function
#End Region

#Region "日本語の文字"
    '全角の英数字・記号を半角に変換
    Public Function ChrCndA(ByVal s As String) As String
        Dim Sb As New StringBuilder
        Dim c As Char
        For Each c In StrCheck(s)
            ' FF01 to FF5E are the full-width forms of ASCII 21 to 7E, so subtracting FEE0 maps Ａ
            ' (FF21) to A (41). The full-width space U+3000 is outside the range and is kept.
            If AscW(c) >= &HFF01 And AscW(c) <= &HFF5E Then
                Sb.Append(ChrW(AscW(c) - &HFEE0))
            Else
                Sb.Append(c)
            End If
        Next
        Return Sb.ToString
    End Function

    'ひらがな・全角カタカナを半角カタカナ(ﾌﾘｶﾞﾅの形)に変換
    Public Function ChrCndK(ByVal s As String) As String
        Dim Sb As New StringBuilder
        Dim c As Char
        Dim Ipos As Integer
        For Each c In StrCheck(s)
            'ひらがなはカタカナへ
            If AscW(c) >= &H3041 And AscW(c) <= &H3096 Then c = ChrW(AscW(c) + &H60)
            ' The combining voiced marks become the standalone marks, so the C_zenKana lookup
            ' below finds them.
            If AscW(c) = &H3099 Then c = "゛"c
            If AscW(c) = &H309A Then c = "゜"c
            Ipos = InStr(C_zenKana, c)
            If Ipos > 0 Then
                ' Ipos is 1-based, so the first character of C_zenKana maps to U+FF61 and each
                ' later one to the next code point.
                Sb.Append(ChrW(&HFF60 + Ipos))
            ElseIf InStr(C_dakuon, c) > 0 Then
                ' A voiced kana becomes two characters: the half-width base plus ﾞ, e.g. ガ becomes
                ' ｶﾞ.
                Sb.Append(ChrW(&HFF60 + InStr(C_zenKana, Mid(C_dakuon0, InStr(C_dakuon, c), 1)))).Append("ﾞ")
            ElseIf InStr(C_handaku, c) > 0 Then
                Sb.Append(ChrW(&HFF60 + InStr(C_zenKana, Mid(C_handaku0, InStr(C_handaku, c), 1)))).Append("ﾟ")
            ElseIf InStr(C_koKana, c) > 0 Then
                Sb.Append(Mid(C_koKana0, InStr(C_koKana, c), 1))
            Else
                ' Characters found in none of the tables, such as kanji, pass through unchanged.
                Sb.Append(c)
            End If
        Next
        Return Sb.ToString
    End Function

    '英数字とかなの両方を変換
    Public Function ChrCnd(ByVal s As String) As String
        Return ChrCndK(ChrCndA(s))
    End Function

    '最初に続くかな(ひらがな・カタカナ・半角カナ)の部分を取り出す
    Public Function KanaChoice(ByVal s As String) As String
        Dim i As Integer
        Dim Istart As Integer = -1
        For i = 0 To Len(s) - 1
            ' Only the first run of kana is kept, e.g. "薬アスピリン錠" gives "アスピリン".
            If KanaCheck(s.Chars(i)) Then
                If Istart < 0 Then Istart = i
            ElseIf Istart >= 0 Then
                Return s.Substring(Istart, i - Istart)
            End If
        Next
        ' Text with no kana at all gives "".
        If Istart < 0 Then Return ""
        Return s.Substring(Istart)
    End Function

    'かなの文字か
    Private Function KanaCheck(ByVal c As Char) As Boolean
        Select Case AscW(c)
            ' The ranges cover hiragana with its marks, katakana except the middle dot U+30FB, and
            ' half-width katakana from ｦ.
            Case &H3041 To &H3096, &H3099 To &H309E, &H30A1 To &H30FA, &H30FC To &H30FE, &HFF66 To &HFF9F
                Return True
        End Select
        Return False
    End Function
#End Region

#Region "フォーム・コントロール"
    '指定名のフォームが開いているか
    Public Function FormLoad(ByVal formName As String) As Boolean
        Dim objF As Form
        For Each objF In Application.OpenForms
            ' Compares Form.Name, which is case-sensitive, not the window caption.
            If objF.Name = formName Then Return True
        Next
        Return False
    End Function

    '指定名以外の開いているフォームを使用可・不可にする
    Public Sub FormEnabled(ByVal formName As String, ByVal enabled As Boolean)
        Dim objF As Form
        For Each objF In Application.OpenForms
            ' The named form is skipped so it stays usable while the others are disabled. Every
            ' form sharing that name is skipped.
            If objF.Name <> formName Then objF.Enabled = enabled
        Next
    End Sub

    'フォームを画面中央に表示
    Public Sub Frm_Center(ByVal frm As Form)
        Dim Rscreen As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' Integer division centres the form. Math.Max keeps the left and top edges inside the
        ' primary screen's working area when the form is larger than that area.
        frm.Left = Rscreen.Left + Math.Max(0, (Rscreen.Width - frm.Width) \ 2)
        frm.Top = Rscreen.Top + Math.Max(0, (Rscreen.Height - frm.Height) \ 2)
    End Sub

    'テキストボックスの文字を全選択
    Public Sub SelCtlTe(ByVal tb As TextBox)
        tb.SelectionStart = 0
        tb.SelectionLength = Len(tb.Text)
    End Sub

    'コンボボックスの文字を全選択
    Public Sub SelCtlCo(ByVal co As ComboBox)
        co.SelectAll()
    End Sub

    'リストから先頭の番号がcodeの項目("2-零売"等)を返す　無い時は""
    Public Function ListText(ByVal co As ComboBox, ByVal code As Integer) As String
        Dim objItem As Object
        For Each objItem In co.Items
            ' Val reads the leading number, so "2-零売" gives 2 and the first match wins. An item
            ' with no leading number reads as 0, so a code of 0 matches it.
            If Val(StrCheck(objItem)) = code Then Return StrCheck(objItem)
        Next
        Return ""
    End Function
#End Region

#Region "日付・数値"
    '日付の表示　0:yyyy/MM/dd　1:和暦(印刷用)　日付でない時は""
    Public Function DateJapan(ByVal d As Object, ByVal style As Integer) As String
        Dim Dd As Date
        If d Is Nothing OrElse IsDBNull(d) OrElse Not IsDate(d) Then Return ""
        Dd = CDate(d)
        If style = 1 Then
            ' E.g. 2020/3/1 gives 令和2年3月1日, while 2019/4/30 falls through to 平成31年.
            If Dd >= #5/1/2019# Then Return "令和" & (Dd.Year - 2018) & "年" & Dd.Month & "月" & Dd.Day & "日"
            If Dd >= #1/8/1989# Then Return "平成" & (Dd.Year - 1988) & "年" & Dd.Month & "月" & Dd.Day & "日"
            If Dd >= #12/25/1926# Then Return "昭和" & (Dd.Year - 1925) & "年" & Dd.Month & "月" & Dd.Day & "日"
            ' Dates before the Showa start are shown with the Western year.
            Return Format(Dd, "yyyy年M月d日")
        End If
        Return Format(Dd, "yyyy/MM/dd")
    End Function

    '使用期限の入力(YY/MM, yyyy/MM, yyyy/MM/dd, YYMM, yyyyMM)を年月の1日にする
    '読めない時はDate.MinValue
    Public Function DateChange(ByVal s As String) As Date
        Dim Sparts() As String
        Dim Iyear, Imonth As Integer
        ' Full-width digits and separators are converted first, so "２５／０３" is read the same as
        ' "25/03".
        Dim Stmp As String = Trim(ChrCndA(s))
        Sparts = Stmp.Split("/"c, "-"c, "."c)
        ' With separators, only the first two parts are used, e.g. "2025/03/15" gives year 2025
        ' and month 3, and the day is dropped.
        If Sparts.Length >= 2 AndAlso IsNumeric(Sparts(0)) AndAlso IsNumeric(Sparts(1)) Then
            Iyear = CInt(Val(Sparts(0)))
            Imonth = CInt(Val(Sparts(1)))
        ElseIf Stmp Like "####" Then
            Iyear = CInt(Left(Stmp, 2))
            Imonth = CInt(Mid(Stmp, 3, 2))
        ElseIf Stmp Like "######" Or Stmp Like "########" Then
            Iyear = CInt(Left(Stmp, 4))
            Imonth = CInt(Mid(Stmp, 5, 2))
        ElseIf IsDate(Stmp) Then
            Iyear = CDate(Stmp).Year
            Imonth = CDate(Stmp).Month
        Else
            Return Date.MinValue
        End If
        ' Two-digit years are put in the 2000s, so 99 becomes 2099.
        If Iyear < 100 Then Iyear += 2000
        ' An out-of-range month returns Date.MinValue instead of letting New Date throw.
        If Iyear > 9999 Or Imonth < 1 Or Imonth > 12 Then Return Date.MinValue
        Return New Date(Iyear, Imonth, 1)
    End Function

    '四捨五入　digits桁の小数に
    Public Function SisyaGonyu(ByVal v As Decimal, ByVal digits As Integer) As Decimal
        ' AwayFromZero rounds 2.5 to 3 and -2.5 to -3 at 0 digits, where the default would give 2
        ' and -2.
        Return Math.Round(v, digits, MidpointRounding.AwayFromZero)
    End Function
#End Region

#Region "ファイル・データベース"
    'ファイル名を一つに決める　*?を含む時は合うファイルのうち最も古いもの
    '合うファイルが無い時・*?が無い時はそのまま
    Public Function GetOneFileName(ByVal path As String) As String
        Dim Ipos As Integer
        Dim Sfolder, Sfile, Sfound As String
        Dim Dfound As Date
        If InStr(path, "*") = 0 And InStr(path, "?") = 0 Then Return StrCheck(path)
        ' Both separators are accepted. A position below 2 means there is no folder part, and the
        ' pattern is returned unchanged.
        Ipos = Math.Max(InStrRev(path, "\"), InStrRev(path, "/"))
        If Ipos < 2 Then Return path
        Sfolder = Left(path, Ipos - 1)
        If Not Directory.Exists(Sfolder) Then Return path
        Sfound = path
        For Each Sfile In Directory.GetFiles(Sfolder, Mid(path, Ipos + 1))
            ' The first match is always taken while Sfound still equals the pattern. After that,
            ' an older last-write time replaces it, so the oldest wins and a tie keeps the file
            ' listed first.
            If Sfound = path OrElse File.GetLastWriteTime(Sfile) < Dfound Then
                Sfound = Sfile
                Dfound = File.GetLastWriteTime(Sfile)
            End If
        Next
        Return Sfound
    End Function

    'テーブルにfield=valueの行があるか
    Public Function SameData(ByVal con As OleDbConnection, ByVal table As String, ByVal field As String, ByVal value As String) As Boolean
        Dim cmd As New OleDbCommand
        ' The connection is closed only if this call opened it, so a connection the caller opened
        ' stays open.
        Dim Bopen As Boolean = (con.State <> ConnectionState.Open)
        If Bopen Then con.Open()
        Try
            cmd.Connection = con
            Return SameDataCmd(con, cmd, table, field, value)
        Finally
            cmd.Dispose()
            If Bopen Then con.Close()
        End Try
    End Function

    'テーブルにfield=valueの行があるか　渡されたコマンド(トランザクション付き)で調べる
    Public Function SameDataCmd(ByVal con As OleDbConnection, ByVal cmd As OleDbCommand, ByVal table As String, ByVal field As String, ByVal value As String) As Boolean
        If cmd.Connection Is Nothing Then cmd.Connection = con
        ' OleDb binds ? placeholders by position, so the parameter name added below is not matched
        ' against the text.
        cmd.CommandText = "SELECT " & field & " FROM " & table & " WHERE " & field & "=?"
        cmd.Parameters.Clear()
        ' A Nothing value is sent as "".
        cmd.Parameters.AddWithValue("@value", If(value, ""))
        Dim rdr As OleDbDataReader = cmd.ExecuteReader()
        Try
            ' True as soon as one row exists; no further rows are read.
            Return rdr.Read()
        Finally
            rdr.Close()
            ' The parameters are cleared again so the caller can reuse the same command.
            cmd.Parameters.Clear()
        End Try
    End Function

    'テーブルにフィールドを追加　adoTypeはADOのDataTypeEnumの値
    'b1:NULLの許可　b2(長さ0の許可)・b3(圧縮)はSQLでは指定できない
    Public Function FieldAdd(ByVal con As OleDbConnection, ByVal table As String, ByVal field As String, ByVal b1 As Boolean, ByVal adoType As Integer, ByVal size As Integer, ByVal b2 As Boolean, ByVal b3 As Boolean) As Boolean
        Dim Stype As String
        Dim cmd As New OleDbCommand
        ' An unlisted type returns False before the database is touched.
        Select Case adoType
            Case 2 : Stype = "SMALLINT"
            Case 3 : Stype = "INTEGER"
            Case 4 : Stype = "REAL"
            Case 5 : Stype = "DOUBLE"
            Case 7 : Stype = "DATETIME"
            Case 11 : Stype = "BIT"
            Case 202 : Stype = "TEXT(" & size & ")"
            Case 203 : Stype = "MEMO"
            Case Else : Return False
        End Select
        If Not b1 Then Stype &= " NOT NULL"
        Try
            If con.State <> ConnectionState.Open Then con.Open()
            cmd.Connection = con
            cmd.CommandText = "ALTER TABLE " & table & " ADD COLUMN " & field & " " & Stype
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        Finally
            cmd.Dispose()
        End Try
    End Function
#End Region

#Region "バーコード"
    'JAN(12・13桁)またはGS1(AI 01商品コード・17使用期限・10ロット)を読む
    'out0:読んだ文字列　out1:JANコード13桁　out2:使用期限YYMMDD　out3:ロット
    '読めない時はFalse　flagがTrueの時はメッセージを出す
    Public Function BarcodeChange(ByVal code As String, ByRef out0 As String, ByRef out1 As String, ByRef out2 As String, ByRef out3 As String, ByVal flag As Boolean) As Boolean
        Dim Sbar As String = Trim(StrCheck(code))
        Dim Sgtin As String = ""
        Dim Sai, Sval As String
        Dim Ipos, Iend As Integer
        out0 = Sbar : out1 = "" : out2 = "" : out3 = ""
        'シンボル識別子(]C1等)は除く
        If Sbar.StartsWith("]") And Len(Sbar) > 3 Then Sbar = Mid(Sbar, 4)

        ' Twelve or thirteen digits are taken as a JAN code and returned in out1 as read; out2 and
        ' out3 stay empty.
        If (Len(Sbar) = 12 Or Len(Sbar) = 13) And Sbar Like New String("#"c, Len(Sbar)) Then
            'JANコード
            out1 = Sbar
            Return True
        End If

        'GS1：AIごとに値を読む　括弧付き(01)～の形とFNC1(GS)区切りの形
        Ipos = 1
        Do While Ipos < Len(Sbar)
            ' In the bracketed form the AI is whatever lies between the brackets; otherwise a
            ' two-digit AI is assumed.
            If Mid(Sbar, Ipos, 1) = "(" Then
                Iend = InStr(Ipos, Sbar, ")")
                If Iend = 0 Then Exit Do
                Sai = Mid(Sbar, Ipos + 1, Iend - Ipos - 1)
                Ipos = Iend + 1
            Else
                Sai = Mid(Sbar, Ipos, 2)
                Ipos += 2
            End If
            Select Case Sai
                Case "01"
                    ' Fixed lengths: AI 01 takes 14 characters, and 11 and 17 take 6.
                    Sval = Mid(Sbar, Ipos, 14)
                    Ipos += 14
                Case "11", "17"
                    Sval = Mid(Sbar, Ipos, 6)
                    Ipos += 6
                Case "10", "21", "30"
                    '可変長は次のGS・括弧・終わりまで
                    Iend = Ipos
                    ' ChrW(29) is the ASCII group separator that ends a variable-length field.
                    Do While Iend <= Len(Sbar) AndAlso Mid(Sbar, Iend, 1) <> ChrW(29) AndAlso Mid(Sbar, Iend, 1) <> "("
                        Iend += 1
                    Loop
                    Sval = Mid(Sbar, Ipos, Iend - Ipos)
                    Ipos = Iend
                Case Else
                    ' An unknown AI stops parsing, and the values read so far are still judged
                    ' below.
                    Exit Do
            End Select
            ' A group separator after a fixed-length field is skipped too.
            If Mid(Sbar, Ipos, 1) = ChrW(29) Then Ipos += 1
            Select Case Sai
                ' AIs 11, 21 and 30 are read only to move past them; their values are discarded.
                Case "01" : Sgtin = Sval
                Case "17" : out2 = Sval
                Case "10" : out3 = Sval
            End Select
        Loop

        ' The GTIN must be 14 digits and the expiry absent or six digits. Otherwise all outputs
        ' are cleared and False is returned.
        If Len(Sgtin) = 14 And Sgtin Like "##############" And (out2 = "" Or out2 Like "######") Then
            'インジケータを除いた12桁にJANのチェックデジットを付ける
            out1 = Mid(Sgtin, 2, 12) & JanCheckDigit(Mid(Sgtin, 2, 12))
            Return True
        End If
        out1 = "" : out2 = "" : out3 = ""
        If flag Then MsgBox("バーコードを読み取れません。")
        Return False
    End Function

    'JAN(EAN-13)のチェックデジット
    Private Function JanCheckDigit(ByVal s12 As String) As String
        Dim i, Isum As Integer
        For i = 1 To 12
            ' Odd positions weigh 1 and even ones 3, e.g. 012345678901 sums to 98.
            Isum += CInt(Mid(s12, i, 1)) * If(i Mod 2 = 0, 3, 1)
        Next
        ' The outer Mod 10 turns 10 into 0 when the sum is a multiple of 10; a sum of 98 gives 2.
        Return CStr((10 - Isum Mod 10) Mod 10)
    End Function
#End Region

#Region "シリアル"
    'Serial.datの内容　「シリアル12文字,作成日時yyyyMMddhhmm」
    'mode 1:新しいシリアルの内容を作る　2:日時stampを書き込んだ内容を返す
    'mode 3:書き込まれた日時を返す　4:シリアルを返す　壊れた内容は""
    Public Function ShareFile(ByVal text As String, ByVal stamp As String, ByVal mode As Integer) As String
        Dim Sparts() As String
        Dim Sserial As String = ""
        Dim Rnd1 As New Random
        Dim i As Integer
        If mode = 1 Then
            For i = 1 To 12
                ' Twelve random picks from the 34-character alphabet.
                Sserial &= C_serialChr.Chars(Rnd1.Next(C_serialChr.Length))
            Next
            ' The date part is left empty, which the checks below accept.
            Return Sserial & ","
        End If

        ' Spaces, CR and LF are trimmed, so a trailing newline in the file does not fail the
        ' checks.
        Sparts = Split(StrCheck(text).Trim(" "c, ChrW(13), ChrW(10)), ",")
        ' Exactly one comma is required.
        If UBound(Sparts) <> 1 Then Return ""
        If Len(Sparts(0)) <> 12 Then Return ""
        For i = 0 To 11
            If InStr(C_serialChr, Sparts(0).Chars(i)) = 0 Then Return ""
        Next
        ' The date part must be empty or exactly 12 digits.
        If Sparts(1) <> "" And Not Sparts(1) Like "############" Then Return ""

        Select Case mode
            Case 2
                ' The new stamp itself is not checked here.
                Return Sparts(0) & "," & StrCheck(stamp)
            Case 3
                Return Sparts(1)
            Case 4
                Return Sparts(0)
        End Select
        ' Any other mode returns "".
        Return ""
    End Function
#End Region

End Module
