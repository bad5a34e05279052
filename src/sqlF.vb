''' <summary>
''' Edits a list of saved query records held in Ssql, each a pipe-delimited string of state, title,
''' two SQL texts, a title text and a file name. SqlReadInOut fills the array when the form loads
''' and SqlWriteInOut receives it on close, so add, update and delete change only the array until
''' then. Work follows a fixed order: stockB, enterB or outB sets Istate and fills the title combo
''' and field list; add, update or delete sets Imode and arms I_ot_continue; OK runs the matching
''' aa_*Ok function and returns to idle. Choosing a title copies the matching record into the S_
''' fields, which update and delete rely on.
''' </summary>
Public Class sqlF

#Region "変数"
    ''' <summary>
    ''' Imode is 0 update, 1 add, 2 delete or 3 idle, as set by aa_ENABLED_Command. Istate is 1, 2
    ''' or 3 after a state button, or 0 after reset. ItextBox records which of sql1T, sql2T or
    ''' fgTitleT was entered last, so the field list knows where to insert.
    ''' </summary>
    Dim Imode, Istate, ItextBox As Short
    ''' <summary>
    ''' Every saved query in the form "|state|title|sql1|sql2|fgTitle|file|". It can be Nothing when
    ''' nothing was read, and it is emptied after the last delete.
    ''' </summary>
    Dim Ssql() As String
    ''' <summary>
    ''' Index in Ssql of the record last matched by aa_SqlData. Update overwrites this slot and
    ''' delete removes it.
    ''' </summary>
    Dim SHarrayNo As Short
#Region "クエリーの内容"
    ''' <summary>
    ''' Copy of the selected record's fields. An empty S_title means no query is chosen, which
    ''' blocks update and delete.
    ''' </summary>
    Dim S_title, S_sql1, S_sql2, S_fg, S_file As String
#End Region
    ''' <summary>
    ''' Set to 1 by add, update or delete and cleared after OK completes. OK does nothing while it
    ''' is 0.
    ''' </summary>
    Dim I_ot_continue As Short
#End Region

#Region "初期設定"
    Private Sub aa_Load_sqlF()
        ' Any runtime error below jumps to the handler, where the user picks abort, retry or
        ' ignore.
        On Error GoTo Err_sqlF_Load

        Dim S_msg As String
        Frm_Center(Me)
        Me.Text = "IxteNo8_2 クエリー編集"

        ' Starts in the initial layout: only the state buttons, cancel and close are usable.
        Call aa_ENABLED_Command(4)
        Call aa_BoxClear(1)

        ' If the saved queries cannot be read, the combo and field list stay empty.
        If SqlReadInOut(Ssql) = False Then Exit Sub

        ' Istate is still 0 here, so only records whose state field is 0 would be listed.
        Call aa_ComboTitleSet()

        ' With Istate 0, the field list receives only its two fixed entries.
        Call aa_ComboFildeSet()

        Exit Sub

Err_sqlF_Load:
        If Err.Number = 380 Or _
           Err.Number = 438 Or _
           Err.Number = 393 Then
            On Error Resume Next
        End If

        S_msg = Err.Number & " - " & ErrorToString(Err.Number)

        Select Case MsgBox(S_msg, _
               MsgBoxStyle.Exclamation + _
               MsgBoxStyle.AbortRetryIgnore, _
               MsgBoxStyle.OkOnly)

            Case MsgBoxResult.Abort : Exit Sub
            ' Retry re-runs the failing statement and Ignore continues after it. Abort leaves the
            ' form partly initialised.
            Case MsgBoxResult.Retry : Resume
            Case MsgBoxResult.Ignore : Resume Next
        End Select

    End Sub

#End Region

#Region "追加OK関数"
    ''' <summary>
    ''' Appends a new record built from the five boxes. It returns False, leaving Ssql untouched,
    ''' when a pipe is found or a required box is empty.
    ''' </summary>
    Private Function aa_AddOk() As Boolean
        aa_AddOk = False

        Dim I_len As Short
        Dim ST_buff(4) As String

        ST_buff(0) = Trim(titleCO.Text)
        ST_buff(1) = Trim(sql1T.Text)
        ST_buff(2) = Trim(sql2T.Text)
        ST_buff(3) = Trim(fgTitleT.Text)
        ST_buff(4) = Trim(fileNameT.Text)

        ' The pipe is the record separator, so a pipe in any box would shift every later field
        ' when the record is read back.
        If InStr(Join(ST_buff), "|") > 0 Then
            MsgBox("データの一部に「|」が使用されています。")
            Exit Function
        End If
        ' Title, sql1 and fgTitle are required; sql2 and the file name may be empty.
        If Len(Trim(titleCO.Text)) > 0 And _
           Len(Trim(sql1T.Text)) > 0 And _
           Len(Trim(fgTitleT.Text)) > 0 Then

            If IsNothing(Ssql) = True Then
                I_len = 0
            Else

                ' Grows the array by one, for example from UBound 2 (three records) to index 3.
                ' Titles are not checked for duplicates.
                I_len = UBound(Ssql) + 1
            End If

            ReDim Preserve Ssql(I_len)
            Ssql(I_len) = "|" & Istate & "|" & Trim(titleCO.Text) & "|" & Trim(sql1T.Text) & "|" _
                & Trim(sql2T.Text) & "|" & Trim(fgTitleT.Text) & "|" & Trim(fileNameT.Text) & "|"

        Else
            MsgBox("入力不足箇所があります。")
            Exit Function
        End If
        aa_AddOk = True

    End Function

#End Region

#Region "タイトルコンボボックス設定"
    ''' <summary>
    ''' Rebuilds the title dropdown from the records whose state field equals the current Istate.
    ''' </summary>
    Private Sub aa_ComboTitleSet()

        titleCO.Items.Clear()

        Try
            If IsNothing(Ssql) = True Then Exit Sub

            For I_cnt As Integer = 0 To UBound(Ssql)
                ' The state field is the first field and the title the second, matching the layout
                ' built in aa_AddOk.
                If Istate = Val(SeekStrRight(Ssql(I_cnt), "|", 1)) Then
                    titleCO.Items.Add(SeekStrRight(Ssql(I_cnt), "|", 2))
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try

    End Sub

#End Region

#Region "フィールド値設定"
    ''' <summary>
    ''' Fills the insertable field list, starting with "Exchange" and ",". It then adds every
    ''' non-empty name from SdbArray(group, 1, n), for the groups chosen by Istate.
    ''' </summary>
    Private Sub aa_ComboFildeSet()

        fildeLI.Items.Clear()

        fildeLI.Items.Add("Exchange")
        fildeLI.Items.Add(",")

        Select Case Istate
            ' State 1 uses groups 0–4 and 7, state 2 uses groups 0–4, and state 3 uses groups 0–2,
            ' 5 and 6. Any other state leaves only the two fixed entries.
            Case 1
                For I_cnt As Integer = 0 To UBound(SdbArray)
                    If I_cnt = 0 Or I_cnt = 1 Or I_cnt = 2 Or _
                        I_cnt = 3 Or I_cnt = 4 Or I_cnt = 7 Then

                        For I_cnt2 As Integer = 0 To UBound(SdbArray, 3)
                            If Len(SdbArray(I_cnt, 1, I_cnt2)) > 0 Then
                                fildeLI.Items.Add(StrCheck(SdbArray(I_cnt, 1, I_cnt2)))
                            End If
                        Next
                    End If

                Next

            Case 2
                For I_cnt As Integer = 0 To UBound(SdbArray)
                    If I_cnt = 0 Or I_cnt = 1 Or I_cnt = 2 Or _
                        I_cnt = 3 Or I_cnt = 4 Then

                        For I_cnt2 As Integer = 0 To UBound(SdbArray, 3)
                            If Len(SdbArray(I_cnt, 1, I_cnt2)) > 0 Then
                                fildeLI.Items.Add(StrCheck(SdbArray(I_cnt, 1, I_cnt2)))
                            End If
                        Next
                    End If
                Next

            Case 3
                For I_cnt As Integer = 0 To UBound(SdbArray)
                    If I_cnt = 0 Or I_cnt = 1 Or I_cnt = 2 Or _
                        I_cnt = 5 Or I_cnt = 6 Then

                        For I_cnt2 As Integer = 0 To UBound(SdbArray, 3)
                            If Len(SdbArray(I_cnt, 1, I_cnt2)) > 0 Then
                                fildeLI.Items.Add(StrCheck(SdbArray(I_cnt, 1, I_cnt2)))
                            End If
                        Next
                    End If
                Next
        End Select

    End Sub
#End Region

#Region "削除OK関数"
    ''' <summary>
    ''' Removes the record at SHarrayNo by shifting later records down one slot, then shrinking the
    ''' array.
    ''' </summary>
    Private Function aa_DeleteOk() As Boolean
        aa_DeleteOk = False

        Dim I_cnt, I_upper As Short
        Dim ST_buff As String
        ' クエリを選んでいなければ削除しない
        If Len(S_title) < 1 Then Exit Function

        If Bmsgbox = True Then
            ST_buff = MsgBox("データを削除します。よろしいですか？", MsgBoxStyle.YesNo)
            If ST_buff = MsgBoxResult.No Then Exit Function
        End If

        ' Example: with 5 records (UBound 4) and SHarrayNo 1, I_upper is 3, records 2..4 move to
        ' 1..3, and the array is cut to indices 0..3. When the last index is deleted, no shift is
        ' needed.
        I_upper = UBound(Ssql) - 1
        If SHarrayNo < UBound(Ssql) Then
            For I_cnt = SHarrayNo To I_upper
                Ssql(I_cnt) = Ssql(I_cnt + 1)
            Next
        End If

        ' 最後の一件を消したときは空の配列にして、終了時に空の sql.dat が書かれるようにする
        If UBound(Ssql) > 0 Then
            ReDim Preserve Ssql(I_upper)
        Else
            On Error Resume Next
            ReDim Ssql(-1)
            On Error GoTo 0
        End If

        Call aa_BoxClear(1)
        ' 続けて削除しても次のクエリを消さないように、選んだクエリを忘れる
        Call aa_ClearData()

        aa_DeleteOk = True
    End Function
#End Region

#Region "コントロールの操作可能不能"
    ''' <summary>
    ''' Switches all six editing controls on or off together.
    ''' </summary>
    Private Sub aa_ENABLED_Control(ByVal Bflug As Boolean)
        titleCO.Enabled = Bflug
        sql1T.Enabled = Bflug
        sql2T.Enabled = Bflug
        fgTitleT.Enabled = Bflug
        fildeLI.Enabled = Bflug
        fileNameT.Enabled = Bflug
    End Sub
#End Region

#Region "イベントコマンド使用可能不能"
    ''' <summary>
    ''' Sets Imode and the form caption and enables the buttons for a layout. Codes 0–2 (update,
    ''' add, delete) allow only OK and cancel. Code 3 is idle after a state is chosen and allows
    ''' add, update, delete and close. Code 4 is the initial layout, and it also sets Imode to 3.
    ''' </summary>
    Private Sub aa_ENABLED_Command(ByVal Iflug As Short)
        Select Case Iflug
            Case 0
                Imode = 0
                Me.Text = "IxteNo8_2 クエリー編集 [ 更新 ]"

                stockB.Enabled = False
                enterB.Enabled = False
                outB.Enabled = False

                addB.Enabled = False
                updateB.Enabled = False
                deleteB.Enabled = False

                okB.Enabled = True
                cancelB.Enabled = True
                closeB.Enabled = False

            Case 1
                Imode = 1
                Me.Text = "IxteNo8_2 クエリー編集 [ 追加 ]"

                stockB.Enabled = False
                enterB.Enabled = False
                outB.Enabled = False

                addB.Enabled = False
                updateB.Enabled = False
                deleteB.Enabled = False

                okB.Enabled = True
                cancelB.Enabled = True
                closeB.Enabled = False

            Case 2
                Imode = 2
                Me.Text = "IxteNo8_2 クエリー編集 [ 削除 ]"

                stockB.Enabled = False
                enterB.Enabled = False
                outB.Enabled = False

                addB.Enabled = False
                updateB.Enabled = False
                deleteB.Enabled = False

                okB.Enabled = True
                cancelB.Enabled = True
                closeB.Enabled = False

            Case 3
                Imode = 3
                Me.Text = "IxteNo8_2 クエリー編集"

                stockB.Enabled = False
                enterB.Enabled = False
                outB.Enabled = False

                addB.Enabled = True
                updateB.Enabled = True
                deleteB.Enabled = True

                okB.Enabled = False
                cancelB.Enabled = True
                closeB.Enabled = True

            Case 4
                Imode = 3
                Me.Text = "IxteNo8_2 クエリー編集"

                stockB.Enabled = True
                enterB.Enabled = True
                outB.Enabled = True

                addB.Enabled = False
                updateB.Enabled = False
                deleteB.Enabled = False

                okB.Enabled = False
                cancelB.Enabled = True
                closeB.Enabled = True
        End Select
    End Sub
#End Region

#Region "全体初期化"
    ''' <summary>
    ''' Returns the form to its starting layout. Imode is set to 0 here but ends as 3 through
    ''' aa_ENABLED_Command(4).
    ''' </summary>
    Private Sub aa_AllReset()
        aa_BoxClear(1)
        aa_ClearData()

        I_ot_continue = 0
        Istate = 0
        Imode = 0

        ' Greys all three state buttons, so only the one a state handler later turns yellow stands
        ' out.
        stockB.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(224, 224, 224))
        enterB.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(224, 224, 224))
        outB.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(224, 224, 224))
        Call aa_ENABLED_Command(4)

        titleCO.Enabled = True

    End Sub
#End Region

#Region "クエリーの内容記憶域パラメーターの初期化"
    Private Sub aa_ClearData()
        S_title = ""
        S_sql1 = ""
        S_sql2 = ""
        S_fg = ""
        S_file = ""

    End Sub

#End Region

#Region "入力箇所初期化"
    ''' <summary>
    ''' Always empties the boxes and the title dropdown. A flag below 2 also empties the field list;
    ''' add passes 2 so the list stays ready for inserting names into the new query.
    ''' </summary>
    Private Sub aa_BoxClear(ByVal Iflug As Short)
        titleCO.Text = ""
        titleCO.Items.Clear()
        sql1T.Text = ""
        sql2T.Text = ""
        fgTitleT.Text = ""
        fileNameT.Text = ""


        If Iflug < 2 Then
            fildeLI.Items.Clear()
        End If
    End Sub

#End Region

#Region "保存データー呼び出し"
    ''' <summary>
    ''' Shows the stored S_ fields in the boxes.
    ''' </summary>
    Private Sub aa_SqlHyouzi()
        titleCO.Text = S_title
        sql1T.Text = S_sql1
        sql2T.Text = S_sql2
        fgTitleT.Text = S_fg
        fileNameT.Text = S_file
    End Sub

#End Region

#Region "保存データーの検索"
    Private Sub aa_SqlData(ByVal Sdata As String)

        ' No Exit For, so if the title occurs more than once in the chosen state, the last
        ' matching record sets SHarrayNo and the S_ values. Records of other states are skipped.
        For I_cnt As Short = 0 To UBound(Ssql)
            ' A title that matches nothing leaves SHarrayNo and the S_ fields as they were.
            If Sdata = SeekStrRight(Ssql(I_cnt), "|", 2) And Istate = Val(SeekStrRight(Ssql(I_cnt), "|", 1)) Then

                SHarrayNo = I_cnt

                S_title = SeekStrRight(Ssql(I_cnt), "|", 2)
                S_sql1 = SeekStrRight(Ssql(I_cnt), "|", 3)
                S_sql2 = SeekStrRight(Ssql(I_cnt), "|", 4)
                S_fg = SeekStrRight(Ssql(I_cnt), "|", 5)
                S_file = SeekStrRight(Ssql(I_cnt), "|", 6)

            End If
        Next

    End Sub

#End Region

#Region "変更OK関数"
    ''' <summary>
    ''' Rewrites the record at SHarrayNo from the boxes, keeping the current Istate. It returns
    ''' False when no query is chosen, a pipe is found, the user declines, title or sql1 is empty,
    ''' or nothing differs from the stored values.
    ''' </summary>
    Private Function aa_UpdateOk() As Boolean
        aa_UpdateOk = False
        Dim ST_buff As String
        ' クエリを選んでいなければ更新しない
        If Len(S_title) < 1 Then Exit Function

        Dim ST_select(4) As String
        ST_select(0) = Trim(titleCO.Text)
        ST_select(1) = Trim(sql1T.Text)
        ST_select(2) = Trim(sql2T.Text)
        ST_select(3) = Trim(fgTitleT.Text)
        ST_select(4) = Trim(fileNameT.Text)

        If InStr(Join(ST_select), "|") > 0 Then
            MsgBox("データの一部に「|」が使用されています。")
            Exit Function
        End If

        If Bmsgbox = True Then
            ST_buff = MsgBox("データを更新します。よろしいですか？", MsgBoxStyle.YesNo)
            If ST_buff = MsgBoxResult.No Then Exit Function
        End If


        If Len(titleCO.Text) > 0 And _
           Len(sql1T.Text) > 0 Then

            ' An unchanged record is not rewritten, so OK then reports a failed update.
            If Trim(titleCO.Text) <> S_title Or _
               Trim(sql1T.Text) <> S_sql1 Or _
               Trim(sql2T.Text) <> S_sql2 Or _
               Trim(fgTitleT.Text) <> S_fg Or _
               Trim(fileNameT.Text) <> S_file Then

                Ssql(SHarrayNo) = "|" & Istate & "|" & Trim(titleCO.Text) & "|" & _
                                   Trim(sql1T.Text) & "|" & Trim(sql2T.Text) & "|" & _
                                   Trim(fgTitleT.Text) & "|" & Trim(fileNameT.Text) & "|"

                aa_UpdateOk = True

            End If
        End If

    End Function
#End Region

#Region "追加ボタン押し"
    ''' <summary>
    ''' Arms add mode. The title combo stays enabled, so a new title can be typed.
    ''' </summary>
    Private Sub addB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addB.Click
        Call aa_ENABLED_Command(1)
        I_ot_continue = 1
        Call aa_BoxClear(2)
        titleCO.Focus()
    End Sub

#End Region

#Region "取消ボタン押し"
    Private Sub cancelB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelB.Click
        ' Cancel only resets the form; changes already applied to Ssql by OK stay in place.
        Call aa_AllReset()
    End Sub

#End Region

#Region "終了ボタン押し"
    Private Sub closeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeB.Click
        Me.Close()
    End Sub

#End Region

#Region "削除ボタン押し"
    ''' <summary>
    ''' The title combo is locked, so the query to delete must be chosen before this button is
    ''' pressed.
    ''' </summary>
    Private Sub deleteB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteB.Click
        Call aa_ENABLED_Command(2)
        I_ot_continue = 1
        titleCO.Enabled = False
    End Sub

#End Region

#Region "ＯＫボタン押し"
    Private Sub okB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okB.Click
        On Error GoTo Err_sqlF_okB_Click

        Dim S_msg As String
        Dim I_back As Integer

        ' Guards against OK running before add, update or delete has been armed.
        If I_ot_continue <> 1 Then Exit Sub

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Select Case Imode
            Case 0
                If aa_UpdateOk = False Then
                    MsgBox("更新に失敗しました。")
                End If
            Case 1

                ' A failed add exits while still armed and in add mode, so the user can correct
                ' the boxes and press OK again.
                If aa_AddOk() = False Then
                    MsgBox("追加に失敗しました。")
                    Exit Sub
                End If

            Case 2
                If aa_DeleteOk = False Then
                    MsgBox("削除に失敗しました。")
                End If
        End Select

        ' After any completed operation, the titles are reloaded for the same state and the form
        ' returns to idle.
        I_ot_continue = 0
        Call aa_ComboTitleSet()
        Call aa_ENABLED_Command(3)
        titleCO.Enabled = True
        Exit Sub

Err_sqlF_okB_Click:
        S_msg = Err.Number & " - " & ErrorToString(Err.Number)
        ' Error 13 (type mismatch) shows a fixed message and ends the handler without offering
        ' retry.
        If Err.Number = 13 Then
            S_msg = "年月日が認識できません。"
            MsgBox(S_msg)
            Exit Sub
        Else
            I_back = MsgBox(S_msg, _
                   MsgBoxStyle.Exclamation + _
                   MsgBoxStyle.AbortRetryIgnore, _
                   MsgBoxStyle.OkOnly)

            Select Case I_back

                Case MsgBoxResult.Abort : Exit Sub
                Case MsgBoxResult.Retry : Resume
                Case MsgBoxResult.Ignore : Resume Next

            End Select
        End If

    End Sub

#End Region

#Region "変更ボタン押し"
    ''' <summary>
    ''' Arms update mode. The title combo stays enabled so the query to change can be picked after
    ''' this.
    ''' </summary>
    Private Sub updateB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateB.Click
        I_ot_continue = 1
        Call aa_ENABLED_Command(0)
    End Sub

#End Region

#Region "タイトルコンボボックスをクリック"
    Private Sub aa_ClickTitleCO(ByRef objCO As System.Windows.Forms.ComboBox)
        ' Errors are ignored, for example when Ssql is Nothing, leaving the boxes showing whatever
        ' the S_ fields hold.
        On Error Resume Next
        aa_SqlData(objCO.SelectedItem)

        aa_SqlHyouzi()

        ' Warns only in update mode when the selection did not find a record.
        If I_ot_continue = 1 And Imode = 0 And Len(S_title) < 1 Then
            MsgBox("更新するクエリを選択してください。")
        End If

    End Sub

    Private Sub titleCO_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles titleCO.SelectionChangeCommitted
        aa_ClickTitleCO(titleCO)
    End Sub

#End Region

#Region "フォーカス移動"
    Private Sub titleCO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles titleCO.Enter
        Call SelCtlCo(titleCO)
    End Sub

    Private Sub titleCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles titleCO.KeyPress

        Dim I_Keycode As Integer = Asc(e.KeyChar)

        Select Case I_Keycode
            Case 13
                I_Keycode = 0
                ' Enter moves to sql1T only while adding; Tab moves whenever sql1T is enabled.
                If Imode = 1 And sql1T.Enabled = True Then
                    sql1T.Focus()
                End If
            Case Keys.Tab
                I_Keycode = 0
                If sql1T.Enabled = True Then
                    sql1T.Focus()
                End If
        End Select
    End Sub

#End Region

#Region "フォームロード"
    Private Sub sqlF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call aa_Load_sqlF()
    End Sub

#End Region

#Region "在庫ボタン押し"
    Private Sub stockB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stockB.Click
        Call aa_AllReset()
        ' Fills the field list before the titles, so both reflect the new state. CB_SHOWDROPDOWN
        ' then opens the title list for the user.
        Istate = 1
        Call aa_ComboFildeSet()
        Call aa_ComboTitleSet()

        stockB.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 255, 100))
        Call aa_ENABLED_Command(3)
        Call SendMessage(titleCO.Handle.ToInt32, CB_SHOWDROPDOWN, 1, 0)

    End Sub
#End Region

#Region "入庫ボタン押し"
    Private Sub enterB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enterB.Click
        Call aa_AllReset()
        ' Same sequence as stockB_Click, with state 2.
        Istate = 2
        Call aa_ComboFildeSet()
        Call aa_ComboTitleSet()

        enterB.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 255, 100))
        Call aa_ENABLED_Command(3)
        Call SendMessage(titleCO.Handle.ToInt32, CB_SHOWDROPDOWN, 1, 0)

    End Sub
#End Region

#Region "出庫ボタン押し"
    Private Sub outB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outB.Click
        Call aa_AllReset()
        ' Same sequence as stockB_Click, with state 3.
        Istate = 3
        Call aa_ComboFildeSet()
        Call aa_ComboTitleSet()

        outB.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(255, 255, 100))
        Call aa_ENABLED_Command(3)
        Call SendMessage(titleCO.Handle.ToInt32, CB_SHOWDROPDOWN, 1, 0)

    End Sub
#End Region

#Region "フィールドリスト押し"
    Private Sub fildeLI_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fildeLI.MouseUp

        ' Inserts the clicked field name into the box entered last, then puts the caret at
        ' ItextStart. Before any box is entered, ItextBox is 0 and the click does nothing.
        Select Case ItextBox
            Case 1
                InsertString(sql1T, fildeLI.Text)
                sql1T.SelectionStart = ItextStart
                sql1T.Focus()
            Case 2
                InsertString(sql2T, fildeLI.Text)
                sql2T.SelectionStart = ItextStart
                sql2T.Focus()
            Case 3
                InsertString(fgTitleT, fildeLI.Text)
                fgTitleT.SelectionStart = ItextStart
                fgTitleT.Focus()
        End Select

    End Sub

#End Region

#Region "フォーカス移動"
    Private Sub sql1T_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles sql1T.Enter
        ItextBox = 1
    End Sub

    Private Sub sql2T_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles sql2T.Enter
        ItextBox = 2
    End Sub

    Private Sub fgTitleT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgTitleT.Enter
        ItextBox = 3
    End Sub

#End Region

#Region "終了時データー保存"
    Private Sub sqlF_Closed(sender As Object, e As System.EventArgs) Handles Me.Closed
        ' Passes the whole in-memory array, including every applied change, to SqlWriteInOut.
        SqlWriteInOut(Ssql)
    End Sub

#End Region

#Region "文字入力位置を記憶"
    Private Sub sql1T_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sql1T.MouseUp
        ' Records the caret and selection length so a later insert from the field list lands where
        ' the user clicked.
        ItextStart = sql1T.SelectionStart
        ItextSel = sql1T.SelectionLength

    End Sub

    Private Sub sql2T_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles sql2T.MouseUp
        ItextStart = sql2T.SelectionStart
        ItextSel = sql2T.SelectionLength

    End Sub
    Private Sub fgTitleT_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles fgTitleT.MouseUp
        ItextStart = fgTitleT.SelectionStart
        ItextSel = fgTitleT.SelectionLength

    End Sub

#End Region

#Region "最終文字位置記憶"
    Private Sub sql1T_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sql1T.KeyUp
        ' After typing, the insert position becomes one past the text length, for example 4 for
        ' "abc", wherever the caret actually is.
        ItextStart = Len(sql1T.Text) + 1
    End Sub

    Private Sub sql2T_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sql2T.KeyUp
        ItextStart = Len(sql2T.Text) + 1
    End Sub

    Private Sub fgTitleT_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fgTitleT.KeyUp
        ItextStart = Len(fgTitleT.Text) + 1
    End Sub

#End Region

End Class
