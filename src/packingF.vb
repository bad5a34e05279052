' Edits package records: packCO0 lists packages, and aa_ENABLED_Command switches the form between
' browsing (3), update (0), add (1) and delete (2), storing the mode in Imode. okB_Click sends the
' edit to aa_UpdateOk, aa_AddOk or aa_DeleteOk by Imode; on success it refills packCO0 and returns
' to browsing, and on failure the form stays in the same mode. A chosen package is loaded through
' PackData1InOut, and aa_PackHyouzi then copies shared values such as Lpack_ID and Spack_jan into
' the text boxes. I_pa_continue marks an edit in progress and I_pa_inputFlug records where an
' added package's drug comes from. Each database step opens its own connection and closes it when
' done; resizing sets a flag that Paint uses once to rescale every control.
Imports System.Data.OleDb

Public Class packingF
    ''' <summary>
    ''' Set only by aa_ENABLED_Command: 0 update, 1 add, 2 delete, 3 browsing. okB_Click branches on
    ''' it, and aa_ClickPackCO and masterPaCO_KeyPress test it.
    ''' </summary>
    Dim Imode As Short
    Dim Skatakana As String
    ''' <summary>
    ''' 1 while an add or update is being entered. Update, add, cancel and delete paths set it back
    ''' to 0. The Enter-key handlers only move focus onward while it is nonzero, and Activated only
    ''' pulls focus to packCO0 while it is 0.
    ''' </summary>
    Dim I_pa_continue As Short
    ''' <summary>
    ''' 1 after addOriginalB (drug ID comes from Ldrug_ID), 2 after addMasterB (drug ID is looked up
    ''' from Shot_drug_code1). aa_AddOk refuses any other value. Cancel does not reset it, so it
    ''' keeps the last add source.
    ''' </summary>
    Dim I_pa_inputFlug As Short
    Dim Badd_sel As Boolean
    ''' <summary>
    ''' KeyDown sets this True on Home so that the KeyPress that follows is swallowed; every KeyDown
    ''' resets it first.
    ''' </summary>
    Dim Bform_key As Boolean
    ''' <summary>
    ''' Raised by Resize and consumed by Paint, so controls are rescaled once per resize and not on
    ''' every repaint.
    ''' </summary>
    Dim Bsize_flug As Boolean
    ''' <summary>
    ''' Last width/height the controls were scaled for; the next resize ratio is measured against
    ''' these.
    ''' </summary>
    Dim Ix_form As Integer
    Dim Iy_form As Integer
    ''' <summary>
    ''' Design-time size, used as the minimum: Paint snaps the form back to it if the user shrinks
    ''' either dimension.
    ''' </summary>
    Dim Ix_original_form As Integer
    Dim Iy_original_form As Integer


    ''' <summary>
    ''' Runs the form setup: centers the form, captures sizes, fills the drug and package combos,
    ''' enters browsing mode, clears the boxes, then takes every control out of the tab order and
    ''' sets list, combo and grid fonts from the shared font sizes.
    ''' </summary>
    Private Sub aa_Load_packingF()

        On Error GoTo aa_Load_packingF_Error

        Dim Idrug_rec As OleDb.OleDbDataReader = Nothing
        Dim STB_con As New OleDb.OleDbConnection
        Dim Icntr As Integer


        'フォームの中心位置
        Frm_Center(Me)
        Cursor.Current = Cursors.WaitCursor


        Bsize_flug = True

        Ix_original_form = Size.Width
        Iy_original_form = Size.Height

        ' The baseline and the current size both start at the design size, so the first resize
        ' ratio is relative to it.
        Ix_form = Size.Width
        Iy_form = Size.Height
        ' Left False so the first Paint does not rescale; only a later Resize raises it again.
        Bsize_flug = False

        '   画面タイトル
        With Me
            Text = "IxteNo8_2 パッケージデータ編集"
        End With
        ' One connection serves both combo fills and is closed right after them.
        STB_con = OpenNewStockCON()
        '初期データ読込
        'コンボボックスへセット
        DrugSQLSetIndi(STB_con, drugCO0, False, True, False, _
                  1, "", 1, 0, 1, Now, 1, Idrug_rec, 1, 0)
        PackComboSetIndi(STB_con, packCO0, packtitleL, True, True, 4, 1, 4, "")
        CloseNewStockCON(STB_con)

        With Me
            'キーフォームを打ち込み可能に
            .KeyPreview = True
            '頭は追加と削除を不可に
            aa_ENABLED_Command(3)
            'テキストボックスのクリア
            aa_BoxClear()
        End With


        On Error GoTo aa_Load_packingF_Error
        ' TabStop is cleared on every control, so focus movement depends on the per-control
        ' KeyPress handlers, which route Enter and Tab themselves.
        For Icntr = 0 To Me.Controls.Count - 1
            Me.Controls.Item(Icntr).TabStop = False
            If TypeOf Me.Controls.Item(Icntr) Is ListBox Then
                Me.Controls.Item(Icntr).Font = New Font("ＭＳ Ｐゴシック", I_li_fontsize)
            ElseIf TypeOf Me.Controls.Item(Icntr) Is ComboBox Then
                Me.Controls.Item(Icntr).Font = New Font("ＭＳ Ｐゴシック", I_co_fontsize)
            ElseIf TypeOf Me.Controls.Item(Icntr) Is DataGrid Then
                Me.Controls.Item(Icntr).Font = New Font("ＭＳ Ｐゴシック", I_gr_fontsize)
            End If
        Next Icntr

        Exit Sub

aa_Load_packingF_Error:
        Select Case Err.Number
            ' These error numbers are skipped silently, and execution continues after the failing
            ' statement.
            Case 380, 438, 393
                Resume Next

        End Select
        Dim myAnswer1 As Integer
        ' The reply decides what happens next: 3 (Abort) leaves, 4 (Retry) reruns the failing
        ' statement, 5 (Ignore) continues after it.
        myAnswer1 = MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore, _
        MsgBoxStyle.Exclamation)
        Select Case myAnswer1
            Case 3

                Exit Sub
            Case 4

                Resume

            Case 5


                Resume Next
        End Select
        Exit Sub

    End Sub

    ''' <summary>
    ''' Inserts a new package. It requires a nonblank JAN code, works out the drug ID from
    ''' I_pa_inputFlug, then calls PackAddInOut with the trimmed box values and today's date as
    ''' yyyy/MM/dd. It returns True only if every step succeeds; an exception is shown and gives
    ''' False. The caller owns and closes the connection.
    ''' </summary>
    Private Function aa_AddOk(ByRef st_aoCON As OleDb.OleDbConnection) As Boolean

        Dim l_id As Long
        Dim lcmd As OleDb.OleDbCommand
        Dim lldr As OleDb.OleDbDataReader
        aa_AddOk = False

        Try

            If Len(Trim(packCodeT.Text)) > 0 Then

                lcmd = New OleDb.OleDbCommand
                lcmd.Connection = st_aoCON

                'まず薬品IDを捜し出す
                'パッケージ追加から直で入れてる時

                If I_pa_inputFlug = 1 Then
                    ' Add-from-drug flow: the ID comes from the shared Ldrug_ID.
                    l_id = Ldrug_ID
                    'パッケージマスタから入れてる時
                ElseIf I_pa_inputFlug = 2 Then
                    ' OleDb binds ? placeholders by position, so the parameter name is only a
                    ' label. A null code is sent as an empty string. If several rows match, the
                    ' last one read wins; if none match, l_id stays 0.
                    lcmd.CommandText = "SELECT DR_ID FROM drugs WHERE DR_resecode=?"
                    lcmd.Parameters.AddWithValue("DR_resecode", If(Shot_drug_code1, ""))
                    lldr = lcmd.ExecuteReader()
                    While lldr.Read()
                        'IDがわかったよ〜
                        l_id = lldr("DR_ID")
                    End While
                    If Not lldr.IsClosed Then
                        lldr.Close()
                    End If
                    ' Parameters are cleared because the same command object is passed on to
                    ' PackAddInOut.
                    lcmd.Parameters.Clear()
                Else
                    MsgBox("医薬品が読み込めませんでした。")
                    ' Exit Try skips the assignment of True, so the function returns False.
                    Exit Try
                End If

                'パッケージデータをインサート
                If PackAddInOut(st_aoCON, Me, lcmd, l_id, _
                Trim(packCodeT.Text), _
                Trim(packComT.Text), _
                Trim(packKeitaiT.Text), _
                Trim(packTaniNumT.Text), _
                Trim(packSumNumT.Text), _
                Format(Now, "yyyy/MM/dd"), _
                False) = False Then
                    Exit Try
                End If
                If Not lcmd Is Nothing Then lcmd.Dispose()
            Else
                ' A code that is blank after trimming is rejected before any database work.
                MsgBox("JANコードが入力されていません。" & vbCrLf & _
                "JANコードがわからない場合は、8～13桁位の数字を入力してください。")
                Exit Try
            End If

            ' Success clears the in-progress flag; okB_Click also clears it afterwards.
            I_pa_continue = 0
            aa_AddOk = True

        Catch ex As Exception

            MessageBox.Show(ex.Message)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Shows or hides the drug label and both drug combos together. Only the add-from-drug flow
    ''' shows them.
    ''' </summary>
    Private Sub DrugCO_Visible(ByVal Bflug As Boolean)
        'コンボボックスの表示非表示変換(および、前処理ロード)

        drugCOL.Visible = Bflug
        drugCO0.Visible = Bflug
        drugCO1.Visible = Bflug

    End Sub
    ''' <summary>
    ''' Enables or disables all eight package edit boxes at once.
    ''' </summary>
    Private Sub aa_ENABLED_Control(ByVal Bflug As Boolean)
        'データの操作開始・終了

        With Me
            packIdT.Enabled = Bflug
            packDrugT.Enabled = Bflug

            packCodeT.Enabled = Bflug
            packComT.Enabled = Bflug
            packKeitaiT.Enabled = Bflug
            packTaniNumT.Enabled = Bflug
            packSumNumT.Enabled = Bflug
            packRegiT.Enabled = Bflug

        End With

    End Sub
    ''' <summary>
    ''' Sets Imode and the window title, and enables buttons for the mode. Modes 0–2 leave only OK
    ''' and Cancel usable; mode 3 enables add, update, delete and close and disables OK. Values
    ''' outside 0–3 change nothing. Mode 1 leaves paNameP and the drug combos as they are, because
    ''' addOriginalB and addMasterB set those themselves.
    ''' </summary>
    Private Sub aa_ENABLED_Command(ByVal Iflug As Short)
        'ボタンの使用可・不可

        Select Case Iflug
            Case 0
                Imode = 0
                With Me
                    Me.Text = "IxteNo8_2 パッケージデータ編集 [ 更新 ]"

                    ' Pushes paNameP behind the other controls, undoing addMasterB's BringToFront.
                    paNameP.SendToBack()
                    addOriginalB.Enabled = False
                    addMasterB.Enabled = False
                    updateB.Enabled = False
                    deleteB.Enabled = False
                    okB.Enabled = True
                    cancelB.Enabled = True
                    closeB.Enabled = False

                    ' Update mode keeps the ID and drug boxes editable; add and delete modes lock
                    ' them.
                    packIdT.Enabled = True
                    packDrugT.Enabled = True

                    DrugCO_Visible(False)

                End With
            Case 1
                Imode = 1
                With Me
                    Me.Text = "IxteNo8_2 パッケージデータ編集 [ 追加 ]"


                    addOriginalB.Enabled = False
                    addMasterB.Enabled = False
                    updateB.Enabled = False
                    deleteB.Enabled = False
                    okB.Enabled = True
                    cancelB.Enabled = True
                    closeB.Enabled = False


                    packIdT.Enabled = False
                    packDrugT.Enabled = False

                End With
            Case 2
                Imode = 2
                With Me
                    Me.Text = "IxteNo8_2 パッケージデータ編集 [ 削除 ]"

                    paNameP.SendToBack()
                    addOriginalB.Enabled = False
                    addMasterB.Enabled = False
                    updateB.Enabled = False
                    deleteB.Enabled = False
                    okB.Enabled = True
                    cancelB.Enabled = True
                    closeB.Enabled = False

                    packIdT.Enabled = False
                    packDrugT.Enabled = False

                    DrugCO_Visible(False)

                End With
            Case 3
                Imode = 3
                With Me
                    Me.Text = "IxteNo8_2 パッケージデータ編集"

                    paNameP.SendToBack()
                    addOriginalB.Enabled = True
                    addMasterB.Enabled = True
                    updateB.Enabled = True
                    deleteB.Enabled = True
                    okB.Enabled = False
                    cancelB.Enabled = True
                    closeB.Enabled = True


                    packIdT.Enabled = True
                    packDrugT.Enabled = True

                    DrugCO_Visible(False)
                    ' Browsing starts from the package combo.
                    packCO0.Focus()
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Clears only the displayed text; combo item lists are left intact.
    ''' </summary>
    Private Sub aa_BoxClear()
        'パッケージテキストのクリア

        With Me
            .packIdT.Text = ""
            .packDrugT.Text = ""
            .packCodeT.Text = ""
            .packComT.Text = ""
            .packKeitaiT.Text = ""
            .packTaniNumT.Text = ""
            .packSumNumT.Text = ""
            .packRegiT.Text = ""
            .drugCO0.Text = ""
            .drugCO1.Text = ""
            .packCO0.Text = ""
            .packCO1.Text = ""
            .masterPaCO.Text = ""
        End With

    End Sub

    ''' <summary>
    ''' Copies the shared package values loaded by PackData1InOut into the boxes. The stored drug ID
    ''' is turned into a name by InvDrugFunc, and the registration date is formatted by DateJapan.
    ''' </summary>
    Private Sub aa_PackHyouzi(ByRef st_phCON As OleDb.OleDbConnection)
        '画面に表示

        packIdT.Text = Lpack_ID
        packDrugT.Text = InvDrugFunc(st_phCON, Lpack_drID, 2, 1)
        packCodeT.Text = Spack_jan
        packComT.Text = Spack_com
        packKeitaiT.Text = Spack_keitai
        packTaniNumT.Text = SIpack_tani_suu
        packSumNumT.Text = SIpack_sum_suu
        packRegiT.Text = DateJapan(Spack_regi, 0)
    End Sub

    ''' <summary>
    ''' Writes an edited package back. It needs a selected package (Lpack_ID nonzero) and, when
    ''' Bmsgbox is set, a Yes to the confirmation. It calls PackUpdateInOut only if some field
    ''' differs from the loaded values. With no change it returns False, so okB_Click leaves the
    ''' form in update mode.
    ''' </summary>
    Private Function aa_UpdateOk(ByRef st_uoCON As OleDb.OleDbConnection) As Boolean
        'データの更新

        Dim Lid_tmp As Long
        aa_UpdateOk = False

        If Lpack_ID = 0 Then
            MsgBox("修正するパッケージ名を、リストから選択して下さい。")
            Exit Function
        End If

        If Bmsgbox Then
            If MsgBox("データを更新します。よろしいですか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Function
        End If

        ' Both the ID box and the drug box must be nonempty, otherwise nothing is written.
        If Len(packIdT.Text) > 0 And Len(packDrugT.Text) > 0 Then
            'ドラッグ名がIDに変化する
            If Val(InvDrugFunc(st_uoCON, Trim(packDrugT.Text), 1, 2)) <> Lpack_drID Or _
            Trim(packCodeT.Text) <> Spack_jan Or _
            Trim(packComT.Text) <> Spack_com Or _
            Trim(packKeitaiT.Text) <> Spack_keitai Or _
            Val(packTaniNumT.Text) <> SIpack_tani_suu Or _
            Val(packSumNumT.Text) <> SIpack_sum_suu Then
                If PackUpdateInOut(st_uoCON, Me, _
                InvDrugFunc(st_uoCON, Trim(packDrugT.Text), 1, 2), _
                Trim(packCodeT.Text), _
                Trim(packComT.Text), _
                Trim(packKeitaiT.Text), _
                packTaniNumT.Text, _
                packSumNumT.Text, _
                Trim(packRegiT.Text)) = False Then Exit Function
                I_pa_continue = 0
                aa_UpdateOk = True
            End If
        End If


    End Function
    ''' <summary>
    ''' Starts adding a package with its drug chosen from the drug combos: mode 1, drug combos
    ''' shown, source flag 1, and packCO0 disabled so a package selection cannot overwrite the new
    ''' entry.
    ''' </summary>
    Private Sub addOriginalB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addOriginalB.Click
        'パッケージボタン

        Pack_ClearInOut()

        aa_ENABLED_Command(1)

        DrugCO_Visible(True)

        I_pa_inputFlug = 1 'ほっときマスターからじゃあないよ
        I_pa_continue = 1

        'クリア
        packCO0.Enabled = False

        aa_BoxClear()

        drugCO0.Focus()

    End Sub
    ''' <summary>
    ''' Starts adding a package from master data: mode 1, source flag 2, both combos disabled,
    ''' paNameP brought to the front, and masterPaCO emptied and focused for a search.
    ''' </summary>
    Private Sub addMasterB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addMasterB.Click
        'パッケージゲット

        Pack_ClearInOut()

        aa_ENABLED_Command(1)
        DrugCO_Visible(False)
        I_pa_inputFlug = 2 'ほっときマスターからだよ
        I_pa_continue = 1

        'クリア
        packCO0.Enabled = False
        drugCO0.Enabled = False

        aa_BoxClear()
        paNameP.BringToFront()
        masterPaCO.Items.Clear()
        masterPaCO.Focus()

    End Sub
    Private Sub cancelB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelB.Click
        'リストに戻る

        aa_All_resetDI()

    End Sub
    ''' <summary>
    ''' Common return to browsing: drops the loaded package data, clears the boxes, sets mode 3, and
    ''' re-enables the two combos that the add and delete paths disabled.
    ''' </summary>
    Private Sub aa_All_resetDI()
        'キャンセル・データ更新後リセット

        Pack_ClearInOut()
        I_pa_continue = 0
        aa_BoxClear()
        aa_ENABLED_Command(3)
        packCO0.Enabled = True
        drugCO0.Enabled = True

    End Sub
    Private Sub closeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeB.Click
        'ロビーに帰る
        Me.Close()

    End Sub

    ''' <summary>
    ''' Enters delete mode for the package already shown. Locking both combos keeps the selection
    ''' from changing before OK confirms the delete.
    ''' </summary>
    Private Sub deleteB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteB.Click
        'データを削除

        aa_ENABLED_Command(2)
        packCO0.Enabled = False
        drugCO0.Enabled = False

    End Sub

    Private Sub packtaninumT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles packTaniNumT.Enter
        If Badd_sel = False Then
            SelCtlTe(packTaniNumT)
            Badd_sel = False
        Else

        End If

    End Sub
    ''' <summary>
    ''' Enter moves on to packSumNumT only while editing; Tab goes to packComT.
    ''' </summary>
    Private Sub packtaninumT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles packTaniNumT.KeyPress

        Dim KeyAscii As Integer = Asc(e.KeyChar)

        'エンターキーに応じて処理
        Select Case KeyAscii
            Case 13
                KeyAscii = 0       'キーコード無効
                If I_pa_continue <> 0 And packSumNumT.Enabled Then
                    packSumNumT.Focus()
                End If
            Case 9
                KeyAscii = 0
                If packComT.Enabled Then
                    packComT.Focus()
                End If

        End Select

        ' KeyAscii is a local copy, so zeroing it only matters here: marking the key handled keeps
        ' the text box from taking the character.
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub packcodeT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles packCodeT.Enter
        SelCtlTe(packCodeT)

    End Sub
    ''' <summary>
    ''' Enter on the JAN box: if no edit is in progress, or the source flag is 0 outside update
    ''' mode, the box is cleared. Otherwise the text goes through BarcodeChange, and if its second
    ''' output is 12 or 13 characters long it replaces the box text. Only the add-from-drug flow
    ''' then moves on to packComT.
    ''' </summary>
    Private Sub packCodeT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles packCodeT.KeyPress

        Dim KeyAscii As Integer = Asc(e.KeyChar)
        Dim Starray(3) As String
        Dim St_sh As String

        'エンターキーに応じて処理
        Select Case KeyAscii
            Case 13
                ' With an empty box KeyAscii is kept, so Enter is not marked handled.
                If Not Len(packCodeT.Text) > 0 Then
                Else
                    KeyAscii = 0
                    If I_pa_continue = 0 Or (I_pa_inputFlug = 0 And Imode <> 0) Then
                        packCodeT.Text = ""
                    Else
                        'コードがバーコードかチェックする
                        St_sh = Trim(packCodeT.Text)
                        ' A False result leaves before e.Handled is set, so the Enter key reaches
                        ' the box.
                        If BarcodeChange(St_sh, Starray(0), Starray(1), Starray(2), Starray(3), False) = False Then
                            Exit Sub
                        End If
                        If Len(Starray(1)) = 12 Or Len(Starray(1)) = 13 Then
                            packCodeT.Text = Starray(1)
                        End If

                        If I_pa_inputFlug = 1 Then
                            If packComT.Enabled Then
                                packComT.Focus()
                            End If
                        ElseIf I_pa_inputFlug = 2 Then

                        End If
                    End If
                End If
            Case 9
                KeyAscii = 0
                If packComT.Enabled Then
                    packComT.Focus()
                End If
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub packcomT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles packComT.Enter
        SelCtlTe(packComT)
    End Sub

    ''' <summary>
    ''' Enter from the comment box goes to packKeitaiT in the add-from-drug flow, and straight to
    ''' packSumNumT in the master flow, skipping fields aa_HotPackText already filled. Because the
    ''' source flag survives cancel, update mode follows the last add source; with 0, Enter moves
    ''' nowhere.
    ''' </summary>
    Private Sub packcomT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles packComT.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        'エンターキーに応じて処理
        Select Case KeyAscii
            Case 13
                KeyAscii = 0
                If I_pa_continue <> 0 Then
                    If I_pa_inputFlug = 1 Then
                        If packKeitaiT.Enabled Then
                            packKeitaiT.Focus()
                        End If
                    ElseIf I_pa_inputFlug = 2 Then
                        If packSumNumT.Enabled Then
                            packSumNumT.Focus()
                        End If
                    End If
                End If
            Case 9
                KeyAscii = 0
                If packSumNumT.Enabled Then
                    packSumNumT.Focus()
                End If
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub packdrugT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles packDrugT.Enter

        SelCtlTe(packDrugT)

    End Sub
    ''' <summary>
    ''' Enter on a nonempty drug box moves to the JAN box while editing; Enter on an empty box is
    ''' passed through unhandled.
    ''' </summary>
    Private Sub packdrugT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles packDrugT.KeyPress

        Dim KeyAscii As Integer = Asc(e.KeyChar)

        'エンターキーに応じて処理
        Select Case KeyAscii

            Case 13
                If packDrugT.Text <> "" Then
                    KeyAscii = 0

                    If I_pa_continue <> 0 Then
                        If packCodeT.Enabled Then
                            packCodeT.Focus()
                        End If
                    End If

                End If
            Case 9
                KeyAscii = 0
                If packCodeT.Enabled Then
                    packCodeT.Focus()
                End If
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub packkeitaiT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles packKeitaiT.Enter
        SelCtlTe(packKeitaiT)

    End Sub
    ''' <summary>
    ''' Continues the Enter chain drug → code → comment → form → unit count → total count.
    ''' </summary>
    Private Sub packKeitaiT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles packKeitaiT.KeyPress

        Dim KeyAscii As Integer = Asc(e.KeyChar)

        'エンターキーに応じて処理
        Select Case KeyAscii

            Case 13
                KeyAscii = 0

                If I_pa_continue <> 0 Then
                    If packTaniNumT.Enabled Then
                        packTaniNumT.Focus()
                    End If
                End If
            Case 9
                KeyAscii = 0
                If packTaniNumT.Enabled Then
                    packTaniNumT.Focus()
                End If
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    ''' <summary>
    ''' Drops any loaded package, then loads the combo's selected item through PackData1InOut. A
    ''' result of 1 shows the record; during an update the new choice becomes the edited one through
    ''' aa_UpdateStart. On Error Resume Next makes any failing step fall through to the next line.
    ''' </summary>
    Private Sub aa_ClickPackCO(ByRef st_cpcoCON As OleDb.OleDbConnection, ByRef objCO As ComboBox)
        'パッケージコンボボックスクリック

        On Error Resume Next

        Pack_ClearInOut()

        If PackData1InOut(st_cpcoCON, objCO.SelectedItem, False, True) = 1 Then
            aa_PackHyouzi(st_cpcoCON)
            If I_pa_continue = 1 And Imode = 0 Then aa_UpdateStart()

            ' Once a candidate is chosen, the candidate list is emptied.
            If packCO1.Items.Count > 0 Then packCO1.Items.Clear()

        End If

    End Sub
    Private Sub aa_EnterPackCO(ByRef objCO As ComboBox)
        'パッケージコンボボックスエンター
        SelCtlCo(objCO)

    End Sub
    ''' <summary>
    ''' packCO0 and packCO1 overlap; packCO1 sits on top only while the user picks from several
    ''' candidates.
    ''' </summary>
    Private Sub packCO1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles packCO1.Leave
        'パックコンボを最前面にする
        packCO0.BringToFront()
    End Sub

    ''' <summary>
    ''' Loads the drug selected in objCO through DrugData1InOut, using both the stock and medis
    ''' connections. A result of 1 clears the candidate list and shows Sdrug_name. In the
    ''' add-from-drug flow it then moves to the JAN box.
    ''' </summary>
    Private Sub aa_ClickDrugCO(ByRef stockCON As OleDb.OleDbConnection, ByRef medisCON As OleDb.OleDbConnection, ByRef objCO As ComboBox)
        'ドラッグコンボボックスクリック

        On Error Resume Next

        Drug_ClearInOut()

        If DrugData1InOut(stockCON, medisCON, Nothing, _
                 Format(CStr(objCO.SelectedItem), ""), 1, False, True) = 1 Then

            If drugCO1.Items.Count > 0 Then drugCO1.Items.Clear()

            packDrugT.Text = Sdrug_name

            If I_pa_continue = 1 And I_pa_inputFlug = 1 Then
                If packCodeT.Enabled Then
                    packCodeT.Focus()
                End If
            End If

        End If

    End Sub
    Private Sub EnterDrugCO(ByRef objCO As ComboBox)
        'ドラッグコンボボックスエンター
        SelCtlCo(objCO)

    End Sub
    Private Sub drugCO1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCO1.Leave
        'ドラッグコンボを最前面にする
        drugCO0.BringToFront()
    End Sub

    ''' <summary>
    ''' Focus returns to the package combo whenever no edit is in progress.
    ''' </summary>
    Private Sub packingF_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        If I_pa_continue = 0 Then
            packCO0.Focus()  'パッケージコンボ０
        End If

    End Sub

    Private Sub packingF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        aa_Load_packingF()
    End Sub

    ''' <summary>
    ''' Clicking the form background reruns the whole setup routine, which also clears the boxes and
    ''' returns to browsing mode.
    ''' </summary>
    Private Sub packingF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click

        aa_Load_packingF()
    End Sub
    ''' <summary>
    ''' KeyPreview lets the form see keys before its controls. F1–F6 and F9 call a button's handler
    ''' only when that button is enabled, so the shortcuts follow the same mode rules as the
    ''' buttons.
    ''' </summary>
    Private Sub packingF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Dim KeyCode As Short = e.KeyCode
        Dim Shift As Short = e.KeyData \ &H10000
        Bform_key = False

        Select Case KeyCode
            Case System.Windows.Forms.Keys.F1
                KeyCode = 0
                If addOriginalB.Enabled Then addOriginalB_Click(addOriginalB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F2
                KeyCode = 0
                ' The handler does not read sender, so the button passed here has no effect.
                If addMasterB.Enabled Then addMasterB_Click(addOriginalB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F3
                KeyCode = 0
                If updateB.Enabled Then updateB_Click(updateB, New System.EventArgs)
            Case System.Windows.Forms.Keys.F4
                KeyCode = 0
                If deleteB.Enabled Then deleteB_Click(deleteB, New System.EventArgs)
            Case System.Windows.Forms.Keys.F5
                KeyCode = 0
                If okB.Enabled Then okB_Click(okB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F6
                KeyCode = 0
                If cancelB.Enabled Then cancelB_Click(cancelB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F9
                KeyCode = 0
                If closeB.Enabled Then closeB_Click(closeB, New System.EventArgs())
            Case System.Windows.Forms.Keys.Home
                'フォーム上では、Homeボタンを無効にする
                KeyCode = 0
                ' The flag makes packingF_KeyPress swallow the character that follows Home.
                Bform_key = True
        End Select

    End Sub
    Private Sub packingF_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        If Bform_key = True Then
            KeyAscii = 0
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub
    ''' <summary>
    ''' Rescales the controls after a resize, only when Bsize_flug is set. Clearing the flag first
    ''' keeps the closing Refresh from repeating the work. Example: a width change from 800 to 1000
    ''' gives a ratio of 1.25, so each control's Left and Width are multiplied by 1.25. Each font is
    ''' replaced with ＭＳ ゴシック at its size times the height ratio, rounded by CInt.
    ''' </summary>
    Private Sub packingF_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        On Error GoTo packingF_Paint_Error

        Dim myAnswer1, Icntr As Integer
        Dim Ix_centrol, Iy_centrol As Single


        If Bsize_flug = False Then Exit Sub

        Bsize_flug = False


        With Me

            ' Shrinking below the design size in either dimension snaps the form back. That resize
            ' raises the flag again, and the next Paint rescales from the last stored size.
            If .Width < Ix_original_form Or .Height < Iy_original_form Then
                '限界なので
                .Width = Ix_original_form
                .Height = Iy_original_form
                Exit Sub
            End If

            '中心点
            Ix_centrol = .Width / Ix_form
            ' The new size becomes the base for the next ratio, so successive resizes compound.
            Ix_form = .Width
            Iy_centrol = .Height / Iy_form
            Iy_form = .Height

            For Icntr = 0 To .Controls.Count - 1
                .Controls.Item(Icntr).Font = New Font("ＭＳ ゴシック", _
                    CInt(.Controls.Item(Icntr).Font.Size * Iy_centrol))
                .Controls.Item(Icntr).SetBounds( _
                        .Controls.Item(Icntr).Left * Ix_centrol, _
                        .Controls.Item(Icntr).Top * Iy_centrol, _
                        .Controls.Item(Icntr).Width * Ix_centrol, _
                        .Controls.Item(Icntr).Height * Iy_centrol)
            Next Icntr
            .Refresh()

        End With


        Exit Sub

packingF_Paint_Error:
        Select Case Err.Number

            Case 380, 438, 393
                Resume Next
            ' For this error only the bounds of the control at Icntr are applied again, then
            ' execution resumes after the failing statement.
            Case 383
                '383   プロパティは変更できません
                'コントロールのリサイズが出来ない、ボタン・ラベル・コンボ以外
                Me.Controls.Item(Icntr).SetBounds(Me.Controls.Item(Icntr).Left * Ix_centrol, _
                        Me.Controls.Item(Icntr).Top * Iy_centrol, _
                        Me.Controls.Item(Icntr).Width * Ix_centrol, _
                        Me.Controls.Item(Icntr).Height * Iy_centrol)
                Resume Next

            Case 384
                '指定されたプロパティは読み取り専用です。
                Resume Next


            Case Else
                'その他エラー
                myAnswer1 = MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore, _
                MsgBoxStyle.Exclamation)
                Select Case myAnswer1

                    Case 3
                        Exit Sub
                    Case 4
                        Resume

                    Case 5
                        Resume Next
                End Select
                Exit Sub
        End Select

        Exit Sub

    End Sub

    ''' <summary>
    ''' Refresh forces a Paint, and Paint does the actual scaling once it sees the flag.
    ''' </summary>
    Private Sub packingF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Bsize_flug = True
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' A master entry was chosen: its number (Val of the text, so "123 xyz" becomes "123") is
    ''' looked up through HotDataInOut. A result of 1 fills the boxes from the master values. The
    ''' medis connection is closed on both outcomes.
    ''' </summary>
    Private Sub masterpaCO_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles masterPaCO.SelectedIndexChanged

        Dim MED_Con As New OleDb.OleDbConnection
        Dim STB_con As New OleDb.OleDbConnection

        'MediDBを開く
        MED_Con = OpenNewMedisCON()

        If HotDataInOut(MED_Con, Format(Val(masterPaCO.Text), ""), 3, True) = 1 Then

            'StockDBを開く
            STB_con = OpenNewStockCON()

            'exec hottanaTextクリック
            aa_HotPackText(STB_con)

            CloseNewStockCON(STB_con)

            ' If the master entry has no JAN code, focus goes to the JAN box so one can be typed.
            If Len(packCodeT.Text) < 1 Then packCodeT.Focus()

        End If

        'MediDBを閉じる
        CloseNewMedisCON(MED_Con)

    End Sub

    Private Sub masterPaCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles masterPaCO.KeyPress

        Dim KeyAscii As Integer = Asc(e.KeyChar)

        Select Case KeyAscii

            Case 13
                KeyAscii = 0
                Cursor.Current = Cursors.Default
                ' The search runs only during an active add; otherwise Enter just moves to the JAN
                ' box.
                If Imode = 1 And I_pa_continue = 1 Then
                    Dim MED_Con As New OleDb.OleDbConnection
                    MED_Con = OpenNewMedisCON()
                    'コンボボックスへセット
                    DrugHotComboSetIndi(MED_Con, masterPaCO, packtitleL, _
                    4, 5, 4, masterPaCO.Text)
                    CloseNewMedisCON(MED_Con)
                    ' Zero hits puts a notice into the combo text; exactly one hit is taken
                    ' directly; several hits stay listed in the combo.
                    If masterPaCO.Items.Count = 0 Then
                        masterPaCO.Text = "該当パッケージなし"
                        masterPaCO.Focus()
                    ElseIf masterPaCO.Items.Count = 1 Then
                        'コンボボックスの一番上を選択
                        masterPaCO.Text = masterPaCO.Items.Item(0).ToString
                    ElseIf masterPaCO.Items.Count > 1 Then
                        '２こ以上なら
                        '１番上の項目へ行く
                        Call SendMessage(masterPaCO.Handle.ToInt32, &H14F&, 1, 0)
                    End If
                Else
                    If packCodeT.Enabled Then
                        packCodeT.Focus()
                    End If
                End If

            Case 9
                If packCodeT.Enabled Then
                    packCodeT.Focus()
                End If

        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the pending update, add or delete on one stock connection. Failure closes the
    ''' connection and leaves the form in its current mode so the input can be corrected. Success
    ''' refreshes packCO0 on the same connection, closes it, and returns to browsing.
    ''' </summary>
    Private Sub okB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okB.Click

        On Error GoTo pa_ok_error

        Cursor.Current = Cursors.WaitCursor

        Dim I_response As DialogResult 'ダイアログのレスポンス
        Dim myAnswer As Integer
        Dim STB_con As New OleDb.OleDbConnection
        STB_con = OpenNewStockCON()

        Select Case Imode
            Case 0

                If Not aa_UpdateOk(STB_con) Then
                    CloseNewStockCON(STB_con)
                    Exit Sub
                End If

            Case 1
                '追加
                If Not aa_AddOk(STB_con) Then
                    CloseNewStockCON(STB_con)
                    Exit Sub
                End If

            Case 2
                If Not aa_DeleteOk(STB_con) Then
                    CloseNewStockCON(STB_con)
                    Exit Sub
                End If
        End Select

        I_pa_continue = 0

        'コンボボックスへせっと
        PackComboSetIndi(STB_con, packCO0, packtitleL, True, True, 4, 1, 4, "")
        CloseNewStockCON(STB_con)

        aa_ENABLED_Command(3)
        packCO0.Enabled = True

        Exit Sub

pa_ok_error:
        Select Case Err.Number

            ' Error 13 is reported as an unreadable date and closes the connection.
            Case 13

                MsgBox("年月日が認識できません。")
                CloseNewStockCON(STB_con)
                Exit Sub
            Case Else


                myAnswer = MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore, _
                MsgBoxStyle.Exclamation)
                Select Case myAnswer
                    Case 3
                        CloseNewStockCON(STB_con)

                        Exit Sub
                    Case 4
                        Resume

                    Case 5
                        Resume Next
                End Select
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Deletes the selected package after checking Lpack_ID and, if Bmsgbox is set, asking for
    ''' confirmation. PackDeleteInOut receives only the connection. On success the shared package
    ''' data and the boxes are cleared.
    ''' </summary>
    Private Function aa_DeleteOk(ByRef st_doCON As OleDb.OleDbConnection) As Boolean

        aa_DeleteOk = False

        If Lpack_ID = 0 Then
            MsgBox("削除するパッケージ名を、リストから選択して下さい。")
            Exit Function
        End If

        If Bmsgbox Then
            If MsgBox("データを削除します。よろしいですか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Function
        End If

        'パッケージデータから削除
        If PackDeleteInOut(st_doCON) = False Then
            MsgBox("削除に失敗しました。")
            Exit Function
        End If
        Pack_ClearInOut()
        aa_BoxClear()
        I_pa_continue = 0
        aa_DeleteOk = True

    End Function

    ''' <summary>
    ''' Enters update mode for whatever package is currently loaded; aa_UpdateStart rejects the
    ''' attempt when none is.
    ''' </summary>
    Private Sub updateB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateB.Click
        '修正ボタン
        I_pa_continue = 1

        Skatakana = ""

        aa_ENABLED_Command(0)
        aa_UpdateStart()

    End Sub


    ''' <summary>
    ''' Fills the boxes from the shared master values. The drug code becomes a name through
    ''' InvDrugFunc; the ID and date boxes are left empty.
    ''' </summary>
    Private Sub aa_HotPackText(ByRef st_hptCON As OleDb.OleDbConnection)

        packDrugT.Text = InvDrugFunc(st_hptCON, Shot_drug_code1, 3, 1)
        packCodeT.Text = Shot_jan
        packComT.Text = Shot_sale_com
        packKeitaiT.Text = Shot_pack_shape
        packTaniNumT.Text = Shot_pack_suu
        packSumNumT.Text = Shot_pack_sumsuu

    End Sub
    ''' <summary>
    ''' With a package loaded, locks packCO0 and starts editing at the drug box. Otherwise it
    ''' prompts and refocuses the combo. Imode stays 0 either way, and aa_UpdateOk still guards
    ''' against Lpack_ID of 0.
    ''' </summary>
    Private Sub aa_UpdateStart()
        '修正命令

        If Lpack_ID > 0 Then
            packCO0.Enabled = False
            packDrugT.Focus()
        Else
            MsgBox("更新するパッケージを選択してください。")
            packCO0.Focus()

        End If

    End Sub

    Private Sub packCO0_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles packCO0.SelectionChangeCommitted
        'パッケージコンボを選択

        Dim STB_con As New OleDb.OleDbConnection
        STB_con = OpenNewStockCON()

        aa_ClickPackCO(STB_con, packCO0)

        CloseNewStockCON(STB_con)

    End Sub

    Private Sub packCO0_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles packCO0.Enter
        'パッケージORドラッグコンボエンター
        aa_EnterPackCO(packCO0)

    End Sub

    ''' <summary>
    ''' Enter narrows packages by the typed text (after ChrCndA) into packCO1. Zero hits shows a
    ''' notice. One hit is loaded at once on the same connection. Several hits bring packCO1 on top
    ''' for a choice, which its SelectionChangeCommitted then loads. Tab goes to the drug box.
    ''' </summary>
    Private Sub packCO0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles packCO0.KeyPress

        Dim KeyAscii As Integer = Asc(e.KeyChar)

        Select Case KeyAscii
            Case 13
                KeyAscii = 0
                Dim STB_con As New OleDb.OleDbConnection
                STB_con = OpenNewStockCON()
                Dim Shot_tmp As String
                '候補絞込
                Shot_tmp = ChrCndA(Trim(packCO0.Text))

                'パッケージコンボをぜっと
                PackComboSetIndi(STB_con, packCO1, packtitleL, False, True, 4, 5, 4, Shot_tmp)

                'ぱっけじコンボのカウントが0もしくは1これは、処理しておく
                If packCO1.Items.Count = 0 Then
                    packCO0.Text = "該当パッケージなし"
                    packCO0.Focus()
                ElseIf packCO1.Items.Count = 1 Then

                    packCO0.Text = packCO1.Items.Item(0).ToString
                    aa_ClickPackCO(STB_con, packCO0)
                ElseIf packCO1.Items.Count > 1 Then

                    packCO0.Text = ""
                    packCO1.Text = ""
                    packCO1.BringToFront()
                    packCO1.Focus()

                End If
                CloseNewStockCON(STB_con)
            Case 9
                KeyAscii = 0
                packDrugT.Focus()
        End Select

    End Sub

    Private Sub packCO1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles packCO1.SelectionChangeCommitted
        'パッケージコンボを選択

        Dim STB_con As New OleDb.OleDbConnection
        STB_con = OpenNewStockCON()

        Call aa_ClickPackCO(STB_con, packCO1)

        CloseNewStockCON(STB_con)


    End Sub


    Private Sub packCO1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles packCO1.Enter
        'パッケージORドラッグコンボエンター

        aa_EnterPackCO(packCO1)

    End Sub
    ''' <summary>
    ''' Clicking the candidate combo restores packCO0 to the top.
    ''' </summary>
    Private Sub packCO1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles packCO1.Click

        packCO0.BringToFront()

    End Sub


    Private Sub drugCO0_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCO0.SelectionChangeCommitted
        'ドラッグコンボを選択

        Dim stockCON As New OleDb.OleDbConnection
        Dim medisCON As New OleDb.OleDbConnection

        'MediDBを開く
        stockCON = OpenNewStockCON()
        medisCON = OpenNewMedisCON()

        Call aa_ClickDrugCO(stockCON, medisCON, drugCO0)

        CloseNewStockCON(stockCON)
        CloseNewMedisCON(medisCON)

    End Sub

    Private Sub drugCO0_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drugCO0.Enter
        'パッケージORドラッグコンボエンター

        Call EnterDrugCO(drugCO0)

    End Sub

    ''' <summary>
    ''' Enter searches drugs into drugCO1. When KanaChoice leaves the text's length unchanged, the
    ''' text is also passed through ChrCndK and the search uses mode 4; otherwise mode 5. Results
    ''' are handled as in packCO0_KeyPress. A single hit opens a medis connection just for
    ''' aa_ClickDrugCO.
    ''' </summary>
    Private Sub drugCO0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugCO0.KeyPress

        Dim KeyAscii As Integer = Asc(e.KeyChar)
        Dim Idrug_rec As OleDb.OleDbDataReader = Nothing

        Select Case KeyAscii
            Case 13
                KeyAscii = 0
                Dim STB_con As New OleDb.OleDbConnection
                Dim Shot_tmp As String
                STB_con = OpenNewStockCON()

                Shot_tmp = ChrCndA(Trim(drugCO0.Text))
                'フリガナだから、カナ大文字　ならば、フリガナ、漢字他なら
                If Len(KanaChoice(Shot_tmp)) = Len(Shot_tmp) Then
                    Shot_tmp = ChrCndK(Shot_tmp)
                    DrugSQLSetIndi(STB_con, drugCO1, False, False, False, _
          4, Shot_tmp, 1, 0, 1, Now, 1, Idrug_rec, 1, 0)
                Else
                    DrugSQLSetIndi(STB_con, drugCO1, False, False, False, _
          5, Shot_tmp, 1, 0, 1, Now, 1, Idrug_rec, 1, 0)

                End If


                'ドラッグコンボの数が0,1の時の対応
                If drugCO1.Items.Count = 0 Then
                    drugCO0.Text = "該当医薬品なし"
                    drugCO0.Focus()
                ElseIf drugCO1.Items.Count = 1 Then
                    'MediDBを開く
                    Dim mediCON As New OleDb.OleDbConnection
                    mediCON = OpenNewMedisCON()
                    drugCO0.Text = drugCO1.Items.Item(0).ToString
                    Call aa_ClickDrugCO(STB_con, mediCON, drugCO0)
                    CloseNewMedisCON(mediCON)
                ElseIf drugCO1.Items.Count > 1 Then
                    drugCO0.Text = ""
                    drugCO1.Text = ""
                    drugCO1.BringToFront()
                    drugCO1.Focus()
                End If
                CloseNewStockCON(STB_con)
            Case 9
                KeyAscii = 0
                ' Tab jumps straight to the JAN box.
                packCodeT.Focus()
        End Select

    End Sub


    ''' <summary>
    ''' Opens both connections only for the duration of the drug load.
    ''' </summary>
    Private Sub drugCO1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCO1.SelectionChangeCommitted
        'ドラッグコンボを選択

        Dim stockCON As New OleDb.OleDbConnection
        Dim medisCON As New OleDb.OleDbConnection

        stockCON = OpenNewStockCON()
        medisCON = OpenNewMedisCON()

        Call aa_ClickDrugCO(stockCON, medisCON, drugCO1)

        CloseNewStockCON(stockCON)
        CloseNewMedisCON(medisCON)

    End Sub

    Private Sub drugCO1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drugCO1.Enter
        'パッケージORドラッグコンボエンター
        EnterDrugCO(drugCO1)

    End Sub

    ''' <summary>
    ''' Clicking the candidate drug combo restores drugCO0 to the top.
    ''' </summary>
    Private Sub drugCO1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles drugCO1.Click
        drugCO0.BringToFront()

    End Sub

End Class
