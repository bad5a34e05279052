' A Windows Forms editor for drug records, with four modes kept in Imode: update (0), add (1),
' delete (2) and idle (3). In idle mode the user searches drugCO0 and picks a record;
' aa_ClickDrugCO loads it through DrugData1InOut into shared Sdrug_* values, and aa_drugHyouzi
' copies those into the edit boxes. The add, update and delete buttons, or F1 to F4, switch mode
' through aa_ENABLED_Command. OK (F5) then runs aa_AddOk, aa_UpdateOk or aa_DeleteOk on a freshly
' opened stock connection, reloads both drug lists, and returns to idle. Enter and Tab handlers
' move focus field to field while I_dr_continue marks an edit in progress, and Resize plus Paint
' rescale every control in proportion to the window size.
Imports System.Data.OleDb
Public Class drugF
    ''' <summary>
    ''' Current mode as set by aa_ENABLED_Command: 0 update, 1 add, 2 delete, 3 idle. okB_Click
    ''' dispatches on it, and masterCO_KeyPress searches only when it is 1.
    ''' </summary>
    Dim Imode As Short
    ''' <summary>
    ''' Katakana reading that StrKatakana returns while the drug name is typed. Enter in the name
    ''' box appends it to the furigana once and then empties it.
    ''' </summary>
    Dim Skatakana As String
    ''' <summary>
    ''' 1 while an add or update edit is in progress, 0 otherwise. The Enter-key handlers advance
    ''' focus only when it is nonzero, and Activated refocuses drugCO0 only when it is 0.
    ''' </summary>
    Dim I_dr_continue As Short
    ''' <summary>
    ''' 1 for an add typed from scratch, 2 for an add filled from the master list. It only decides
    ''' whether committing a unit selection jumps to the price box.
    ''' </summary>
    Dim IinputFlug As Short
    Dim Badd_sel As Boolean
    ''' <summary>
    ''' Set by KeyDown when Home is pressed, so the KeyPress that follows at form level is
    ''' swallowed. Every other key handled by KeyDown clears it.
    ''' </summary>
    Dim Bform_key As Boolean
    ''' <summary>
    ''' Set by Resize and consumed by Paint, so each resize rescales the controls at most once.
    ''' </summary>
    Dim Bsize_flug As Boolean
    ''' <summary>
    ''' Size at the last rescale. Paint divides the new size by these values to get the scale factor
    ''' and then stores the new size here.
    ''' </summary>
    Dim Ix_form As Integer
    Dim Iy_form As Integer
    ''' <summary>
    ''' Size at load. Paint forces the window back to at least this size.
    ''' </summary>
    Dim Ix_original_form As Integer
    Dim Iy_original_form As Integer

    ''' <summary>
    ''' Runs once from the Load event. It centres the form, records the size baseline, fills the
    ''' lookup combos and the drug list, puts the form in idle mode, and sets fonts and tab stops on
    ''' the top-level controls.
    ''' </summary>
    Private Sub Load_drugF()

        Dim objDR As OleDbDataReader = Nothing

        On Error GoTo L0

        Call Frm_Center(Me)

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The flag ends up False, so a resize raised before the baseline was recorded does not
        ' make the first Paint rescale against it.
        Bsize_flug = True
        Ix_original_form = Width
        Iy_original_form = Height
        Ix_form = Width
        Iy_form = Height
        Bsize_flug = False

        Text = "IxteNo8_2 医薬品データ編集"

        drugUnitCO.Items.Clear()
        Dim k As Integer
        ' Each combo shows only the part of every table entry that RightStr returns for the comma
        ' separator.
        For k = 0 To UBound(Stani)
            drugUnitCO.Items.Add(RightStr(Stani(k), ","))
        Next k

        drugZaiCO.Items.Clear()
        For k = 0 To UBound(Szaigata_D)
            drugZaiCO.Items.Add(RightStr(Szaigata_D(k), ","))
        Next k

        drugRegulationCO.Items.Clear()
        For k = 0 To UBound(SkiseiDrug_D)
            drugRegulationCO.Items.Add(RightStr(SkiseiDrug_D(k), ","))
        Next k

        ' The blank first item lets the generic-drug flag be cleared as well as set.
        drugKouhatuCO.Items.Clear()
        drugKouhatuCO.Items.Add("")
        drugKouhatuCO.Items.Add("後発品")

        Dim CON_stockON As New OleDbConnection
        CON_stockON = MainB.OpenNewStockCON

        ' Fills drugCO0 with the drug list. okB_Click refreshes it with the same arguments after
        ' every successful change.
        Call IndicateB.DrugSQLSetIndi(CON_stockON, drugCO0, False, True, False, 1, "", 1, 0, 1, Now, 1, objDR, 1, 0)

        Call MainB.CloseNewStockCON(CON_stockON)

        ' KeyPreview lets drugF_KeyDown see the function keys before the focused control does.
        KeyPreview = True

        Call aa_ENABLED_Command(3)

        Call aa_BoxClear()

        drNameP.SendToBack()

        Dim i As Integer
        On Error GoTo L0
        ' Every top-level control loses its tab stop, so Tab movement comes only from the KeyPress
        ' handlers below. List boxes, combos and grids each get their own shared font size.
        For i = 0 To Controls.Count - 1
            Controls(i).TabStop = False
            If TypeOf (Controls(i)) Is ListBox Then
                Controls(i).Font = New Font("ＭＳ Ｐゴシック", I_li_fontsize)
            Else
                If TypeOf (Controls(i)) Is ComboBox Then
                    Controls(i).Font = New Font("ＭＳ Ｐゴシック", I_co_fontsize)
                Else
                    If TypeOf (Controls(i)) Is DataGrid Then
                        Controls(i).Font = New Font("ＭＳ Ｐゴシック", I_gr_fontsize)
                    End If
                End If
            End If
        Next

        Exit Sub
L0:
        ' Error codes 380, 438 and 393 skip the failing statement silently. Any other error asks
        ' Abort/Retry/Ignore: Retry runs the same statement again, Ignore skips it.
        If Err.Number = 380 Or Err.Number = 438 Or Err.Number = 393 Then Resume Next

        Dim LiResult As Integer
        LiResult = MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore, MsgBoxStyle.Exclamation)
        Select Case LiResult
            Case vbAbort
                Exit Sub
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
            Case Else
                Exit Sub
        End Select

    End Sub
    ''' <summary>
    ''' Returns False with no message when the trimmed name is empty, and also when DrugAddInOut
    ''' reports failure. The form then stays in add mode so the user can correct the entry.
    ''' </summary>
    Private Function aa_AddOk( _
     ByRef st_aoCON As OleDbConnection) As Boolean

        aa_AddOk = False

        If Len(Trim(drugNameT.Text)) > 0 Then

            Dim com As New OleDbCommand

            com.Connection = st_aoCON

            ' The price goes through Val, so non-numeric text is stored as 0. The flag box becomes
            ' CInt(Val(...)). Today's date, formatted yyyy/MM/dd, is passed in the date slot.
            If DrugAddInOut(st_aoCON, Me, com, Trim(drugNameT.Text), Trim(drugFuriganaT.Text), Trim(drugCodeT.Text), InvTaniFunc(Trim(drugUnitCO.Text)), Val(drugYakkaT.Text), Trim(drugKeikaT.Text), Trim(drugDataT.Text), Format(Now, "yyyy/MM/dd"), Trim(drugStandardT.Text), drugAdoptCH.Checked, CInt(Val(drugFlugT.Text)), True) = False Then Exit Function

            If Not com Is Nothing Then
                com.Dispose()
            End If

            I_dr_continue = 0

            aa_AddOk = True

        End If

    End Function
    ''' <summary>
    ''' Needs a loaded record (Ldrug_ID not 0). It asks for confirmation only when Bmsgbox is set.
    ''' It clears the shared record and the boxes only after DrugDeleteInOut succeeds.
    ''' </summary>
    Private Function aa_DeleteOk( _
     ByRef st_doCON As OleDbConnection) As Boolean

        aa_DeleteOk = False

        If Ldrug_ID = 0 Then
            MsgBox("削除する医薬品名を、リストから選択して下さい。")
        Else
            If Bmsgbox Then
                If MsgBox("医薬品を削除すると付随するすべてのデータが失われます。よろしいですか？", vbYesNo) = MsgBoxResult.No Then Exit Function
            End If
            If DrugDeleteInOut(st_doCON) = False Then
                MsgBox("削除に失敗しました。")
            Else
                ' The shared record is cleared first, so Ldrug_ID no longer points at the deleted
                ' drug once the boxes are emptied.
                Drug_ClearInOut()
                Call aa_BoxClear()
                I_dr_continue = 0
                aa_DeleteOk = True
            End If
        End If

    End Function
    ''' <summary>
    ''' Enables or disables the record edit boxes together. The search combos, masterCO and the
    ''' command buttons are left as they are.
    ''' </summary>
    Private Sub ENABLED_Control(ByVal Bflug As Boolean)

        drugIdT.Enabled = Bflug
        drugNameT.Enabled = Bflug
        drugFuriganaT.Enabled = Bflug
        drugCodeT.Enabled = Bflug
        drugUnitCO.Enabled = Bflug
        drugYakkaT.Enabled = Bflug
        drugKeikaT.Enabled = Bflug
        drugZaiCO.Enabled = Bflug
        drugRegulationCO.Enabled = Bflug
        drugKouhatuCO.Enabled = Bflug
        drugDataT.Enabled = Bflug
        drugRegiT.Enabled = Bflug
        drugStandardT.Enabled = Bflug
        drugFlugT.Enabled = Bflug
    End Sub
    ''' <summary>
    ''' Sets Imode, the title suffix and the button states for a mode. In modes 0 to 2 only OK and
    ''' Cancel are usable. Modes 1 and 2 leave drNameP where it is, because addMasterB_Click brings
    ''' that panel forward right after this call.
    ''' </summary>
    Private Sub aa_ENABLED_Command( _
     ByVal Iflug As Short)

        Select Case Iflug

            Case 0
                Imode = 0
                Text = "IxteNo8_2 医薬品データ編集 [ 更新 ]"
                drNameP.SendToBack()
                addOriginalB.Enabled = False
                addMasterB.Enabled = False
                updateB.Enabled = False
                deleteB.Enabled = False
                okB.Enabled = True
                cancelB.Enabled = True
                closeB.Enabled = False
            Case 1
                Imode = 1
                Text = "IxteNo8_2 医薬品データ編集 [ 追加 ]"
                addOriginalB.Enabled = False
                addMasterB.Enabled = False
                updateB.Enabled = False
                deleteB.Enabled = False
                okB.Enabled = True
                cancelB.Enabled = True
                closeB.Enabled = False
            Case 2
                Imode = 2
                Text = "IxteNo8_2 医薬品データ編集 [ 削除 ]"
                drNameP.SendToBack()
                addOriginalB.Enabled = False
                addMasterB.Enabled = False
                updateB.Enabled = False
                deleteB.Enabled = False
                okB.Enabled = True
                cancelB.Enabled = True
                closeB.Enabled = False
            ' Idle mode enables the four action buttons and Close, and disables OK. This means F5
            ' cannot reach okB_Click with Imode 3.
            Case 3
                Imode = 3
                Text = "IxteNo8_2 医薬品データ編集"
                drNameP.SendToBack()
                addOriginalB.Enabled = True
                addMasterB.Enabled = True
                updateB.Enabled = True
                deleteB.Enabled = True
                okB.Enabled = False
                cancelB.Enabled = True
                closeB.Enabled = True
                drugCO0.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Empties every edit box and both search combos.
    ''' </summary>
    Private Sub aa_BoxClear()
        drugIdT.Text = ""
        drugNameT.Text = ""
        drugFuriganaT.Text = ""
        drugCodeT.Text = ""
        drugUnitCO.Text = ""
        drugYakkaT.Text = ""
        drugKeikaT.Text = ""
        drugZaiCO.Text = ""
        drugRegulationCO.Text = ""
        drugKouhatuCO.Text = ""
        drugDataT.Text = ""
        drugRegiT.Text = ""
        drugCO0.Text = ""
        drugCO1.Text = ""
        masterCO.Text = ""
        drugStandardT.Text = ""
        ' The adoption box defaults to checked for a new entry, unlike the text boxes.
        drugAdoptCH.Checked = True
        drugFlugT.Text = ""
    End Sub
    ''' <summary>
    ''' Copies the shared Sdrug_* values that DrugData1InOut loaded into the edit boxes, decoding
    ''' the data string into the three data combos.
    ''' </summary>
    Private Sub aa_drugHyouzi()

        drugRegiT.Text = DateJapan(CDate(Sdrug_regi), 0)
        drugIdT.Text = Format(Ldrug_ID, "")
        drugNameT.Text = Sdrug_name
        drugFuriganaT.Text = Sdrug_furi
        drugCodeT.Text = Sdrug_code
        drugUnitCO.Text = InvTaniFunc(Sdrug_unit)

        ' Two fixed decimals: a price of 12.5 is shown as 12.50.
        drugYakkaT.Text = Format(SIdrug_yakka, "########0.00")
        ' A transition value of four characters or fewer is shown as blank.
        drugKeikaT.Text = CStr(IIf(Len(Sdrug_keika) > 4, Sdrug_keika, ""))

        ' A data string of up to nine characters is shown as 特定器材 with blank regulation and
        ' generic fields. This matches the nine-zero string that drugzaiCO_SelectedIndexChanged
        ' writes for that choice, since a length of 9 fails the > 9 test.
        If Len(Sdrug_data) > 9 Then
            drugZaiCO.Text = InvZaigataFunc(Sdrug_data, "")
            drugRegulationCO.Text = InvKiseiDrugFunc(Sdrug_data, "")
            drugKouhatuCO.Text = InvKouhatuFunc(Sdrug_data, "")
        Else
            drugZaiCO.Text = "特定器材"
            drugRegulationCO.Text = ""
            drugKouhatuCO.Text = ""
        End If
        drugDataT.Text = Sdrug_data
        drugStandardT.Text = Sdrug_standard
        drugAdoptCH.Checked = Bdrug_adopt
        drugFlugT.Text = CStr(Idrug_flug)

    End Sub
    ''' <summary>
    ''' Fills the boxes from the Srese_* values that ReseDataInOut loaded for the chosen master
    ''' entry. The registration date shown is today.
    ''' </summary>
    Private Sub aa_drugReseHyouzi()
        drugRegiT.Text = DateJapan(Now, 0)
        drugNameT.Text = Srese_name
        drugFuriganaT.Text = Srese_kana
        drugCodeT.Text = Srese_ID
        drugUnitCO.Text = InvTaniFunc(Srese_tani)
        drugYakkaT.Text = Format(Val(Srese_yakka), "########0.00")
        drugKeikaT.Text = Srese_keikaDate
        If Len(Srese_data) > 9 Then
            drugZaiCO.Text = InvZaigataFunc(Srese_data, "")
            drugRegulationCO.Text = InvKiseiDrugFunc(Srese_data, "")
            drugKouhatuCO.Text = InvKouhatuFunc(Srese_data, "")
        Else
            drugZaiCO.Text = "特定器材"
            drugRegulationCO.Text = ""
            drugKouhatuCO.Text = ""
        End If
        drugDataT.Text = Srese_data
        drugStandardT.Text = Srese_kizyunCode
        ' Master entries start with flag 0. The adoption box keeps the checked state set by
        ' aa_BoxClear.
        drugFlugT.Text = "0"
    End Sub
    ''' <summary>
    ''' Returns True only when a loaded record was changed and saved. When no field differs from the
    ''' stored Sdrug_* values it returns False without a message, and okB_Click then stays in update
    ''' mode.
    ''' </summary>
    Private Function aa_UpdateOk( _
     ByRef st_uoCON As OleDbConnection) As Boolean

        aa_UpdateOk = False

        If Ldrug_ID = 0 Then
            MsgBox("修正する医薬品名を、リストから選択して下さい。")
        Else
            If Bmsgbox Then
                If MsgBox("データを更新します。よろしいですか？", vbYesNo) = MsgBoxResult.No Then Exit Function
            End If

            If Len(drugIdT.Text) > 0 And Len(drugNameT.Text) > 0 Then
                ' Each box is compared with the value loaded for the record, after the same
                ' trimming and conversion used when saving. For example, price text 12.50 and a
                ' stored 12.5 compare equal through Val.
                If Trim(drugNameT.Text) <> Sdrug_name Or Trim(drugFuriganaT.Text) <> Sdrug_furi Or Trim(drugCodeT.Text) <> Sdrug_code Or InvTaniFunc(Trim(drugUnitCO.Text)) <> Sdrug_unit Or Val(drugYakkaT.Text) <> SIdrug_yakka Or Trim(drugKeikaT.Text) <> Sdrug_keika Or Trim(drugDataT.Text) <> Sdrug_data Or Format(Trim(drugRegiT.Text), "yyyy/MM/dd") <> Sdrug_regi Or Trim(drugStandardT.Text) <> Sdrug_standard Or Val(drugFlugT.Text) <> Idrug_flug Or drugAdoptCH.Checked <> Bdrug_adopt Then
                    If Trim(drugNameT.Text) <> Sdrug_name Then
                        ' Duplicate names and codes are looked up only when that field has
                        ' actually changed, so saving a record with its own name or code is never
                        ' rejected.
                        If SameData(st_uoCON, "drugs", "DR_name", Trim(drugNameT.Text)) = True Then
                            MsgBox("同名の医薬品がすでに登録されています。_等の後ろに区別できる文字を入れてください。")
                            ' A trailing underscore is added and the caret is placed after it,
                            ' ready for the distinguishing text the message asks for.
                            drugNameT.Text = drugNameT.Text & "_"
                            If drugNameT.Enabled Then
                                drugNameT.SelectionStart = Len(drugNameT.Text)
                                drugNameT.Focus()
                            End If
                            Exit Function
                        End If
                    End If
                    If Trim(drugCodeT.Text) <> Sdrug_code Then
                        If SameData(st_uoCON, "drugs", "DR_resecode", Trim(drugCodeT.Text)) = True Then
                            MsgBox("同じ請求コードがすでに登録されています。")
                            If drugCodeT.Enabled Then drugCodeT.Focus()
                            Exit Function
                        End If
                    End If

                    ' The price goes through CSng here rather than Val, so non-numeric price text
                    ' raises an error. okB_Click's handler catches it.
                    If DrugUpdateInOut(st_uoCON, Trim(drugNameT.Text), Trim(drugFuriganaT.Text), Trim(drugCodeT.Text), InvTaniFunc(Trim(drugUnitCO.Text)), CSng(drugYakkaT.Text), Trim(drugKeikaT.Text), Trim(drugDataT.Text), Format(CDate(drugRegiT.Text), "yyyy/MM/dd"), Trim(drugStandardT.Text), drugAdoptCH.Checked, CInt(Val(drugFlugT.Text))) = False Then Exit Function
                    I_dr_continue = 0

                    aa_UpdateOk = True
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Starts an add typed from scratch. It puts the form in add mode, locks drugCO0 and proposes
    ''' the first request code not yet used in drugs.DR_resecode.
    ''' </summary>
    Private Sub addOriginalB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addOriginalB.Click

        Drug_ClearInOut()

        Call aa_ENABLED_Command(1)
        IinputFlug = 1
        I_dr_continue = 1
        drugCO0.Enabled = False

        Call aa_BoxClear()

        Dim CON_stockON As New OleDbConnection
        CON_stockON = MainB.OpenNewStockCON

        Dim i As Long
        Dim l As Long
        i = 0
        ' Codes are tried upward from 900000000. If 900000000 and 900000001 exist, l ends at
        ' 900000002. If every code up to 999999999 were taken, the cap ends the loop with l still
        ' 999999999.
        Do
            l = 900000000 + i
            If SameData(CON_stockON, "drugs", "DR_resecode", Format(l, "")) = False Then
                Exit Do
            End If
            i = i + 1
            If i > 99999999 Then
                Exit Do
            End If
        Loop

        Call MainB.CloseNewStockCON(CON_stockON)

        drugCodeT.Text = Format(l, "")
        ' The 14-character zero string is longer than nine characters, so it counts as a normal
        ' drug and the data combos can edit it.
        drugDataT.Text = "00000000000000"

        drugNameT.Focus()

    End Sub
    ''' <summary>
    ''' Starts an add filled from the master list. It brings the drNameP panel forward and empties
    ''' masterCO, ready for a search in masterCO_KeyPress.
    ''' </summary>
    Private Sub addMasterB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addMasterB.Click
        Drug_ClearInOut()
        Call aa_ENABLED_Command(1)
        I_dr_continue = 1
        IinputFlug = 2
        drugCO0.Enabled = False
        Call aa_BoxClear()
        drNameP.BringToFront()
        masterCO.Items.Clear()
        masterCO.Focus()
    End Sub
    Private Sub cancelB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelB.Click
        Call aa_All_resetDI()
    End Sub
    ''' <summary>
    ''' Cancel path: drops the shared record, ends the edit, returns to idle mode and unlocks the
    ''' drug list.
    ''' </summary>
    Private Sub aa_All_resetDI()
        Call Drug_ClearInOut()
        I_dr_continue = 0
        Call aa_BoxClear()
        Call aa_ENABLED_Command(3)
        drugCO0.Enabled = True
    End Sub
    Private Sub closeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeB.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only switches to delete mode and locks the list. The delete itself runs when OK is pressed,
    ''' against whichever record is loaded.
    ''' </summary>
    Private Sub deleteB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteB.Click
        Call aa_ENABLED_Command(2)
        drugCO0.Enabled = False
    End Sub
    Private Sub drugkeikaT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugKeikaT.Enter
        If Badd_sel = False Then
            Call SelCtlTe(drugKeikaT)
            Badd_sel = False
        End If
    End Sub
    ''' <summary>
    ''' Enter (13) and Tab (9) are consumed by setting Asc to 0 and marking the key handled. Enter
    ''' advances only during an edit, while Tab advances at any time if the next box is enabled.
    ''' </summary>
    Private Sub drugkeikaT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugKeikaT.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        If Asc = 13 Then
            Asc = 0
            If I_dr_continue <> 0 Then
                If drugZaiCO.Enabled Then drugZaiCO.Focus()
            End If
        ElseIf Asc = 9 Then
            Asc = 0
            If drugZaiCO.Enabled Then drugZaiCO.Focus()
        End If

        If Asc = 0 Then e.Handled = True
    End Sub
    Private Sub drugcodeT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCodeT.Enter
        Call SelCtlTe(drugCodeT)
    End Sub
    Private Sub drugcodeT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugCodeT.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        ' Enter in an empty code box is not consumed, so focus stays and nothing advances until a
        ' code is typed.
        If Asc = 13 And Not drugCodeT.Text = "" Then
            Asc = 0
            If I_dr_continue <> 0 Then
                If drugUnitCO.Enabled Then drugUnitCO.Focus()
            End If
        ElseIf Asc = 9 Then
            Asc = 0
            If drugUnitCO.Enabled Then drugUnitCO.Focus()
        End If

        If Asc = 0 Then e.Handled = True
    End Sub
    Private Sub drugfuriganaT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugFuriganaT.Enter
        Call SelCtlTe(drugFuriganaT)
    End Sub
    Private Sub drugfuriganaT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugFuriganaT.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        ' Enter は改行にしない。次へ進むのは読みがあるときだけ
        If Asc = 13 Then
            Asc = 0
            If I_dr_continue <> 0 And Not drugFuriganaT.Text = "" Then
                If drugCodeT.Enabled Then drugCodeT.Focus()
            End If
        ElseIf Asc = 9 Then
            Asc = 0
            If drugCodeT.Enabled Then drugCodeT.Focus()
        End If

        If Asc = 0 Then e.Handled = True
    End Sub
    Private Sub drugzaiCO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugZaiCO.Enter
        Call SelCtlCo(drugZaiCO)
    End Sub
    Private Sub drugzaiCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugZaiCO.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        If Asc = 13 Then
            Asc = 0
            If I_dr_continue <> 0 Then
                If drugRegulationCO.Enabled Then drugRegulationCO.Focus()
            End If
        ElseIf Asc = 9 Then
            Asc = 0
            If drugRegulationCO.Enabled Then drugRegulationCO.Focus()
        End If

        If Asc = 0 Then e.Handled = True

    End Sub
    Private Sub drugregulationCO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugRegulationCO.Enter
        Call SelCtlCo(drugRegulationCO)
    End Sub
    ''' <summary>
    ''' InvKouhatuFunc gets the selected text and the current data string, and its result replaces
    ''' drugDataT, so the data code follows the choice.
    ''' </summary>
    Private Sub drugkouhatuCO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugKouhatuCO.SelectedIndexChanged
        drugDataT.Text = InvKouhatuFunc((drugKouhatuCO.Text), drugDataT.Text)
    End Sub
    Private Sub drugkouhatuCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugKouhatuCO.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        If Asc = 13 Then
            Asc = 0
        End If

        If Asc = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' The katakana reading is refreshed on every change. Emptying the name also empties the
    ''' furigana box.
    ''' </summary>
    Private Sub drugnameT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugNameT.TextChanged
        If Not drugNameT.Text = "" Then
            Skatakana = StrKatakana(drugNameT.Handle.ToInt32)
        Else
            Skatakana = ""
            drugFuriganaT.Text = ""
        End If
    End Sub
    Private Sub drugnameT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugNameT.Enter
        Call SelCtlTe(drugNameT)
        Skatakana = ""
    End Sub
    Private Sub drugnameT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugNameT.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        ' During an edit, the first Enter appends any pending katakana reading to the furigana box
        ' and keeps focus here. An Enter with no pending reading moves to the furigana box.
        If Asc = 13 And Not drugNameT.Text = "" Then
            Asc = 0
            If I_dr_continue <> 0 Then
                If Skatakana = "" Then
                    If drugFuriganaT.Enabled Then drugFuriganaT.Focus()
                Else
                    drugFuriganaT.Text = drugFuriganaT.Text & Skatakana
                    Skatakana = ""
                End If
            End If
        ElseIf Asc = 9 Then
            Asc = 0
            If drugFuriganaT.Enabled Then drugFuriganaT.Focus()
        End If

        If Asc = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' The regulation choice is merged into the data string the same way, and focus then moves on
    ''' to the generic-drug combo.
    ''' </summary>
    Private Sub drugregulationCO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugRegulationCO.SelectedIndexChanged
        drugDataT.Text = InvKiseiDrugFunc((drugRegulationCO.Text), drugDataT.Text)
        If drugKouhatuCO.Enabled Then drugKouhatuCO.Focus()
    End Sub
    Private Sub drugregulationCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugRegulationCO.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        If Asc = 13 Then
            Asc = 0
        ElseIf Asc = 9 Then
            ' Tab moves focus here but Asc stays 9, so the key is not marked handled.
            If drugKouhatuCO.Enabled Then drugKouhatuCO.Focus()
        End If

        If Asc = 0 Then e.Handled = True

    End Sub
    Private Sub drugyakkaT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugYakkaT.Enter
        Call SelCtlTe(drugYakkaT)
    End Sub
    Private Sub drugyakkaT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugYakkaT.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        If Asc = 13 Then
            Asc = 0
            If I_dr_continue <> 0 Then
                If drugKeikaT.Enabled Then drugKeikaT.Focus()
            End If
        ElseIf Asc = 9 Then
            Asc = 0
            If drugKeikaT.Enabled Then drugKeikaT.Focus()
        End If

        If Asc = 0 Then e.Handled = True
    End Sub
    Private Sub drugunitCO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugUnitCO.Enter
        Call SelCtlCo(drugUnitCO)
    End Sub
    ''' <summary>
    ''' Only an add typed from scratch jumps straight to the price box when a unit is picked.
    ''' </summary>
    Private Sub drugUnitCO_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugUnitCO.SelectionChangeCommitted
        If I_dr_continue = 1 And IinputFlug = 1 Then
            If drugYakkaT.Enabled Then drugYakkaT.Focus()
        End If
    End Sub
    Private Sub drugunitCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugUnitCO.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        If Asc = 13 Then
            Asc = 0
            If I_dr_continue <> 0 Then
                If drugYakkaT.Enabled Then drugYakkaT.Focus()
            End If
        ElseIf Asc = 9 Then
            Asc = 0
            If drugYakkaT.Enabled Then drugYakkaT.Focus()
        End If

        If Asc = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' 特定器材 writes the nine-zero data string and locks the fields that do not apply to it. Any
    ''' other form unlocks them and merges the form into the existing data string.
    ''' </summary>
    Private Sub drugzaiCO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugZaiCO.SelectedIndexChanged
        If drugZaiCO.Text = "特定器材" Then
            drugDataT.Text = "000000000"
            drugRegulationCO.Enabled = False
            drugKouhatuCO.Enabled = False
            drugDataT.Enabled = False
        Else
            drugRegulationCO.Enabled = True
            drugKouhatuCO.Enabled = True
            drugDataT.Enabled = True
            drugDataT.Text = InvZaigataFunc(drugZaiCO.Text, drugDataT.Text)
            If drugRegulationCO.Enabled Then drugRegulationCO.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Loads the record named by the combo's selected item into the shared values and shows it.
    ''' This is shared by the drugCO0 and drugCO1 handlers, which open and close both connections
    ''' around the call.
    ''' </summary>
    Private Sub aa_ClickDrugCO( _
     ByRef stockCON As OleDbConnection, _
     ByRef medisCON As OleDbConnection, _
     ByRef objCO As ComboBox)

        ' Errors here are skipped silently, one statement at a time, with no message.
        On Error Resume Next

        Call Drug_ClearInOut()

        Dim st_DrugTR As OleDbTransaction = Nothing

        If DrugData1InOut(stockCON, medisCON, st_DrugTR, Format(CStr(objCO.SelectedItem), ""), 1, False, True) = 1 Then

            Call aa_drugHyouzi()

            ' When update was chosen before a record was loaded, loading one now continues into
            ' aa_UpdateStart.
            If I_dr_continue = 1 And Imode = 0 Then Call aa_UpdateStart()

            If drugCO1.Items.Count > 0 Then drugCO1.Items.Clear()

        End If

    End Sub
    Private Sub EnterDrugCO(ByRef objCO As ComboBox)

        Call SelCtlCo(objCO)

    End Sub
    ''' <summary>
    ''' drugCO1 overlays drugCO0 only while a multiple-match list is open. Leaving it puts drugCO0
    ''' back on top.
    ''' </summary>
    Private Sub drugCO1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCO1.Leave
        drugCO0.BringToFront()
    End Sub
    Private Sub drugF_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If I_dr_continue = 0 Then drugCO0.Focus()
    End Sub
    ''' <summary>
    ''' With KeyPreview set, function keys act as shortcuts for the buttons, each run only if its
    ''' button is enabled, so they keep the same mode rules as the mouse.
    ''' </summary>
    Private Sub drugF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Up and Down return early, leaving Bform_key unchanged.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then Exit Sub

        Dim KeyCode As Short = CShort(e.KeyCode)
        Dim Shift As Short = CShort(e.KeyData \ &H10000)

        Bform_key = False
        Select Case KeyCode
            Case System.Windows.Forms.Keys.F1
                KeyCode = 0
                If addOriginalB.Enabled Then Call addOriginalB_Click(addOriginalB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F2
                KeyCode = 0
                If addMasterB.Enabled Then Call addMasterB_Click(addOriginalB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F3
                KeyCode = 0
                If updateB.Enabled Then Call updateB_Click(updateB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F4
                KeyCode = 0
                If deleteB.Enabled Then Call deleteB_Click(deleteB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F5
                KeyCode = 0
                If okB.Enabled Then Call okB_Click(okB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F6
                KeyCode = 0
                If cancelB.Enabled Then Call cancelB_Click(cancelB, New System.EventArgs())
            Case System.Windows.Forms.Keys.F9
                KeyCode = 0
                If closeB.Enabled Then Call closeB_Click(closeB, New System.EventArgs())
            ' Home marks the key so the form-level KeyPress swallows the character that follows
            ' it.
            Case System.Windows.Forms.Keys.Home
                KeyCode = 0
                Bform_key = True
        End Select
    End Sub
    Private Sub drugF_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)

        If Bform_key = True Then
            Asc = 0
        End If

        If Asc = 0 Then e.Handled = True
    End Sub
    Private Sub drugF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Load_drugF()
    End Sub
    ''' <summary>
    ''' Rescales every top-level control after a resize by the ratio of the new size to the last
    ''' one. For example, a width going from 800 to 1000 gives 1.25, so a control at Left 40 moves
    ''' to 50, and the font sizes follow the height ratio.
    ''' </summary>
    Private Sub drugF_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim LngScale_X As Double
        Dim LngScale_Y As Double
        Dim i As Integer
        Dim LiResult As Integer

        On Error GoTo L0

        ' Runs only once per Resize, because the flag is cleared before any work is done.
        If Bsize_flug = False Then Exit Sub

        Bsize_flug = False

        With Me
            ' A window smaller than its load size is set back to that size and nothing is
            ' rescaled. The size change raises Resize again.
            If .Width < Ix_original_form Or .Height < Iy_original_form Then
                .Width = Ix_original_form
                .Height = Iy_original_form
                Exit Sub
            End If

            LngScale_X = .Width / Ix_form
            Ix_form = .Width

            LngScale_Y = .Height / Iy_form
            Iy_form = .Height

            For i = 0 To .Controls.Count - 1
                .Controls(i).Font = New Font("ＭＳ ゴシック", CInt(.Controls(i).Font.Size * LngScale_Y))
                .Controls(i).SetBounds( _
                CInt(.Controls(i).Left * LngScale_X), _
                CInt(.Controls(i).Top * LngScale_Y), _
                CInt(.Controls(i).Width * LngScale_X), _
                CInt(.Controls(i).Height * LngScale_Y))
            Next
            .Refresh()
        End With
        Exit Sub
L0:
        If Err.Number = 380 Or Err.Number = 438 Or Err.Number = 393 Then Resume Next
        ' For error 383 the bounds are applied again outside the With block before moving on.
        ' Error 384, like 380, 438 and 393, is skipped.
        If Err.Number = 383 Then
            Controls(i).SetBounds( _
            CInt(Controls(i).Left * LngScale_X), _
            CInt(Controls(i).Top * LngScale_Y), _
            CInt(Controls(i).Width * LngScale_X), _
            CInt(Controls(i).Height * LngScale_Y))
            Resume Next
        End If
        If Err.Number = 384 Then Resume Next

        LiResult = MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore, MsgBoxStyle.Exclamation)
        Select Case LiResult
            Case vbAbort
                Exit Sub
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Only marks that a rescale is needed and forces a repaint. drugF_Paint does the scaling.
    ''' </summary>
    Private Sub drugF_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Bsize_flug = True
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Picking a master entry loads it through ReseDataInOut. On result 1 the boxes are filled and
    ''' the search panel is hidden behind the form.
    ''' </summary>
    Private Sub masterCO_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles masterCO.SelectedIndexChanged

        Dim CON_reseON As New OleDbConnection
        CON_reseON = MainB.OpenNewReseCON

        If ReseDataInOut(CON_reseON, Trim(masterCO.Text), True, True) = 1 Then
            Call aa_drugReseHyouzi()
            drNameP.SendToBack()
        End If

        Call MainB.CloseNewReseCON(CON_reseON)
    End Sub
    ''' <summary>
    ''' In add mode, Enter searches the master list with the typed text. Outside add mode, Enter and
    ''' Tab just move on to the furigana box.
    ''' </summary>
    Private Sub masterCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles masterCO.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)
        Dim str_ol As String

        If Asc = 13 Then
            Asc = 0

            If Imode = 1 And I_dr_continue = 1 Then

                Dim CON_reseON As New OleDbConnection
                CON_reseON = MainB.OpenNewReseCON

                ' After ChrCndA, an all-digit entry uses search kind 2, an all-kana entry is
                ' passed through ChrCndK and uses kind 4, and anything else uses kind 5. Kana is
                ' detected by KanaChoice keeping every character.
                str_ol = ChrCndA(Trim(masterCO.Text))
                If IsNumeric(str_ol) Then
                    Call DrugReseComboSetIndi(CON_reseON, masterCO, False, True, False, 2, str_ol)
                Else
                    If Len(KanaChoice(str_ol)) = Len(str_ol) Then
                        str_ol = ChrCndK(str_ol)
                        Call DrugReseComboSetIndi(CON_reseON, masterCO, False, True, False, 4, str_ol)
                    Else
                        Call DrugReseComboSetIndi(CON_reseON, masterCO, False, True, False, 5, str_ol)
                    End If
                End If
                ' With no match the box shows a no-match message. A single match is put in the
                ' box. With several matches, message 335 is sent to the combo's handle.
                If masterCO.Items.Count = 0 Then
                    masterCO.Text = "該当医薬品なし"
                    masterCO.Focus()
                Else
                    If masterCO.Items.Count = 1 Then
                        masterCO.Text = masterCO.Items(0).ToString
                    Else
                        If masterCO.Items.Count > 1 Then
                            Call SendMessage(masterCO.Handle.ToInt32, 335, 1, 0)
                        End If
                    End If
                End If

                Call MainB.CloseNewReseCON(CON_reseON)

            Else
                If drugFuriganaT.Enabled Then drugFuriganaT.Focus()
            End If
        Else
            If Asc = 9 Then
                If drugFuriganaT.Enabled Then drugFuriganaT.Focus()
            End If
        End If

        If Asc = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Runs the action for the current mode on one stock connection. If the action returns False,
    ''' the connection is closed and the form keeps its mode and edits so the user can correct and
    ''' retry.
    ''' </summary>
    Private Sub okB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles okB.Click
        Dim objDR As OleDbDataReader = Nothing

        On Error GoTo L0

        Dim CON_stockON As New OleDbConnection
        CON_stockON = MainB.OpenNewStockCON

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Imode 3 matches no case, but OK is disabled in idle mode, so this path needs mode 0, 1
        ' or 2.
        Select Case Imode
            Case 0
                If aa_UpdateOk(CON_stockON) = False Then
                    Call MainB.CloseNewStockCON(CON_stockON)
                    Exit Sub
                End If
            Case 1
                If aa_AddOk(CON_stockON) = False Then
                    Call MainB.CloseNewStockCON(CON_stockON)
                    Exit Sub
                End If
            Case 2
                If aa_DeleteOk(CON_stockON) = False Then
                    Call MainB.CloseNewStockCON(CON_stockON)
                    Exit Sub
                End If
        End Select

        ' The edit has ended, so Enter stops advancing focus.
        I_dr_continue = 0

        ' Both this form's list and the main form's drug combo are reloaded, so the change shows
        ' up in both places.
        Call IndicateB.DrugSQLSetIndi(CON_stockON, drugCO0, False, True, False, 1, "", 1, 0, 1, Now, 1, objDR, 1, 0)
        Call IndicateB.DrugSQLSetIndi(CON_stockON, mainF.FormInstance.mainDrugCO0, False, True, False, 1, "", 1, 0, 1, Now, 1, objDR, 1, 0)

        Call aa_ENABLED_Command(3)
        drugCO0.Enabled = True

        Call MainB.CloseNewStockCON(CON_stockON)

        Exit Sub
' Abort closes the connection. Retry runs the failing statement again, and Ignore continues after
' it.
L0:
        Select Case MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore, MsgBoxStyle.Exclamation)
            Case vbAbort
                Call MainB.CloseNewStockCON(CON_stockON)
                Exit Sub
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Marks the edit as started and clears any pending katakana reading before switching to update
    ''' mode.
    ''' </summary>
    Private Sub updateB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles updateB.Click
        I_dr_continue = 1
        Skatakana = ""
        Call aa_ENABLED_Command(0)
        aa_UpdateStart()
    End Sub
    ''' <summary>
    ''' With a record loaded, the list is locked and editing starts at the name. Without one, the
    ''' user is sent back to the list, and aa_ClickDrugCO calls this again once a record is picked.
    ''' </summary>
    Private Sub aa_UpdateStart()
        If Ldrug_ID > 0 Then
            drugCO0.Enabled = False
            drugNameT.Focus()
        Else
            MsgBox("更新する医薬品を選択してください。")
            drugCO0.Focus()
        End If
    End Sub
    ''' <summary>
    ''' A committed pick in the drug list opens both connections, loads the record and closes them
    ''' again.
    ''' </summary>
    Private Sub drugCO0_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCO0.SelectionChangeCommitted

        Dim CON_stockON As New OleDbConnection
        CON_stockON = MainB.OpenNewStockCON

        Dim CON_medisON As New OleDbConnection
        CON_medisON = MainB.OpenNewMedisCON

        Call aa_ClickDrugCO(CON_stockON, CON_medisON, drugCO0)

        Call MainB.CloseNewStockCON(CON_stockON)
        Call MainB.CloseNewMedisCON(CON_medisON)

    End Sub
    Private Sub drugCO0_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCO0.Enter
        Call EnterDrugCO(drugCO0)
    End Sub
    ''' <summary>
    ''' Enter searches the stock drug list into drugCO1, which is hidden behind drugCO0, picking the
    ''' search kind the same way as masterCO_KeyPress but with no numeric case. Tab jumps to the
    ''' name box.
    ''' </summary>
    Private Sub drugCO0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles drugCO0.KeyPress
        Dim Asc As Integer = Microsoft.VisualBasic.Strings.Asc(e.KeyChar)
        Dim objDR As OleDbDataReader = Nothing

        Dim str_os As String

        If Asc = 13 Then
            Asc = 0

            Dim CON_stockON As New OleDbConnection
            CON_stockON = MainB.OpenNewStockCON

            ' The text is passed through ChrCndA first. If KanaChoice keeps every character,
            ' ChrCndK is applied and search kind 4 is used; otherwise kind 5.
            str_os = ChrCndA(Trim(drugCO0.Text))
            If Len(KanaChoice(str_os)) = Len(str_os) Then
                str_os = ChrCndK(str_os)
                Call IndicateB.DrugSQLSetIndi(CON_stockON, drugCO1, False, False, False, 4, str_os, 1, 0, 1, Now, 1, objDR, 1, 0)
            Else
                Call IndicateB.DrugSQLSetIndi(CON_stockON, drugCO1, False, False, False, 5, str_os, 1, 0, 1, Now, 1, objDR, 1, 0)
            End If
            If drugCO1.Items.Count = 0 Then
                drugCO0.Text = "該当医薬品なし"
                drugCO0.Focus()
            Else
                If drugCO1.Items.Count = 1 Then
                    Dim CON_medisON As New OleDbConnection
                    CON_medisON = MainB.OpenNewMedisCON
                    drugCO0.Text = drugCO1.Items(0).ToString
                    Call aa_ClickDrugCO(CON_stockON, CON_medisON, drugCO0)
                    Call MainB.CloseNewMedisCON(CON_medisON)
                Else
                    ' With several matches both boxes are emptied and drugCO1 is raised over
                    ' drugCO0 for the user to choose from. Its SelectionChangeCommitted handler
                    ' then loads the pick.
                    If drugCO1.Items.Count > 1 Then
                        drugCO0.Text = ""
                        drugCO1.Text = ""
                        drugCO1.BringToFront()
                        drugCO1.Focus()
                    End If
                End If
            End If

            Call MainB.CloseNewStockCON(CON_stockON)

        Else
            If Asc = 9 Then
                Asc = 0
                drugNameT.Focus()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Loads the record chosen from the multiple-match list, opening and closing both connections
    ''' around aa_ClickDrugCO.
    ''' </summary>
    Private Sub drugCO1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCO1.SelectionChangeCommitted

        Dim CON_stockON As New OleDbConnection
        CON_stockON = MainB.OpenNewStockCON

        Dim CON_medisON As New OleDbConnection
        CON_medisON = MainB.OpenNewMedisCON

        Call aa_ClickDrugCO(CON_stockON, CON_medisON, drugCO1)

        Call MainB.CloseNewStockCON(CON_stockON)
        Call MainB.CloseNewMedisCON(CON_medisON)

    End Sub
    Private Sub drugCO1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCO1.Enter
        Call EnterDrugCO(drugCO1)
    End Sub
    ''' <summary>
    ''' A click in the match list returns drugCO0 to the front, as leaving the list does.
    ''' </summary>
    Private Sub drugCO1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles drugCO1.Click
        drugCO0.BringToFront()
    End Sub
End Class
