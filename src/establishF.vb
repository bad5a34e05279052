' Lets the user edit stored application settings and saves them. On Load, WriteText copies the
' shared globals into the text boxes, radio buttons and check boxes. On FormClosed, whether
' reached through the close button or any other close path, ReadText copies the controls back into
' the same globals, and then WriteIni runs. The globals must therefore already hold values read
' from the INI file before the form opens. The two connection radio buttons also update
' I_db_connect as soon as either is selected. Resize shows a one-time database-connection help
' message while the error flag is set.
Option Explicit On
'################################################################################
'# 機能群：Form
'#
'#　機能：１）IxteNo8_2_2.iniの設定項目
'##      （ファイルの読込処理が実行済みの前提）
'##    ２）IxteNo8_2_2.iniの読み書き処理
'#
'#　作成：２００９年２月
'################################################################################
''' <summary>
''' This settings form shows the loaded globals in its controls on Load and writes them back to the
''' globals and the INI file on close. It assumes the INI file has already been read.
''' </summary>
Public Class establishF

    '###################################################################
    '###################################################################
    '##   処理名 : 初期処理
    '##   機能   : 初期処理を行っている
    '##   ARG    : sender -> 関数名
    '##            e      -> イベントデータ
    '##   Return :
    '##   機能説明: １）初期処理
    '##             ２）初期値の書き込み処理
    '###################################################################
    '###################################################################
    Private Sub establishF_Load(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles Me.Load
        ' The caption is set before the controls are filled, so it shows even if a later
        ' assignment fails.
        Me.Text = "IxteNo8_2 設定"
        '初期表示
        WriteText()
    End Sub

    '###################################################################
    '###################################################################
    '##   処理名 : フォームの終了処理
    '##   機能   : フォームの終了処理を行っている
    '##   ARG    : sender       -> 関数名
    '##            e -> イベントデータ
    '##   Return :
    '##   機能説明: １）ini・ファイルの書き出しの処理
    '###################################################################
    '###################################################################
    Private Sub establishF_FormClosed(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' ReadText has to come before WriteIni, because WriteIni saves whatever the globals hold.
        ' Reversed, the INI would get the values from before this edit.
        ReadText()
        WriteIni()
    End Sub

    '###################################################################
    '###################################################################
    '##   処理名 : 終了処理ボタン(syuryouB_Click)
    '##   機能   : 終了処理
    '##   ARG    : sender       -> 関数名
    '##            e -> イベントデータ
    '##   Return :
    '##   機能説明: １）ｆｏｒｍを閉じる処理
    '###################################################################
    '###################################################################
    Private Sub syuryouB_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles syuryouB.Click
        ' Close raises FormClosed, so this button saves the settings the same way as closing the
        ' window does.
        Me.Close()
    End Sub

    '初期表示
    '###################################################################
    '###################################################################
    '##   処理名 : 初期画面表示
    '##   機能   : 初期値の書き込み
    '##   ARG    :
    '##   Return :
    '##   機能説明: １）設定値を画面に表示する処理
    '###################################################################
    '###################################################################
    Private Sub WriteText()
        ' Values are shown as stored. Surrounding spaces are removed only when ReadText reads them
        ' back with Trim.
        nameT.Text = SstoreName
        postalT.Text = SstorePostal
        telT.Text = SstoreTel
        addrT.Text = SstoreAddress
        mailT.Text = SstoreMail

        ' The eight boxes map to indices 0 through 7, so SchargeName must have at least eight
        ' elements or an index error is raised here.
        chargeT1.Text = SchargeName(0)
        chargeT2.Text = SchargeName(1)
        chargeT3.Text = SchargeName(2)
        chargeT4.Text = SchargeName(3)
        chargeT5.Text = SchargeName(4)
        chargeT6.Text = SchargeName(5)
        chargeT7.Text = SchargeName(6)
        chargeT8.Text = SchargeName(7)

        '###################################################################
        '## ラジオボタンの設定  ただし、文字設定後に行う。
        '###################################################################
        '医薬品入力方法
        If (SHdrugInputFlug = 1) Then
            'コード入力
            drugInputRB1.Checked = True
        Else
            '文字入力
            drugInputRB2.Checked = True
        End If
        '医薬品検索方法
        If (SHdrugSeekFlug = 1) Then
            '先頭一致
            drugSeekRB1.Checked = True
        Else
            'すべての文字一致
            drugSeekRB2.Checked = True
        End If
        '相手先検索方法
        If (SHotherSeekFlug = 1) Then
            '先頭一致
            otherSeekRB1.Checked = True
        Else
            'すべての文字一致
            otherSeekRB2.Checked = True
        End If
        '零売に関する価格設定
        If (SHvalueFlug = 1) Then
            '薬価で設定
            valueRB1.Checked = True
        Else
            '仕入価格で一致
            valueRB2.Checked = True
        End If
        '零売に関する消費税
        If (SHtaxFlug = 1) Then
            '含める
            taxRB1.Checked = True
        Else
            '含めない
            taxRB2.Checked = True
        End If
        '用紙サイズ
        If (SHpaperFlug = 1) Then
            'Ａ４
            PasizeRB1.Checked = True
        Else
            'Ｂ5
            PasizeRB2.Checked = True
        End If
        '適正在庫数に対する割合と色
        retioColorT1.Text = SHretioColor(0)
        ' The ratio and color entries are plain strings. ReadText copies them back unchanged, with
        ' no trimming or range check.
        retioColorT2.Text = SHretioColor(1)
        retioColorT3.Text = SHretioColor(2)
        '発注医薬品を適正在庫の何%とするか
        deadRetioT.Text = SHdeadRetio

        '納入価の薬価からの割引率と色 (%)
        discountColor1T.Text = SIdiscountColor(0)
        ' Five discount-color strings map to indices 0 through 4 and are round-tripped as text,
        ' like the ratio colors above.
        discountColor2T.Text = SIdiscountColor(1)
        discountColor3T.Text = SIdiscountColor(2)
        discountColor4T.Text = SIdiscountColor(3)
        discountColor5T.Text = SIdiscountColor(4)

        ' The stored tax is a fraction and the box shows a whole percent, rounded half up. For
        ' example, 0.05 * 100 + 0.5 = 5.5, and Int gives 5. ReadText reverses this with 5 * 0.01 =
        ' 0.05.
        taxT.Text = Int(SItax * 100 + 0.5)
        '印刷長(mm)
        tyuT.Text = SIlenTyu
        ' The print lengths are shown as stored. The 80 mm lower bound is applied only when
        ' reading back.
        nouT.Text = SIlenNou
        henT.Text = SIlenHen
        bunT.Text = SIlenBun
        haiT.Text = SIlenHai
        bunriT.Text = SIlenBunri
        bunnoT.Text = SIlenBunno

        '用紙の向きを横にする
        tyuCH.Checked = ByokoTyu
        ' Each check box mirrors one Boolean flag, and ReadText reads each one straight back.
        ryoCH.Checked = ByokoRyo
        nouCH.Checked = ByokoNou
        henCH.Checked = ByokoHen
        bunCH.Checked = ByokoBun
        haiCH.Checked = ByokoHai
        bunriCH.Checked = ByokoBunri
        bunnoCH.Checked = ByokoBunno


        ' A value other than 1 or 2 checks neither button, so ReadText leaves I_db_connect
        ' unchanged. Checking a button here raises CheckedChanged, whose handler sets I_db_connect
        ' from that button's Tag.
        Select Case I_db_connect
            Case 1
                connect1_RB.Checked = True
            Case 2
                connect2_RB.Checked = True
        End Select
    End Sub

    '再度書き込み時の書込み処理
    '###################################################################
    '###################################################################
    '##   処理名 : 設定値の読込み
    '##   機能   : 画面の入力値を設定値として読み込む
    '##   ARG    :
    '##   Return :
    '##   機能説明: １）画面の入力値を設定値に反映する処理
    '###################################################################
    '###################################################################
    Private Sub ReadText()
        '設定の処理群　
        '########################################################################
        '##  基本設定
        '########################################################################
        SstoreName = Trim(nameT.Text)
        ' Each text field is trimmed before storing, so leading or trailing spaces never reach the
        ' INI file.
        SstorePostal = Trim(postalT.Text)    '"000-0000"
        SstoreTel = Trim(telT.Text)
        SstoreAddress = Trim(addrT.Text)
        SstoreMail = Trim(mailT.Text)

        ' These are the same fixed indices 0 through 7 that WriteText filled, so each box returns
        ' to its own slot.
        SchargeName(0) = Trim(chargeT1.Text) '"係長代理"
        SchargeName(1) = Trim(chargeT2.Text) '"薬剤師"
        SchargeName(2) = Trim(chargeT3.Text) '"登録販売者"
        SchargeName(3) = Trim(chargeT4.Text) '"0101"
        SchargeName(4) = Trim(chargeT5.Text) '担当者１
        SchargeName(5) = Trim(chargeT6.Text) '担当者２
        SchargeName(6) = Trim(chargeT7.Text) '担当者３
        SchargeName(7) = Trim(chargeT8.Text) '担当者４

        '医薬品入力方法
        If (drugInputRB1.Checked) Then
            'コード入力
            SHdrugInputFlug = 1
        Else
            '文字入力
            SHdrugInputFlug = 2
        End If
        '医薬品検索方法
        If (drugSeekRB1.Checked) Then
            '先頭一致
            SHdrugSeekFlug = 1
        Else
            'すべての文字一致
            SHdrugSeekFlug = 2
        End If
        '相手先検索方法
        If (otherSeekRB1.Checked) Then
            '先頭一致
            SHotherSeekFlug = 1
        Else
            'すべての文字一致
            SHotherSeekFlug = 2
        End If
        '零売に関する価格設定
        If (valueRB1.Checked) Then
            '薬価で設定
            SHvalueFlug = 1
        Else
            '仕入価格で一致
            SHvalueFlug = 2
        End If
        '零売に関する消費税
        If (taxRB1.Checked) Then
            '含める
            SHtaxFlug = 1
        Else
            '含めない
            SHtaxFlug = 2
        End If
        '用紙サイズ
        If (PasizeRB1.Checked) Then
            'Ａ４
            SHpaperFlug = 1
        Else
            'Ｂ5
            SHpaperFlug = 2
        End If

        '適正在庫数に対する割合と色
        SHretioColor(0) = retioColorT1.Text
        ' Stored as raw text with no Trim, unlike the basic settings above.
        SHretioColor(1) = retioColorT2.Text
        SHretioColor(2) = retioColorT3.Text
        '発注医薬品を適正在庫の何%とするか
        SHdeadRetio = deadRetioT.Text      '200％ 初期値(%)

        '納入価の薬価からの割引率と色 (%)
        SIdiscountColor(0) = discountColor1T.Text
        ' The text is stored untrimmed. Any format check is left to the code that later reads
        ' these values.
        SIdiscountColor(1) = discountColor2T.Text
        SIdiscountColor(2) = discountColor3T.Text
        SIdiscountColor(3) = discountColor4T.Text
        SIdiscountColor(4) = discountColor5T.Text

        '印刷長(mm)
        If (Val(tyuT.Text) < 80) Then
            ' Val reads only the leading number, so "abc" gives 0 and "90mm" gives 90. Anything
            ' below 80 gets its own message box and is reset to 80. Exactly 80 is accepted.
            MsgBox("印刷長は、80mm以下にはできません。")
            tyuT.Text = 80
        End If
        If (Val(nouT.Text) < 80) Then
            ' The check is the same as for the first length. Each failing field shows its own
            ' message, so several bad entries give several boxes.
            MsgBox("印刷長は、80mm以下にはできません。")
            nouT.Text = 80
        End If
        If (Val(henT.Text) < 80) Then
            ' The text is reset to 80 before conversion, so the Val below stores 80.
            MsgBox("印刷長は、80mm以下にはできません。")
            henT.Text = 80
        End If
        If (Val(bunT.Text) < 80) Then
            ' The same minimum applies to every print length, whatever its default.
            MsgBox("印刷長は、80mm以下にはできません。")
            bunT.Text = 80
        End If
        If (Val(haiT.Text) < 80) Then
            ' As above, values below 80 are replaced by 80.
            MsgBox("印刷長は、80mm以下にはできません。")
            haiT.Text = 80
        End If
        If (Val(bunriT.Text) < 80) Then
            ' As above, the message and reset happen for each field on its own.
            MsgBox("印刷長は、80mm以下にはできません。")
            bunriT.Text = 80
        End If
        If (Val(bunnoT.Text) < 80) Then
            ' The last length check. All seven lengths are clamped before any of them is stored.
            MsgBox("印刷長は、80mm以下にはできません。")
            bunnoT.Text = 80
        End If
        ' Converts the whole-percent entry back to a fraction. For example, "8" becomes 0.08.
        ' Non-numeric text gives 0.
        SItax = (Val(taxT.Text)) * 0.01      '"0.05"    / 100
        ' These conversions read the clamped texts, so each stored length is at least 80.
        SIlenTyu = Val(tyuT.Text)     '80
        SIlenNou = Val(nouT.Text)     '130
        SIlenHen = Val(henT.Text)     '330
        SIlenBun = Val(bunT.Text)     '80
        SIlenHai = Val(haiT.Text)     '80
        SIlenBunri = Val(bunriT.Text) '80
        SIlenBunno = Val(bunnoT.Text) '80
        '用紙の向きを横にする
        ByokoTyu = tyuCH.Checked
        ' The Boolean flags are taken directly from the check boxes and need no validation.
        ByokoRyo = ryoCH.Checked
        ByokoNou = nouCH.Checked
        ByokoHen = henCH.Checked
        ByokoBun = bunCH.Checked
        ByokoHai = haiCH.Checked

        ' The remaining two orientation flags follow the same rule.
        ByokoBunri = bunriCH.Checked
        ByokoBunno = bunnoCH.Checked

        ' If neither button is checked, I_db_connect keeps its previous value.
        If (connect1_RB.Checked) Then
            I_db_connect = 1
        ElseIf (connect2_RB.Checked) Then
            ' This duplicates what the CheckedChanged handler already stored, so the saved value
            ' matches the selection even if the Tag is not 1 or 2.
            I_db_connect = 2
        End If
    End Sub

    ''' <summary>
    ''' Handles both connection buttons and updates the global immediately, before the form closes.
    ''' </summary>
    Private Sub connect_RB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles connect1_RB.CheckedChanged, connect2_RB.CheckedChanged
        ' The handler is wired only to the two radio buttons, so the cast from sender always
        ' succeeds.
        Dim rb As RadioButton = CType(sender, RadioButton)

        'チェックされていないときは何もしない
        If rb.Checked = False Then
            ' Switching buttons raises CheckedChanged on both of them. Ignoring the one being
            ' cleared means only the newly selected button's Tag is stored.
            Exit Sub
        End If

        ' The Tag is converted implicitly to the variable's type, so each button's Tag must hold a
        ' value that converts.
        I_db_connect = rb.Tag
    End Sub

    Private Sub establishF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The flag is raised elsewhere when a database connection fails. The message points the
        ' user to the connection option on this form.
        If (B_db_error) Then
            MsgBox("このメッセージボックスを閉じた後に表示される「設定」画面で、「データベースとの接続法」を変更してみて、再度立ち上げてください。" + vbCrLf +
                    "Windowsの６４ビット版でもデータベースとの接続が３２ビットの場合もあります。" + vbCrLf + vbCrLf +
                    "Windowsの６４ビット版で、「設定」画面の「データベースとの接続法」を変更してもエラーが発生する場合、下記アドレスより、「Microsoft Access データベース エンジン 2010 再頒布可能コンポーネント」(AccessDatabaseEngine_X64.exe)をダウンロードしてインストールしてください。" + vbCrLf + vbCrLf +
                    "http://www.microsoft.com/ja-jp/download/details.aspx?id=13255" + vbCrLf + vbCrLf +
                    "次のページも参考になると思います。" + vbCrLf + vbCrLf +
                    "http://qlikview-training.ashisuto.co.jp/microsoft-access-odbc-oledb-driver/")
        End If
        ' Clearing the flag after the first Resize keeps later resizes from showing the message
        ' again.
        B_db_error = False
    End Sub
End Class
