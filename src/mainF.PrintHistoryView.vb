' Draws the printed pages for the main screen and handles the buttons that move between the entry
' panel and the data-list panel. aa_PrintMainFG is called for each page with a grid and a print
' type in MainB.SHmainPrint. It draws a title, the date and the addressee, then calls
' aa_PrintMainOwner for the store block, PrintDataGridViewSetHirei for the grid body, and for type
' 8 aa_PrintMainSign for a signature box below the grid. The click handlers share form state: the
' text of changeB records which panel (controlP or dataP) is in front, and MainB.SHmode chooses
' which query and which grid layout is used. Each database handler opens its own connection
' through MainB and closes it before the result is shown in indicateDGV.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Partial Public Class mainF
    Inherits System.Windows.Forms.Form

    '印刷
    '042
    Private Sub aa_PrintMainFG(ByVal e As PrintPageEventArgs,
                               ByRef ObjDGV As DataGridView,
                               ByVal SItopX As Single,
                               ByVal SItopY As Single,
                               ByVal SIendX As Single,
                               ByVal SIendY As Single,
                               ByVal SIbairitu As Single,
                               ByVal SHscale As Short)

        '********************************************************
        '* 処理概要/* メイン：フィックスグリッド印刷
        '* 戻り値　：/* 無し
        '* 備考　　：/*
        '*
        '********************************************************
        '/**** 初期処理(S) *****************************************
        '/*** 変数宣言 ***
        'ユーザー定義変数
        Dim ObjContent As Font = New Font("ＭＳ Ｐゴシック", CShort(11 * SIbairitu))
        ' Builds the header text and the body of one page; the opening font above is replaced
        ' before first use, so only the title, date and addressee fonts set below matter. All
        ' positions here are in page units and are multiplied by SIbairitu only at the point of
        ' drawing.
        Dim ObjSyabrush As New SolidBrush(Color.FromArgb(255, 0, 0, 0))

        Dim SIpointX, SIpointY As Single
        Dim FontLen As New PrintFontLen
        Dim SIpaseY As Single
        Dim SIcenterX, SIcenterY As Single
        Dim Scontent As String = ""

        ' Called once per page with the same factor used for every coordinate below.
        FontYomi(SIbairitu)

        '/**** 初期処理(E) *****************************************

        Dim SIpixcelX, SIpixcelY As Single
        Dim ObjPen As Pen
        Dim g As Graphics

        '****座標変換(S)
        g = e.Graphics

        ' 1440 divided by the device DPI gives twips per device unit, for example 15 at 96 DPI or
        ' 2.4 at 600 DPI; only case 3 uses it.
        SIpixcelX = 1440 / g.DpiX
        SIpixcelY = 1440 / g.DpiY

        '----発注書
        Select Case SHscale
            ' Scale 2 switches the page to millimetres, so every coordinate passed in is read as
            ' millimetres; for example SItopY = 10 with SIbairitu = 1 puts the title 10 mm from
            ' the top. Any other scale value leaves both the page unit and the coordinates
            ' unchanged.
            Case 2
                '座標変換・無し
                g.PageUnit = System.Drawing.GraphicsUnit.Millimeter
                '* g.PageUnitは、デフォルト値でDisplayでしたので、これを変更する
                ' (デフォルト値の場合、ゲタを履かしておく)

            Case 3
                ' Scale 3 treats the four bounds as twips and turns them into device units, for
                ' example 1440 / 15 = 96 at 96 DPI.
                SItopX = SItopX / SIpixcelX
                SItopY = SItopY / SIpixcelY
                SIendX = SIendX / SIpixcelX
                SIendY = SIendY / SIpixcelY
        End Select

        '----発注書
        '--------------座標変換(E)

        SIpointX = SItopX : SIpointY = SItopY

        '***品物
        ObjContent = New Font("ＭＳ Ｐゴシック", CInt(20 * SIbairitu), FontStyle.Bold)

        ' The print type picks the title text; for type 3 the title also depends on SHmode (2
        ' gives the receipt-of-goods title, 3 the delivery title). Any other combination leaves
        ' Scontent as the empty string set above.
        Select Case MainB.SHmainPrint
            Case 1
                Scontent = "注　文　書"
            Case 2
                Scontent = "領　収　書"
            Case 3
                If MainB.SHmode = 2 Then
                    Scontent = "物品受領書"
                ElseIf MainB.SHmode = 3 Then
                    Scontent = "納　品　書"
                End If
            Case 4
                Scontent = "返 品 伝 票"
            Case 5
                Scontent = "分 割 付 票"
            Case 6
                Scontent = "廃棄処分票"

            Case 7
                Scontent = "分割付票 兼 領収書"
            Case 8
                Scontent = "分割受領書"
        End Select

        ' Horizontal bounds are scaled before centring, so CenterX works in the same units that
        ' DrawString uses.
        SIcenterX = CenterX(e, Scontent, ObjContent, SItopX * SIbairitu, SIendX * SIbairitu)
        ' CInt rounds this Y to a whole page unit, unlike the other positions, which keep
        ' fractions.
        SIcenterY = CInt(SIpointY * SIbairitu)
        e.Graphics.DrawString(Scontent, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)


        '年月日
        ObjContent = New Font("ＭＳ Ｐゴシック", CInt(12 * SIbairitu))
        ' The date comes from mainDateT's text; CDate throws if that text is not a valid date, and
        ' the page is then not drawn past the title.
        Scontent = Usefle.DateJapan(CDate(mainDateT.Text), 1)
        ' Right-aligned, so its end lines up with the scaled right bound SIendX.
        SIcenterX = RightX(e, Scontent, ObjContent, SIendX * SIbairitu)
        ' Two units below the title, on the same top line as the title block.
        SIcenterY = (SIpointY + 2) * SIbairitu
        e.Graphics.DrawString(Scontent, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)

        ' Type 6 prints no person in charge and no addressee line; type 2 skips only the person in
        ' charge.
        If MainB.SHmainPrint <> 6 Then
            '担当
            If MainB.SHmainPrint <> 2 Then
                ObjContent = New Font("ＭＳ Ｐゴシック", CInt(10 * SIbairitu))
                Scontent = InOutB.Sother_add
                SIcenterX = (SIpointX + 5) * SIbairitu
                SIcenterY = (SIpointY + 22) * SIbairitu
                e.Graphics.DrawString(Scontent, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)
            End If

            ' The addressee name from mainOtherCO0 with the honorific suffix, 27 units below the
            ' top.
            ObjContent = New Font("ＭＳ Ｐゴシック", CInt(15 * SIbairitu), FontStyle.Bold)
            Scontent = Me.mainOtherCO0.Text & "　様"
            SIcenterX = (SIpointX + 15) * SIbairitu
            SIcenterY = (SIpointY + 27) * SIbairitu
            e.Graphics.DrawString(Scontent, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)
        End If
        ' Only the local reference is cleared; later drawing goes through e.Graphics directly.
        g = Nothing


        ' The body depends on the print type. Every case except 2 calls aa_PrintMainOwner with
        ' fixed origin 10,10, then prints the grid from 35 units below the top bound. Type 2 has
        ' no grid; it prints the amount and the receipt wording, then puts the store block lower,
        ' at Y = 75.
        Select Case MainB.SHmainPrint
            Case 1
                '購入先欄
                aa_PrintMainOwner(e, 10, 10, SIyoko, InitialB.SIlenTyu, SImagnification, 2)

                '-------fixグリッド
                If CShort(Val(mainDiviCO.Text)) = 2 Then
                    ' When mainDiviCO holds 2, the grid gets the string "7,8," and a False return
                    ' ends the page early. The other branch passes "3,5," and ignores the return
                    ' value.
                    If PrintDataGridViewSetHirei(e, ObjDGV, Me.Irow_count, Me.Ipage_count, Me.Irow_No, Me.DOcolSum, 0.1,
                         CShort(12 * SIbairitu),
                        SItopX * SIbairitu,
                        (SItopY + 35) * SIbairitu,
                              SIendX * SIbairitu,
                        SIendY * SIbairitu,
                        0, 0,
                        ObjDGV.ColumnCount - 1,
                            ObjDGV.RowCount - 1, 0.5 * SIbairitu, 2, 2, True, "7,8,",
                        True, False, False, SIpaseY) = False Then

                        ' Leaves without drawing anything further on this page.
                        Exit Sub '****


                    End If '-----------------fixグリッドチェック
                Else
                    ' マグニフ=12
                    PrintDataGridViewSetHirei(e, ObjDGV, Me.Irow_count, Me.Ipage_count, Me.Irow_No, Me.DOcolSum, 0.1,
                        CShort(12 * SIbairitu),
                        SItopX * SIbairitu,
                        (SItopY + 35) * SIbairitu,
                              SIendX * SIbairitu,
                        SIendY * SIbairitu,
                        0, 0,
                        ObjDGV.ColumnCount - 1,
                            ObjDGV.RowCount - 1, 0.5 * SIbairitu, 2, 2, True, "3,5,",
                        True, False, False, SIpaseY)
                End If
            ' Amount line at X+70, Y+45 in 30-point type, with the receipt wording 20 units lower
            ' at Y+65.
            Case 2
                ObjContent = New Font("ＭＳ Ｐゴシック", CInt(30 * SIbairitu))
                Scontent = "金　" & mainSumL.Text & "　円"
                SIcenterX = (SIpointX + 70) * SIbairitu
                SIcenterY = (SIpointY + 45) * SIbairitu
                e.Graphics.DrawString(Scontent, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)
                ObjContent = New Font("ＭＳ Ｐゴシック", CShort(12 * SIbairitu))
                Scontent = "医薬品代として、上記正に領収いたしました"
                SIcenterX = (SIpointX + 70) * SIbairitu
                SIcenterY = (SIpointY + 65) * SIbairitu
                e.Graphics.DrawString(Scontent, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)

                '購入先欄
                aa_PrintMainOwner(e, 10, 75, SIyoko, InitialB.SIlenTyu, SImagnification, 2)

            ' Types 3 and 4 share the same arguments, including the string "6,7,8,".
            Case 3
                '購入先欄
                aa_PrintMainOwner(e, 10, 10, SIyoko, InitialB.SIlenTyu, SImagnification, 2)

                '-------fixグリッド
                If PrintDataGridViewSetHirei(e, ObjDGV, Me.Irow_count, Me.Ipage_count, Me.Irow_No, Me.DOcolSum, 0.1,
                                    CShort(12 * SIbairitu),
                SItopX * SIbairitu,
                (SItopY + 35) * SIbairitu,
                         SIendX * SIbairitu,
                SIendY * SIbairitu,
                0, 0,
                ObjDGV.ColumnCount - 1,
                     ObjDGV.RowCount - 1, 0.5 * SIbairitu, 2, 2, True, "6,7,8,",
                            True, False, False, SIpaseY) = False Then

                    ' A False from the grid call ends the page before anything else is drawn.
                    Exit Sub
                End If
            Case 4
                '購入先欄
                aa_PrintMainOwner(e, 10, 10, SIyoko, InitialB.SIlenTyu, SImagnification, 2)

                '-------fixグリッド
                If PrintDataGridViewSetHirei(e, ObjDGV, Me.Irow_count, Me.Ipage_count, Me.Irow_No, Me.DOcolSum, 0.1,
                                    CShort(12 * SIbairitu),
                SItopX * SIbairitu,
                (SItopY + 35) * SIbairitu,
                         SIendX * SIbairitu,
                SIendY * SIbairitu,
                0, 0,
                ObjDGV.ColumnCount - 1,
                     ObjDGV.RowCount - 1, 0.5 * SIbairitu, 2, 2, True, "6,7,8,",
                            True, False, False, SIpaseY) = False Then

                    Exit Sub
                End If
            ' Same as type 4 except the grid font is 13 instead of 12 and the string is "7,8,9,".
            Case 5  '分割表
                '購入先欄
                aa_PrintMainOwner(e, 10, 10, SIyoko, InitialB.SIlenTyu, SImagnification, 2)

                '-------fixグリッド
                If PrintDataGridViewSetHirei(e, ObjDGV, Me.Irow_count, Me.Ipage_count, Me.Irow_No, Me.DOcolSum, 0.1,
                                    CShort(13 * SIbairitu),
                SItopX * SIbairitu,
                (SItopY + 35) * SIbairitu,
                         SIendX * SIbairitu,
                SIendY * SIbairitu,
                0, 0,
                ObjDGV.ColumnCount - 1,
                     ObjDGV.RowCount - 1, 0.5 * SIbairitu, 2, 2, True, "7,8,9,",
                            True, False, False, SIpaseY) = False Then

                    Exit Sub
                End If


            ' Uses grid font 11 with the same string as type 5.
            Case 6  '廃棄科
                '購入先欄
                aa_PrintMainOwner(e, 10, 10, SIyoko, InitialB.SIlenTyu, SImagnification, 2)

                'fixグリッド
                If PrintDataGridViewSetHirei(e, ObjDGV, Me.Irow_count, Me.Ipage_count, Me.Irow_No, Me.DOcolSum, 0.1,
                                    CShort(11 * SIbairitu),
                SItopX * SIbairitu,
                (SItopY + 35) * SIbairitu,
                         SIendX * SIbairitu,
                SIendY * SIbairitu,
                0, 0,
                ObjDGV.ColumnCount - 1,
                     ObjDGV.RowCount - 1, 0.5 * SIbairitu, 2, 2, True, "7,8,9,",
                            True, False, False, SIpaseY) = False Then

                    Exit Sub
                End If

            ' Items below the grid are placed relative to SIpaseY, the last argument handed to the
            ' grid call, rather than to the fixed bounds. If that call leaves SIpaseY at 0, they
            ' print near the top of the page.
            Case 7
                '購入先欄
                aa_PrintMainOwner(e, 10, 10, SIyoko, InitialB.SIlenTyu, SImagnification, 2)

                '-------fixグリッド
                PrintDataGridViewSetHirei(e, ObjDGV, Me.Irow_count, Me.Ipage_count, Me.Irow_No, Me.DOcolSum, 0.1,
                                CShort(13 * SIbairitu),
                SItopX * SIbairitu,
                (SItopY + 35) * SIbairitu,
                         SIendX * SIbairitu,
                SIendY * SIbairitu,
                0, 0,
                ObjDGV.ColumnCount - 1,
                     ObjDGV.RowCount - 1, 0.5 * SIbairitu, 2, 2, True, "7,8,9,",
                        True, False, False, SIpaseY)
                ObjContent = New Font("ＭＳ Ｐゴシック", CInt(18 * SIbairitu))
                Scontent = "金　" & mainSumL.Text & "　円"
                ' Here only the offset is scaled and SIpointX is added unscaled, for example
                ' SIpointX 10 and SIbairitu 1 give X = 160.
                SIcenterX = SIpointX + 150 * SIbairitu
                SIcenterY = SIpaseY + 10 * SIbairitu
                e.Graphics.DrawString(Scontent, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)
                '考え方は同左
                ObjPen = New Pen(Color.Black, 0.5)
                ' Underline under the amount, 17 units below SIpaseY and from X+140 to X+200, so
                ' it spans 60 units.
                e.Graphics.DrawLine(ObjPen, SIpointX + 140 * SIbairitu, SIpaseY + 17 * SIbairitu, SIpointX + 200 * SIbairitu, SIpaseY + 17 * SIbairitu)
                ObjContent = New Font("ＭＳ Ｐゴシック", CShort(12 * SIbairitu))
                Scontent = "医薬品代として、上記正に領収いたしました"
                ' The receipt wording goes 20 units below SIpaseY, just under the underline at 17.
                SIcenterX = SIpointX + 130 * SIbairitu
                SIcenterY = SIpaseY + 20 * SIbairitu
                e.Graphics.DrawString(Scontent, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)

            ' After the grid, a sign box is drawn whose corners are already multiplied by
            ' SIbairitu.
            Case 8
                '購入先欄
                aa_PrintMainOwner(e, 10, 10, SIyoko, InitialB.SIlenTyu, SImagnification, 2)

                '-------fixグリッド
                PrintDataGridViewSetHirei(e, ObjDGV, Me.Irow_count, Me.Ipage_count, Me.Irow_No, Me.DOcolSum, 0.1,
                                    CShort(12 * SIbairitu),
                SItopX * SIbairitu,
                (SItopY + 35) * SIbairitu,
                         SIendX * SIbairitu,
                SIendY * SIbairitu,
                0, 0,
                ObjDGV.ColumnCount - 1,
                     ObjDGV.RowCount - 1, 0.5 * SIbairitu, 2, 2, True, "7,8,9,",
                            True, False, False, SIpaseY)

                ' The box is 35 units wide, ending at the right bound, and runs from 5 to 20 units
                ' below SIpaseY, so it is 15 units tall.
                aa_PrintMainSign(e, (SIendX - 35) * SIbairitu, (SIpaseY + 5 * SIbairitu), SIendX * SIbairitu, SIpaseY + 20 * SIbairitu, SIbairitu, 2, "受領しました")
        End Select


    End Sub


    '077
    Private Sub aa_PrintMainOwner(ByVal e As System.Drawing.Printing.PrintPageEventArgs,
                                  ByVal SItopX As Single,
                                  ByVal SItopY As Single,
                                  ByVal SIendX As Single,
                                  ByVal SIendY As Single,
                                  ByVal SIbairitu As Single,
                                  ByVal SHscale As Short)


        '********************************************************
        '* 処理概要/*メイン：送り先データ印剷処理
        '* 戻り値　：/* 無し
        '* 備考　　：/*
        '*
        '********************************************************
        '/**** 初期処理(S) *****************************************
        '/*** 変数宣言 ***
        'ユーザー定義変数
        Dim ObjContent As Font = New Font("ＭＳ Ｐゴシック", CShort(11 * SIbairitu))
        ' Draws the store block: postal code, address, store name, phone, and the kind and charge
        ' combo texts. Each line is right-anchored by subtracting a fixed width from SItopX +
        ' SIendX, for example SItopX 10 and SIendX 210 give X = 140 for the first two lines.
        Dim ObjSyabrush As New SolidBrush(Color.FromArgb(255, 0, 0, 0))

        Dim fm_font As Font
        Dim SIpointX, SIpointY As Single
        Dim FontLen As New PrintFontLen

        ' Uses the same factor as the caller, so the block scales with the rest of the page.
        FontYomi(SIbairitu)

        Dim SIcenterX, SIcenterY As Single
        Dim SItitleYoko As String

        Dim SIpixcelX, SIpixcelY As Single
        Dim g As Graphics

        '/**** 初期処理(E) *****************************************

        '****座標変換(S)
        g = e.Graphics

        ' Same conversion as in aa_PrintMainFG; it only affects the bounds when SHscale is 3.
        SIpixcelX = 1440 / g.DpiX
        SIpixcelY = 1440 / g.DpiY

        '----発注書
        Select Case SHscale
            ' The caller passes 2, so the positions below are millimetres.
            Case 2
                '座標変換・無し
                g.PageUnit = System.Drawing.GraphicsUnit.Millimeter

            Case 3
                SItopX = SItopX / SIpixcelX
                SItopY = SItopY / SIpixcelY
                SIendX = SIendX / SIpixcelX
                SIendY = SIendY / SIpixcelY
        End Select

        '----発注書
        '--------------座標変換(E)

        SIpointX = SItopX : SIpointY = SItopY


        ' The postal code is prefixed with the postal mark and printed in 9-point type.
        SItitleYoko = "〒" & InitialB.SstorePostal
        ObjContent = New Font("ＭＳ Ｐゴシック", CInt(9 * SIbairitu))
        SIcenterX = (SIpointX + SIendX - 80) * SIbairitu
        SIcenterY = (SIpointY + 12) * SIbairitu
        g.DrawString(SItitleYoko, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)
        '****
        SItitleYoko = InitialB.SstoreAddress
        ' The width handed to PrintFontLen comes from the unscaled left point, for example 80 - 10
        ' = 70. The font it returns, not a fixed one, is used for the address.
        FontLen = New PrintFontLen(SItitleYoko, "ＭＳ Ｐゴシック", 10, CInt(80 - SIpointX))
        fm_font = FontLen.ChSiseFont(e)
        SIcenterX = (SIpointX + SIendX - 80) * SIbairitu
        SIcenterY = (SIpointY + 15.2) * SIbairitu
        g.DrawString(SItitleYoko, fm_font, ObjSyabrush, SIcenterX, SIcenterY)
        '****
        SItitleYoko = InitialB.SstoreName
        ' The store name is printed from 12 units further right, with width 68 - SIpointX, for
        ' example 58.
        FontLen = New PrintFontLen(SItitleYoko, "ＭＳ Ｐゴシック", 13, CInt(68 - SIpointX))
        fm_font = FontLen.ChSiseFont(e)
        SIcenterX = (SIpointX + SIendX - 68) * SIbairitu
        SIcenterY = (SIpointY + 20) * SIbairitu
        g.DrawString(SItitleYoko, fm_font, ObjSyabrush, SIcenterX, SIcenterY)

        '****
        ObjContent = New Font("ＭＳ Ｐゴシック", CInt(10 * SIbairitu))
        ' The phone line and the kind/charge line both start 65 units in from the right edge, 4
        ' units apart vertically.
        SItitleYoko = "TEL " & InitialB.SstoreTel
        SIcenterX = (SIpointX + SIendX - 65) * SIbairitu
        SIcenterY = (SIpointY + 26) * SIbairitu
        g.DrawString(SItitleYoko, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)

        ObjContent = New Font("ＭＳ Ｐゴシック", CShort(11 * SIbairitu))
        ' The two combo texts from the screen are joined with a full-width space.
        SItitleYoko = Me.mainKindCO.Text & "　" & mainChargeCO.Text
        SIcenterX = (SIpointX + SIendX - 65) * SIbairitu
        SIcenterY = (SIpointY + 30) * SIbairitu
        g.DrawString(SItitleYoko, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)

        g = Nothing
    End Sub

    ''' <summary>
    ''' Draws a titled box between two corners that the caller has already multiplied by SIbairitu,
    ''' so unlike the other print methods no coordinate is scaled again here. A horizontal rule 4
    ''' units below the top separates the title band from the signing area.
    ''' </summary>
    Private Sub aa_PrintMainSign(ByVal e As System.Drawing.Printing.PrintPageEventArgs,
                                 ByVal SItopX As Single,
                                 ByVal SItopY As Single,
                                 ByVal SIendX As Single,
                                 ByVal SIendY As Single,
                                 ByVal SIbairitu As Single,
                                 ByVal SHscale As Short,
                                 ByVal Stitle As String)
        '********************************************************
        '* 処理概要/* メイン：サイン欄印刷
        '* 戻り値　：/* 無し
        '* 備考　　：/*
        '*
        '********************************************************
        '/**** 初期処理(S) *****************************************
        '/*** 変数宣言 ***
        'ユーザー定義変数
        Dim ObjContent As Font = New Font("ＭＳ Ｐゴシック", CShort(10 * SIbairitu))
        Dim ObjSyabrush As New SolidBrush(Color.FromArgb(255, 0, 0, 0))
        ' The pen width of 0.1 units scales with the page factor.
        Dim ObjPen1 As New Pen(Color.Black, 0.1 * SIbairitu)

        Dim FontLen As New PrintFontLen

        FontYomi(SIbairitu)

        Dim SIcenterX, SIcenterY As Single
        Dim Scontent As String

        Dim SIpixcelX, SIpixcelY As Single
        Dim g As Graphics

        '/**** 初期処理(E) *****************************************

        '****座標変換(S)
        g = e.Graphics

        SIpixcelX = 1440 / g.DpiX
        SIpixcelY = 1440 / g.DpiY

        '----発注書
        Select Case SHscale
            ' With scale 2 the page unit becomes millimetres, matching the units the caller worked
            ' in.
            Case 2
                '座標変換・無し
                g.PageUnit = System.Drawing.GraphicsUnit.Millimeter
                '* g.PageUnitは、デフォルト値でDisplayでしたので、これを変更する
                ' (デフォルト値の場合、ゲタを履かしておく)

            Case 3
                SItopX = SItopX / SIpixcelX
                SItopY = SItopY / SIpixcelY
                SIendX = SIendX / SIpixcelX
                SIendY = SIendY / SIpixcelY
        End Select

        '----発注書
        '--------------座標変換(E)

        '四角枠
        g.DrawRectangle(ObjPen1, SItopX, SItopY, SIendX - SItopX, SIendY - SItopY)
        ' The title band is 4 × SIbairitu high; the title is drawn 0.2 units below the top edge,
        ' inside that band.
        g.DrawLine(ObjPen1, SItopX, SItopY + 4 * SIbairitu, SIendX, SItopY + 4 * SIbairitu)
        '*** 欄名称出力

        Scontent = Stitle
        ' The full box width goes to PrintFontLen, and the font it returns is the one used for the
        ' title.
        FontLen = New PrintFontLen(Scontent, "ＭＳ Ｐゴシック", 10, CInt(SIendX - SItopX))
        ObjContent = FontLen.ChSiseFont(e)

        ' Centred between the box edges, which are already in page units.
        SIcenterX = CenterX(e, Scontent, ObjContent, SItopX, SIendX)
        SIcenterY = SItopY + (0.2) * SIbairitu
        g.DrawString(Scontent, ObjContent, ObjSyabrush, SIcenterX, SIcenterY)
        g = Nothing

    End Sub


    ''' <summary>
    ''' Confirms the current entry. It does nothing while MainB.SHcontinue is 0. Only mode 2
    ''' refreshes the disposal data, the main grid titles and rows, and the total, then returns to
    ''' the entry panel. In every mode that gets past the first check, the button and box states are
    ''' set to 4.
    ''' </summary>
    Private Sub decisionB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles decisionB.Click
        Dim SHhit As Short

        If MainB.SHcontinue = 0 Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        SHhit = MainB.SHmode
        Select Case SHhit
            Case 2
                ' The grid is refilled after EnterDataDisp, so the rows shown match the data it
                ' has just set.
                DisposeB.EnterDataDisp(DisposeB.IdispSuu)

                '****
                IndicateB.FG_mainTitleShowIndi(Me, mainShowDGV,
                                                2, False)
                '****
                IndicateB.FG_mainShowIndi(Me, mainShowDGV, MainB.SHmode,
                          2, False)

                '*** 合計金額設定
                AmountSum()

                '入力エリアに
                controlP.BringToFront()
                ' The label is kept in step with the panel in front, because changeB_Click and
                ' cancelB_Click read this exact text to know which panel is showing.
                changeB.Text = "View(F10)" '変更（F1０）
        End Select

        '***
        '確定ボタン不可　→　中止ボタン・印刷ボタン可能
        ' 選択ボックス囲い　消し
        ' ボタン表示
        aa_EnabledButtom(4)
        ' Applied after the mode-specific work, so this state also holds for modes with no case
        ' above.
        aa_EnabledBox(4)

    End Sub

    ''' <summary>
    ''' Shows history for the current addressee in the list panel. It runs the query chosen by
    ''' SHmode while a progress form is shown. A result count above 0 fills indicateDGV; otherwise a
    ''' message is shown.
    ''' </summary>
    Private Sub historyB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles historyB.Click

        Dim SIrecordSuu As Integer
        Dim SImax As Integer
        Dim Scmd As Integer
        Dim contiA As OleDbConnection
        Dim dataT As DataTable = Nothing

        SImax = 0
        SIrecordSuu = 0


        ' Switches to the data panel first, so the panel is in front even when no records are
        ' found.
        Cursor.Current = Cursors.WaitCursor '砂時計に変える

        'データー表示用のパネルを前に
        dataP.BringToFront()
        changeB.Text = "Operate(F10)"

        aa_EnabledButtom(6)
        aa_EnabledViewButtom(3)

        ' Reuses the progress form if it is already loaded.
        If Usefle.FormLoad("progressF") = False Then progressF.Show()
        progressF.indicateP.Left = 0 - progressF.baseP.Width
        progressF.memoL.Text = "しばらくお待ちください。"

        SImax = 10000
        SIrecordSuu = SIrecordSuu + 100
        ' The bar is a panel slid in from the left: Left = -W + W × done / max. For example W =
        ' 300, done = 100 and max = 10000 give -297, so 1% is showing.
        progressF.indicateP.Left = CInt(0 - progressF.baseP.Width + (progressF.baseP.Width * SIrecordSuu) / SImax)
        System.Windows.Forms.Application.DoEvents()

        '******************************************************
        contiA = New OleDbConnection

        ' The connection is closed right after the query, before any result is shown.
        contiA = MainB.OpenNewStockCON()

        ' In every mode, a positive SHdivi is passed as text with the code 4; otherwise the empty
        ' string is passed with the code 1. The addressee text is trimmed first. Both date
        ' arguments are Now.
        Select Case MainB.SHmode
            Case 1  '編集中・注文
                '注文モードの履歴
                ' 現在の納品先と分類区分でON
                If SHdivi > 0 Then
                    Scmd = InOutB.OrderData1InOut(contiA, Trim(Me.mainOtherCO0.Text), 2,
                    Format(SHdivi, ""), 4, Now, Now, 1, 2, 1, SImax, SIrecordSuu)
                Else
                    Scmd = InOutB.OrderData1InOut(contiA, Trim(Me.mainOtherCO0.Text), 2,
                    "", 1, Now, Now, 1, 2, 1, SImax, SIrecordSuu)
                End If

            ' Receiving mode filters by SHdivi on the second filter pair, while the first pair is
            ' left empty.
            Case 2  '入荷
                If SHdivi > 0 Then
                    Scmd = InOutB.EnterData1InOut(contiA, Trim(Me.mainOtherCO0.Text), 2,
                    "", 1, Format(SHdivi, ""), 4, Now, Now, 1, 4, 1, False, "", "", dataT, SImax, SIrecordSuu)  '区分は伝票の区分（EN_division）で絞る

                Else
                    Scmd = InOutB.EnterData1InOut(contiA, Trim(Me.mainOtherCO0.Text), 2,
                         "", 1, "", 1, Now, Now, 1, 4, 1, False, "", "", dataT, SImax, SIrecordSuu)
                End If
            ' Delivery mode filters by SHdivi on the first filter pair instead.
            Case 3  '納品
                If SHdivi > 0 Then
                    Scmd = InOutB.OutData1InOut(contiA, Trim(Me.mainOtherCO0.Text), 2,
                    Format(SHdivi, ""), 4, "", 1, Now, Now, 1, 4, 1, False, "", "", dataT, SImax, SIrecordSuu)
                Else
                    Scmd = InOutB.OutData1InOut(contiA, Trim(Me.mainOtherCO0.Text), 2,
                         "", 1, "", 1, Now, Now, 1, 4, 1, False, "", "", dataT, SImax, SIrecordSuu)
                End If
        End Select
        MainB.CloseNewStockCON(contiA)

        ' SImax and SIrecordSuu are also passed to the query, so the next bar step adds 2000 to
        ' whatever value the query leaves; with 100 left that gives 2100 of 10000.
        If Scmd > 0 Then
            '項目
            IndicateB.FG_RecordTitleShowIndi(Me, indicateDGV, MainB.SHmode, False)

            SIrecordSuu = SIrecordSuu + 2000
            progressF.indicateP.Left = CInt(0 - progressF.baseP.Width + (progressF.baseP.Width * SIrecordSuu) / SImax)
            System.Windows.Forms.Application.DoEvents()
            '****
            IndicateB.FG_RecordShowIndi(Me, indicateDGV,
                                         Scmd, 1, False)
        Else
            MsgBox("該当するデータがありません。")

        End If

        ' The progress form is closed on both the found and the not-found path.
        If Usefle.FormLoad("progressF") = True Then progressF.Close()

    End Sub

    ''' <summary>
    ''' Resets the entry state with code 1 and, if the list panel is in front, switches back to the
    ''' entry panel. The contents of indicateDGV are kept.
    ''' </summary>
    Public Sub cancelB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelB.Click
        aa_AllReset(1)


        If changeB.Text = "Operate(F10)" Then
            controlP.BringToFront()
            changeB.Text = "View(F10)"   '変更（F1０）

        End If
        '***
        'データグリッドは戻さず

    End Sub
    '数量で検索
    Private Sub mainStateCO_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mainStateCO.TextChanged
        ' Reacts to edits in mainStateCO only in mode 3, with a session running and both the
        ' addressee and drug IDs set. It then reruns aa_ClickMainDrugCO for mainDrugCO0.
        Dim ctac As OleDbConnection
        Dim ctam As OleDbConnection
        Dim ctar As OleDbConnection


        If MainB.SHmode = 3 And MainB.SHcontinue > 0 And InOutB.Lother_ID > 0 And InOutB.Ldrug_ID > 0 Then
            ctac = New OleDbConnection
            ctac = MainB.OpenNewStockCON()

            ctam = New OleDbConnection
            ctam = MainB.OpenNewMedisCON()

            ctar = New OleDbConnection
            ctar = MainB.OpenNewReseCON()

            ' The three connections are opened before this call and closed after it, in reverse
            ' order.
            aa_ClickMainDrugCO(ctac, ctam, ctar, mainDrugCO0)

            MainB.CloseNewReseCON(ctar)
            MainB.CloseNewMedisCON(ctam)
            MainB.CloseNewStockCON(ctac)

        End If

    End Sub
    '30425
    Private Sub stockQueryM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stockQueryM.Click
        ' Opens a new query dialog modally; this handler continues only after the dialog is
        ' closed.
        Dim InstQueryF As New queryF
        InstQueryF.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens the stock edit dialog modally, the same way.
    ''' </summary>
    Private Sub stockMantM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stockMantM.Click
        Dim InstMantF As New stockEditF
        InstMantF.ShowDialog()

    End Sub

    ''' <summary>
    ''' Toggles between the two panels, using the button's own text as the state. Going back to the
    ''' entry panel also clears the disposal data and indicateDGV, unlike cancelB_Click.
    ''' </summary>
    Private Sub changeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles changeB.Click
        If changeB.Text = "View(F10)" Then

            dataP.BringToFront()
            changeB.Text = "Operate(F10)"   '変更（F1０）
            aa_EnabledButtom(6)
            ' Only this path passes 1 to aa_EnabledViewButtom; historyB_Click passes 3 for the
            ' same panel.
            aa_EnabledViewButtom(1)
        Else
            controlP.BringToFront()
            changeB.Text = "View(F10)"   '変更（F1０）
            aa_EnabledButtom(1)

            '品切Button毎に初期化
            DisposeB.ClearDisp()

            IndicateB.ClearDGVIndi(indicateDGV)

        End If

    End Sub


    ''' <summary>
    ''' Fills indicateDGV with the stock list filtered by the value "100" with code 3, showing it
    ''' with layout 3. No transaction is passed, and the connection is closed before display.
    ''' </summary>
    Private Sub shortageB_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles shortageB.Click
        '在庫一覧のFG表示
        Dim SuuRS As Integer
        Dim ctac As OleDbConnection
        Dim mytrn As OleDbTransaction
        Dim dataT As DataTable = Nothing

        Cursor.Current = Cursors.WaitCursor

        '*品切だけ
        '**ＤＢから取込　→　ＦＧへ
        '****
        ctac = New OleDbConnection

        ctac = MainB.OpenNewStockCON()
        mytrn = Nothing

        SuuRS = InOutB.StocData1InOut(ctac, mytrn, "", 1, "100", 3, "", Now, Now, 1, 5, 2, False, "", "", "", dataT)

        MainB.CloseNewStockCON(ctac)

        If SuuRS > 0 Then
            ' CShort needs the row count to fit in a Short (at most 32767); 10000 is passed as the
            ' fixed maximum.
            IndicateB.FG_StockShowIndi(Me, indicateDGV, 10000, CShort(SuuRS), 3, dataT)
        Else
            MsgBox("該当するデータはありませんでした。")
            ' On no match the list is cleared, so rows from an earlier search do not stay on
            ' screen.
            IndicateB.ClearDGVIndi(indicateDGV)
        End If


    End Sub
    ''' <summary>
    ''' Lists stock within a date range from 20 years ago to 2 months ago, with date code 2, showing
    ''' it with layout 4. No filter value is given.
    ''' </summary>
    Private Sub unshakableB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles unshakableB.Click
        '在庫一覧のFG表示
        Dim SuuRS As Integer
        Dim ctac As OleDbConnection
        Dim mytrn As OleDbTransaction
        Dim dataT As DataTable = Nothing

        '**ＤＢから取込　→　ＦＧへ
        '****
        ctac = New OleDbConnection

        ctac = MainB.OpenNewStockCON()
        mytrn = Nothing

        ' Both bounds come from Now at the moment of the click, so the window moves forward with
        ' the current date.
        SuuRS = InOutB.StocData1InOut(ctac, mytrn, "", 1, "", 1, "", DateAdd(DateInterval.Year, -20, Now), DateAdd(DateInterval.Month, -2, Now), 2, 5, 2, False, "", "", "", dataT)

        MainB.CloseNewStockCON(ctac)

        If SuuRS > 0 Then
            ' Same display call as the shortage list, except it uses layout 4.
            IndicateB.FG_StockShowIndi(Me, indicateDGV, 10000, CShort(SuuRS), 4, dataT)
        Else
            MsgBox("該当するデータはありませんでした。")
            IndicateB.ClearDGVIndi(indicateDGV)
        End If


    End Sub


End Class
