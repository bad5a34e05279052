Option Strict Off
Option Explicit On

' 販売元のパスワード方式(MAKE_8_PASS)の代わり（Windows 以外でのみコンパイル）
' 方式はこのソースに無いので、どのパスワードも通さない。返す値は単独のサロゲート文字を
' 含み、キーボード・InputBox・Shift_JIS の Pass.dat のどれからも作れないので、
' mainF_Load と establishAddF の比較はいつも False になる。キーは作らない。
Partial Module Usefle

    'シリアルからのパスワード：どの入力とも一致しない値
    Public Function MAKE_8_PASS(ByVal serial As String) As String
        Return ChrW(&HDC00) & ChrW(&HD800)
    End Function

End Module
