''' <summary>
''' A settings form for linking to an external prescription data file: on load it copies shared
''' connection, stock, Nsips and sales-support settings into its controls, and on close it copies
''' them back and persists them through WriteIniAdd. Double-clicking path boxes opens file or folder
''' pickers, and leaving some boxes validates the text and updates the shared value at once. The
''' analysis button samples up to 200 lines of the link file and guesses the delimiter, the record
''' sign, the drug code column and type, the quantity column and the first amount column, writing
''' its guesses into the same controls so they are saved on close. A separate button takes an unlock
''' password, compares it with a value computed from the serial file and sets Bpayment on a match.
''' </summary>
Public Class establishAddF

    Private Sub establishAddF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim wS As String = ""
        Text = "IxteNo8_2 接続設定"
        '初期パラメータの読み込み
        WriteIniAddText()

        ' When Bpayment is set, the serial number and the password button are hidden; the password
        ' button is the only place in this form that sets it.
        If Bpayment Then
            serialL.Visible = False
            shareB.Visible = False
        Else
            serialL.Visible = True
            shareB.Visible = True
            If System.IO.File.Exists(SinfoDir & "\Serial.dat") Then
                wS = My.Computer.FileSystem.ReadAllText(SinfoDir & "\Serial.dat", System.Text.Encoding.GetEncoding("shift_jis"))
                wS = ShareFile(wS, "", 4)
            End If
            ' wS stays empty when Serial.dat is missing, so the label then shows only the dashes.
            ' Example: a processed value "ABCDEFGHIJKL" is shown as "ABCD-EFGH-IJKL".
            serialL.Text = "シリアルNo " & Mid(wS, 1, 4) & "-" & Mid(wS, 5, 4) & "-" & Mid(wS, 9, 4)
        End If

        ' Analysis needs a readable link file, so the button is enabled only when the name
        ' resolved by GetOneFileName points to an existing file; connectFileT_LostFocus repeats
        ' this check after edits.
        If System.IO.File.Exists(GetOneFileName(SconnectName)) Then
            analysisB.Enabled = True
        Else
            analysisB.Enabled = False
        End If


        ' The tyouGB group stays visible only when Bpayment or Btyou_VD is set.
        If Not Bpayment And Not Btyou_VD Then
            tyouGB.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' The controls must be copied back into the shared variables before WriteIniAdd runs, or the
    ''' edits made in this window would not be saved.
    ''' </summary>
    Private Sub establishAddF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '初期パラメータの書き出しと表示変更
        ReadIniAddText()
        WriteIniAdd()
    End Sub

    Private Sub syuryouB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles syuryouB.Click
        ' Closing raises FormClosed, which saves the settings, so this button and the window's
        ' close box do the same thing.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the shared settings into the controls. A radio group whose stored code matches no
    ''' branch (for example SHconnectCode = 2) is left as the designer set it.
    ''' </summary>
    Private Sub WriteIniAddText()

        connectFileT.Text = SconnectName
        auto_readCH.Checked = BconnectAuto
        fileKillCH.Checked = BconnectDelete
        ' Delimiter codes are 1 for comma and 2 for tab; drug code types are 1 for the
        ' receipt-code button and 3 for the YJ-code button.
        If SHconnectDivide = 1 Then
            connectKcsvRB.Checked = True
        ElseIf SHconnectDivide = 2 Then
            connectKtabRB.Checked = True
        End If
        If SHconnectCode = 1 Then
            connectDreseRB.Checked = True
        ElseIf SHconnectCode = 3 Then
            connectDyjRB.Checked = True
        End If
        connYomiSikiT.Text = SconnectSign

        connYomiDrugT.Text = SHconnectCodeIti
        connYomiSuuT.Text = SHconnectSuuIti
        connYomiRyou1T.Text = SHconnectRyou1Iti
        connYomiRyou2T.Text = SHconnectRyou2Iti
        connYomiRyou3T.Text = SHconnectRyou3Iti
        connYomiRyou4T.Text = SHconnectRyou4Iti
        connYomiRyou5T.Text = SHconnectRyou5Iti
        fileOutCH.Checked = BconnectOut
        fileOutT.Text = SconnectOutFolder
        hanbaiCH.Checked = Bhanbai
        hanbaiT.Text = ShanbaiName

        st_openCH.Checked = BalwaysOpen
        st_addressT.Text = SstockDB_De
        tyouDataT.Text = StyouFolder

        nsipsCB.Checked = BconnectNsips
        nsipsFolderT.Text = SnsipsFolder
        ' Nsips update handling uses codes 1 to 4, while the re and lump settings use 1 to 3, each
        ' mapped to one radio button in order.
        If InsipsUpdate = 1 Then
            updateNoRB.Checked = True
        ElseIf InsipsUpdate = 2 Then
            updateAddRB.Checked = True
        ElseIf InsipsUpdate = 3 Then
            updateSubtractRB.Checked = True
        ElseIf InsipsUpdate = 4 Then
            updateUpdateRB.Checked = True
        End If
        If InsipsRe = 1 Then
            reNoRB.Checked = True
        ElseIf InsipsRe = 2 Then
            reAddRB.Checked = True
        ElseIf InsipsRe = 3 Then
            reSubtractRB.Checked = True
        End If

        If InsipsLump = 1 Then
            LumpNoRB.Checked = True
        ElseIf InsipsLump = 2 Then
            LumpAddRB.Checked = True
        ElseIf InsipsLump = 3 Then
            LumpSubtractRB.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Reverse of WriteIniAddText, run from FormClosed. It also pushes the auto-read choice
    ''' straight into mainF.connectTI so the change takes effect without a restart.
    ''' </summary>
    Private Sub ReadIniAddText()
        SconnectName = connectFileT.Text
        BconnectAuto = auto_readCH.Checked
        If BconnectAuto Then
            mainF.connectTI.Enabled = True
        Else
            mainF.connectTI.Enabled = False
        End If
        BconnectDelete = fileKillCH.Checked

        ' If no button in a group is checked, which happens after a failed analysis clears them,
        ' the stored code keeps its previous value.
        If connectKcsvRB.Checked Then
            SHconnectDivide = 1
        ElseIf connectKtabRB.Checked Then
            SHconnectDivide = 2
        End If
        If connectDreseRB.Checked Then
            SHconnectCode = 1
        ElseIf connectDyjRB.Checked Then
            SHconnectCode = 3
        End If

        SconnectSign = connYomiSikiT.Text
        ' Val turns empty or non-numeric position text into 0, so cleared position boxes are saved
        ' as 0.
        SHconnectCodeIti = Val(connYomiDrugT.Text)
        SHconnectSuuIti = Val(connYomiSuuT.Text)
        SHconnectRyou1Iti = Val(connYomiRyou1T.Text)
        SHconnectRyou2Iti = Val(connYomiRyou2T.Text)
        SHconnectRyou3Iti = Val(connYomiRyou3T.Text)
        SHconnectRyou4Iti = Val(connYomiRyou4T.Text)
        SHconnectRyou5Iti = Val(connYomiRyou5T.Text)
        BconnectOut = fileOutCH.Checked
        SconnectOutFolder = fileOutT.Text
        Bhanbai = hanbaiCH.Checked
        ShanbaiName = hanbaiT.Text

        BalwaysOpen = st_openCH.Checked
        SstockDB_De = st_addressT.Text
        StyouFolder = tyouDataT.Text

        BconnectNsips = nsipsCB.Checked
        SnsipsFolder = nsipsFolderT.Text
        If updateNoRB.Checked Then
            InsipsUpdate = 1
        ElseIf updateAddRB.Checked Then
            InsipsUpdate = 2
        ElseIf updateSubtractRB.Checked Then
            InsipsUpdate = 3
        ElseIf updateUpdateRB.Checked Then
            InsipsUpdate = 4
        End If
        If reNoRB.Checked Then
            InsipsRe = 1
        ElseIf reAddRB.Checked Then
            InsipsRe = 2
        ElseIf reSubtractRB.Checked Then
            InsipsRe = 3
        End If
        If LumpNoRB.Checked Then
            InsipsLump = 1
        ElseIf LumpAddRB.Checked Then
            InsipsLump = 2
        ElseIf LumpSubtractRB.Checked Then
            InsipsLump = 3
        End If

    End Sub

    Private Sub connectFileT_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles connectFileT.DoubleClick
        ' Only fills the box; SconnectName and the analysis button are updated when the box loses
        ' focus.
        Dim w As New OpenFileDialog
        w.InitialDirectory = "c:\"
        w.Filter = "すべてのファイル (*.*)|*.*"
        If w.ShowDialog() = DialogResult.OK Then
            connectFileT.Text = w.FileName
        End If
    End Sub

    Private Sub connectFileT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles connectFileT.LostFocus
        ' The trimmed name is stored at once, so the analysis button, which reads SconnectName,
        ' works with the new file even before the form closes.
        SconnectName = Trim(connectFileT.Text)
        If System.IO.File.Exists(GetOneFileName(SconnectName)) Then
            analysisB.Enabled = True
        Else
            analysisB.Enabled = False
        End If
    End Sub

    Private Sub shareB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles shareB.Click
        Dim wS, wS2 As String
        Dim wI As Integer = 0
        wS2 = ""
        wS = ""
        ' InputBox returns an empty string when cancelled, so cancelling and an empty entry both
        ' fall through without changing anything.
        wS = Trim(InputBox("レセコンとの連動部分は有料となっております。" & vbCrLf & vbCrLf & _
            "はじめに、「接続設定」ウインドウの「レセコンとの連動」部分を、マニュアルに従い設定してください。" & vbCrLf & _
            "デフォルトでは、「Nsips使用」となっておりますので、共有フォルダを設定してください。" & vbCrLf & _
            "マニュアル設定では、デフォルトで「連動型写真付薬剤情報印刷システム」の処方データフォーマットとなっております。" & vbCrLf & vbCrLf & _
            "レセコンと連動した場合、「IxteNo」に在庫が登録されている医薬品と使用数量のメッセージが表示されますので、正常に連動されているかどうかを確認することが出来ます。" & vbCrLf & vbCrLf & _
            "レセコンの処方内容をデータベースに反映させる部分は、有料(20,000円＋税)となっております。" & vbCrLf & _
            "お支払いただいた場合は、パスワード(半角大文字)を送付しますので、このウインドウにパスワードを入力してください。パスワードを入力すると、レセコンの処方データを、「IxteNo」の調剤出庫として処理します。" & vbCrLf & _
            "パスワードを入力しなくても、連動部分以外は正常に使用できますので、連動が必要でない場合は、そのままご使用下さい。", "パスワードの入力"))

        If Len(wS) > 0 Then
            ' Bpayment is cleared first and set again only when the entry matches, so any
            ' non-empty wrong entry leaves the link locked for the rest of this session.
            Bpayment = False

            'パスワードを保存
            If System.IO.File.Exists(SinfoDir & "\Pass.dat") Then
                ' The old file is deleted first because the write below appends, so Pass.dat then
                ' holds only the latest entry, whether or not it matched.
                Kill(SinfoDir & "\Pass.dat")
            End If
            My.Computer.FileSystem.WriteAllText(SinfoDir & "\Pass.dat", wS, True, System.Text.Encoding.GetEncoding("shift_jis"))
            If System.IO.File.Exists(SinfoDir & "\Serial.dat") Then
                wS2 = My.Computer.FileSystem.ReadAllText(SinfoDir & "\Serial.dat", System.Text.Encoding.GetEncoding("shift_jis"))
                wS2 = ShareFile(wS2, "", 4)
            End If
            ' The expected password comes from MAKE_8_PASS applied to the processed serial text;
            ' when Serial.dat is missing, that input is an empty string.
            If wS = MAKE_8_PASS(wS2) Then Bpayment = True : MsgBox("レセコンとの連動規制が解除されました。。" & vbCrLf & "プログラムを一度終了して、再度立ち上げて下さい。")
        End If
    End Sub


    ''' <summary>
    ''' Samples the link file and fills the delimiter, record sign, drug code, quantity and first
    ''' amount settings from simple statistics on each column. Later steps run only if the earlier
    ''' ones succeeded, so a failure leaves the remaining boxes empty.
    ''' </summary>
    Private Sub analysisB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles analysisB.Click


        Dim wI, wKai As Integer
        Dim wYomi(,) As Integer = New Integer(1, 0) {{0}, {0}}
        Dim JJ As Integer
        Dim wCount As Integer = 0
        Dim wSenCount As Integer = 0
        Dim wSentaku() As Integer = {1000}
        Dim ii1, ii3, ii4 As Integer
        Dim wS(,) As String
        Dim wRese() As String = {""}
        Dim OneLine As String = ""
        Dim wKugiri As String = ""
        Dim wReseName As String = ""
        Dim wResePoint, wResePointKai, wResePointRa As Integer
        Dim wReseOK As Integer = 0
        Dim retB As Boolean
        Dim wHOT8con As OleDb.OleDbConnection = Nothing, wReseCon As OleDb.OleDbConnection = Nothing
        Dim wSuuryou As Boolean = True
        Dim wRetSu1, wRetSu2 As Long
        Dim wProCount As Integer = 0
        Dim wMcount As Integer = 0
        Try
            Cursor.Current = Cursors.WaitCursor

            ' All guessed settings are cleared first so that any box still empty afterwards shows
            ' which step could not decide.
            connectKcsvRB.Checked = False
            connectKtabRB.Checked = False
            connectDreseRB.Checked = False
            connectDyjRB.Checked = False
            connYomiSikiT.Text = ""
            connYomiDrugT.Text = ""
            connYomiSuuT.Text = ""
            connYomiRyou1T.Text = ""
            connYomiRyou2T.Text = ""
            connYomiRyou3T.Text = ""
            connYomiRyou4T.Text = ""
            connYomiRyou5T.Text = ""

            '最初にレコードの数を数える
            wI = FreeFile()
            FileOpen(wI, GetOneFileName(SconnectName), OpenMode.Input) '読込動作で開く
            ' First pass: counts lines and finds the largest field count. A line containing a
            ' comma selects comma, otherwise a line with a tab selects tab, and lines with neither
            ' keep the earlier choice, so the last line holding a delimiter decides.
            Do Until EOF(wI) '全体行ループ
                OneLine = LineInput(wI) 'シーケンシャルファイルより一行読み込み
                If InStr(OneLine, ",") > 0 Then
                    wKugiri = ","
                ElseIf InStr(OneLine, vbTab) > 0 Then
                    wKugiri = vbTab
                End If
                If wReseOK < StrPartCount(OneLine, wKugiri) Then wReseOK = StrPartCount(OneLine, wKugiri)
                wKai += 1

            Loop
            FileClose(wI)
            ' No line held a comma or a tab, which also covers an empty file, so there is nothing
            ' to split.
            If Len(wKugiri) < 1 Then
                MsgBox("区切り文字(カンマ又はタブ)が見つかりません。")
                Exit Sub
            End If
            ' Only the first 200 lines are read in the second pass, which keeps database lookups
            ' and the progress loop bounded.
            If wKai > 200 Then wKai = 200 ' 制限的に

            ' wS is indexed as (column, row); wYomi keeps eleven counters for each column, and
            ' wRese holds, for each row, the first field of that row whenever one of its cells
            ' matched a drug code.
            ReDim wS(wReseOK, wKai - 1)
            ReDim wYomi(wReseOK, 10)
            ReDim wRese(wKai - 1)

            wI = FreeFile()
            FileOpen(wI, GetOneFileName(SconnectName), OpenMode.Input) '読込動作で開く
            Do Until EOF(wI) '全体行ループ
                OneLine = LineInput(wI) 'シーケンシャルファイルより一行読み込み
                ' The first field is cut with SeekStrLeft and each later field with SeekStrRight,
                ' using the delimiter found in the first pass.
                For II1 = 0 To wReseOK '１行ループ
                    If II1 = 0 Then
                        wS(II1, wCount) = SeekStrLeft(OneLine, wKugiri, 1)
                    Else
                        wS(II1, wCount) = SeekStrRight(OneLine, wKugiri, II1)
                    End If
                Next
                wCount += 1
                ' Stops at the capped row count so the arrays sized above are never overrun.
                If wCount > wKai - 1 Then Exit Do

            Loop
            FileClose(wI)

            If FormLoad("progressF") = False Then progressF.Show()
            ' The indicator starts fully to the left of its base panel and slides right as cells
            ' are processed.
            progressF.indicateP.Left = 0 - progressF.baseP.Width
            progressF.memoL.Text = "しばらくお待ちください。"

            wReseCon = New OleDb.OleDbConnection '新しい接続文字列                
            ' The connection objects created on the previous lines are replaced by the opened
            ' ones; both are released after the loop or in the Catch block.
            wReseCon = OpenNewReseCON()
            wHOT8con = New OleDb.OleDbConnection '新しい接続文字列                
            wHOT8con = OpenNewMedisCON()

            ' Total cells to scan, used as the denominator for the progress bar.
            wMcount = (UBound(wS, 1) + 1) * (UBound(wS, 2) + 1)

            For II3 = 0 To UBound(wS, 1) '連動先のすべてのデータ型
                For JJ3 = 0 To UBound(wS, 2) '連動ファイル読み込み側のすべての内容

                    ' Counter 0 counts nine-digit numeric cells found by ReseDataInOut; wResePoint
                    ' is the total over all columns, so a column whose counter equals it holds
                    ' every match.
                    If Len(wS(II3, JJ3)) = 9 And IsNumeric(wS(II3, JJ3)) AndAlso ReseDataInOut(wReseCon, wS(II3, JJ3), False, False) > 0 Then
                        wYomi(II3, 0) += 1
                        wRese(JJ3) = wS(0, JJ3)
                        wResePoint += 1
                    End If

                    ' Counter 1 counts twelve-character cells whose first seven characters are
                    ' numeric and that HotDataInOut finds, and wResePointKai totals them the same
                    ' way.
                    If Len(wS(II3, JJ3)) = 12 And IsNumeric(Microsoft.VisualBasic.Left(wS(II3, JJ3), 7)) AndAlso HotDataInOut(wHOT8con, wS(II3, JJ3), 4, False) > 0 Then
                        wYomi(II3, 1) += 1
                        wRese(JJ3) = wS(0, JJ3)
                        wResePointKai += 1
                    End If


                    ' Counters 2 to 8 bucket the numeric value of the first five characters:
                    ' exactly 1, 2 or 3, then 4–13, 14–30, 31–100 and 101–1000. Val reads only
                    ' leading digits, so "2錠" counts as 2.
                    If Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) = 1 Then
                        wYomi(II3, 2) += 1
                    End If
                    If Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) = 2 Then
                        wYomi(II3, 3) += 1
                    End If
                    If Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) = 3 Then
                        wYomi(II3, 4) += 1
                    End If
                    If Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) >= 4 And Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) <= 13 Then
                        wYomi(II3, 5) += 1
                    End If
                    If Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) >= 14 And Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) <= 30 Then
                        wYomi(II3, 6) += 1
                    End If
                    If Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) >= 31 And Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) <= 100 Then
                        wYomi(II3, 7) += 1
                    End If
                    If Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) >= 101 And Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) <= 1000 Then
                        wYomi(II3, 8) += 1
                    End If
                    ' Counter 9 counts values from 1 to 1499 that are multiples of 7, which the
                    ' quantity step below relies on; for example 14 and 28 count, 15 does not.
                    If Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) > 0 And Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) < 1500 Then
                        If Val(Microsoft.VisualBasic.Left(wS(II3, JJ3), 5)) Mod 7 = 0 Then
                            wYomi(II3, 9) += 1
                        End If
                    End If
                    ' Counter 10 marks columns that contain the tablet unit character; the amount
                    ' step prefers such columns.
                    If InStr(wS(II3, JJ3), "錠") > 0 Then
                        wYomi(II3, 10) += 1
                    End If

                    wProCount += 1
                    ' Example: with a base width of 300 and 600 cells, after 300 cells Left is
                    ' -300 + 300 * 300 / 600 = -150, so the bar is half shown. DoEvents lets the
                    ' progress form repaint during the scan.
                    progressF.indicateP.Left = 0 - progressF.baseP.Width + (progressF.baseP.Width * wProCount) / wMcount
                    System.Windows.Forms.Application.DoEvents()

                Next
            Next

            CloseNewReseCON(wReseCon)
            CloseNewMedisCON(wHOT8con)
            If FormLoad("progressF") Then
                progressF.Close()
            End If

            If wKugiri = "," Then
                connectKcsvRB.Checked = True
            ElseIf wKugiri = vbTab Then
                connectKtabRB.Checked = True
            End If

            ' The record sign is accepted only if every row with a drug match has the same first
            ' field, one to three characters long. Any disagreement clears it, and rows without a
            ' match are skipped.
            For JJ = 0 To UBound(wS, 2)
                If Len(wRese(JJ)) > 0 And Len(wRese(JJ)) < 4 Then
                    If Len(wReseName) = 0 Then
                        wReseName = wRese(JJ)
                    ElseIf wReseName <> wRese(JJ) Then
                        wReseName = ""
                        Exit For
                    End If
                End If
            Next
            If Len(wReseName) > 0 Then connYomiSikiT.Text = wReseName

            ' The first pass compares counter 0 of each column with both totals, the second pass
            ' compares counter 1, and the first column that holds every match decides the code
            ' type.
            For ii4 = 0 To 1
                retB = False
                For ii3 = 0 To UBound(wYomi, 1)
                    If wResePoint > 0 AndAlso wYomi(ii3, ii4) = wResePoint Then '請求コード
                        wResePointRa = wResePoint
                        connectDreseRB.Checked = True
                        If Len(wReseName) > 0 Then
                            ' With a record sign found, the zero-based column index is written as
                            ' it is; without one, one is added. For example, column 2 gives "2"
                            ' with a sign and "3" without. Every position box below follows the
                            ' same rule.
                            connYomiDrugT.Text = ii3
                        Else
                            connYomiDrugT.Text = ii3 + 1
                        End If
                        retB = True
                        Exit For
                    End If
                    If wResePointKai > 0 AndAlso wYomi(ii3, ii4) = wResePointKai Then 'YJコード
                        wResePointRa = wResePointKai
                        connectDyjRB.Checked = True
                        If Len(wReseName) > 0 Then
                            connYomiDrugT.Text = ii3
                        Else
                            connYomiDrugT.Text = ii3 + 1
                        End If
                        retB = True
                        Exit For
                    End If
                Next
                If retB Then Exit For
            Next

            ' No column held all matched codes, so the later steps, which divide by wResePointRa,
            ' are skipped.
            If Len(connYomiDrugT.Text) < 1 Then
                MsgBox("医薬品コード(請求コード又はYJコード)が見つかりません。")
                Exit Sub
            End If

            For ii3 = 0 To UBound(wYomi, 1)
                ' A column is a quantity candidate when its multiple-of-7 count exceeds half the
                ' matched code count and it has a value from 4 to 1000. Example: 10 matches and 6
                ' multiples of 7 give 60%. A candidate with values above 100 turns off the amount
                ' step.
                If wYomi(ii3, 9) / wResePointRa * 100 > 50 Then
                    If wYomi(ii3, 5) > 0 Or wYomi(ii3, 6) > 0 Or wYomi(ii3, 7) > 0 Or wYomi(ii3, 8) > 0 Then
                        ReDim Preserve wSentaku(wSenCount)
                        wSentaku(wSenCount) = ii3
                        wSenCount += 1
                        If wYomi(ii3, 8) > 0 Then wSuuryou = False
                    End If

                End If
            Next

            ' With exactly one candidate it becomes the quantity column; with more than two, or
            ' none, analysis stops.
            If wSenCount = 1 Then
                If Len(wReseName) > 0 Then
                    connYomiSuuT.Text = wSentaku(0)
                Else
                    connYomiSuuT.Text = wSentaku(0) + 1
                End If

            ElseIf wSenCount = 2 Then
                wRetSu1 = 0 : wRetSu2 = 0
                ' With two candidates, the column whose values sum higher wins. On a tie the
                ' second wins, and only a win by the first turns off the amount step.
                For I5 = 0 To UBound(wS, 2)
                    wRetSu1 += CLng(Val(wS(wSentaku(0), I5)))
                    wRetSu2 += CLng(Val(wS(wSentaku(1), I5)))
                Next

                If wRetSu1 > wRetSu2 Then
                    If Len(wReseName) > 0 Then
                        connYomiSuuT.Text = wSentaku(0)
                    Else
                        connYomiSuuT.Text = wSentaku(0) + 1
                    End If
                    wSuuryou = False
                Else
                    If Len(wReseName) > 0 Then
                        connYomiSuuT.Text = wSentaku(1)
                    Else
                        connYomiSuuT.Text = wSentaku(1) + 1
                    End If

                End If
            Else
                MsgBox("数量が判断できませんでした。手修正が必要になります。")
                Exit Sub
            End If
            ' Amount column: among columns containing the tablet character, one where 1s make up
            ' under 60% and 1–3 together over 70% of the matched count. Example: 10 matches with 4
            ' ones, 3 twos and 1 three give 40% and 80%, so it qualifies. When several qualify,
            ' the last column wins.
            If wSuuryou Then
                For ii3 = 0 To UBound(wYomi, 1)
                    If wYomi(ii3, 10) > 0 Then
                        If wYomi(ii3, 2) / wResePointRa * 100 < 60 Then
                            If (wYomi(ii3, 2) + wYomi(ii3, 3) + wYomi(ii3, 4)) / wResePointRa * 100 > 70 Then
                                If Len(wReseName) > 0 Then
                                    connYomiRyou1T.Text = ii3
                                Else
                                    connYomiRyou1T.Text = ii3 + 1
                                End If
                            End If
                        End If
                    End If
                Next
                ' Fallback when no tablet column qualified: the tablet test is dropped, but values
                ' of 14 or more must stay under 10% of the matched count. Only the first amount
                ' box is ever filled.
                If Len(connYomiRyou1T.Text) < 1 Then
                    For ii3 = 0 To UBound(wYomi, 1)
                        If (wYomi(ii3, 6) + wYomi(ii3, 7) + wYomi(ii3, 8)) / wResePointRa * 100 < 10 Then
                            If wYomi(ii3, 2) / wResePointRa * 100 < 60 Then
                                If (wYomi(ii3, 2) + wYomi(ii3, 3) + wYomi(ii3, 4)) / wResePointRa * 100 > 70 Then
                                    If Len(wReseName) > 0 Then
                                        connYomiRyou1T.Text = ii3
                                    Else
                                        connYomiRyou1T.Text = ii3 + 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            ' On any failure both connections and the progress form are closed. The guessed boxes
            ' keep whatever was filled before the error.
            If wReseCon IsNot Nothing Then wReseCon.Close()
            If wHOT8con IsNot Nothing Then wHOT8con.Close()
            If FormLoad("progressF") Then
                progressF.Close()
            End If
            MessageBox.Show(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub


    Private Sub fileOutT_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileOutT.DoubleClick
        Dim dlg As New FolderBrowserDialog
        If dlg.ShowDialog() = DialogResult.OK Then
            fileOutT.Text = dlg.SelectedPath
        End If
    End Sub

    Private Sub fileOutT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileOutT.LostFocus
        ' A trailing backslash is rejected and the box cleared. Example: "C:\out\" is refused and
        ' "C:\out" is stored. Closing copies the box text back in any case.
        If Microsoft.VisualBasic.Right(Trim(fileOutT.Text), 1) = "\" Then
            MsgBox("フォルダ名の右端の「\」は必要ありません。")
            fileOutT.Text = ""
        Else
            SconnectOutFolder = Trim(fileOutT.Text)
        End If
    End Sub


    Private Sub hanbaiT_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles hanbaiT.DoubleClick
        Dim ofd As New OpenFileDialog()
        With ofd
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = "mdb"
            .InitialDirectory = "c:\"
            .DereferenceLinks = True
            .Filter = "データベースファイル (*.mdb)|*.mdb|すべてのファイル|*.*"
            .Multiselect = False
            .RestoreDirectory = True
            .ShowHelp = False
            .ShowReadOnly = False
            .ReadOnlyChecked = False
            .Title = "販売支援データベースファイルを開く"
            .ValidateNames = True
            If .ShowDialog() = DialogResult.OK Then
                Try
                    hanbaiT.Text = .FileName
                Catch ex As Exception
                    Throw ex
                End Try
            ElseIf Len(hanbaiT.Text) > 0 Then
                If MsgBox("ボックスの内容を空白にしますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    hanbaiT.Text = ""
                End If
            End If
        End With
    End Sub


    Private Sub hanbaiT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles hanbaiT.LostFocus
        Dim fileNameTemp As String
        fileNameTemp = New String(System.IO.Path.GetInvalidFileNameChars)
        fileNameTemp = System.Text.RegularExpressions.Regex.Escape(fileNameTemp)
        Dim pathSeparator As String
        ' The pattern below accepts a drive letter or a leading separator, followed by one or more
        ' separator-led segments free of characters invalid in file names. Example:
        ' "c:\data\x.mdb" matches, while "x.mdb" does not and is ignored without a message.
        pathSeparator = System.Text.RegularExpressions.Regex.Escape(System.IO.Path.DirectorySeparatorChar.ToString)

        '正しいパスかどうか調べる
        If System.Text.RegularExpressions.Regex.IsMatch(hanbaiT.Text, _
            String.Format("^(?:[a-z]:|{1})(?:{1}[^{0}]+)+$", fileNameTemp, pathSeparator), _
            System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then

            ' A well-formed but missing path only shows a message. The box keeps the text, and
            ' ReadIniAddText still copies it into ShanbaiName when the form closes.
            If My.Computer.FileSystem.FileExists(Trim(hanbaiT.Text)) = False Then 'ファイル存在チェック
                MsgBox("データベースファイルが見つかりません。")
            Else
                ShanbaiName = Trim(hanbaiT.Text)
            End If
        End If
    End Sub

    Private Sub st_addressT_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles st_addressT.DoubleClick
        Dim ofd As New OpenFileDialog()
        With ofd
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = "mdb"
            .InitialDirectory = "c:\"
            .DereferenceLinks = True
            .Filter = "データベースファイル (*.mdb)|*.mdb|すべてのファイル|*.*"
            .Multiselect = False
            .RestoreDirectory = True
            .ShowHelp = False
            .ShowReadOnly = False
            .ReadOnlyChecked = False
            .Title = "在庫データベースファイルを開く"
            .ValidateNames = True
            ' OK takes the chosen file; cancelling over a filled box offers to clear it. Clearing
            ' changes only the box, and the shared value follows on close.
            If .ShowDialog() = DialogResult.OK Then
                Try
                    st_addressT.Text = .FileName
                Catch ex As Exception
                    Throw ex
                End Try
            ElseIf Len(st_addressT.Text) > 0 Then
                If MsgBox("ボックスの内容を空白にしますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    st_addressT.Text = ""
                End If
            End If
        End With
    End Sub


    Private Sub tyouDataT_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tyouDataT.DoubleClick
        Dim tyouFolderD As New FolderBrowserDialog
        With tyouFolderD
            .Description = "「調剤支援」TaDataフォルダを指定してください。"
            .RootFolder = System.Environment.SpecialFolder.MyComputer
            .SelectedPath = "C:\norvinex"
            .ShowNewFolderButton = False
            ' The chosen folder goes into StyouFolder at once, but clearing the box only takes
            ' effect when the form closes.
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                StyouFolder = .SelectedPath
                tyouDataT.Text = StyouFolder
            ElseIf Len(tyouDataT.Text) > 0 Then
                If MsgBox("ボックスの内容を空白にしますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    tyouDataT.Text = ""
                End If
            End If
        End With
    End Sub

    Private Sub nsipsFolderT_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles nsipsFolderT.DoubleClick
        Dim nsipsFolderD As New FolderBrowserDialog
        '新しいNsipsフォルダの取得
        With nsipsFolderD
            '上部に表示する説明テキストを指定するには、Descriptionプロパティを設定します
            .Description = "Nsips読み込みフォルダ(SIPS*)を指定してください。"
            'ルートフォルダを指定する
            .RootFolder = System.Environment.SpecialFolder.MyComputer
            'ユーザーが新しいフォルダーを作成できるようにする
            'デフォルトでTrue
            .ShowNewFolderButton = False
            'フォルダの選択
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' As with the other folder box, a selection updates SnsipsFolder immediately,
                ' while clearing waits for ReadIniAddText on close.
                SnsipsFolder = .SelectedPath
                nsipsFolderT.Text = SnsipsFolder
            ElseIf Len(nsipsFolderT.Text) > 0 Then
                If MsgBox("ボックスの内容を空白にしますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    nsipsFolderT.Text = ""
                End If
            End If
        End With
    End Sub


End Class
