' Edits the program's partner (相手先) records. The user finds a record through the search combos,
' which load it into shared variables and then into the text boxes, and then adds, updates or
' deletes it with the OK button. Imode is set by aa_ENABLED_Command (0 update, 1 add, 2 delete, 3
' idle) and decides whether okB_Click runs aa_UpdateOk, aa_AddOk or aa_DeleteOk. I_ot_continue is
' nonzero while an add or update edit is in progress, and the Enter-key handlers and the Activated
' handler read it. Each database step opens its own OleDb connection with OpenNewStockCON and
' closes it with CloseNewStockCON inside the same handler, and a Paint pass rescales every control
' after each resize.
Option Strict Off
Option Explicit On
Public Class otherF
    '==================================================================================
    '   Module      : otherF.frm
    '   Create      : 2006/09/03(Sun)
    '   Modify      : 2008/07/23(Wed) .Net用に移行する為の改造
    '==================================================================================

    Public Shared FormInstance As otherF

    'モジュールＣＯＭＢＯ選択時の処理
    Private Imode As Short
    ''' <summary>
    ''' Holds what StrKatakana returned for the current name text. othernameT_KeyPress appends it to
    ''' the furigana box on the first Enter and then clears it, so the next Enter moves on. It is
    ''' reset when the name box is entered and when an update starts.
    ''' </summary>
    Private Skatakana As String

    '新規入力中フラグ
    Private I_ot_continue As Short

    '郵便番号選択後の住所確定時にカーソル移動する変数
    Private Badd_sel As Boolean

    ''' <summary>
    ''' Set by otherF_KeyDown only when Home is pressed and cleared on every other key-down.
    ''' otherF_KeyPress reads it so that the character from that same keystroke is swallowed.
    ''' </summary>
    Dim Bform_key As Boolean

    'フォームのサイズ変更時に大小するオブジェクトのサイズ変更の為
    Private Bsize_flug As Boolean
    ''' <summary>
    ''' Width and height last used as the scaling base. otherF_Paint divides the new size by these
    ''' to get the ratios, then stores the new size here, so each pass scales relative to the
    ''' previous one.
    ''' </summary>
    Private Ix_form As Integer
    Private Iy_form As Integer
    ''' <summary>
    ''' Size captured at load. otherF_Paint never scales below it: a smaller form is set back to
    ''' this size instead.
    ''' </summary>
    Private Ix_original_form As Integer
    Private Iy_original_form As Integer

#Region "ロード時の処理"

    '----------------------------------------------------------------------------------
    '   Module      : aa_Load_other
    '   Descrpt     : ロード時処理
    '   Create      : 2007/04/03(Tue)
    '   Modify      :
    '   Memo        :
    '----------------------------------------------------------------------------------
    Private Sub aa_Load_otherF()

        'エラートラップ指定
        On Error GoTo aa_Load_otherF_Error
        Dim M_li_num As Integer
        Dim M_wk_num As Integer

        Dim stockCON As OleDb.OleDbConnection

        '画面の位置をシステムの中央に
        Usefle.Frm_Center(Me)
        Cursor.Current = Cursors.WaitCursor

        ' The size fields are captured between setting and clearing Bsize_flug. Clearing it
        ' afterwards means the first Paint does not rescale the controls, even if a Resize fired
        ' while the form was being centered.
        Bsize_flug = True
        Me.Ix_original_form = Me.Size.Width
        Me.Iy_original_form = Me.Size.Height

        Me.Ix_form = Me.Size.Width
        Me.Iy_form = Me.Size.Height

        Me.Text = "IxteNo8_2 相手先データ編集"

        Bsize_flug = False

        '相手先区分のCOMBO設定
        aa_Combo_DiviSet()
        '支払区分のCOMBO設定
        aa_Combo_PaySet()

        stockCON = New OleDb.OleDbConnection

        ' The search combo is filled once here with a short-lived connection. okB_Click refills it
        ' after every successful add, update or delete.
        stockCON = OpenNewStockCON()
        OtherComboSetIndi(stockCON, otherCO0, 0, False, 1, 1)
        CloseNewStockCON(stockCON)

        Me.KeyPreview = True    '押されたキーを読み込む

        '画面コントロールの使用禁止
        aa_ENABLED_Command(3)

        '画面BOXのクリア
        aa_BoxClear()

        ' From here on, errors in the control loop go to aa_Load_Control. Both handlers resume at
        ' the next statement for the same three error numbers and otherwise ask Abort, Retry or
        ' Ignore.
        On Error GoTo aa_Load_Control
        Dim M_co_num As Integer
        ' Every top-level control loses TabStop, so the order in which fields are visited comes
        ' from the Focus calls in the KeyPress handlers. List, combo and grid controls take their
        ' font sizes from the shared I_li_fontsize, I_co_fontsize and I_gr_fontsize values.
        For M_co_num = 0 To Me.Controls.Count - 1
            Me.Controls(M_co_num).TabStop = False
            If TypeOf Me.Controls(M_co_num) Is ListBox Then
                Me.Controls(M_co_num).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", I_li_fontsize)
            ElseIf TypeOf Me.Controls(M_co_num) Is ComboBox Then
                Me.Controls(M_co_num).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", I_co_fontsize)
            ElseIf TypeOf Me.Controls(M_co_num) Is DataGrid Then
                Me.Controls(M_co_num).Font = New System.Drawing.Font("ＭＳ Ｐゴシック", I_gr_fontsize)
            End If
        Next M_co_num
        ' Normal completion exits here so that execution never falls into the error labels below.
        Exit Sub

aa_Load_Control:
        If Err.Number = 380 Or Err.Number = 438 Or Err.Number = 393 Then
            Resume Next
        End If

        'エラー処理
        M_wk_num = MsgBox(Err.Number & " - " & Err.Description, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Exclamation)
        ' Retry re-runs the failing statement, Ignore continues after it, and Abort leaves the
        ' load routine at that point.
        Select Case M_wk_num
            Case MsgBoxResult.Abort
                Exit Sub
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
        End Select
        Exit Sub

aa_Load_otherF_Error:

        If Err.Number = 380 Or Err.Number = 438 Or Err.Number = 393 Then
            Resume Next
        End If

        'エラー処理
        M_li_num = MsgBox(Err.Number & " - " & Err.Description, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Exclamation)
        Select Case M_li_num
            Case MsgBoxResult.Abort
                Exit Sub
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
        End Select

    End Sub

    '----------------------------------------------------------------------------------
    '   Module      : aa_Combo_DiviSet
    '   Descrpt     : 相手先区分のCOMBO設定
    '----------------------------------------------------------------------------------
    Private Sub aa_Combo_DiviSet()

        ' Items are cleared first so that a second call does not duplicate entries. Each item
        ' starts with its code and a hyphen, so Val can read the code back when saving; for
        ' example, Val("2-問屋") gives 2.
        Me.otherDivisionCO.Items.Clear()
        Me.otherDivisionCO.Items.Add("1-調剤")
        Me.otherDivisionCO.Items.Add("2-問屋")
        Me.otherDivisionCO.Items.Add("3-薬局")
        Me.otherDivisionCO.Items.Add("4-その他")

    End Sub

    '----------------------------------------------------------------------------------
    '   Module      : aa_Combo_PaySet
    '   Descrpt     : 支払区分のCOMBO設定
    '----------------------------------------------------------------------------------
    Private Sub aa_Combo_PaySet()

        ' Same code-hyphen-label form as the division list: Val("1-現金") returns 1 and Val("2-掛")
        ' returns 2, while an empty box gives 0.
        Me.otherPayCO.Items.Clear()
        Me.otherPayCO.Items.Add("1-現金")
        Me.otherPayCO.Items.Add("2-掛")

    End Sub

#End Region

#Region "追加処理"

    ''' <summary>
    ''' Inserts a new record from the boxes through OtherAddInOut and returns True only when that
    ''' call succeeds. A blank or whitespace-only name returns False without a message, leaving the
    ''' form in add mode for correction. Division and payment are passed as the numbers Val reads
    ''' from the combo text, and the registration date is today's date as a four-digit year, month
    ''' and day joined by slashes, so otherRegiT is not read.
    ''' </summary>
    Private Function aa_AddOk(ByRef st_aoCON As OleDb.OleDbConnection) As Boolean

        aa_AddOk = False

        '名前が必須
        If Len(Trim(otherNameT.Text)) > 0 Then
            If OtherAddInOut(st_aoCON, Me, Trim(otherNameT.Text), Trim(otherFuriganaT.Text), Val(otherDivisionCO.Text), Trim(otherTelT.Text), Trim(otherPostalT.Text), Trim(otherAddT.Text), Trim(otherMailT.Text), Trim(otherMemoT.Text), Format(Now, "yyyy/MM/dd"), Val(otherPayCO.Text), True) = False Then
                Exit Function
            End If

            '新規入力ダイアログの継続を中止
            I_ot_continue = 0
            aa_AddOk = True
        End If

    End Function

#End Region

#Region "削除処理"

    ''' <summary>
    ''' Deletes the loaded record. The reserved names 調剤 and 廃棄 are refused, and Lother_ID 0 means
    ''' nothing is loaded. When the shared Bmsgbox setting is on, the user must confirm first. On
    ''' success, the shared values and all boxes are cleared so that nothing of the deleted record
    ''' stays on screen. Every refusal or failure returns False, and okB_Click then keeps delete
    ''' mode.
    ''' </summary>
    Private Function aa_DeleteOk(ByRef st_doCON As OleDb.OleDbConnection) As Boolean

        aa_DeleteOk = False

        If Sother_name = "調剤" Then
            MsgBox("「調剤」は削除できません。", vbOKOnly)
            Exit Function
        ElseIf Sother_name = "廃棄" Then
            MsgBox("「廃棄」は削除できません。", vbOKOnly)
            Exit Function
        ElseIf Lother_ID = 0 Then
            MsgBox("削除する相手先名を、リストから選択して下さい。", vbOKOnly)
            Exit Function
        End If

        If Bmsgbox Then
            '削除の確認をする場合
            If MsgBox("データを削除します。よろしいですか？", vbYesNo) = vbNo Then
                Exit Function
            End If
        End If

        'その他データ削除処理
        If OtherDeleteInOut(st_doCON) = False Then
            MsgBox("削除に失敗しました。", vbOKOnly)
            Exit Function
        End If

        'その他データを全てクリアする
        Other_ClearInOut()

        '画面BOXのクリア
        aa_BoxClear()

        '新規入力ダイアログの継続を中止
        I_ot_continue = 0
        aa_DeleteOk = True

    End Function

#End Region

#Region "画面コントロールの操作処理"

    '----------------------------------------------------------------------------------
    '   Module      : aa_ENABLED_Control
    '   Descrpt     : 画面コントロールの使用の設定
    '   Create      : 2007/04/03(Tue)
    '   Modify      :
    '   Memo        : True :入力可 False:入力不可
    '----------------------------------------------------------------------------------
    Private Sub aa_ENABLED_Control(ByVal Bflug As Boolean)

        ' Sets Enabled on all eleven edit controls together. The search combos and the buttons are
        ' handled by aa_ENABLED_Command and the click handlers instead.
        Me.otherIdT.Enabled = Bflug
        Me.otherNameT.Enabled = Bflug
        Me.otherFuriganaT.Enabled = Bflug
        Me.otherDivisionCO.Enabled = Bflug
        Me.otherTelT.Enabled = Bflug
        Me.otherPostalT.Enabled = Bflug
        Me.otherAddT.Enabled = Bflug
        Me.otherMailT.Enabled = Bflug
        Me.otherMemoT.Enabled = Bflug
        Me.otherRegiT.Enabled = Bflug
        Me.otherPayCO.Enabled = Bflug

    End Sub

    '----------------------------------------------------------------------------------
    '   Module      : aa_ENABLED_Command
    '   Descrpt     : 画面コマンドの制御操作
    '   Create      : 2007/04/03(Tue)
    '   Modify      :
    '   Memo        : 
    '----------------------------------------------------------------------------------
    Private Sub aa_ENABLED_Command(ByVal Iflug As Short)

        ' Modes 0, 1 and 2 enable only OK and cancel, so no other action can start while one is
        ' pending. Mode 3 restores the idle layout, with OK disabled and focus on the search
        ' combo. Imode keeps the mode for okB_Click and aa_ClickOtherCO, and any value outside 0
        ' to 3 changes nothing.
        Select Case Iflug

            Case 0          '更新処理
                Imode = 0
                Me.Text = "IxteNo8_2 相手先データ編集 [ 更新 ]"
                Me.addB.Enabled = False
                Me.updateB.Enabled = False
                Me.deleteB.Enabled = False
                Me.okB.Enabled = True
                Me.cancelB.Enabled = True
                Me.closeB.Enabled = False

            Case 1          '追加処理
                Imode = 1
                Me.Text = "IxteNo8_2 相手先データ編集 [ 追加 ]"
                Me.addB.Enabled = False
                Me.updateB.Enabled = False
                Me.deleteB.Enabled = False
                Me.okB.Enabled = True
                Me.cancelB.Enabled = True
                Me.closeB.Enabled = False

            Case 2          '削除処理
                Imode = 2
                Me.Text = "IxteNo8_2 相手先データ編集 [ 削除 ]"
                Me.addB.Enabled = False
                Me.updateB.Enabled = False
                Me.deleteB.Enabled = False
                Me.okB.Enabled = True
                Me.cancelB.Enabled = True
                Me.closeB.Enabled = False

            Case 3          '処理終了
                Imode = 3
                Me.Text = "IxteNo8_2 相手先データ編集"
                Me.addB.Enabled = True
                Me.updateB.Enabled = True
                Me.deleteB.Enabled = True
                Me.okB.Enabled = False
                Me.cancelB.Enabled = True
                Me.closeB.Enabled = True
                Me.otherCO0.Focus()

        End Select

    End Sub

    '----------------------------------------------------------------------------------
    '   Module      : aa_BoxClear
    '   Descrpt     : フォームのデータBOXの初期化
    '   Create      : 2007/04/03(Tue)
    '   Modify      : 
    '   Memo        : データ初期化
    '----------------------------------------------------------------------------------
    Private Sub aa_BoxClear()

        '各テキストＢＯＸの初期化
        Me.otherIdT.Text = ""
        ' Only the Text of each control is reset. The items of the division, payment and search
        ' combos remain, so those lists are not rebuilt. The shared record values are not touched
        ' here, which is why callers pair this with Other_ClearInOut.
        Me.otherNameT.Text = ""
        Me.otherFuriganaT.Text = ""
        Me.otherDivisionCO.Text = ""
        Me.otherTelT.Text = ""
        Me.otherPostalT.Text = ""
        Me.otherAddT.Text = ""
        Me.otherMailT.Text = ""
        Me.otherMemoT.Text = ""
        Me.otherRegiT.Text = ""
        Me.otherCO0.Text = ""
        Me.otherCO1.Text = ""
        Me.otherPayCO.Text = ""

    End Sub

    '----------------------------------------------------------------------------------
    '   Module      : aa_OtherHyouzi
    '   Descrpt     : 画面コントロールへの表示処理
    '   Create      : 2008/08/26(Tue)
    '   Modify      :
    '   Memo        : 各部品へのデータの表示
    '----------------------------------------------------------------------------------
    Private Sub aa_OtherHyouzi()

        ' Copies the shared record values into the boxes. Division and payment are stored as
        ' numbers, and ListText turns each back into text for its combo. DateJapan formats the
        ' registration date with argument 0. Callers run this only after OtherData1InOut has
        ' returned 1.
        Me.otherIdT.Text = Lother_ID
        Me.otherNameT.Text = Sother_name
        Me.otherFuriganaT.Text = Sother_furi
        Me.otherDivisionCO.Text = ListText(otherDivisionCO, Iother_divi)
        Me.otherTelT.Text = Sother_tel
        Me.otherPostalT.Text = Sother_post
        Me.otherAddT.Text = Sother_add
        Me.otherMailT.Text = Sother_mail
        Me.otherMemoT.Text = Sother_memo
        Me.otherRegiT.Text = DateJapan(Sother_regi, 0)
        Me.otherPayCO.Text = ListText(otherPayCO, Iother_pay)

    End Sub

#End Region

#Region "更新処理"

    ''' <summary>
    ''' Writes the edited boxes over the loaded record through OtherUpdateInOut. It applies the same
    ''' reserved-name, Lother_ID and confirmation checks as delete. It then writes only when the ID
    ''' and name boxes are non-empty and at least one trimmed field differs from its loaded value;
    ''' the registration date is not compared. If nothing changed, or the write fails, it returns
    ''' False and okB_Click stays in update mode.
    ''' </summary>
    Private Function aa_UpdateOk(ByRef st_uoCON As OleDb.OleDbConnection) As Boolean

        aa_UpdateOk = False

        ' The check uses the loaded name Sother_name, not the box, so typing a new name over a
        ' reserved entry still stops here.
        If Sother_name = "調剤" Then           '調剤は修正した場合に、別件の調剤が発生してしまう為
            MsgBox("「調剤」は変更できません。", vbOKOnly)
            Exit Function
        ElseIf Sother_name = "廃棄" Then       '廃棄は修正した場合に、別件の廃棄が発生してしまう為
            MsgBox("「廃棄」は変更できません。", vbOKOnly)
            Exit Function
        ElseIf Lother_ID = 0 Then
            MsgBox("修正する相手先名を、リストから選択して下さい。", vbOKOnly)
            Exit Function
        End If

        If Bmsgbox Then
            '変更の確認をする場合
            If MsgBox("データを更新します。よろしいですか？", vbYesNo) = vbNo Then
                Exit Function
            End If
        End If

        ' Example: if the loaded division is 2 and the box shows "3-薬局", CShort(Val(...)) gives 3,
        ' which differs, so the record is written even when every text box is unchanged.
        If Len(otherIdT.Text) > 0 And Len(otherNameT.Text) > 0 Then
            '１つのデータでも異なれば
            If Trim(otherNameT.Text) <> Sother_name Or Trim(otherFuriganaT.Text) <> Sother_furi Or CShort(Val(otherDivisionCO.Text)) <> Iother_divi Or Trim(otherTelT.Text) <> Sother_tel Or Trim(otherPostalT.Text) <> Sother_post Or Trim(otherAddT.Text) <> Sother_add Or Trim(otherMailT.Text) <> Sother_mail Or Trim(otherMemoT.Text) <> Sother_memo Or CShort(Val(otherPayCO.Text)) <> Iother_pay Then

                ' The empty Then branch means a failed write leaves the result False with no
                ' message from this function.
                If OtherUpdateInOut(st_uoCON, Trim(otherNameT.Text), Trim(otherFuriganaT.Text), Val(otherDivisionCO.Text), Trim(otherTelT.Text), Trim(otherPostalT.Text), Trim(otherAddT.Text), Trim(otherMailT.Text), Trim(otherMemoT.Text), Val(otherPayCO.Text)) = False Then
                Else
                    I_ot_continue = 0
                    aa_UpdateOk = True
                End If
            End If
        End If

    End Function

#End Region

#Region "追加処理"

    '----------------------------------------------------------------------------------
    '   Module      : addB_Click
    '   Descrpt     : 追加・「追加」の場合
    '   Create      : 2007/04/03(Tue)
    '   Modify      :
    '   Memo        :
    '----------------------------------------------------------------------------------
    Private Sub addB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addB.Click

        'その他データを全てクリアする
        Other_ClearInOut()

        '画面コントロールを追加させる
        aa_ENABLED_Command(1)

        '新規入力ダイアログの継続
        I_ot_continue = 1

        ' Disabled so that a selection cannot load an existing record into the boxes while a new
        ' one is being typed. Cancel and a successful OK enable it again.
        Me.otherCO0.Enabled = False

        '各テキストＢＯＸをクリアする
        aa_BoxClear()
        Me.otherNameT.Focus()

    End Sub

#End Region

#Region "取消処理"

    Private Sub cancelB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelB.Click

        ' F5 in otherF_KeyDown reaches this same reset whenever the cancel button is enabled.
        aa_All_resetDI()

    End Sub

    ''' <summary>
    ''' Returns the form to idle from any mode. Shared values and boxes are cleared, the buttons go
    ''' back to mode 3, and the search combo, which add, update and delete each disable, is enabled
    ''' again. Any loaded record is dropped, so the user has to search again.
    ''' </summary>
    Private Sub aa_All_resetDI()

        'その他データを全てクリアする
        Other_ClearInOut()

        '新規入力ダイアログの継続を中止
        I_ot_continue = 0

        '画面BOXのクリア
        aa_BoxClear()

        '画面コントロールを操作不能
        aa_ENABLED_Command(3)

        Me.otherCO0.Enabled = True

    End Sub

#End Region

#Region "終了処理"

    ''' <summary>
    ''' F9 in otherF_KeyDown also closes through here while the button is enabled.
    ''' </summary>
    Private Sub closeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeB.Click

        'フォームの消去ボタン
        Me.Close()

    End Sub

#End Region

#Region "削除"

    ''' <summary>
    ''' Only switches to delete mode; nothing is removed until OK runs aa_DeleteOk on whichever
    ''' record was loaded before. Disabling otherCO0 stops another record from being loaded while
    ''' the deletion is pending.
    ''' </summary>
    Private Sub deleteB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteB.Click

        '画面コントロールを削除させる
        aa_ENABLED_Command(2)

        Me.otherCO0.Enabled = False

    End Sub

#End Region

#Region "住所の項目"

    ''' <summary>
    ''' Badd_sel is set by the postal-code handler after it fills the address and moves the caret to
    ''' the end. On that one entry SelCtlTe is skipped so the caret position stays, and the flag is
    ''' cleared so that later entries call SelCtlTe as usual.
    ''' </summary>
    Private Sub otheraddT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherAddT.Enter

        If Badd_sel = False Then
            SelCtlTe(otherAddT)
        Else
            Badd_sel = False
        End If

    End Sub

    ''' <summary>
    ''' Enter moves to the mail box only during an add or update; Tab moves there at any time. In
    ''' both cases the character is marked handled so it is not typed into the box. The name,
    ''' furigana, division, tel, postal and mail handlers follow this same pattern along the field
    ''' chain.
    ''' </summary>
    Private Sub otheraddT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles otherAddT.KeyPress
        '----------------------------------------------------------------------------------
        '   Module      : otheraddT_KeyPress
        '   Descrpt     : Enterキーで次へ・住所
        '   Create      : 2008/03/11(Tue)
        '   Modify      : 
        '   Memo        : 
        '----------------------------------------------------------------------------------
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            KeyAscii = 0
            If I_ot_continue <> 0 Then
                If Me.otherMailT.Enabled = True Then
                    Me.otherMailT.Focus()
                End If
            End If
        ElseIf KeyAscii = 9 Then
            'タブキーを押した場合
            KeyAscii = 0
            If Me.otherMailT.Enabled = True Then
                Me.otherMailT.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The division combo gets SelCtlCo on entry, where the text boxes get SelCtlTe.
    ''' </summary>
    Private Sub otherdivisionCO_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherDivisionCO.Enter
        '----------------------------------------------------------------------------------
        '   Module      : otherdivisionCO_Enter
        '   Descrpt     :
        '   Create      :
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        SelCtlCo(Me.otherDivisionCO)
    End Sub

    ''' <summary>
    ''' During editing, Enter on a non-empty combo rewrites the entry: Val reads the leading number
    ''' and ListText supplies the combo text for it. Typing 3, for instance, is replaced by what
    ''' ListText returns for 3, and focus then goes to the phone box. Enter on an empty combo is
    ''' left unhandled, so focus stays here.
    ''' </summary>
    Private Sub otherdivisionCO_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles otherDivisionCO.KeyPress
        '----------------------------------------------------------------------------------
        '   Module      : otherdivisionCO_KeyPress
        '   Descrpt     :
        '   Create      :
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii = 13 And Me.otherDivisionCO.Text <> "" Then
            KeyAscii = 0
            If I_ot_continue <> 0 Then
                Me.otherDivisionCO.Text = ListText(otherDivisionCO, Val(Me.otherDivisionCO.Text))
                If Me.otherTelT.Enabled = True Then
                    Me.otherTelT.Focus()
                End If
            End If
        ElseIf KeyAscii = 9 Then
            'タブキーを押した場合
            KeyAscii = 0
            If Me.otherTelT.Enabled = True Then
                Me.otherTelT.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "相手先フリガナの項目"

    Private Sub otherfuriganaT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherFuriganaT.Enter

        SelCtlTe(otherFuriganaT)

    End Sub

    Private Sub otherfuriganaT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles otherFuriganaT.KeyPress
        '----------------------------------------------------------------------------------
        '   Module      : otherfuriganaT_KeyPress
        '   Descrpt     : Enterキーで次へ・フリガナ
        '   Create      : 2007/10/17(Wed)
        '   Modify      :
        '   Memo        : 
        '----------------------------------------------------------------------------------
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        ' Enter は改行にしない。次へ進むのは読みがあるときだけ（空ならここにとどまる）
        If KeyAscii = 13 Then
            KeyAscii = 0
            If I_ot_continue <> 0 And Me.otherFuriganaT.Text <> "" Then
                If Me.otherDivisionCO.Enabled = True Then
                    Me.otherDivisionCO.Focus()
                End If
            End If
        ElseIf KeyAscii = 9 Then
            'タブキーを押した場合
            KeyAscii = 0
            ' Unlike Enter, Tab leaves the furigana box even when it is empty and outside editing.
            If Me.otherDivisionCO.Enabled = True Then
                Me.otherDivisionCO.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "メールアドレスの操作"

    Private Sub othermailT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherMailT.Enter

        SelCtlTe(Me.otherMailT)

    End Sub

    ''' <summary>
    ''' Enter and Tab both lead to the memo box, the last field in the chain; the memo box has only
    ''' an Enter handler here.
    ''' </summary>
    Private Sub othermailT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles otherMailT.KeyPress
        '----------------------------------------------------------------------------------
        '   Module      : othermailT_KeyPress
        '   Descrpt     : Enterキーで次へ・メールアドレス
        '   Create      : 2008/03/11(Tue)
        '   Modify      : 
        '   Memo        : 
        '----------------------------------------------------------------------------------
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            KeyAscii = 0
            If I_ot_continue <> 0 Then
                If Me.otherMemoT.Enabled = True Then
                    Me.otherMemoT.Focus()
                End If
            End If
        ElseIf KeyAscii = 9 Then
            'タブキーを押した場合
            KeyAscii = 0
            If Me.otherMemoT.Enabled = True Then
                Me.otherMemoT.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "備考の項目"

    Private Sub othermemoT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherMemoT.Enter

        SelCtlTe(Me.otherMemoT)

    End Sub

#End Region

#Region "名前の項目"

    ''' <summary>
    ''' Every change recomputes Skatakana by passing the name box's window handle, not its text, to
    ''' StrKatakana. Clearing the name also empties the furigana box, so an appended reading does
    ''' not outlive the name it came from.
    ''' </summary>
    Private Sub othernameT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherNameT.TextChanged

        If Me.otherNameT.Text <> "" Then
            Me.Skatakana = StrKatakana(Me.otherNameT.Handle.ToInt32)
        Else
            Skatakana = ""
            Me.otherFuriganaT.Text = ""     '名前クリアしたらフリガナも
        End If

    End Sub

    Private Sub othernameT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherNameT.Enter

        SelCtlTe(Me.otherNameT)

        ' Reset on entry so that a value left from earlier editing is not appended when Enter is
        ' pressed before any new typing.
        Me.Skatakana = ""

    End Sub

    ''' <summary>
    ''' During an add or update, Enter works in two steps. If Skatakana holds a value, it is
    ''' appended to the furigana box and cleared. The next Enter, with Skatakana empty, moves focus
    ''' to the furigana box. Example: type a name, press Enter once to add the reading, then press
    ''' it again to move on. With an empty name, Enter is not handled and focus stays.
    ''' </summary>
    Private Sub othernameT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles otherNameT.KeyPress
        '----------------------------------------------------------------------------------
        '   Module      : othernameT_KeyPress
        '   Descrpt     : Enterキーで次へ
        '   Create      : 2007/10/17(Wed)
        '   Modify      : 2008/03/11(Tue)
        '   Memo        : 
        '----------------------------------------------------------------------------------
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii = 13 And Me.otherNameT.Text <> "" Then
            KeyAscii = 0
            If I_ot_continue <> 0 Then
                If Me.Skatakana = "" Then
                    If Me.otherFuriganaT.Enabled = True Then
                        Me.otherFuriganaT.Focus()
                    End If
                Else
                    Me.otherFuriganaT.Text = Me.otherFuriganaT.Text & Me.Skatakana
                    Me.Skatakana = ""
                End If
            End If
        ElseIf KeyAscii = 9 Then
            'タブキーを押した場合
            KeyAscii = 0
            If Me.otherFuriganaT.Enabled = True Then
                Me.otherFuriganaT.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "郵便番号の項目"

    Private Sub otherpostalT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherPostalT.Enter

        SelCtlTe(Me.otherPostalT)

    End Sub

    ''' <summary>
    ''' During editing, Enter looks up the address only when the code, after ChrCndA and StrPartCrea
    ''' with "-", is numeric. The lookup reads the address database under SinfoDir's AtData folder
    ''' and replaces the address box text. Focus then moves to the address box whether or not a
    ''' lookup ran, so a non-numeric code keeps the existing address.
    ''' </summary>
    Private Sub otherpostalT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles otherPostalT.KeyPress
        '----------------------------------------------------------------------------------
        '   Module      : otherpostalT_KeyPress
        '   Descrpt     :
        '   Create      : 2008/03/11(Tue)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            KeyAscii = 0
            If I_ot_continue <> 0 Then
                '正常な郵便番号の場合のみ住所確定を実行する
                If IsNumeric(StrPartCrea(ChrCndA(Me.otherPostalT.Text), "-")) = True Then
                    Me.otherAddT.Text = InvAddYubinFunc(SinfoDir & "\AtData\address.mdb", Trim(Me.otherPostalT.Text))
                    ' The caret goes to the end so the rest of the address can be typed after the
                    ' looked-up part, and Badd_sel keeps otheraddT_Enter from changing it.
                    Me.otherAddT.SelectionStart = Len(Me.otherAddT.Text)
                    Badd_sel = True
                End If

                If Me.otherAddT.Enabled = True Then
                    Me.otherAddT.Focus()
                End If
            End If
        ElseIf KeyAscii = 9 Then
            'タブキーを押した場合
            KeyAscii = 0
            If Me.otherAddT.Enabled = True Then
                Me.otherAddT.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "TELの項目"

    Private Sub othertelT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherTelT.Enter

        SelCtlTe(Me.otherTelT)

    End Sub

    ''' <summary>
    ''' Both Enter during editing and Tab at any time lead to the postal box.
    ''' </summary>
    Private Sub otherTelT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles otherTelT.KeyPress
        '----------------------------------------------------------------------------------
        '   Module      : othertelT_KeyPress
        '   Descrpt     : Enterキーで次へ・TEL
        '   Create      : 2008/03/11(Tue)
        '   Modify      : 
        '   Memo        : 
        '----------------------------------------------------------------------------------
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            KeyAscii = 0
            If I_ot_continue <> 0 Then
                If Me.otherPostalT.Enabled = True Then
                    Me.otherPostalT.Focus()
                End If
            End If
        ElseIf KeyAscii = 9 Then
            'タブキーを押した場合
            KeyAscii = 0
            If Me.otherPostalT.Enabled = True Then
                Me.otherPostalT.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region

#Region "フォーム・コントロールなど"

    ''' <summary>
    ''' Leaving the candidate list raises otherCO0 above otherCO1 again, undoing the BringToFront
    ''' that otherCO0_KeyPress applies when a search returns several matches.
    ''' </summary>
    Private Sub otherCO1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles otherCO1.Leave
        '----------------------------------------------------------------------------------
        '   Module      : otherCO1_Leave
        '   Descrpt     : 非アクティブになった時
        '   Create      : 2007/10/17(Wed)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        '他のコントロールの上に来るようにする
        Me.otherCO0.BringToFront()
    End Sub

    ''' <summary>
    ''' Coming back to this form puts focus on the search combo, except while an add or update is in
    ''' progress, so text being typed is not interrupted.
    ''' </summary>
    Private Sub otherF_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        '----------------------------------------------------------------------------------
        '   Module      : otherF_Activated
        '   Descrpt     :
        '   Create      : 2007/10/17(Wed)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        If I_ot_continue = 0 Then
            '新規入力でない場合
            Me.otherCO0.Focus()
        End If
    End Sub

    ''' <summary>
    ''' With KeyPreview on, these keys reach the form first: F1 add, F2 update, F3 delete, F4 OK, F5
    ''' cancel and F9 close. Each acts only while its button is enabled, so shortcuts follow the
    ''' same mode rules as the buttons. Bform_key is cleared first on every key, so only a Home
    ''' press blocks the next character.
    ''' </summary>
    Private Sub otherF_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '----------------------------------------------------------------------------------
        '   Module      : otherF_KeyDown
        '   Descrpt     : キーを下げた時
        '   Create      :
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Bform_key = False
        Select Case KeyCode
            Case System.Windows.Forms.Keys.F1
                KeyCode = 0
                If Me.addB.Enabled = True Then
                    addB_Click(addB, New System.EventArgs())
                End If
            Case System.Windows.Forms.Keys.F2
                KeyCode = 0
                If Me.updateB.Enabled = True Then
                    updateB_Click(updateB, New System.EventArgs())
                End If
            Case System.Windows.Forms.Keys.F3
                KeyCode = 0
                If Me.deleteB.Enabled = True Then
                    deleteB_Click(deleteB, New System.EventArgs())
                End If
            Case System.Windows.Forms.Keys.F4
                KeyCode = 0
                If Me.okB.Enabled = True Then
                    okB_Click(okB, New System.EventArgs())
                End If
            Case System.Windows.Forms.Keys.F5
                KeyCode = 0
                If Me.cancelB.Enabled = True Then
                    cancelB_Click(cancelB, New System.EventArgs())
                End If
            Case System.Windows.Forms.Keys.F9
                KeyCode = 0
                If Me.closeB.Enabled = True Then
                    closeB_Click(closeB, New System.EventArgs())
                End If
            Case System.Windows.Forms.Keys.Home
                KeyCode = 0
                ' Home does nothing on its own; the flag tells otherF_KeyPress to swallow the
                ' character it produces.
                Bform_key = True
        End Select
    End Sub

    Private Sub otherF_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        '----------------------------------------------------------------------------------
        '   Module      : otherF_KeyPress
        '   Descrpt     : キーを押した時
        '   Create      :
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
        ' Runs for character keys after KeyDown, and a set Bform_key marks the character handled
        ' so that no control receives it.
        If Bform_key Then
            KeyAscii = 0
        End If
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rescales the controls after a resize. Bsize_flug, set by otherF_Resize, lets this run once
    ''' per resize and is cleared before any work, so the Refresh at the end does not scale again.
    ''' Left and width scale by the width ratio; top, height and font size scale by the height
    ''' ratio. Example: going from 600x400 to 900x480 gives ratios 1.5 and 1.2, so a control at left
    ''' 100, width 200 and font size 9 becomes left 150, width 300 and font size 10.8.
    ''' </summary>
    Private Sub otherF_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        'エラートラップ指定
        On Error GoTo otherF_Paint_Error
        Dim I_co_num As Integer
        Dim I_wk_num As Integer

        Dim F_wk_x As Single
        Dim F_wk_y As Single

        If Bsize_flug = False Then
            Exit Sub
        End If

        Bsize_flug = False

        With Me
            ' A form smaller than its load size is set back to it and nothing is scaled; setting
            ' Width and Height raises Resize, which marks another pass.
            If .Width < Me.Ix_original_form Or .Height < Me.Iy_original_form Then
                .Width = Me.Ix_original_form
                .Height = Me.Iy_original_form
                Exit Sub
            End If
            F_wk_x = .Width / Me.Ix_form
            Me.Ix_form = .Width

            F_wk_y = .Height / Me.Iy_form
            Me.Iy_form = .Height

            For I_co_num = 0 To .Controls.Count - 1
                'フォントの変更
                .Controls(I_co_num).Font = New System.Drawing.Font("ＭＳ ゴシック", .Controls(I_co_num).Font.Size * F_wk_y)
                ' CType rounds each scaled value to an Integer, and the ratios are applied to the
                ' current bounds and font size, so every resize builds on the result of the
                ' previous one.
                .Controls(I_co_num).SetBounds(CType(.Controls.Item(I_co_num).Left * F_wk_x, Integer), CType(.Controls.Item(I_co_num).Top * F_wk_y, Integer), CType(.Controls.Item(I_co_num).Width * F_wk_x, Integer), CType(.Controls.Item(I_co_num).Height * F_wk_y, Integer))
            Next I_co_num
            .Refresh()
        End With
        Exit Sub

otherF_Paint_Error:
        If Err.Number = 380 Or Err.Number = 438 Or Err.Number = 393 Then
            Resume Next
        End If
        If Err.Number = 383 Then
            'コントロールが正式に定義できてない場合
            Me.Controls(I_co_num).SetBounds(CType(Me.Controls.Item(I_co_num).Left * F_wk_x, Integer), CType(Me.Controls.Item(I_co_num).Top * F_wk_y, Integer), CType(Me.Controls.Item(I_co_num).Width * F_wk_x, Integer), CType(Me.Controls.Item(I_co_num).Height * F_wk_y, Integer))
            Resume Next
        End If
        If Err.Number = 384 Then
            'UserControl End
            Resume Next
        End If

        'エラー処理
        I_wk_num = MsgBox(Err.Number & " - " & Err.Description, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Exclamation)
        Select Case I_wk_num
            Case MsgBoxResult.Abort
                Exit Sub
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
        End Select

    End Sub

    ''' <summary>
    ''' Only raises the flag and forces a repaint; the scaling itself happens in otherF_Paint.
    ''' </summary>
    Private Sub otherF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        '----------------------------------------------------------------------------------
        '   Module      : otherF_Resize
        '   Descrpt     : フォームのサイズ変更
        '   Create      : 2006/10/22(Sun)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        Bsize_flug = True
        Me.Refresh()
    End Sub

#End Region

#Region "オプションでOK処理"

    ''' <summary>
    ''' Runs the action chosen by Imode on one connection. If the action returns False, the
    ''' connection is closed and the mode is kept, so the user can correct the boxes and press OK
    ''' again. On success, both this form's search combo and mainOtherCO0 on mainF.FormInstance are
    ''' refilled with the same arguments, and the form returns to idle.
    ''' </summary>
    Private Sub okB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles okB.Click
        '----------------------------------------------------------------------------------
        '   Module      : okB_Click
        '   Descrpt     : 登録・変更画面でのＯＫボタン
        '   Create      : 2007/04/03(Tue)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------

        'エラートラップ指定
        On Error GoTo okB_Click_Error
        Dim M_li_num As Integer
        Cursor.Current = Cursors.WaitCursor

        Dim stockCON As OleDb.OleDbConnection

        stockCON = New OleDb.OleDbConnection
        stockCON = OpenNewStockCON()

        '処理モード別処理の選択へ移行
        Select Case Imode
            Case 0
                '元々あるデータの場合は更新処理
                If aa_UpdateOk(stockCON) = False Then
                    CloseNewStockCON(stockCON)
                    Exit Sub
                End If
                '   End Case 0
            Case 1
                '新らしいデータの場合は追加処理
                If aa_AddOk(stockCON) = False Then
                    CloseNewStockCON(stockCON)
                    Exit Sub
                End If
                '   End Case 1
            Case 2
                '削除処理
                If aa_DeleteOk(stockCON) = False Then
                    CloseNewStockCON(stockCON)
                    Exit Sub
                End If
                '   End Case 2
        End Select

        '新規入力ダイアログの継続を中止
        I_ot_continue = 0

        'その他名称ＣＯＭＢＯの設定
        OtherComboSetIndi(stockCON, otherCO0, 0, False, 1, 1)
        ' mainF.FormInstance has to be set by this point, because the other form's combo is
        ' reached through it.
        OtherComboSetIndi(stockCON, mainF.FormInstance.mainOtherCO0, 0, False, 1, 1)

        '画面コントロールを操作不能
        aa_ENABLED_Command(3)

        ' Re-enabled because add, update and delete each disabled it when they started.
        Me.otherCO0.Enabled = True

        CloseNewStockCON(stockCON)

        Exit Sub

okB_Click_Error:

        '「互換性のない型」の場合
        If Err.Number = 13 Then
            ' A type mismatch raised anywhere in the action is reported as an unreadable date, the
            ' connection is closed, and the form stays in its current mode.
            MsgBox("年月日が認識できません。", vbOKOnly)
            CloseNewStockCON(stockCON)
            Exit Sub
        End If

        'エラー処理
        M_li_num = MsgBox(Err.Number & " - " & Err.Description, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Exclamation)
        ' Only Abort closes the connection here; Retry and Ignore resume inside this routine,
        ' whose normal path reaches CloseNewStockCON.
        Select Case M_li_num
            Case MsgBoxResult.Abort
                CloseNewStockCON(stockCON)
                Exit Sub
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
        End Select
        Exit Sub

    End Sub

#End Region

#Region "状況で更新処理／修正"

    ''' <summary>
    ''' Enters update mode before checking that a record is loaded. If none is, aa_UpdateStart only
    ''' shows a message and leaves the search combo enabled, and picking a record then continues the
    ''' update through aa_ClickOtherCO.
    ''' </summary>
    Private Sub updateB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updateB.Click
        '----------------------------------------------------------------------------------
        '   Module      : aa_UPdateStart
        '   Descrpt     : 更新起動処理
        '   Create      : 2007/04/03(Tue)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------

        '新規入力ダイアログの継続
        I_ot_continue = 1

        Skatakana = ""

        '画面コントロールを更新に変更
        aa_ENABLED_Command(0)

        aa_UpdateStart()

    End Sub

    ''' <summary>
    ''' Lother_ID above 0 means a record is loaded. The search combo is then disabled so the loaded
    ''' record cannot be swapped during editing, and focus goes to the name box. This is called from
    ''' updateB_Click and again from aa_ClickOtherCO when a record is picked in update mode.
    ''' </summary>
    Private Sub aa_UpdateStart()
        '----------------------------------------------------------------------------------
        '   Module      : aa_UpdateStart
        '   Descrpt     : 更新起動処理
        '   Create      : 
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------

        If Lother_ID > 0 Then
            '相手先選択されている場合

            Me.otherCO0.Enabled = False

            Me.otherNameT.Focus()
        Else
            MsgBox("更新する相手先を選択してください。", vbOKOnly)

            Me.otherCO0.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Loads the record chosen in objCO. The shared values are cleared first, so a failed load
    ''' leaves nothing from the previous record. OtherData1InOut receives the combo's SelectedItem,
    ''' and only a return of 1 fills the boxes. In update mode with editing on, control passes to
    ''' aa_UpdateStart. After a load, the candidate list in otherCO1 is emptied so that an old
    ''' search result cannot be picked again.
    ''' </summary>
    Private Sub aa_ClickOtherCO(ByRef stockCON As OleDb.OleDbConnection, ByRef objCO As ComboBox)
        '----------------------------------------------------------------------------------
        '   Module      : aa_ClickOtherCO
        '   Descrpt     :その他ＣＯＭＢＯバリューの設定・選択された時
        '   Create      : 2008/01/10(Thu)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------

        On Error Resume Next

        Other_ClearInOut()   'その他データを全てクリアする

        'その他のデータ
        Dim M_ret As Integer = 0
        M_ret = OtherData1InOut(stockCON, objCO.SelectedItem, True)
        If M_ret = 1 Then

            aa_OtherHyouzi()

            ' Imode 0 with I_ot_continue 1 means the update button was pressed, so the newly
            ' loaded record goes straight into editing.
            If I_ot_continue = 1 And Imode = 0 Then
                '修正中の場合
                aa_UpdateStart()
            End If

            '相手先区分の項目をクリア
            If Me.otherCO1.Items.Count > 0 Then
                Me.otherCO1.Items.Clear()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shared by the Enter handlers of both search combos, so both apply the same SelCtlCo step.
    ''' </summary>
    Private Sub aa_EnterOtherCO(ByRef objCO As ComboBox)
        '----------------------------------------------------------------------------------
        '   Module      : aa_EnterOtherCO
        '   Descrpt     :その他選択リストのコントロールがEnterされた時の文字選択・アクティブ
        '   Create      : 2008/01/10(Thu)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------

        SelCtlCo(objCO)

    End Sub

    Private Sub otherCO0_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherCO0.SelectionChangeCommitted
        '----------------------------------------------------------------------------------
        '   Module      : otherCO0_SelectionChangeCommitted
        '   Descrpt     :その他ＣＯＭＢＯバリューの設定・選択された時
        '   Create      : 2008/01/10(Thu)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------

        Dim mystockCON As New OleDb.OleDbConnection

        ' Each committed choice in the search combo opens its own connection for the load and
        ' closes it right after.
        mystockCON = OpenNewStockCON()
        Call aa_ClickOtherCO(mystockCON, otherCO0)
        CloseNewStockCON(mystockCON)

    End Sub

    Private Sub otherCO0_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherCO0.Enter
        '----------------------------------------------------------------------------------
        '   Module      : otherCO0_Enter
        '   Descrpt     :その他選択リストのコントロールがEnterされた時の文字選択・アクティブ
        '   Create      : 2008/01/10(Thu)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------

        Call aa_EnterOtherCO(otherCO0)

    End Sub

    ''' <summary>
    ''' Enter searches by the typed text, with the results going into otherCO1. No hit puts a
    ''' not-found text into otherCO0. One hit is copied into otherCO0 and loaded immediately.
    ''' Several hits clear both texts and raise and focus otherCO1 so the user can pick one. Tab
    ''' moves focus to the name box.
    ''' </summary>
    Private Sub otherCO0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles otherCO0.KeyPress
        '----------------------------------------------------------------------------------
        '   Module      : otherCO0_KeyPress
        '   Descrpt     : 入力文字で相手先を検索してリストに表示する
        '   Create      : 2008/01/10(Thu)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        Dim M_str_wk As String
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            '「リターン」キーの場合には

            '「リターン」クリア・次へ・・・不要
            KeyAscii = 0

            'その他の件数
            Dim mystockCON As New OleDb.OleDbConnection

            mystockCON = OpenNewStockCON()
            M_str_wk = ChrCndA(Trim(otherCO0.Text))
            ' The text is trimmed and passed through ChrCndA first. Example: for a five-character
            ' entry, a KanaChoice result of five characters selects search mode 4 after ChrCndK; a
            ' shorter result selects mode 5 with the unconverted text.
            If Len(KanaChoice(M_str_wk)) = Len(M_str_wk) Then
                M_str_wk = ChrCndK(M_str_wk)
                OtherComboSetIndi(mystockCON, otherCO1, 0, False, 4, 1, M_str_wk)
            Else
                OtherComboSetIndi(mystockCON, otherCO1, 0, False, 5, 1, M_str_wk)
            End If

            If Me.otherCO1.Items.Count = 0 Then
                '検索データがない
                Me.otherCO0.Text = "該当相手先なし"
                Me.otherCO0.Focus()
            ElseIf Me.otherCO1.Items.Count = 1 Then
                '一件だけ
                Me.otherCO0.Text = Me.otherCO1.Items(0).ToString
                ' The connection opened for the search is reused for this load.
                Call aa_ClickOtherCO(mystockCON, otherCO0)
            ElseIf Me.otherCO1.Items.Count > 1 Then
                '検索データが多数の場合相手先選択ＣＯＭＢＯを起動する
                Me.otherCO0.Text = ""
                Me.otherCO1.Text = ""
                Me.otherCO1.BringToFront()
                Me.otherCO1.Focus()
            End If

            CloseNewStockCON(mystockCON)
        ElseIf KeyAscii = 9 Then
            KeyAscii = 0
            Me.otherNameT.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Picking from the candidate list loads through the same routine as the main combo, and
    ''' aa_ClickOtherCO then empties this list.
    ''' </summary>
    Private Sub otherCO1_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherCO1.SelectionChangeCommitted
        '----------------------------------------------------------------------------------
        '   Module      : otherCO1_SelectionChangeCommitted
        '   Descrpt     :その他ＣＯＭＢＯバリューの設定・選択された時
        '   Create      : 2008/03/24(Mon)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        Dim mystockCON As New OleDb.OleDbConnection

        mystockCON = OpenNewStockCON()
        Call aa_ClickOtherCO(mystockCON, otherCO1)
        CloseNewStockCON(mystockCON)
    End Sub

    Private Sub otherCO1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherCO1.Enter
        '----------------------------------------------------------------------------------
        '   Module      : otherCO1_Enter
        '   Descrpt     :その他選択リストのコントロールがEnterされた時の文字選択・アクティブ
        '   Create      : 2008/03/24(Mon)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        Call aa_EnterOtherCO(otherCO1)
    End Sub

    ''' <summary>
    ''' FormInstance is set to this form before the load routine runs, so the shared reference is
    ''' available from the first load step.
    ''' </summary>
    Private Sub otherF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----------------------------------------------------------------------------------
        '   Module      : otherF_Load
        '   Descrpt     : ロード時
        '   Create      : 2008/01/10(Thu)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        otherF.FormInstance = Me
        Call aa_Load_otherF()
    End Sub

#End Region

#Region "その他選択に戻る場合"

    ''' <summary>
    ''' A click on the candidate list raises otherCO0 again, as leaving it does.
    ''' </summary>
    Private Sub otherCO1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles otherCO1.Click
        '----------------------------------------------------------------------------------
        '   Module      : otherCO1_Click
        '   Descrpt     : クリックされた場合も実行
        '   Create      : 2008/03/24(Mon)
        '   Modify      :
        '   Memo        :
        '----------------------------------------------------------------------------------
        '他のコントロールの上に来るようにする
        Me.otherCO0.BringToFront()
    End Sub

#End Region

End Class
