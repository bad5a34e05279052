' Drives page printing for the shared print document on MainB. Setup routines pick the printer,
' paper kind, orientation and tray, and FontYomi fills a table of scaled pixel fonts. CenterX and
' RightX turn a measured string width into a left X so text can be centred or right-aligned, and
' the drawing routines place strings through them or by direct offsets. PrintTextYmm wraps a
' string inside a column, and the PrintDataGridView routines draw a DataGridView as a ruled table
' scaled to the page width, with optional sequence numbers and total rows. The table routines are
' meant to run inside each PrintPage event: they read and update ByRef row, column and page
' counters and set HasMorePages, so the caller must keep those counters alive between calls.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Math
Imports ADOX

''' <summary>
''' As a Module its fields are process-wide, so SImagnification and printFont hold whatever the last
''' setup call left there for every caller in the program.
''' </summary>
Module PrintB
    ''' <summary>
    ''' Written only by PapersSizePrint in this module: 1 for paper code 1 (A4), 0.86 for code 2
    ''' (B5) and 0.7 for code 3 (A5). Any other code leaves the previous value. The value changes
    ''' even when the printer offers no paper of that kind.
    ''' </summary>
    Public SImagnification As Single
    Public Spr_nameM As String              '帳票名称
    ''' <summary>
    ''' Declared with upper bound 20, so it has 21 slots, and FontYomi fills slots 0 to 19. Each
    ''' bold font sits ten places after the regular font of the same size and style, so adding 10 to
    ''' an index switches a regular font to bold. Every slot is Nothing until FontYomi has run.
    ''' </summary>
    Public printFont(20) As Font     '0-9:ＭＳＰゴ 10-19:太字
    ''' <summary>
    ''' 印字用フォントの作成
    ''' </summary>
    ''' <param name="Sbai"></param>
    ''' <remarks></remarks>
    Public Sub FontYomi(ByVal Sbai As Double)
        '通常文字
        printFont(0) = New Font("ＭＳ Ｐゴシック", CInt(8 * Sbai), GraphicsUnit.Pixel)     'MS P Gothic
        ' Each size is the base pixel size times Sbai, rounded by CInt with banker's rounding.
        ' With Sbai = 1.5, 8 becomes 12, 9 gives 13.5 and rounds to 14, and 25 gives 37.5 and
        ' rounds to 38. With Sbai = 0.86, 8 gives 6.88 and rounds to 7. A scale that rounds any
        ' size to 0 makes the Font constructor throw; Sbai = 0.05 does this for the size-8 entry.
        printFont(1) = New Font("ＭＳ Ｐゴシック", CInt(9 * Sbai), GraphicsUnit.Pixel)     'MS P Gothic
        printFont(2) = New Font("ＭＳ Ｐゴシック", CInt(10 * Sbai), GraphicsUnit.Pixel)     'MS P Gothic
        printFont(3) = New Font("ＭＳ Ｐゴシック", CInt(12 * Sbai), GraphicsUnit.Pixel)     'MS P Gothic
        printFont(4) = New Font("ＭＳ Ｐゴシック", CInt(15 * Sbai), GraphicsUnit.Pixel)     'MS P Gothic
        printFont(5) = New Font("ＭＳ Ｐゴシック", CInt(20 * Sbai), GraphicsUnit.Pixel)     'MS P Gothic
        printFont(6) = New Font("ＭＳ Ｐゴシック", CInt(25 * Sbai), GraphicsUnit.Pixel)     'MS P Gothic
        ' Slots 7 and 8 share size 10 × Sbai and GDI character set 2, and differ only in the last
        ' argument, the gdiVerticalFont flag: True for slot 7, False for slot 8.
        printFont(7) = New Font("ＭＳ Ｐゴシック", CInt(10 * Sbai), FontStyle.Regular, GraphicsUnit.Pixel, 2, True)    '縦書き MS P Gothic
        printFont(8) = New Font("ＭＳ Ｐゴシック", CInt(10 * Sbai), FontStyle.Regular, GraphicsUnit.Pixel, 2, False)    '横書き MS P Gothic
        ' The family is built as a FontFamily object first, so a machine without Times New Roman
        ' raises an ArgumentException here instead of silently substituting another face.
        printFont(9) = New Font(New FontFamily("Times New Roman"), CInt(10 * Sbai), FontStyle.Regular, GraphicsUnit.Pixel, 2)  'Times New Roman
        '太文字
        printFont(10) = New Font("ＭＳ Ｐゴシック", CInt(8 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel)     'MS P Gothic
        printFont(11) = New Font("ＭＳ Ｐゴシック", CInt(9 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel)     'MS P Gothic
        printFont(12) = New Font("ＭＳ Ｐゴシック", CInt(10 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel)     'MS P Gothic
        printFont(13) = New Font("ＭＳ Ｐゴシック", CInt(12 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel)     'MS P Gothic
        printFont(14) = New Font("ＭＳ Ｐゴシック", CInt(15 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel)     'MS P Gothic
        printFont(15) = New Font("ＭＳ Ｐゴシック", CInt(20 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel)     'MS P Gothic
        printFont(16) = New Font("ＭＳ Ｐゴシック", CInt(25 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel)     'MS P Gothic
        ' Bold counterparts of slots 7 and 8: slot 17 carries the vertical flag and slot 18 does
        ' not.
        printFont(17) = New Font("ＭＳ Ｐゴシック", CInt(10 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel, 2, True)    '縦書き MS P Gothic
        printFont(18) = New Font("ＭＳ Ｐゴシック", CInt(10 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel, 2, False)    '横書き MS P Gothic
        printFont(19) = New Font(New FontFamily("Times New Roman"), CInt(10 * Sbai), FontStyle.Bold, GraphicsUnit.Pixel, 2)  '太文字Times New Roman
    End Sub
    ''' <summary>
    ''' プリンター選択
    ''' </summary>
    ''' <param name="strPrtName"></param>
    ''' <remarks></remarks>
    Public Sub SetPrinterPrint(ByVal strPrtName As String)
        ' Walks the installed printer names and assigns PrinterName only on an exact string match.
        ' An unknown or empty name leaves the document on the printer it already had, and no error
        ' is raised.
        For Each strTitle As String In Printing.PrinterSettings.InstalledPrinters
            If strTitle = strPrtName Then   ''優先プリンタと一致
                MainB.PrinDocu.PrinterSettings.PrinterName = strPrtName
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' 紙の大きさとプリントの向きの設定
    ''' </summary>
    ''' <param name="SHpaperSize">用紙の大きさ</param>
    ''' <param name="Byoko">向き</param>
    ''' <remarks></remarks>
    Public Sub PapersSizePrint(ByVal SHpaperSize As Integer, ByVal Byoko As Boolean)
        ' PM is the document's own PrinterSettings, so PaperSizes lists what the currently
        ' selected printer offers. If the printer is to change, SetPrinterPrint must run first, or
        ' the paper is looked up on the old printer.
        Dim PM As PrinterSettings = MainB.PrinDocu.PrinterSettings
        Dim PS As PaperSize   ' 設定する用紙

        ' Codes 1, 2 and 3 select A4, B5 and A5 by PaperKind, and the first matching entry wins.
        ' If the printer has no entry of that kind, the paper size stays as it was but
        ' SImagnification still changes. Any other code skips both the paper and the factor.
        If SHpaperSize = 1 Then
            For Each PS In PM.PaperSizes
                If PS.Kind = Printing.PaperKind.A4 Then
                    MainB.PrinDocu.DefaultPageSettings.PaperSize = PS
                    Exit For
                End If
            Next
            SImagnification = 1
        ElseIf SHpaperSize = 2 Then
            For Each PS In PM.PaperSizes
                If PS.Kind = Printing.PaperKind.B5 Then
                    MainB.PrinDocu.DefaultPageSettings.PaperSize = PS
                    Exit For
                End If
            Next
            SImagnification = 0.86
        ElseIf SHpaperSize = 3 Then
            For Each PS In PM.PaperSizes
                If PS.Kind = Printing.PaperKind.A5 Then
                    MainB.PrinDocu.DefaultPageSettings.PaperSize = PS
                    Exit For
                End If
            Next
            SImagnification = 0.7
        End If
        ' Orientation is applied for every code, including codes outside 1 to 3, so a call with an
        ' unknown paper code still sets landscape or portrait.
        If Byoko = True Then
            MainB.PrinDocu.DefaultPageSettings.Landscape = True      '横
        Else
            MainB.PrinDocu.DefaultPageSettings.Landscape = False     '縦
        End If
    End Sub
    ''' <summary>
    ''' 給紙の設定　プリンタの設定ボタン
    ''' </summary>
    ''' <param name="IpaperSource"></param>
    ''' <remarks></remarks>
    Public Sub SetPaperSourcePrint(ByVal IpaperSource As Integer)
        ' IpaperSource is a zero-based index into the printer's PaperSources collection. An index
        ' out of range, or any other failure, is caught and dropped: the current paper source
        ' stays unchanged and the caller gets no signal.
        Try
            MainB.PrinDocu.DefaultPageSettings.PaperSource = MainB.PrinDocu.PrinterSettings.PaperSources.Item(IpaperSource)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 用紙サイズを設定
    ''' </summary>
    ''' <param name="Ssize">用紙名</param>
    ''' <remarks></remarks>
    Public Sub SetPaperSizePrint(ByVal Ssize As String)
        ' Unlike PapersSizePrint, this looks the paper up by the driver's PaperName text rather
        ' than by PaperKind. It leaves SImagnification and orientation alone.
        Dim PM As PrinterSettings = MainB.PrinDocu.PrinterSettings
        Dim PS As PaperSize

        Try
            For Each PS In PM.PaperSizes
                ' Needs an exact text match. A name the driver does not list leaves the paper size
                ' unchanged, and any exception is swallowed by the empty Catch.
                If PS.PaperName = Ssize Then
                    MainB.PrinDocu.DefaultPageSettings.PaperSize = PS
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' 印字項目、文字の中央揃え
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="Stext">印字文字列</param>
    ''' <param name="FontMozi">フォント</param>
    ''' <param name="S_iti">開始位置</param>
    ''' <param name="E_iti">終了位置</param>
    ''' <returns>印字左上Ｘ座標</returns>
    ''' <remarks></remarks>
    Public Function CenterX(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Stext As String, ByVal FontMozi As System.Drawing.Font, ByVal S_iti As System.Single, ByVal E_iti As Single) As Single
        ' Works in whatever unit e.Graphics currently uses, so S_iti and E_iti must be in the same
        ' unit as MeasureString's result. The width and the result are held in Integer variables,
        ' so both are rounded to whole units. Example: S_iti = 10, E_iti = 50 and a measured width
        ' of 20.4 give Chaba = 40 and a width of 20, so the result is 10 + (40 − 20) / 2 = 20.
        Dim CenterX_iti As Integer, Chaba As Single, GokeiMoziHaba As Integer
        Dim MS As New SizeF
        Chaba = E_iti - S_iti
        ' A reversed range, with E_iti left of S_iti, falls back to left alignment at S_iti
        ' instead of centring.
        If Chaba < 0 Then
            CenterX = S_iti
            Exit Function
        End If
        '印字文字列幅を取得
        MS = e.Graphics.MeasureString(Stext, FontMozi)
        '文字幅取得
        GokeiMoziHaba = MS.Width
        '文字幅が印字幅以上のとき
        If GokeiMoziHaba >= Chaba Then
            CenterX = S_iti
            Exit Function
        End If
        '中央揃え
        CenterX_iti = S_iti + ((Chaba - GokeiMoziHaba) / 2)
        '印字左上X座標を取得
        CenterX = CenterX_iti
        Exit Function
    End Function
    ''' <summary>
    ''' 印字項目、文字の右詰め位置を返す
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="Stext">印字文字列</param>
    ''' <param name="FontMozi">フォント</param>
    ''' <param name="E_iti">終了位置</param>
    ''' <returns>印字左上Ｘ座標</returns>
    ''' <remarks></remarks>
    Public Function RightX(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Stext As String, ByVal FontMozi As System.Drawing.Font, ByVal E_iti As Single) As Single
        ' Returns the left X that makes the string end at E_iti, in the Graphics' current unit.
        ' Example: E_iti = 100 and a measured width of 30.5 give 69.5.
        Dim RightX_iti As Single, MojiHaba As Single
        Dim MS As New SizeF
        '印字文字列幅を取得
        MS = e.Graphics.MeasureString(Stext, FontMozi)
        '文字幅取得
        MojiHaba = MS.Width
        '右詰め
        RightX_iti = E_iti - MojiHaba
        ' A string wider than E_iti would start at a negative X; in that case the result is E_iti
        ' itself, so the text starts at the right edge and runs past it. With E_iti = 100 and a
        ' width of 120, E_iti minus the width is −20, so 100 is returned.
        If RightX_iti < 0 Or RightX_iti > E_iti Then
            RightX_iti = E_iti
        End If
        '印字左上X座標を取得
        RightX = RightX_iti
    End Function
    ''' <summary>
    ''' 文字数指定で文字列を指定幅の中に印字
    ''' </summary>
    ''' <param name="e">内部で値が変わる</param>
    ''' <param name="Stext">印字文字列</param>
    ''' <param name="FontMozi">印字フォント</param>
    ''' <param name="FontBrush">印字文字ブラシ</param>
    ''' <param name="SIleftX">文字開始位置、ｍｍ</param>
    ''' <param name="SSItopY">印字開始Ｙ位置</param>
    ''' <param name="SIrightX">幅</param>
    ''' <param name="SIkankaku">行間隔</param>
    ''' <param name="SIsheet_topY">用紙上</param>
    ''' <param name="SIsheet_endY">用紙下</param>
    ''' <returns>次の印字開始Ｙ座標</returns>
    ''' <remarks></remarks>
    Public Function PrintTextYmm(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Stext As String, ByVal FontMozi As System.Drawing.Font, ByVal FontBrush As System.Drawing.Brush, _
        ByVal SIleftX As System.Single, ByVal SSItopY As Single, ByVal SIrightX As Single, ByVal SIkankaku As Single, ByVal SIsheet_topY As Single, ByVal SIsheet_endY As Single) As Single

        ' Wraps Stext into lines no wider than SIrightX − SIleftX and draws them downward from
        ' SSItopY. Positions and widths are in the caller's unit and are scaled by 1440 / DPI for
        ' drawing. The return value is the Y just below the last line, ready for the next call.
        Dim g As Graphics, I As Integer, SIline_haba As Integer, Ichar_suu As Integer, SSIsaigo_rowY As Single
        Dim SIhaba As Single, DKisu_dpix As Double, DKisu_dpiy As Double, SIleftX2 As Integer, SSItopY2 As Integer
        Dim Sdata As String, St_buff As String
        Dim MS As New SizeF
        ' Any run-time error in the function is skipped and execution carries on at the next
        ' statement, so a failed measurement or draw does not stop the remaining lines.
        On Error Resume Next
        '解像度を得る
        g = e.Graphics
        ' 1440 / DPI is the number of twips per device dot. Positions are multiplied by it before
        ' drawing, and measured sizes are divided by it before they are compared with the caller's
        ' values. At 96 DPI the factor is 15, so a left edge of 20 is drawn at 300.
        DKisu_dpix = 1440 / g.DpiX
        DKisu_dpiy = 1440 / g.DpiY
        '文字取得
        SSIsaigo_rowY = SSItopY
        ' Each early exit returns SSItopY unchanged and draws nothing.
        If Stext = "" Then                              '印字文字列がない場合抜ける
            PrintTextYmm = SSIsaigo_rowY
            Exit Function
        End If
        ' Rejects a start at or right of the end, and any negative start.
        If SIleftX >= SIrightX Or SIleftX < 0 Then      '印字開始位置は終了位置より小さいか判定
            PrintTextYmm = SSIsaigo_rowY
            Exit Function
        End If
        ' Also rejects a start above the sheet top or a negative line gap.
        If SSItopY < 0 Or SSItopY < SIsheet_topY Or SIkankaku < 0 Then      '印字開始位置が用紙上より上はERR
            PrintTextYmm = SSIsaigo_rowY
            Exit Function
        End If
        '一行文字数(ピクセル)得る
        SSIsaigo_rowY = SSItopY
        SIhaba = SIrightX - SIleftX
        Sdata = Stext
        ' Each pass takes the longest prefix of the remaining text that fits, draws it and removes
        ' it from Sdata, so the loop ends once every character has been drawn. The measured width
        ' is stored in an Integer, so it is rounded before the fit test.
        While Sdata <> ""
            '印字文字列幅を取得
            MS = e.Graphics.MeasureString(Sdata, FontMozi)
            '文字幅取得
            SIline_haba = MS.Width
            '文字幅が指定幅より大きいとき
            If SIline_haba / DKisu_dpix > SIhaba Then
                '1行に収まる文字列を算出
                Ichar_suu = 1
                ' The prefix grows one character at a time until it no longer fits, and the line
                ' then takes one character fewer, but always at least one character.
                MS = e.Graphics.MeasureString(Microsoft.VisualBasic.Left(Sdata, Ichar_suu), FontMozi)
                SIline_haba = MS.Width
                ' Stops at the first prefix length that does not fit, so Ichar_suu − 1 characters
                ' is the longest line that fits. No length bound is needed: the whole remaining
                ' string was just found too wide, so some prefix must fail.
                Do Until SIline_haba / DKisu_dpix > SIhaba
                    Ichar_suu += 1
                    MS = e.Graphics.MeasureString(Microsoft.VisualBasic.Left(Sdata, Ichar_suu), FontMozi)
                    SIline_haba = MS.Width
                Loop
                If Ichar_suu = 1 Then Ichar_suu = 2
                '行単位の文字列を取得し、印字位置と次の行頭文字を保存
                St_buff = Microsoft.VisualBasic.Left(Sdata, Ichar_suu - 1)
                Sdata = Microsoft.VisualBasic.Mid(Sdata, Ichar_suu)
            Else
                '行単位の文字列を取得し、印字位置と次の行頭文字を保存
                St_buff = Sdata
                Sdata = ""
            End If
            '行の先頭位置(用紙端から)をtwipsで求める
            SIleftX2 = SIleftX * DKisu_dpix
            ' Both coordinates are scaled to device dots and stored in Integer variables, so each
            ' line's position is rounded to a whole dot.
            SSItopY2 = SSIsaigo_rowY * DKisu_dpiy
            '印字
            e.Graphics.DrawString(St_buff, FontMozi, FontBrush, SIleftX2, SSItopY2)
            '次の行、印字可能位置を計算
            MS = e.Graphics.MeasureString(St_buff, FontMozi)
            I = MS.Height
            SSIsaigo_rowY = SSIsaigo_rowY + (I / DKisu_dpiy) + SIkankaku
            '必要なら改ページする
            If SSIsaigo_rowY > SIsheet_endY Then
                ' When the next line would start below SIsheet_endY, the position is reset to
                ' SIsheet_topY and the remaining text continues from there.
                SSIsaigo_rowY = SIsheet_topY : e.HasMorePages = True  '印字範囲を超えていれば改ページ
                SSItopY2 = SSIsaigo_rowY
            End If
            e.HasMorePages = False
            ' Lets the message loop run between lines so the window keeps responding while long
            ' text is laid out.
            Application.DoEvents()
        End While
        ' The returned Y is where the caller's next item should start; on the early exits it
        ' equals SSItopY.
        PrintTextYmm = SSIsaigo_rowY
    End Function
    ''' <summary>
    ''' 行幅に収まる文字の大きさを返す　限界2
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="Lwidth">行幅</param>
    ''' <param name="Isize">現在のフォントサイズ</param>
    ''' <param name="Smozi">印字文字</param>
    ''' <returns>最大自動調整サイズ</returns>
    ''' <remarks></remarks>
    Public Function GridMoziSize(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Lwidth As Integer, ByVal Isize As Short, ByVal Smozi As String) As Short
        ' Starts at Isize points and steps down one size at a time until the string is narrower
        ' than Lwidth, never going below 2. Lwidth must be in the unit MeasureString uses on
        ' e.Graphics. Example: Isize = 10, Lwidth = 80 and widths of 95, 85 and 76 at sizes 10, 9
        ' and 8 give a result of 8.
        Dim Imoziwidth As Integer    '印字文字幅
        Dim MS As New SizeF
        Dim F As Font
        Try
            ' New Font with only a name and size works in points. Each trial font is disposed
            ' right after measuring, so no font outlives the call.
            F = New Font("ＭＳ Ｐゴシック", Isize)
            MS = e.Graphics.MeasureString(Smozi, F)
            F.Dispose()
            Imoziwidth = MS.Width
            ' A string exactly Lwidth wide passes this first test and keeps Isize, while the loop
            ' below accepts only a strictly narrower width.
            If Imoziwidth > Lwidth Then
                ' The loop variable is the parameter itself, and the first pass measures the
                ' starting size again before stepping down.
                For Isize = Isize To 2 Step -1       '文字サイズが最小２になるまで繰り返す
                    F = New Font("ＭＳ Ｐゴシック", Isize)
                    MS = e.Graphics.MeasureString(Smozi, F)      '文字数表示
                    F.Dispose()
                    Imoziwidth = MS.Width
                    If Imoziwidth < Lwidth Then
                        Return Isize
                    End If
                Next
                ' Reached when even size 2 is too wide; the smallest size is returned instead of
                ' failing.
                Return 2
            End If
            Return Isize
        Catch ex As Exception
            ' Any exception, such as a font that cannot be created, yields a fixed size of 5.
            Return 5
        End Try
    End Function
    '参考までに
    Public Sub DrawStringRectangleFFormat(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Draws a fixed sample on a screen PaintEventArgs rather than a print event. The outline
        ' and the text share the same bounds, so the rectangle shows the box that StringFormat
        ' centres the text in.
        Dim text As String = "Sample Text"
        Dim theFont As New Font("Arial", 16)
        Dim theColor As New SolidBrush(Color.Black)
        Dim leftX As Single = 150
        Dim topY As Single = 150
        Dim width As Single = 200
        Dim height As Single = 50
        Dim area As New RectangleF(leftX, topY, width, height)

        '印字領域の表示
        Dim pen As New Pen(Color.Black)
        e.Graphics.DrawRectangle(pen, leftX, topY, width, height)
        '印字
        Dim sf As New StringFormat
        '水平方向位置
        sf.Alignment = StringAlignment.Center

        ' With a RectangleF and a StringFormat, DrawString does the alignment and wrapping inside
        ' the box itself, unlike the X-only helpers CenterX and RightX.
        e.Graphics.DrawString(text, theFont, theColor, area, sf)

    End Sub
    ''' <summary>
    ''' データグリッドビューを印字する
    ''' </summary>
    ''' <param name="ObjDGV">データグリッドビュー</param>
    ''' <param name="SIline_width">罫線幅</param>
    ''' <param name="Ifontsize">フォントサイズ</param>
    ''' <param name="SItopX">表左上Ｘ座標</param>
    ''' <param name="SItopY">表左上Ｙ座標</param>
    ''' <param name="SIendX">表右下Ｘ座標</param>
    ''' <param name="SIendY">表右下Ｙ座標</param>
    ''' <param name="SIspace">枠内の余白スペース</param>
    ''' <param name="SHrestrct">文字調整フラグ</param>
    ''' <remarks></remarks>
    Public Function PrintFlexGridHirei(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef ObjDGV As DataGridView, ByRef Irow As Integer, ByRef Ipage_suu As Integer,
                                ByVal SIline_width As Single, ByVal Ifontsize As Short, ByVal SItopX As Single, _
                                ByVal SItopY As Single, ByVal SIendX As Single, ByVal SIendY As Single, _
                                ByVal SIspace As Single, ByVal SHscale As Short, ByVal SHrestrct As Short, ByVal Bpage As Boolean) As Boolean


    End Function
    ''' <summary>
    ''' データグリッドビューを印字する
    ''' </summary>
    ''' <param name="ObjDGV">データグリッドビュー</param>
    ''' <param name="SIline_width">罫線幅</param>
    ''' <param name="Ifontsize">フォントサイズ</param>
    ''' <param name="SItopX">表左上Ｘ座標</param>
    ''' <param name="SItopY">表左上Ｙ座標</param>
    ''' <param name="SIendX">表右下Ｘ座標</param>
    ''' <param name="SIendY">表右下Ｙ座標</param>
    ''' <param name="ItopGX">印字開始列</param>
    ''' <param name="ItopGY">印字開始行</param>
    ''' <param name="IendGX">印字終了列</param>
    ''' <param name="IendGY">印字終了行</param>
    ''' <param name="SIspace">枠内の余白スペース</param>
    ''' <param name="SHrestrct">文字調整フラグ</param>
    ''' <remarks></remarks>
    Public Function PrintDataGridViewSetHirei(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef ObjDGV As DataGridView, ByRef Irow As Integer, ByRef Ipage_suu As Integer,
                                ByRef IrowNo As Integer, ByRef DOallSum() As Double, ByVal SIline_width As Single, ByVal Ifontsize As Integer, ByVal SItopX As Single, _
                                ByVal SItopY As Single, ByVal SIendX As Single, ByVal SIendY As Single, ByVal ItopGX As Integer, _
                                ByVal ItopGY As Integer, ByVal IendGX As Integer, ByVal IendGY As Integer, ByVal SIspace As Single, _
                                ByVal SHscale As Integer, ByVal SHrestrct As Integer, ByVal Bpage As Boolean, ByVal Ssum As String, _
                                ByVal BallSum As Boolean, ByVal BprintFrugRow As Boolean, ByVal BGridSum As Boolean, ByRef SIlastY As Single) As Boolean
        ' Draws one page of the grid as a ruled table: a header row, then data rows from Irow
        ' onward, then a thick frame and an optional total row. The caller passes the same ByRef
        ' Irow, Ipage_suu, IrowNo and DOallSum on every PrintPage call. The function stores in
        ' Irow the row where it stopped, sets HasMorePages, and returns True, or False when a
        ' run-time error sends it to ErrorProc1.
        Dim I As Integer, J As Integer, K As Integer, Iprint_row As Integer
        Dim ISsheet_end As Boolean, ISprintOk As Boolean, IbubuntyouPrint As Boolean
        Dim PrtFont As New PrintFontDel         '文字長変換
        Dim VarSum() As Double
        Dim ColSUU As Integer, RowSUU As Integer
        Dim SColor As New SolidBrush(Color.FromArgb(&HFF000000))
        Dim HColor As New SolidBrush(Color.FromArgb(&HFFC80050))
        '印字フォント
        Dim rowFont As New Font("ＭＳ Ｐゴシック", Ifontsize)
        Dim DataFont As Font = Nothing
        '罫線幅を１ミリ標準とする
        Dim LinePen As Pen = New Pen(Color.Black, SIline_width)
        Dim SHPen As Pen = New Pen(Color.Black, SIline_width * 2)
        Dim SIgyoukankaku As Single, SIlftdummy As Single
        Dim IbanNo As Integer, IboumSum As Integer, IsumEnd As Integer, IlinesSum() As Single, SsumA(2) As Single
        Dim RowsFontLen As New PrintFontLen     '長さ変換
        Dim SItop_gyoufaiY As Single
        Dim StopY As Single, Sprint As String
        Dim MS As New SizeF
        Dim SIpagedpi As Single, SIyoukaida As Single
        Dim SphInt As Single

        On Error GoTo ErrorProc1
        ' Cleared first, so a caller reading SIlastY sees 0 unless the final row was reached on
        ' this page.
        SIlastY = 0
        Dim GRx As Single, GRy As Single
        With e.Graphics
            ' Twips per device dot on each axis. Grid column widths are in screen pixels; they are
            ' divided by GRx here and multiplied by it again when the width ratio is formed.
            GRx = 1440 / .DpiX
            GRy = 1440 / .DpiY
            ' Scale 2 switches the page to millimetres, so every coordinate is read as
            ' millimetres. Scale 3 reads the coordinates as twips and converts them to device
            ' dots. Any other value uses them in the page's current unit. SIline_width and
            ' Ifontsize are not converted in any case.
            Select Case SHscale
                Case 2
                    .PageUnit = GraphicsUnit.Millimeter
                Case 3  'ピクセル
                    SItopX = SItopX / GRx
                    SItopY = SItopY / GRy
                    SIendX = SIendX / GRx
                    SIendY = SIendY / GRy
                    SIspace = SIspace / GRy
            End Select
            '印字最大幅の設定
            SIyoukaida = SIendX - SItopX
            '印字列、行数の設定
            If BprintFrugRow Then
                ColSUU = IendGX - ItopGX
            Else
                ColSUU = IendGX - ItopGX + 1
            End If
            If BGridSum Then
                RowSUU = IendGY - ItopGY
            Else
                RowSUU = IendGY - ItopGY + 1
            End If
            '行の高さを求める
            MS = .MeasureString("薬", rowFont)
            ' Row height is the height of one full-width character in rowFont plus SIspace above
            ' and below. Every row, header included, gets this height whatever size the cell fonts
            ' end up.
            SItop_gyoufaiY = MS.Height + (2 * SIspace)
            '罫線ズレ用
            SIpagedpi = 0.1
            ' VarSum holds this page's column totals and starts at zero on each call. DOallSum is
            ' the caller's array and keeps running totals across pages, so it needs at least
            ' ColSUU elements.
            ReDim VarSum(ColSUU - 1)
            ReDim IlinesSum(ColSUU - 1)
            '列幅合計から、ページ幅とグリッド幅の比を算定
            For K = 0 To ColSUU - 1
                SIlftdummy += ObjDGV.Columns(K + ItopGX).Width / GRx
            Next K
            ' GRx times the sum of width / GRx is just the pixel sum, so the ratio is printable
            ' width per grid pixel. Example: SItopX = 10, SIendX = 190 and columns of 100, 200 and
            ' 300 pixels give 180 / 600 = 0.3.
            SsumA(0) = SIyoukaida / (GRx * SIlftdummy)
            '罫線座標を求める
            For K = 0 To ColSUU - 1
                ' IlinesSum holds each column's right boundary as an offset from SItopX. With the
                ' ratio 0.3 above, the boundaries are 30, 90 and 180, so the last one falls
                ' exactly on SIendX.
                If K = 0 Then
                    IlinesSum(K) = ObjDGV.Columns(K + ItopGX).Width * SsumA(0)
                Else
                    SphInt = ObjDGV.Columns(K).Width
                    IlinesSum(K) = IlinesSum(K - 1) + (ObjDGV.Columns(K + ItopGX).Width * SsumA(0))
                End If
                SphInt = IlinesSum(K)
            Next K
            ' The first pass of the row loop draws the header and clears this flag. The header
            ' uses up the row index Irow, so data starts at Irow + 1.
            IbubuntyouPrint = True  '見出し行の設定
            Iprint_row = 0
            'ページ番号印字
            If Bpage Then
                Dim Spage_num As String, Sprint_Xiti As Single, Sprint_Yiti As Single
                ' The page number comes from the caller's Ipage_suu followed by a fixed label. It
                ' is right-aligned to SIendX in rowFont and placed one row height above the table.
                Spage_num = Format(Ipage_suu, "") & " 枚目"
                Sprint_Xiti = RightX(e, Spage_num, rowFont, SIendX)     '印字行右端
                Sprint_Yiti = SItopY - SItop_gyoufaiY                   '行の開始Ｙ座標
                .DrawString(Spage_num, rowFont, SColor, Sprint_Xiti, Sprint_Yiti)
            End If
            If ObjDGV.Columns(I + ItopGX).HeaderText = "No" Then
                IbanNo = 1
            Else
                IbanNo = 0
            End If
            '行数繰り返し
            For J = Irow To RowSUU
                '行の終了Ｙ座標
                SIgyoukankaku = SItopY + (SItop_gyoufaiY * (Iprint_row + 1))
                '各行の開始Ｙ座標
                SsumA(0) = SItopY + (SItop_gyoufaiY * Iprint_row)
                '文字の開始位置
                SsumA(1) = SItopX + SIline_width
                ' SsumA is reused for each row. Slot 0 now holds the row's top Y in place of the
                ' width ratio, slot 1 is a text start one full rule width inside the left edge,
                ' and slot 2 is half a rule width inside. Iprint_row counts only rows actually
                ' drawn, so rows that are skipped leave no gap.
                SsumA(2) = SItopX + (SIline_width / 2)
                '見出し行、データ行でPrint条件をかえる
                If IbubuntyouPrint Then
                    '罫線を印字
                    '縦罫線
                    For K = 0 To ColSUU - 2
                        '縦罫線開始
                        .DrawLine(LinePen, SItopX + IlinesSum(K), SsumA(0), SItopX + IlinesSum(K), SIgyoukankaku)
                    Next K
                    '横罫線
                    .DrawLine(SHPen, SItopX, SIgyoukankaku, SIendX, SIgyoukankaku)
                    '文字印字
                    For I = 0 To ColSUU - 1
                        ' Each header is fitted to its column's inner width by WidthFont in the
                        ' SHrestrct mode, then centred between the column's boundaries. The first
                        ' column's range starts one full rule width in, the others half a rule in.
                        Dim Sdata As String
                        Sdata = Trim(ObjDGV.Columns(I + ItopGX).HeaderText)
                        If I = 0 Then
                            Call WidthFont(e, Sdata, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - SIline_width - SIpagedpi, SHrestrct)
                            SIlftdummy = CenterX(e, Sdata, DataFont, SsumA(1), SsumA(1) + IlinesSum(I))
                        Else
                            Call WidthFont(e, Sdata, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - SIline_width - SIpagedpi, SHrestrct)
                            SIlftdummy = CenterX(e, Sdata, DataFont, SsumA(2) + IlinesSum(I - 1), SsumA(2) + IlinesSum(I))
                        End If
                        ' Header text sits SIspace plus one rule width below SItopY, the same
                        ' inset the data rows use.
                        StopY = SItopY + SIspace + SIline_width
                        .DrawString(Sdata, DataFont, SColor, SIlftdummy, StopY)
                    Next I
                    ' The header is not drawn again on this page; slot 1 is the first data slot.
                    IbubuntyouPrint = False
                    Iprint_row += 1
                Else
                    '印字する行の制御
                    If BprintFrugRow Then
                        ' The flag is read from column ColSUU + ItopGX, which is IendGX, in grid
                        ' row J + ItopGY − 1. A value CBool cannot convert, such as non-Boolean
                        ' text, raises an error, and the page ends through ErrorProc1.
                        If CBool(ObjDGV.Item(ColSUU + ItopGX, J + ItopGY - 1).Value) Then
                            ISprintOk = True
                        Else
                            ISprintOk = False
                        End If
                    Else
                        ISprintOk = True
                    End If
                    If ISprintOk Then
                        '罫線を印字
                        '縦罫線
                        For K = 0 To ColSUU - 2
                            '縦罫線開始
                            .DrawLine(LinePen, SItopX + IlinesSum(K), SsumA(0), SItopX + IlinesSum(K), SIgyoukankaku)
                        Next K
                        '横罫線
                        .DrawLine(LinePen, SItopX, SIgyoukankaku, SIendX, SIgyoukankaku)
                        'データ印字
                        For I = 0 To ColSUU - 1
                            ' Data row J maps to grid row J + ItopGY − 1, because the header used
                            ' up J = Irow. With Irow = 0, the first data row is grid row ItopGY.
                            If I = 0 Then
                                If IbanNo > 0 Then
                                    ' With BallSum the number comes from the caller's IrowNo, so
                                    ' numbering carries on across pages. Otherwise IbanNo restarts
                                    ' at 1 on every call, so each page numbers from 1.
                                    If BallSum Then     '合計行帳票
                                        If J = (RowSUU + 1) And BGridSum Then
                                            Sprint = ""
                                        Else
                                            Sprint = Format(IrowNo, "")
                                        End If
                                        IrowNo += 1
                                    Else                'データのみ帳票
                                        If J = (RowSUU + 1) And BGridSum Then
                                            Sprint = ""
                                        Else
                                            Sprint = Format(IbanNo, "")
                                        End If
                                        IbanNo += 1
                                    End If

                                Else
                                    ' Cell values are converted to text and trimmed. The grid row
                                    ' index must lie inside the grid, or the lookup fails and the
                                    ' function returns False through ErrorProc1.
                                    Sprint = Trim(ObjDGV.Item(I + ItopGX, J + ItopGY - 1).Value)
                                End If
                            Else
                                Sprint = Trim(ObjDGV.Item(I + ItopGX, J + ItopGY - 1).Value)
                            End If
                            '印字フォントの設定
                            If I = 0 Then
                                ' The first column's text width is its whole boundary offset less
                                ' one rule width; later columns use the gap between boundaries
                                ' less half a rule. Both also lose 0.1, and the width is rounded
                                ' because WidthFont takes an Integer, so 23.4 becomes 23.
                                Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - SIline_width - SIpagedpi, SHrestrct)
                            Else
                                Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - (SIline_width / 2) - SIpagedpi, SHrestrct)
                            End If
                            '印字座標設定
                            If ObjDGV.Columns(I + ItopGX).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight Then
                                SIlftdummy = RightX(e, Sprint, DataFont, SItopX + IlinesSum(I) + (SIline_width / 2) - SIpagedpi)  '印字行右端
                            Else
                                If I = 0 Then
                                    SIlftdummy = SItopX + 1 + (SIline_width / 2)
                                Else
                                    SIlftdummy = SItopX + IlinesSum(I - 1) + 1 + (SIline_width / 2)
                                End If
                            End If
                            '印字
                            StopY = SIgyoukankaku - SItop_gyoufaiY + SIspace + SIline_width
                            .DrawString(Sprint, DataFont, SColor, SIlftdummy, StopY)
                            '合計を求める
                            If IsNumeric(Sprint) Then
                                VarSum(I) = VarSum(I) + Sprint
                                DOallSum(I) = DOallSum(I) + Sprint
                            End If
                        Next I
                        '最終行？
                        If J = RowSUU Then
                            '外枠
                            .DrawLine(SHPen, SItopX, SItopY, SItopX, SIgyoukankaku)  '左
                            ' On the final row the thick frame is drawn from SItopY down to this
                            ' row's bottom, over the thin rules already drawn.
                            .DrawLine(SHPen, SItopX, SItopY, SIendX, SItopY)         '上
                            .DrawLine(SHPen, SIendX, SItopY, SIendX, SIgyoukankaku)  '右
                            .DrawLine(SHPen, SItopX, SIgyoukankaku, SIendX, SIgyoukankaku)   '下
                            '合計行
                            '行高さ調整
                            If Len(Ssum) > 0 Then
                                ' The total row takes the slot just below the last data row.
                                ' Iprint_row has not yet been advanced for the current row, so + 2
                                ' gives the bottom of the next slot.
                                SIgyoukankaku = SItopY + (SItop_gyoufaiY * (Iprint_row + 2))
                                ' Ssum lists column indexes, each followed by a comma. Val reads
                                ' its leading number as the first total column, IboumSum. IsumEnd
                                ' becomes the highest index whose digits plus a comma appear in
                                ' Ssum. Example: Ssum = 2,4,5, with six columns gives IboumSum = 2
                                ' and IsumEnd = 5, and columns 2, 4 and 5 print totals.
                                IboumSum = CShort(Val(Ssum))
                                For I = 0 To (ColSUU - 1)
                                    If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                        IsumEnd = CShort(I)
                                    End If
                                Next
                                For I = 0 To (ColSUU - 1)
                                    Sprint = ""
                                    ISsheet_end = False
                                    IbubuntyouPrint = False
                                    ' When IboumSum is positive, the column just before it,
                                    ' IboumSum − 1, gets the total label and a left rule at
                                    ' boundary IboumSum − 2. IboumSum must therefore be at least
                                    ' 2; a value of 1 indexes IlinesSum(−1) and ends in
                                    ' ErrorProc1.
                                    If 0 < IboumSum Then
                                        '前データから
                                        If I = IboumSum - 1 Then
                                            .DrawLine(LinePen, SItopX + IlinesSum(I - 1), SsumA(0), SItopX + IlinesSum(I - 1), SIgyoukankaku)
                                            Sprint = "合計"
                                            ISsheet_end = True
                                            IbubuntyouPrint = True
                                        ElseIf I >= IboumSum And I <= IsumEnd Then
                                            ' Every column from IboumSum to IsumEnd gets a right
                                            ' rule, but only columns named in Ssum get a figure.
                                            ' BallSum chooses the running total DOallSum over the
                                            ' page total VarSum.
                                            If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                                If BallSum Then
                                                    ' The ###,###,### format groups thousands and rounds
                                                    ' away decimals, and zero formats as an empty
                                                    ' string, so a total of 0 prints blank. Example:
                                                    ' 1234567.6 prints as 1,234,568.
                                                    Sprint = Format(DOallSum(I), "###,###,###")
                                                Else
                                                    Sprint = Format(VarSum(I), "###,###,###")
                                                End If
                                                ISsheet_end = True
                                            End If
                                            IbubuntyouPrint = True
                                        End If
                                    Else
                                        ' With IboumSum = 0 there is no label cell, and the total
                                        ' cells run from column 0 to IsumEnd.
                                        If I >= IboumSum And I <= IsumEnd Then
                                            If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                                If BallSum Then
                                                    Sprint = Format(DOallSum(I), "###,###,###")
                                                Else
                                                    Sprint = Format(VarSum(I), "###,###,###")
                                                End If
                                                ISsheet_end = True
                                            End If
                                            IbubuntyouPrint = True
                                        End If
                                    End If

                                    If IbubuntyouPrint Then
                                        .DrawLine(LinePen, SItopX + IlinesSum(I), SsumA(0), SItopX + IlinesSum(I), SIgyoukankaku)
                                    End If
                                    If ISsheet_end Then
                                        Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - (SIline_width / 2) - SIpagedpi, SHrestrct)
                                        SIlftdummy = RightX(e, Sprint, DataFont, SItopX + IlinesSum(I) + (SIline_width / 2) - SIpagedpi)  '印字行右端
                                        StopY = SIgyoukankaku - SItop_gyoufaiY + SIspace + SIline_width
                                        .DrawString(Sprint, DataFont, SColor, SIlftdummy, StopY)
                                    End If
                                Next
                                ' The rule under the total row starts at the label column's left
                                ' boundary, or at SItopX when there is no label, and stops at
                                ' IsumEnd's right boundary. Columns outside that span get no
                                ' bottom rule.
                                If 0 < IboumSum Then
                                    '前データから
                                    .DrawLine(LinePen, SItopX + IlinesSum(IboumSum - 2), SIgyoukankaku, SItopX + IlinesSum(IsumEnd), SIgyoukankaku)
                                Else
                                    .DrawLine(LinePen, SItopX, SIgyoukankaku, SItopX + IlinesSum(IsumEnd), SIgyoukankaku)
                                End If
                            End If
                            ' Irow keeps the final row index and SIlastY the bottom of the table,
                            ' total row included. HasMorePages False ends the print job after this
                            ' page.
                            Irow = J
                            SIlastY = SIgyoukankaku
                            e.HasMorePages = False : Exit For
                        End If
                        '行の印字座標がページ下座標を越えているか判定
                        If SIgyoukankaku > SIendY Then
                            '外枠
                            .DrawLine(SHPen, SItopX, SItopY, SItopX, SIgyoukankaku)     '左
                            ' The overflow test runs after the row has been drawn, so the row that
                            ' crosses SIendY is printed in full and the frame closes below it. The
                            ' table can therefore run one row, plus a subtotal row, past SIendY.
                            .DrawLine(SHPen, SItopX, SItopY, SIendX, SItopY)            '上
                            .DrawLine(SHPen, SIendX, SItopY, SIendX, SIgyoukankaku)     '右
                            .DrawLine(SHPen, SItopX, SIgyoukankaku, SIendX, SIgyoukankaku)   '下
                            '合計行
                            '行高さ調整
                            If Len(Ssum) > 0 And BallSum = False Then
                                ' A page subtotal from this page's VarSum is printed only when
                                ' BallSum is False. Running-total reports show their total only on
                                ' the final page.
                                SIgyoukankaku = SItopY + (SItop_gyoufaiY * (Iprint_row + 2))
                                IboumSum = CShort(Val(Ssum))
                                For I = 0 To (ColSUU - 1)
                                    If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                        IsumEnd = CShort(I)
                                    End If
                                Next
                                For I = 0 To (ColSUU - 1)
                                    Sprint = ""
                                    ISsheet_end = False
                                    IbubuntyouPrint = False
                                    If 0 < IboumSum Then
                                        '前データから
                                        If I = IboumSum - 1 Then
                                            .DrawLine(LinePen, SItopX + IlinesSum(I - 1), SsumA(0), SItopX + IlinesSum(I - 1), SIgyoukankaku)
                                            Sprint = "合計"
                                            ISsheet_end = True
                                            IbubuntyouPrint = True
                                        ElseIf I >= IboumSum And I <= IsumEnd Then
                                            If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                                Sprint = Format(VarSum(I), "###,###,###")
                                                ISsheet_end = True
                                            End If
                                            IbubuntyouPrint = True
                                        End If
                                    Else
                                        If I >= IboumSum And I <= IsumEnd Then
                                            If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                                Sprint = Format(VarSum(I), "###,###,###")
                                                ISsheet_end = True
                                            End If
                                            IbubuntyouPrint = True
                                        End If
                                    End If

                                    If IbubuntyouPrint Then
                                        .DrawLine(LinePen, SItopX + IlinesSum(I), SsumA(0), SItopX + IlinesSum(I), SIgyoukankaku)
                                    End If
                                    If ISsheet_end Then
                                        Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - (SIline_width / 2) - SIpagedpi, SHrestrct)
                                        SIlftdummy = RightX(e, Sprint, DataFont, SItopX + IlinesSum(I) + (SIline_width / 2) - SIpagedpi)  '印字行右端
                                        StopY = SIgyoukankaku - SItop_gyoufaiY + SIspace + SIline_width
                                        .DrawString(Sprint, DataFont, SColor, SIlftdummy, StopY)
                                    End If
                                Next
                                If 0 < IboumSum Then
                                    '前データから
                                    .DrawLine(LinePen, SItopX + IlinesSum(IboumSum - 2), SIgyoukankaku, SItopX + IlinesSum(IsumEnd), SIgyoukankaku)
                                Else
                                    .DrawLine(LinePen, SItopX, SIgyoukankaku, SItopX + IlinesSum(IsumEnd), SIgyoukankaku)
                                End If
                            End If
                            ' Irow is set to the overflowing row's index. On the next page the
                            ' header uses up that index, so printing resumes with the following
                            ' grid row and no row is repeated. Ipage_suu advances for the next
                            ' page's number.
                            Irow = J
                            Ipage_suu += 1
                            '改ページして終わり
                            e.HasMorePages = True : Exit For
                        End If
                        ' Only drawn rows advance the slot counter.
                        Iprint_row += 1
                    Else
                        '最終行なら外枠を印字
                        If J = RowSUU Then
                            '外枠
                            .DrawLine(SHPen, SItopX, SItopY, SItopX, SIgyoukankaku - SItop_gyoufaiY)    '左
                            ' When the final row is flagged out, its slot was never used, so the
                            ' frame closes one row height higher, at the bottom of the last drawn
                            ' row. This path draws no total row.
                            .DrawLine(SHPen, SItopX, SItopY, SIendX, SItopY)                '上
                            .DrawLine(SHPen, SIendX, SItopY, SIendX, SIgyoukankaku - SItop_gyoufaiY)   '右
                            .DrawLine(SHPen, SItopX, SIgyoukankaku - SItop_gyoufaiY, SIendX, SIgyoukankaku - SItop_gyoufaiY)  '下
                        End If
                    End If
                End If
            Next J
        End With
        ' The brushes, rowFont and pens are released on both the success path and the error path,
        ' so each call frees the tools it created.
        Call DisposeGridTools(SColor, HColor, rowFont, LinePen, SHPen)
        ' True means the page was drawn without a run-time error; whether more pages follow is
        ' signalled by HasMorePages.
        PrintDataGridViewSetHirei = True
        Exit Function
        '描画処理中にエラーが発生した
ErrorProc1:
        ' Any run-time error during drawing lands here. The page is left part-drawn, Irow keeps
        ' its value, IrowNo and DOallSum keep whatever they had reached, and the caller gets
        ' False.
        PrintDataGridViewSetHirei = False
        Call DisposeGridTools(SColor, HColor, rowFont, LinePen, SHPen)
    End Function
    ''' <summary>
    ''' データグリッドビューを印字する
    ''' </summary>
    ''' <param name="ObjDGV">データグリッドビュー</param>
    ''' <param name="SIline_width">罫線幅</param>
    ''' <param name="Ifontsize">フォントサイズ</param>
    ''' <param name="SItopX">表左上Ｘ座標</param>
    ''' <param name="SItopY">表左上Ｙ座標</param>
    ''' <param name="SIendX">表右下Ｘ座標</param>
    ''' <param name="SIendY">表右下Ｙ座標</param>
    ''' <param name="ItopGX">印字開始列</param>
    ''' <param name="ItopGY">印字開始行</param>
    ''' <param name="IendGX">印字終了列</param>
    ''' <param name="IendGY">印字終了行</param>
    ''' <param name="SIspace">枠内の余白スペース</param>
    ''' <param name="SHrestrct">文字調整フラグ</param>
    ''' <remarks></remarks>
    Public Function PrintDataGridViewSetHireiY(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef ObjDGV As DataGridView, ByRef Irow As Integer, ByRef Ipage_suu As Integer,
                                ByRef IrowNo As Integer, ByRef DOallSum() As Double, ByVal SIline_width As Single, ByVal Ifontsize As Integer, ByVal SItopX As Single,
                                ByVal SItopY As Single, ByVal SIendX As Single, ByVal SIendY As Single, ByVal ItopGX As Integer,
                                ByVal ItopGY As Integer, ByVal IendGX As Integer, ByVal IendGY As Integer, ByVal SIspace As Single,
                                ByVal SHscale As Integer, ByVal SHrestrct As Integer, ByVal Bpage As Boolean, ByVal Ssum As String,
                                ByVal SsumText As String, ByVal BallSum As Boolean, ByVal BprintFrugRow As Boolean, ByVal BGridSum As Boolean) As Single
        ' Lays out the page like PrintDataGridViewSetHirei, with three differences. The total
        ' label is the caller's SsumText. The function returns SIgyoukankaku as it stands when the
        ' row loop ends, instead of writing a ByRef SIlastY. And when BGridSum is set, the final
        ' printed row gets a blank sequence number. A run-time error returns −1.
        Dim I As Integer, J As Integer, K As Integer, Iprint_row As Integer
        Dim ISsheet_end As Boolean, ISprintOk As Boolean, IbubuntyouPrint As Boolean
        Dim PrtFont As New PrintFontDel         '文字長変換
        Dim VarSum() As Double
        Dim ColSUU As Integer, RowSUU As Integer
        Dim SColor As New SolidBrush(Color.FromArgb(&HFF000000))
        Dim HColor As New SolidBrush(Color.FromArgb(&HFFC80050))
        '印字フォント
        Dim rowFont As New Font("ＭＳ Ｐゴシック", Ifontsize)
        Dim DataFont As Font = Nothing
        '罫線幅を１ミリ標準とする
        Dim LinePen As Pen = New Pen(Color.Black, SIline_width)
        Dim SHPen As Pen = New Pen(Color.Black, SIline_width * 2)
        Dim SIgyoukankaku As Single, SIlftdummy As Single
        Dim IbanNo As Integer, IboumSum As Integer, IsumEnd As Integer, IlinesSum() As Single, SsumA(2) As Single
        Dim RowsFontLen As New PrintFontLen     '長さ変換
        Dim SItop_gyoufaiY As Single
        Dim StopY As Single, Sprint As String
        Dim MS As New SizeF
        Dim SIpagedpi As Single, SIyoukaida As Single
        Dim SphInt As Single

        ' A run-time error jumps to ErrorProc1 and returns −1, which callers can test for in place
        ' of a position.
        On Error GoTo ErrorProc1
        Dim GRx As Single, GRy As Single
        With e.Graphics
            GRx = 1440 / .DpiX
            GRy = 1440 / .DpiY
            Select Case SHscale
                Case 2
                    ' The millimetre page unit stays in force on e.Graphics for the rest of this
                    ' PrintPage event, including anything the caller draws after this returns.
                    .PageUnit = GraphicsUnit.Millimeter
                Case 3  'ピクセル
                    SItopX = SItopX / GRx
                    SItopY = SItopY / GRy
                    SIendX = SIendX / GRx
                    SIendY = SIendY / GRy
                    SIspace = SIspace / GRy
            End Select
            '印字最大幅の設定
            SIyoukaida = SIendX - SItopX
            '印字列、行数の設定
            If BprintFrugRow Then
                ' The same counting rules as the other table routine apply: the flag column
                ' IendGX, and with BGridSum the grid row IendGY, are not printed as data.
                ColSUU = IendGX - ItopGX
            Else
                ColSUU = IendGX - ItopGX + 1
            End If
            If BGridSum Then
                RowSUU = IendGY - ItopGY
            Else
                RowSUU = IendGY - ItopGY + 1
            End If
            '行の高さを求める
            MS = .MeasureString("薬", rowFont)
            SItop_gyoufaiY = MS.Height + (2 * SIspace)
            '罫線ズレ用
            SIpagedpi = 0.1
            ReDim VarSum(ColSUU - 1)
            ReDim IlinesSum(ColSUU - 1)
            '列幅合計から、ページ幅とグリッド幅の比を算定
            For K = 0 To ColSUU - 1
                SIlftdummy += ObjDGV.Columns(K + ItopGX).Width / GRx
            Next K
            ' Example with other numbers: an area 150 units wide over columns of 80, 120 and 100
            ' pixels gives 150 / 300 = 0.5, so the boundaries fall at 40, 100 and 150.
            SsumA(0) = SIyoukaida / (GRx * SIlftdummy)
            '罫線座標を求める
            For K = 0 To ColSUU - 1
                If K = 0 Then
                    IlinesSum(K) = ObjDGV.Columns(K + ItopGX).Width * SsumA(0)
                Else
                    SphInt = ObjDGV.Columns(K).Width
                    IlinesSum(K) = IlinesSum(K - 1) + (ObjDGV.Columns(K + ItopGX).Width * SsumA(0))
                End If
                SphInt = IlinesSum(K)
            Next K
            IbubuntyouPrint = True  '見出し行の設定
            Iprint_row = 0
            'ページ番号印字
            If Bpage Then
                Dim Spage_num As String, Sprint_Xiti As Single, Sprint_Yiti As Single
                Spage_num = Format(Ipage_suu, "") & " 枚目"
                Sprint_Xiti = RightX(e, Spage_num, rowFont, SIendX)     '印字行右端
                Sprint_Yiti = SItopY - SItop_gyoufaiY                   '行の開始Ｙ座標
                .DrawString(Spage_num, rowFont, SColor, Sprint_Xiti, Sprint_Yiti)
            End If
            If ObjDGV.Columns(I + ItopGX).HeaderText = "No" Then
                IbanNo = 1
            Else
                IbanNo = 0
            End If
            '行数繰り返し
            For J = Irow To RowSUU
                '行の終了Ｙ座標
                SIgyoukankaku = SItopY + (SItop_gyoufaiY * (Iprint_row + 1))
                '各行の開始Ｙ座標
                SsumA(0) = SItopY + (SItop_gyoufaiY * Iprint_row)
                '文字の開始位置
                SsumA(1) = SItopX + SIline_width
                SsumA(2) = SItopX + (SIline_width / 2)
                '見出し行、データ行でPrint条件をかえる
                If IbubuntyouPrint Then
                    '罫線を印字
                    '縦罫線
                    For K = 0 To ColSUU - 2
                        '縦罫線開始
                        .DrawLine(LinePen, SItopX + IlinesSum(K), SsumA(0), SItopX + IlinesSum(K), SIgyoukankaku)
                    Next K
                    '横罫線
                    .DrawLine(SHPen, SItopX, SIgyoukankaku, SIendX, SIgyoukankaku)
                    '文字印字
                    For I = 0 To ColSUU - 1
                        Dim Sdata As String
                        Sdata = Trim(ObjDGV.Columns(I + ItopGX).HeaderText)
                        If I = 0 Then
                            Call WidthFont(e, Sdata, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - SIline_width - SIpagedpi, SHrestrct)
                            SIlftdummy = CenterX(e, Sdata, DataFont, SsumA(1), SsumA(1) + IlinesSum(I))
                        Else
                            Call WidthFont(e, Sdata, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - SIline_width - SIpagedpi, SHrestrct)
                            SIlftdummy = CenterX(e, Sdata, DataFont, SsumA(2) + IlinesSum(I - 1), SsumA(2) + IlinesSum(I))
                        End If
                        StopY = SItopY + SIspace + SIline_width
                        .DrawString(Sdata, DataFont, SColor, SIlftdummy, StopY)
                    Next I
                    IbubuntyouPrint = False
                    Iprint_row += 1
                Else
                    '印字する行の制御
                    If BprintFrugRow Then
                        ' A row whose flag converts to False is skipped without using a slot.
                        If CBool(ObjDGV.Item(ColSUU + ItopGX, J + ItopGY - 1).Value) Then
                            ISprintOk = True
                        Else
                            ISprintOk = False
                        End If
                    Else
                        ISprintOk = True
                    End If
                    If ISprintOk Then
                        '罫線を印字
                        '縦罫線
                        For K = 0 To ColSUU - 2
                            '縦罫線開始
                            .DrawLine(LinePen, SItopX + IlinesSum(K), SsumA(0), SItopX + IlinesSum(K), SIgyoukankaku)
                        Next K
                        '横罫線
                        .DrawLine(LinePen, SItopX, SIgyoukankaku, SIendX, SIgyoukankaku)
                        'データ印字
                        For I = 0 To ColSUU - 1
                            If I = 0 Then
                                If IbanNo > 0 Then
                                    If BallSum Then     '合計行帳票
                                        ' With BGridSum, the final printed row (J = RowSUU, grid
                                        ' row IendGY − 1) gets a blank number, so a total row
                                        ' carried inside the grid is not numbered. IrowNo or
                                        ' IbanNo still advances for it.
                                        If J = RowSUU And BGridSum Then
                                            Sprint = ""
                                        Else
                                            Sprint = Format(IrowNo, "")
                                        End If
                                        IrowNo += 1
                                    Else                'データのみ帳票
                                        If J = RowSUU And BGridSum Then
                                            Sprint = ""
                                        Else
                                            Sprint = Format(IbanNo, "")
                                        End If
                                        IbanNo += 1
                                    End If

                                Else
                                    Sprint = Trim(ObjDGV.Item(I + ItopGX, J + ItopGY - 1).Value)
                                End If
                            Else
                                Sprint = Trim(ObjDGV.Item(I + ItopGX, J + ItopGY - 1).Value)
                            End If
                            '印字フォントの設定
                            If I = 0 Then
                                Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - SIline_width - SIpagedpi, SHrestrct)
                            Else
                                Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - (SIline_width / 2) - SIpagedpi, SHrestrct)
                            End If
                            '印字座標設定
                            If ObjDGV.Columns(I + ItopGX).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight Then
                                SIlftdummy = RightX(e, Sprint, DataFont, SItopX + IlinesSum(I) + (SIline_width / 2) - SIpagedpi)  '印字行右端
                            Else
                                If I = 0 Then
                                    SIlftdummy = SItopX + 1 + (SIline_width / 2)
                                Else
                                    SIlftdummy = SItopX + IlinesSum(I - 1) + 1 + (SIline_width / 2)
                                End If
                            End If
                            '印字
                            StopY = SIgyoukankaku - SItop_gyoufaiY + SIspace + SIline_width
                            .DrawString(Sprint, DataFont, SColor, SIlftdummy, StopY)
                            '合計を求める
                            If IsNumeric(Sprint) Then
                                ' DOallSum keeps adding across calls, so the caller must clear it
                                ' before printing a new report.
                                VarSum(I) = VarSum(I) + Sprint
                                DOallSum(I) = DOallSum(I) + Sprint
                            End If
                        Next I
                        '最終行？
                        If J = RowSUU Then
                            '外枠
                            .DrawLine(SHPen, SItopX, SItopY, SItopX, SIgyoukankaku)  '左
                            .DrawLine(SHPen, SItopX, SItopY, SIendX, SItopY)         '上
                            .DrawLine(SHPen, SIendX, SItopY, SIendX, SIgyoukankaku)  '右
                            .DrawLine(SHPen, SItopX, SIgyoukankaku, SIendX, SIgyoukankaku)   '下
                            '合計行
                            '行高さ調整
                            If Len(Ssum) > 0 Then
                                SIgyoukankaku = SItopY + (SItop_gyoufaiY * (Iprint_row + 2))
                                IboumSum = CShort(Val(Ssum))
                                For I = 0 To (ColSUU - 1)
                                    If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                        IsumEnd = CShort(I)
                                    End If
                                Next
                                For I = 0 To (ColSUU - 1)
                                    Sprint = ""
                                    ISsheet_end = False
                                    IbubuntyouPrint = False
                                    If 0 < IboumSum Then
                                        '前データから
                                        If I = IboumSum - 1 Then
                                            .DrawLine(LinePen, SItopX + IlinesSum(I - 1), SsumA(0), SItopX + IlinesSum(I - 1), SIgyoukankaku)
                                            ' The label cell shows the caller's SsumText rather
                                            ' than a fixed word, so each report can caption its
                                            ' totals in its own way.
                                            Sprint = SsumText
                                            ISsheet_end = True
                                            IbubuntyouPrint = True
                                        ElseIf I >= IboumSum And I <= IsumEnd Then
                                            If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                                If BallSum Then
                                                    Sprint = Format(DOallSum(I), "###,###,###")
                                                Else
                                                    Sprint = Format(VarSum(I), "###,###,###")
                                                End If
                                                ISsheet_end = True
                                            End If
                                            IbubuntyouPrint = True
                                        End If
                                    Else
                                        If I >= IboumSum And I <= IsumEnd Then
                                            If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                                If BallSum Then
                                                    Sprint = Format(DOallSum(I), "###,###,###")
                                                Else
                                                    Sprint = Format(VarSum(I), "###,###,###")
                                                End If
                                                ISsheet_end = True
                                            End If
                                            IbubuntyouPrint = True
                                        End If
                                    End If

                                    If IbubuntyouPrint Then
                                        .DrawLine(LinePen, SItopX + IlinesSum(I), SsumA(0), SItopX + IlinesSum(I), SIgyoukankaku)
                                    End If
                                    If ISsheet_end Then
                                        Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - (SIline_width / 2) - SIpagedpi, SHrestrct)
                                        SIlftdummy = RightX(e, Sprint, DataFont, SItopX + IlinesSum(I) + (SIline_width / 2) - SIpagedpi)  '印字行右端
                                        StopY = SIgyoukankaku - SItop_gyoufaiY + SIspace + SIline_width
                                        .DrawString(Sprint, DataFont, SColor, SIlftdummy, StopY)
                                    End If
                                Next
                                If 0 < IboumSum Then
                                    '前データから
                                    .DrawLine(LinePen, SItopX + IlinesSum(IboumSum - 2), SIgyoukankaku, SItopX + IlinesSum(IsumEnd), SIgyoukankaku)
                                Else
                                    .DrawLine(LinePen, SItopX, SIgyoukankaku, SItopX + IlinesSum(IsumEnd), SIgyoukankaku)
                                End If
                            End If
                            ' Irow records the final index and HasMorePages False ends the job.
                            ' The returned Y is the bottom of the total row when one was drawn,
                            ' otherwise the bottom of the last data row.
                            Irow = J
                            e.HasMorePages = False : Exit For
                        End If
                        '行の印字座標がページ下座標を越えているか判定
                        If SIgyoukankaku > SIendY Then
                            '外枠
                            .DrawLine(SHPen, SItopX, SItopY, SItopX, SIgyoukankaku)     '左
                            .DrawLine(SHPen, SItopX, SItopY, SIendX, SItopY)            '上
                            .DrawLine(SHPen, SIendX, SItopY, SIendX, SIgyoukankaku)     '右
                            .DrawLine(SHPen, SItopX, SIgyoukankaku, SIendX, SIgyoukankaku)   '下
                            '合計行
                            '行高さ調整
                            If Len(Ssum) > 0 And BallSum = False Then
                                ' The page subtotal, labelled with SsumText, is added one slot
                                ' below the overflowing row, and only when BallSum is False.
                                SIgyoukankaku = SItopY + (SItop_gyoufaiY * (Iprint_row + 2))
                                IboumSum = CShort(Val(Ssum))
                                For I = 0 To (ColSUU - 1)
                                    If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                        IsumEnd = CShort(I)
                                    End If
                                Next
                                For I = 0 To (ColSUU - 1)
                                    Sprint = ""
                                    ISsheet_end = False
                                    IbubuntyouPrint = False
                                    If 0 < IboumSum Then
                                        '前データから
                                        If I = IboumSum - 1 Then
                                            .DrawLine(LinePen, SItopX + IlinesSum(I - 1), SsumA(0), SItopX + IlinesSum(I - 1), SIgyoukankaku)
                                            Sprint = SsumText
                                            ISsheet_end = True
                                            IbubuntyouPrint = True
                                        ElseIf I >= IboumSum And I <= IsumEnd Then
                                            If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                                Sprint = Format(VarSum(I), "###,###,###")
                                                ISsheet_end = True
                                            End If
                                            IbubuntyouPrint = True
                                        End If
                                    Else
                                        If I >= IboumSum And I <= IsumEnd Then
                                            If InStr(Ssum, Format(I, "") & ",") > 0 Then
                                                Sprint = Format(VarSum(I), "###,###,###")
                                                ISsheet_end = True
                                            End If
                                            IbubuntyouPrint = True
                                        End If
                                    End If

                                    If IbubuntyouPrint Then
                                        .DrawLine(LinePen, SItopX + IlinesSum(I), SsumA(0), SItopX + IlinesSum(I), SIgyoukankaku)
                                    End If
                                    If ISsheet_end Then
                                        Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - (SIline_width / 2) - SIpagedpi, SHrestrct)
                                        SIlftdummy = RightX(e, Sprint, DataFont, SItopX + IlinesSum(I) + (SIline_width / 2) - SIpagedpi)  '印字行右端
                                        StopY = SIgyoukankaku - SItop_gyoufaiY + SIspace + SIline_width
                                        .DrawString(Sprint, DataFont, SColor, SIlftdummy, StopY)
                                    End If
                                Next
                                If 0 < IboumSum Then
                                    '前データから
                                    .DrawLine(LinePen, SItopX + IlinesSum(IboumSum - 2), SIgyoukankaku, SItopX + IlinesSum(IsumEnd), SIgyoukankaku)
                                Else
                                    .DrawLine(LinePen, SItopX, SIgyoukankaku, SItopX + IlinesSum(IsumEnd), SIgyoukankaku)
                                End If
                            End If
                            ' The same resume rule as before applies: the next call's header uses
                            ' up index Irow, so data continues at Irow + 1.
                            Irow = J
                            Ipage_suu += 1
                            '改ページして終わり
                            e.HasMorePages = True : Exit For
                        End If
                        Iprint_row += 1
                    Else
                        '最終行なら外枠を印字
                        If J = RowSUU Then
                            '外枠
                            .DrawLine(SHPen, SItopX, SItopY, SItopX, SIgyoukankaku - SItop_gyoufaiY)    '左
                            .DrawLine(SHPen, SItopX, SItopY, SIendX, SItopY)                '上
                            .DrawLine(SHPen, SIendX, SItopY, SIendX, SIgyoukankaku - SItop_gyoufaiY)   '右
                            .DrawLine(SHPen, SItopX, SIgyoukankaku - SItop_gyoufaiY, SIendX, SIgyoukankaku - SItop_gyoufaiY)  '下
                        End If
                    End If
                End If
            Next J
        End With
        Call DisposeGridTools(SColor, HColor, rowFont, LinePen, SHPen)
        ' The return value is the bottom of the last slot computed in the loop. If the final grid
        ' row was flagged out, that slot was never drawn, so the value lies one row height below
        ' the closed frame.
        PrintDataGridViewSetHireiY = SIgyoukankaku
        Exit Function
        '描画処理中にエラーが発生した
ErrorProc1:
        PrintDataGridViewSetHireiY = -1
        Call DisposeGridTools(SColor, HColor, rowFont, LinePen, SHPen)
    End Function
    ''' <summary>
    ''' データグリッドビューを印字する
    ''' </summary>
    ''' <param name="ObjDGV">データグリッドビュー</param>
    ''' <param name="SIline_width">罫線幅</param>
    ''' <param name="Ifontsize">フォントサイズ</param>
    ''' <param name="SItopX">表左上Ｘ座標</param>
    ''' <param name="SItopY">表左上Ｙ座標</param>
    ''' <param name="SIendX">表右下Ｘ座標</param>
    ''' <param name="SIendY">表右下Ｙ座標</param>
    ''' <param name="ItopGX">印字開始列</param>
    ''' <param name="ItopGY">印字開始行</param>
    ''' <param name="IendGX">印字終了列</param>
    ''' <param name="IendGY">印字終了行</param>
    ''' <param name="SIspace">枠内の余白スペース</param>
    ''' <param name="SHrestrct">文字調整フラグ</param>
    ''' <remarks></remarks>
    Public Function PrintDataGridViewSetHireiXY(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef ObjDGV As DataGridView, ByRef Irow As Integer, ByRef Icol As Integer,
                                                ByRef IrowPage As Integer, ByRef IcolPage As Integer, ByRef Ipage_suu As Integer,
                                                ByVal IrowSuu As Integer, ByVal IcolSuu As Integer, ByVal IrowHeader As Integer, ByVal IcolHeader As Integer,
                                                ByVal SIline_width As Single, ByVal Ifontsize As Integer, ByVal SItopX As Single,
                                                ByVal SItopY As Single, ByVal SIendX As Single, ByVal SIendY As Single, ByVal ItopGX As Integer,
                                                ByVal ItopGY As Integer, ByVal IendGX As Integer, ByVal IendGY As Integer, ByVal SIspace As Single,
                                                ByVal SHscale As Integer, ByVal SHrestrct As Integer, ByVal Bpage As Boolean) As Single
        ' Prints one tile of a grid too large for a page in both directions: IrowSuu row slots and
        ' IcolSuu column slots per page, starting at grid row Irow and column Icol. Pages run down
        ' every row band of one column band first, then move right. The ByRef Irow, Icol,
        ' IrowPage, IcolPage and Ipage_suu carry the position between PrintPage calls. The result
        ' is the last row's bottom Y, or −1 on error.
        Dim I As Integer, J As Integer, K As Integer, Iprint_row As Integer
        Dim ISsheet_end As Boolean, IbubuntyouPrint As Boolean
        Dim PrtFont As New PrintFontDel         '文字長変換
        Dim ColSUU As Integer
        Dim SColor As New SolidBrush(Color.FromArgb(&HFF000000))
        Dim HColor As New SolidBrush(Color.FromArgb(&HFFC80050))
        '印字フォント
        Dim rowFont As New Font("ＭＳ Ｐゴシック", Ifontsize)
        Dim DataFont As Font = Nothing
        '罫線幅を１ミリ標準とする
        Dim LinePen As Pen = New Pen(Color.Black, SIline_width)
        Dim SHPen As Pen = New Pen(Color.Black, SIline_width * 2)
        Dim SIgyoukankaku As Single, SIlftdummy As Single
        Dim IlinesSum() As Single, SsumA() As Single
        Dim RowsFontLen As New PrintFontLen     '長さ変換
        Dim SItop_gyoufaiY As Single
        Dim StopY As Single
        Dim MS As New SizeF
        Dim SIpagedpi As Single, SIyoukaida As Single
        Dim SphInt As Single
        Dim SiInt As Integer, IrowObjDGV As Integer, IcolObjDGV As Integer
        Dim IstartRow As Integer = 0, IstartCol As Integer = 0

        ' Here IbubuntyouPrint marks that the grid's last column (IendGX − 1) was reached on this
        ' page, and ISsheet_end that its last row (IendGY − 1) was. Together they decide how the
        ' page ends.
        IbubuntyouPrint = False
        ISsheet_end = False
        SsumA = New Single(2) {}
        On Error GoTo ErrorProc1
        Dim GRx As Single, GRy As Single
        With e.Graphics
            GRx = 1440 / .DpiX
            GRy = 1440 / .DpiY
            Select Case SHscale
                Case 2
                    .PageUnit = GraphicsUnit.Millimeter
                Case 3  'ピクセル
                    SItopX = SItopX / GRx
                    SItopY = SItopY / GRy
                    SIendX = SIendX / GRx
                    SIendY = SIendY / GRy
                    SIspace = SIspace / GRy
            End Select
            '行の高さを求める
            SItop_gyoufaiY = (SIendY - SItopY) / IrowSuu        '数は行数
            SIpagedpi = 0.1
            Iprint_row = 0
            ' Header mode 2 prints the header on every page, and mode 1 only on the first page in
            ' the other direction. The column-header row appears when IcolHeader is 2, or 1 while
            ' IrowPage is 0. The row-header column appears when IrowHeader is 2, or 1 while
            ' IcolPage is 0. Each header takes one slot.
            If IcolHeader = 2 Or (IcolHeader = 1 And IrowPage = 0) Then
                IstartRow = 1
            End If
            If IrowHeader = 2 Or (IrowHeader = 1 And IcolPage = 0) Then
                IstartCol = 1
            End If
            'ページ番号印字
            If Bpage Then
                Dim Spage_num As String, Sprint_Xiti As Single, Sprint_Yiti As Single
                ' The page number is printed bare, with no label, right-aligned at SIendX one slot
                ' above the table.
                Spage_num = Format(Ipage_suu, "")
                Sprint_Xiti = RightX(e, Spage_num, rowFont, SIendX)     '印字行右端
                Sprint_Yiti = SItopY - SItop_gyoufaiY                   '行の開始Ｙ座標
                .DrawString(Spage_num, rowFont, SColor, Sprint_Xiti, Sprint_Yiti)
            End If
            SIyoukaida = SIendX - SItopX
            ColSUU = 0
            '印字列数を求める
            For K = 0 To IcolSuu - 1
                If K + Icol >= IendGX Then
                    SphInt += (ObjDGV.Columns(K + Icol - 1).Width / GRx) * (IcolSuu - ColSUU)
                    ColSUU += 1
                    Exit For
                Else
                    SphInt += ObjDGV.Columns(K + Icol).Width / GRx
                    ColSUU += 1
                End If
            Next K
            ' The ratio of printable width to grid pixels, as in the other table routines. With
            ' the example above and an area 230 units wide, it is 0.5.
            SsumA(0) = SIyoukaida / (GRx * SphInt)
            If IstartCol = 1 Then
                ' When row headers are printed they take slot 0, and on a full band ColSUU loses
                ' Ceiling(RowHeadersWidth / width of column Icol) − 1 slots. Example: 150-pixel
                ' row headers over a 100-pixel column give Ceiling(1.5) = 2, so one data column is
                ' dropped.
                SiInt = Ceiling(ObjDGV.RowHeadersWidth / ObjDGV.Columns(Icol).Width)
                If ColSUU = IcolSuu Then
                    ColSUU = ColSUU - SiInt + 1
                End If
            End If
            ReDim IlinesSum(ColSUU - 1)
            ' IlinesSum is indexed by slot, and slot K shows grid column K − IstartCol + Icol.
            ' Slot 0 holds the scaled row-header width when IstartCol is 1. At the grid's end, one
            ' more slot repeats the last real column's width and the loop stops.
            For K = 0 To ColSUU - 1
                If K - IstartCol + Icol >= IendGX Then
                    IlinesSum(K) = IlinesSum(K - 1) + (ObjDGV.Columns(K - IstartCol + Icol - 1).Width * SsumA(0))
                    Exit For
                Else
                    If K = 0 Then
                        If IstartCol = 1 Then
                            IlinesSum(K) = ObjDGV.RowHeadersWidth * SsumA(0)
                        Else
                            IlinesSum(K) = ObjDGV.Columns(K + Icol).Width * SsumA(0)
                        End If
                    Else
                        IlinesSum(K) = IlinesSum(K - 1) + (ObjDGV.Columns(K - IstartCol + Icol).Width * SsumA(0))
                    End If
                End If
            Next K
            ' Row slot J shows grid row J − IstartRow + Irow. With a header row, J starts at 1, so
            ' a page holds the header plus IrowSuu − 1 data rows; without one it holds IrowSuu
            ' data rows. Example: IrowSuu = 20 with headers prints 19 grid rows.
            For J = IstartRow To IrowSuu - 1
                IrowObjDGV = J - IstartRow + Irow   'ObjDGVの行数
                SIgyoukankaku = SItopY + (SItop_gyoufaiY * (Iprint_row + 1))    '行の終了Ｙ座標
                SsumA(0) = SItopY + (SItop_gyoufaiY * Iprint_row)   '各行の開始Ｙ座標
                SsumA(1) = SItopX + SIline_width
                SsumA(2) = SItopX + (SIline_width / 2)
                '列見出しを印字するならここで印字する
                If IstartRow = 1 AndAlso J = IstartRow Then
                    '印字座標設定
                    For I = IstartCol To ColSUU - 1
                        ' Header cells are centred in their slot. The rule at IlinesSum(I −
                        ' IstartCol) falls on the slot's left boundary when the row-header column
                        ' is on, and on its right boundary when it is off.
                        IcolObjDGV = I - IstartCol + Icol    'ObjDGVの列数
                        Dim Sprint As String
                        Sprint = Trim(ObjDGV.Columns(IcolObjDGV).HeaderText)
                        '印字フォントの設定
                        If I = 0 Then
                            Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - SIline_width - SIpagedpi, SHrestrct)
                            SIlftdummy = CenterX(e, Sprint, DataFont, SsumA(2), SsumA(2) + IlinesSum(I))
                        Else
                            Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - SIline_width - SIpagedpi, SHrestrct)
                            SIlftdummy = CenterX(e, Sprint, DataFont, SsumA(2) + IlinesSum(I - 1), SsumA(2) + IlinesSum(I))
                        End If
                        '印字
                        StopY = SItopY + SIspace + SIline_width
                        .DrawString(Sprint, DataFont, SColor, SIlftdummy, StopY)
                        .DrawLine(LinePen, SItopX + IlinesSum(I - IstartCol), SsumA(0), SItopX + IlinesSum(I - IstartCol), SIgyoukankaku)
                        ' Reaching grid column IendGX − 1 ends the header early and records that
                        ' this band holds the grid's last column.
                        If IcolObjDGV >= IendGX - 1 Then
                            IbubuntyouPrint = True
                            Exit For
                        End If
                    Next I
                    ' After the header, the slot counter moves on and the row bounds are
                    ' recomputed, so the same J then prints its data row in the next slot.
                    .DrawLine(LinePen, SItopX, SIgyoukankaku, SItopX + IlinesSum(ColSUU - 1), SIgyoukankaku)
                    Iprint_row = Iprint_row + 1
                    SIgyoukankaku = SItopY + (SItop_gyoufaiY * (Iprint_row + 1))    '行の終了Ｙ座標
                    SsumA(0) = SItopY + (SItop_gyoufaiY * Iprint_row)   '各行の開始Ｙ座標
                End If
                '行見出しを印字するならここで印字する
                '行見出しは初列に印字
                If IstartCol = 1 Then
                    Dim Sprint As String
                    ' The row header comes from the row's HeaderCell.Value, converted to text
                    ' without trimming, and is centred in slot 0.
                    Sprint = ObjDGV.Rows(IrowObjDGV).HeaderCell.Value
                    '印字フォントの設定
                    Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(0) - SIline_width - SIpagedpi, SHrestrct)
                    SIlftdummy = CenterX(e, Sprint, DataFont, SsumA(2), SsumA(2) + IlinesSum(0))
                    '印字
                    StopY = SIgyoukankaku - SItop_gyoufaiY + SIspace + SIline_width
                    .DrawString(Sprint, DataFont, SColor, SIlftdummy, StopY)
                    .DrawLine(LinePen, SsumA(2) + IlinesSum(0), SsumA(0), SsumA(2) + IlinesSum(0), SIgyoukankaku)
                End If
                'データ印字
                For I = IstartCol To ColSUU - 1
                    IcolObjDGV = I - IstartCol + Icol    'ObjDGVの列数
                    Dim Sprint As String
                    ' Cell values are used as they are, without Trim, unlike the other table
                    ' routines.
                    Sprint = ObjDGV.Item(IcolObjDGV, IrowObjDGV).Value
                    '印字フォントの設定
                    If I = IstartCol Then
                        Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - SIline_width - SIpagedpi, SHrestrct)
                    Else
                        Call WidthFont(e, Sprint, DataFont, "ＭＳ Ｐゴシック", Ifontsize, IlinesSum(I) - IlinesSum(I - 1) - (SIline_width / 2) - SIpagedpi, SHrestrct)
                    End If
                    '印字座標設定
                    If ObjDGV.Columns(IcolObjDGV).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight Then
                        ' Positions here are measured from SsumA(2), half a rule inside SItopX. A
                        ' right-aligned column therefore ends one full rule width past its
                        ' boundary, less 0.1, and other columns start one unit plus a full rule
                        ' width right of the previous boundary.
                        SIlftdummy = RightX(e, Sprint, DataFont, SsumA(2) + IlinesSum(I) + (SIline_width / 2) - SIpagedpi)  '印字行右端
                    Else
                        If I = 0 Then
                            SIlftdummy = SsumA(2) + 1 + (SIline_width / 2)
                        Else
                            SIlftdummy = SsumA(2) + IlinesSum(I - 1) + 1 + (SIline_width / 2)
                        End If
                    End If
                    '印字
                    StopY = SIgyoukankaku - SItop_gyoufaiY + SIspace + SIline_width
                    .DrawString(Sprint, DataFont, SColor, SIlftdummy, StopY)
                    .DrawLine(LinePen, SItopX + IlinesSum(I), SsumA(0), SsumA(2) + IlinesSum(I), SIgyoukankaku)
                    If IcolObjDGV >= IendGX - 1 Then
                        IbubuntyouPrint = True
                        Exit For
                    End If
                Next I
                .DrawLine(LinePen, SItopX, SIgyoukankaku, SItopX + IlinesSum(ColSUU - 1), SIgyoukankaku)
                '最終行まで印字したか判定
                If IrowObjDGV >= IendGY - 1 Then
                    ISsheet_end = True
                    Exit For
                End If
                Iprint_row += 1
            Next J
            ' Both the last row and the last column are done: the frame closes at the last slot's
            ' boundary and the job ends.
            If IbubuntyouPrint And ISsheet_end Then
                '外枠
                .DrawLine(SHPen, SItopX, SItopY, SItopX, SIgyoukankaku)     '左
                .DrawLine(SHPen, SItopX, SItopY, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SItopY)    '上
                .DrawLine(SHPen, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SItopY, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SIgyoukankaku)    '右
                .DrawLine(SHPen, SItopX, SIgyoukankaku, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SIgyoukankaku)   '下
                e.HasMorePages = False
            ElseIf Not IbubuntyouPrint And ISsheet_end Then
                .DrawLine(SHPen, SItopX, SItopY, SItopX, SIgyoukankaku)     '左
                .DrawLine(SHPen, SItopX, SItopY, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SItopY)    '上
                .DrawLine(SHPen, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SItopY, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SIgyoukankaku)    '右
                .DrawLine(SHPen, SItopX, SIgyoukankaku, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SIgyoukankaku)   '下
                Icol += I - IstartCol
                Irow = 0
                Ipage_suu += 1
                IcolPage += 1
                IrowPage = 0
                e.HasMorePages = True
            Else
                .DrawLine(SHPen, SItopX, SItopY, SItopX, SIgyoukankaku)     '左
                .DrawLine(SHPen, SItopX, SItopY, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SItopY)    '上
                .DrawLine(SHPen, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SItopY, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SIgyoukankaku)    '右
                .DrawLine(SHPen, SItopX, SIgyoukankaku, SItopX + IlinesSum(IlinesSum.GetUpperBound(0)), SIgyoukankaku)   '下
                Icol = Icol
                ' Rows remain. The J loop ran to completion, so J equals IrowSuu and Irow advances
                ' by the data rows printed, IrowSuu − IstartRow. Icol stays, so the next page
                ' prints the next row band of the same columns.
                Irow += J - IstartRow
                Ipage_suu += 1
                IrowPage += 1
                e.HasMorePages = True
            End If
        End With
        Call DisposeGridTools(SColor, HColor, rowFont, LinePen, SHPen)
        ' Returns the bottom Y of the last row slot reached.
        PrintDataGridViewSetHireiXY = SIgyoukankaku
        Exit Function
        '描画処理中にエラーが発生した
ErrorProc1:
        PrintDataGridViewSetHireiXY = -1
        Call DisposeGridTools(SColor, HColor, rowFont, LinePen, SHPen)
    End Function
    ''' <summary>
    ''' 文字列をセットしたフォントでIwidth以下に収まるFontを返す
    ''' </summary>
    ''' <param name="e">画面上の文字列をスクリーン内に入れる操作は行わない</param>
    ''' <param name="Sdata">描画する文字列</param>
    ''' <param name="Fnt">フォント、Sdataの幅はIwidth以下</param>
    ''' <param name="Fname">フォント名</param>
    ''' <param name="Fsize">指定サイズ32から5まで</param>
    ''' <param name="Iwidth">指定幅、ミリで指定される</param>
    ''' <param name="Iflug">1:その大きさのFNT 2:縮小度のFNT取得のみ 3:文字列作成とFNT取得</param>
    ''' <remarks></remarks>
    Private Sub WidthFont(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef Sdata As String, ByRef Fnt As System.Drawing.Font, ByVal Fname As String, ByVal Fsize As Integer, ByVal Iwidth As Integer, ByVal Iflug As Integer)

        ' Picks the cell font by mode. Mode 1 makes a plain font of Fsize points and keeps the
        ' text. Mode 2 takes the font from PrintFontLen.ChSiseFont. Mode 3 takes the text from
        ' PrintFontDel.ChDelString and then makes a plain font. Sdata and Fnt are ByRef, so the
        ' caller's variables are replaced. Any other mode leaves both untouched, so on a first
        ' call Fnt stays Nothing.
        Dim RowsFontLen As New PrintFontLen     '長さ変換
        Dim PrtFont As New PrintFontDel         '文字長変換
        Select Case Iflug
            Case 1
                ' The old font is disposed before it is replaced, because the table routines reuse
                ' one DataFont variable for every cell.
                If Fnt IsNot Nothing Then Fnt.Dispose()
                Fnt = New Font(Fname, Fsize)
            Case 2
                ' Iwidth arrives as an Integer, so the callers' fractional widths are already
                ' rounded by this point.
                RowsFontLen = New PrintFontLen(Sdata, Fname, Fsize, Iwidth)
                Fnt = RowsFontLen.ChSiseFont(e)
            Case 3
                PrtFont = New PrintFontDel(Sdata, Fname, Fsize, Iwidth)
                Sdata = PrtFont.ChDelString(e)
                If Fnt IsNot Nothing Then Fnt.Dispose()
                Fnt = New Font(Fname, Fsize)
        End Select
    End Sub
    ''' <summary>
    ''' Releases the two brushes, the row font and the two pens that each table routine creates;
    ''' none of them can be drawn with after this call.
    ''' </summary>
    Private Sub DisposeGridTools(ByVal B1 As Brush, ByVal B2 As Brush, ByVal F As Font, ByVal P1 As Pen, ByVal P2 As Pen)
        B1.Dispose() : B2.Dispose() : F.Dispose() : P1.Dispose() : P2.Dispose()
    End Sub
    ''' <summary>
    ''' データグリッドビューを印字する
    ''' </summary>
    ''' <param name="ObjDGV">データグリッドビュー</param>
    ''' <param name="SIline_width">罫線幅</param>
    ''' <param name="Ifontsize">フォントサイズ</param>
    ''' <param name="SItopX">表左上Ｘ座標</param>
    ''' <param name="SItopY">表左上Ｙ座標</param>
    ''' <param name="SIendX">表右下Ｘ座標</param>
    ''' <param name="SIendY">表右下Ｙ座標</param>
    ''' <param name="ItopGX">印字開始列</param>
    ''' <param name="ItopGY">印字開始行</param>
    ''' <param name="IendGX">印字終了列</param>
    ''' <param name="IendGY">印字終了行</param>
    ''' <param name="SIspace">枠内の余白スペース</param>
    ''' <param name="SHrestrct">文字調整フラグ</param>
    ''' <remarks></remarks>
    Public Function PrintFlexGridSetHirei(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef ObjDGV As DataGridView, ByRef Irow As Integer, ByRef Ipage_suu As Integer,
                                ByVal SIline_width As Single, ByVal Ifontsize As Short, ByVal SItopX As Single,
                                ByVal SItopY As Single, ByVal SIendX As Single, ByVal SIendY As Single, ByVal ItopGX As Integer,
                                ByVal ItopGY As Integer, ByVal IendGX As Integer, ByVal IendGY As Integer, ByVal SIspace As Single,
                                ByVal SHscale As Short, ByVal SHrestrct As Short, ByVal Bpage As Boolean, ByVal Ssum As String) As Boolean


    End Function
    ''' <summary>
    ''' 印字項目、文字列指定幅に収めるように自動調整し印字
    ''' </summary>
    ''' <param name="e">内部で値が変わる</param>
    ''' <param name="Stext">印字文字列</param>
    ''' <param name="SIleftX">文字開始位置、ミリ</param>
    ''' <param name="SSItopY">印字開始Ｙ位置</param>
    ''' <param name="SIrightX">幅</param>
    ''' <param name="SIkankaku">行間隔</param>
    ''' <returns>次の印字開始Ｙ座標</returns>
    Public Function PrintTextYmmK(ByRef obj As Object, ByRef Stext As String, ByRef SIleftX As Single, ByRef SSItopY As Single, _
            ByRef SIrightX As Single, ByRef SIkankaku As Single, ByRef SIsheet_topY As Single, ByRef SIsheet_endY As Single) As Single
        Exit Function    '書き方が違うためパス
    End Function
    ''' <summary>
    ''' 指定文字列をX_itiより開始S_itiからE_itiまで縦に印字
    ''' </summary>
    ''' <param name="obj">Excelシートオブジェクト</param>
    ''' <param name="S_iti">印字開始位置</param>
    ''' <param name="E_iti">印字終了位置</param>
    ''' <returns>終了時に印字全うならTRUE</returns>
    Public Function Tate_print(ByRef obj As Object, ByRef Sdata As String, ByRef X_iti As Integer, ByRef S_iti As Integer, ByRef E_iti As Integer) As Boolean
        Exit Function
    End Function
End Module
