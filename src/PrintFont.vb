' Fits a text into a width limit on a printed page by measuring it with the page's Graphics during
' a PrintPage event. Both classes hold the same four settings: text, font name, font size and
' width limit. PrintFontLen shrinks the font one size step at a time, while PrintFontDel keeps the
' font and cuts characters off the end. Each method writes its result back into the stored size or
' text, so calling it again starts from the already reduced value.
Imports System.Drawing.Printing

Public Class PrintFontLen
#Region "Field"
    Private Smozi As String = ""            '文字
    Private Sfont_name As String = "ＭＳ Ｐゴシック"    'フォント名
    Private Ifont_size As Integer = 10      'フォントサイズ
    ''' <summary>
    ''' Width limit, compared directly with the width that MeasureString returns in the Graphics
    ''' object's current page units.
    ''' </summary>
    Private Ilength As Integer = 10         '印刷幅
#End Region

#Region "コンストラクタ"
    Public Sub New()

    End Sub
    Public Sub New(ByVal mozi1 As String, ByVal font_name1 As String, ByVal font_size1 As Integer, ByVal length1 As Integer)

        Smozi = mozi1
        Sfont_name = font_name1
        Ifont_size = font_size1
        Ilength = length1
    End Sub
#End Region

#Region "プロパティ"
    Public Property Mozi() As String
        Get
            Return Smozi
        End Get
        Set(ByVal value As String)
            Smozi = value
        End Set
    End Property

    Public Property Font_name() As String
        Get
            Return Sfont_name
        End Get
        Set(ByVal value As String)
            Sfont_name = value
        End Set
    End Property

    Public Property Font_size() As Integer
        Get
            Return Ifont_size
        End Get
        Set(ByVal value As Integer)
            Ifont_size = value
        End Set
    End Property

    Public Property Length() As Integer
        Get
            Return Ilength
        End Get
        Set(ByVal value As Integer)
            Ilength = value
        End Set
    End Property
#End Region 'プロパティ

#Region "メソッド"
    ''' <summary>
    ''' フォントサイズを変更する
    ''' </summary>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChSiseFont(ByVal e As PrintPageEventArgs) As Font
        'フォントを作成
        Dim SFre As SizeF = New SizeF
        Dim Sfont As Font = New Font(Sfont_name, Ifont_size)
        SFre = e.Graphics.MeasureString(Smozi, Sfont)
        Dim Length1 As Single = SFre.Width

        'While で フォントサイズ を変更する
        While Length1 > Ilength
            ' Lowering the stored field means a later call starts from this smaller size, not the
            ' size set in the constructor.
            Ifont_size = Ifont_size - 1
            ' Each discarded trial font is disposed here, but the font that is returned is not, so
            ' the caller must dispose it.
            Sfont.Dispose()
            Sfont = New Font(Sfont_name, Ifont_size)
            SFre = e.Graphics.MeasureString(Smozi, Sfont)
            Length1 = SFre.Width

            ' Checked only after the size is lowered and measured, so from 10 a text that never
            ' fits goes 9, 8, 7, 6, 5, 4 and returns at size 4, even if it is still too wide.
            If Ifont_size < 5 Then
                Exit While
            End If
        End While

        'フォントを返す
        Return Sfont
    End Function

#End Region 'メソッド

End Class

Public Class PrintFontDel
#Region "Field"
    Private Smozi As String = ""            '文字
    Private Sfont_name As String = "ＭＳ Ｐゴシック"    'フォント名
    Private Ifont_size As Integer = 10      'フォントサイズ
    Private Ilength As Integer = 10         '印刷幅
#End Region

#Region "コンストラクタ"
    Public Sub New()

    End Sub
    Public Sub New(ByVal mozi1 As String, ByVal font_name1 As String, ByVal font_size1 As Integer, ByVal length1 As Integer)

        Smozi = mozi1
        Sfont_name = font_name1
        Ifont_size = font_size1
        Ilength = length1
    End Sub
#End Region

#Region "プロパティ"
    Public Property Mozi() As String
        Get
            Return Smozi
        End Get
        Set(ByVal value As String)
            Smozi = value
        End Set
    End Property

    Public Property Font_name() As String
        Get
            Return Sfont_name
        End Get
        Set(ByVal value As String)
            Sfont_name = value
        End Set
    End Property

    Public Property Font_size() As Integer
        Get
            Return Ifont_size
        End Get
        Set(ByVal value As Integer)
            Ifont_size = value
        End Set
    End Property

    Public Property Length() As Integer
        Get
            Return Ilength
        End Get
        Set(ByVal value As Integer)
            Ilength = value
        End Set
    End Property
#End Region 'プロパティ

#Region "メソッド"
    ''' <summary>
    ''' 文字数をカットして返す
    ''' </summary>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChDelString(ByVal e As PrintPageEventArgs) As String
        'フォントを作成
        Dim SFre As SizeF = New SizeF
        Dim Sfont As Font = New Font(Sfont_name, Ifont_size)
        SFre = e.Graphics.MeasureString(Smozi, Sfont)
        Dim Length1 As Single = SFre.Width

        '文字数をカットして返す
        If Length1 > Ilength Then
            Dim k As Integer
            ' Starts at the full length, which is already known to be too wide, so the first pass
            ' measures the same text again and changes nothing.
            For k = Len(Smozi) To 0 Step -1
                ' Cuts by character count, not by width, so one pass removes a wide character and
                ' a narrow one alike. For "ABCDE" it tries ABCDE, ABCD, ABC and so on.
                Smozi = Left(Smozi, k)

                SFre = e.Graphics.MeasureString(Smozi, Sfont)
                Length1 = SFre.Width

                ' Stops at the longest prefix that fits. At k = 0 the empty string is tried last.
                If Length1 <= Ilength Then Exit For
            Next
        End If

        ' Only the trimmed string leaves the method, so the measuring font is disposed here.
        Sfont.Dispose()
        Return Smozi
    End Function
#End Region 'メソッド
End Class
