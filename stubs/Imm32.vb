Option Strict Off
Option Explicit On

' imm32.dll の代わり（Windows 以外でのみコンパイル）
' IME から最後に確定した変換の読みを取る所。ここでは答える IME が無いので "" を返し、
' ﾌﾘｶﾞﾅは手で入力する。
Partial Module Usefle

    '最後の変換の読み（半角カタカナ）　無い時は""
    Public Function StrKatakana(ByVal hWnd As Integer) As String
        Return ""
    End Function

End Module
