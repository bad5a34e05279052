' Partner (相手先) selection for the main stock form, together with the drug and package display
' helpers that run after it. The order, enter and out buttons set SHmode to 1, 2 or 3, retitle the
' form and refill the drug combo from a newly opened stock connection. The partner combos then
' resolve typed or picked text to one partner and pass it to aa_ClickMainOtherCO. That method
' loads the partner into the shared InOutB fields and shows it. It then sets division, tax and
' payment defaults by mode and partner division, can offer shortage, pending-order or expired-item
' lists, and moves focus on to drug entry. Each event handler opens its own connection and closes
' it before returning; the helpers here only use the connection they are given.
Imports System.Data.OleDb
Partial Public Class mainF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the four view buttons for one of three screen states. Example: SHflug = 2 enables only
    ''' decisionB. Any other value leaves the buttons as they were, but packL is still cleared.
    ''' </summary>
    Private Sub aa_EnabledViewButtom(ByVal SHflug As Short)
        packL.Text = ""
        ' CO = ComboBox
        Select Case SHflug
            Case 1
                decisionB.Enabled = False
                shortageB.Enabled = True
                unshakableB.Enabled = True
                changeB.Enabled = True

            Case 2
                decisionB.Enabled = True
                shortageB.Enabled = False
                unshakableB.Enabled = False
                changeB.Enabled = False

            Case 3
                decisionB.Enabled = False
                shortageB.Enabled = False
                unshakableB.Enabled = False
                changeB.Enabled = True

        End Select

    End Sub

    ''' <summary>
    ''' Copies the partner fields that the last InOutB load left behind into the header labels, each
    ''' with its caption prefix. mainOtherCO0 is then raised above mainOtherCO1, so the resolved
    ''' name covers the candidate list.
    ''' </summary>
    Private Sub aa_OtherMainHyouzi()
        mainOtherCO0.Text = InOutB.Sother_name
        mainTelL.Text = " TEL " & InOutB.Sother_tel
        mainPostalL.Text = "  〒 " & InOutB.Sother_post
        mainAddressL.Text = "住所 " & InOutB.Sother_add
        mainMemoL.Text = "メモ " & InOutB.Sother_memo
        mainOtherCO0.BringToFront()
    End Sub
    ''' <summary>
    ''' Fills the display buffer with stock-short drugs for the current partner; the caller resets
    ''' DisposeB beforehand and then reads DisposeB.IdispSuu to see whether anything was added.
    ''' </summary>
    Private Sub aa_OrderShortageHyouzi(ByRef st_oshCON As OleDbConnection)

        Dim ha_drTTBL As DataTable = Nothing
        Dim d_dr_sha As OleDbCommand = New OleDbCommand
        Dim d_end_sha As OleDbCommand = New OleDbCommand

        d_dr_sha.Connection = st_oshCON
        d_end_sha.Connection = st_oshCON
        ' A drug counts as short when its stock is at or below its regulation level scaled by
        ' SHdeadRetio percent. Example: with SHdeadRetio 50 and ST_regulations 20, the threshold
        ' is 20*0.5 = 10, so ST_number 10 is listed and 11 is not. DISTINCT keeps a drug with
        ' several matching stock rows from being processed twice.
        d_dr_sha.CommandText = "SELECT DISTINCT DR_ID FROM drugs,stocks WHERE DR_ID=ST_dr_ID AND DR_flug<10 AND ST_number<=ST_regulations*" & InitialB.SHdeadRetio / 100
        Dim odrDR As OleDbDataReader = d_dr_sha.ExecuteReader()
        If odrDR.HasRows = True Then
            While odrDR.Read = True
                ' For each short drug, only the newest enterDrs row with END_state 1 is taken,
                ' because the query orders by END_ID descending and keeps TOP 1. A drug with no
                ' such row is skipped.
                d_end_sha.CommandText = "SELECT TOP 1 END_ID FROM enterDrs WHERE END_state=1 AND END_dr_ID=" & odrDR.Item("DR_ID") & " ORDER BY END_ID DESC"
                Dim odrEND As OleDbDataReader = d_end_sha.ExecuteReader()
                If odrEND.HasRows = True Then
                    While odrEND.Read = True
                        ' The count returned here is not used; the call is made only for the rows
                        ' it adds under the current partner name.
                        If InOutB.EnterData1InOut(st_oshCON, odrEND.Item("END_ID"), 5, InOutB.Sother_name, 2, "1", 8, Now, Now, 1, 5, 1, _
                                        False, "", "", ha_drTTBL, 0, 0) > 0 Then
                        End If
                    End While
                End If
                ' The inner reader is closed on every pass before the next drug reuses d_end_sha,
                ' even when it had no rows.
                odrEND.Close()

            End While
        End If
        ' The drug reader and both commands are released here, while the connection stays open for
        ' the caller to close.
        If odrDR.IsClosed = False Then
            odrDR.Close()
        End If
        If Not d_dr_sha Is Nothing Then d_dr_sha.Dispose()
        If Not d_end_sha Is Nothing Then d_end_sha.Dispose()
    End Sub

    ''' <summary>
    ''' Shows the drug that was last loaded into InOutB: name, unit, price to two decimals (12.5
    ''' shows as 12.50) and the adopt flag.
    ''' </summary>
    Private Sub aa_DrugMainHyouzi()
        mainDrugCO0.Text = InOutB.Sdrug_name
        mainUnitL.Text = "単位 " & FunctionB.InvTaniFunc(InOutB.Sdrug_unit)
        mainYakkaL.Text = "薬価 " & Format(InOutB.SIdrug_yakka, "########0.00")
        adoptCB.Checked = InOutB.Bdrug_adopt

        ' Drug data longer than 9 characters is decoded by the FunctionB helpers. Anything shorter
        ' gets the fixed 特定器材 form label and blank regulation and generic labels.
        If Len(InOutB.Sdrug_data) > 9 Then
            mainZaiL.Text = "剤型 " & FunctionB.InvZaigataFunc(InOutB.Sdrug_data, "")
            mainReguL.Text = FunctionB.InvKiseiDrugFunc(InOutB.Sdrug_data, "")
            mainKouhatuL.Text = FunctionB.InvKouhatuFunc(InOutB.Sdrug_data, "")
        Else
            mainZaiL.Text = "剤型 特定器材"
            mainReguL.Text = ""
            mainKouhatuL.Text = ""
        End If
        ' The unit price is pre-filled only in mode 1, with division 2 and SHvalueFlug 1. Val
        ' reads the leading digits of the combo text, so "2-零売" gives 2 and an empty combo gives
        ' 0.
        If SHmode = 1 And CShort(Val(mainDiviCO.Text)) = 2 And InitialB.SHvalueFlug = 1 Then mainPriceT.Text = Format(InOutB.SIdrug_yakka, "########0.00")

    End Sub
    ''' <summary>
    ''' Does the same as aa_DrugMainHyouzi, but from the Srese_* fields. The price is stored as text
    ''' and goes through Val first. adoptCB is left untouched.
    ''' </summary>
    Private Sub aa_DrugMainReseHyouzi()
        mainDrugCO0.Text = InOutB.Srese_name
        mainUnitL.Text = "単位 " & FunctionB.InvTaniFunc(InOutB.Srese_tani)
        mainYakkaL.Text = "薬価 " & Format(Val(InOutB.Srese_yakka), "########0.00")

        If Len(InOutB.Srese_data) > 9 Then
            mainZaiL.Text = "剤型 " & FunctionB.InvZaigataFunc(InOutB.Srese_data, "")
            mainReguL.Text = FunctionB.InvKiseiDrugFunc(InOutB.Srese_data, "")
            mainKouhatuL.Text = FunctionB.InvKouhatuFunc(InOutB.Srese_data, "")
        Else
            mainZaiL.Text = "剤型 特定器材"
            mainReguL.Text = ""
            mainKouhatuL.Text = ""
        End If
        If SHmode = 1 And CShort(Val(mainDiviCO.Text)) = 2 And InitialB.SHvalueFlug = 1 Then mainPriceT.Text = Format(Val(InOutB.Srese_yakka), "########0.00")

    End Sub
    ''' <summary>
    ''' mainJanT always gets the JAN. Only when Bflug is True are the package combo row and the
    ''' column header in packL filled.
    ''' </summary>
    Private Sub aa_PackMainHyouzi(ByVal Bflug As Boolean)
        mainJanT.Text = InOutB.Spack_jan
        If Bflug = True Then
            ' The four fields are padded to widths 15, 10, 8 and 15 by Usefle.StrBL/StrBR and
            ' joined with "|". The packing count is turned into text with Format first.
            mainPackCO.Text = Usefle.StrBL(InOutB.Spack_jan, 15) & "|" & _
                                Usefle.StrBL(InOutB.Spack_keitai, 10) & "|" & _
                                Usefle.StrBR(Format(InOutB.SIpack_sum_suu, ""), 8) & "|" & _
                                Usefle.StrBL(InOutB.Spack_com, 15)

            packL.Text = " JAN             包装形態   梱包数量  販売会社"

        End If
    End Sub
    ''' <summary>
    ''' Has the same layout as aa_PackMainHyouzi, but reads the Shot_* fields, passes the count as
    ''' it is and uses full-width spaces as separators.
    ''' </summary>
    Private Sub aa_PackMainHotHyouzi(ByVal Bflug As Boolean)
        mainJanT.Text = InOutB.Shot_jan
        If Bflug = True Then
            mainPackCO.Text = Usefle.StrBL(InOutB.Shot_jan, 15) & "　" & _
                                Usefle.StrBL(InOutB.Shot_pack_shape, 10) & "　" & _
                                Usefle.StrBR(InOutB.Shot_pack_sumsuu, 8) & "　" & _
                                Usefle.StrBL(InOutB.Shot_sale_com, 15)
            packL.Text = " JAN             包装形態   梱包数量  販売会社"

        End If
    End Sub
    ''' <summary>
    ''' Opens the partner master form modally; the main form waits until it closes. The next four
    ''' handlers do the same for their own forms.
    ''' </summary>
    Private Sub DataOtherM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataOtherM.Click
        Dim O_start As New otherF
        O_start.ShowDialog()
    End Sub

    Private Sub DataDrugM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataDrugM.Click
        Dim O_start As New drugF
        O_start.ShowDialog()
    End Sub

    Private Sub DataPackM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataPackM.Click
        Dim O_start As New packingF
        O_start.ShowDialog()
    End Sub

    Private Sub BasisReseM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BasisReseM.Click
        Dim O_start As New BasisReseF
        O_start.ShowDialog()
    End Sub

    Private Sub BasisMedisM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BasisMedisM.Click
        Dim O_start As New BasisMedisF
        O_start.ShowDialog()
    End Sub


    ''' <summary>
    ''' Switches to mode 1 (発注). The button is painted opaque yellow to mark the active mode, and
    ''' the drug combo is refilled through a connection opened and closed in this handler.
    ''' </summary>
    Private Sub orderB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles orderB.Click
        Dim reader2 As OleDbDataReader = Nothing

        SHmode = 1
        Me.Text = "IxteNo8_2 [ 発注 ]"
        aa_ComboEnterDiviSet()
        aa_EnabledButtom(2)
        Me.orderB.BackColor = Color.FromArgb(255, 255, 255, 0)
        Dim STcon As New OleDb.OleDbConnection
        STcon = MainB.OpenNewStockCON()
        IndicateB.DrugSQLSetIndi(STcon, mainDrugCO0, False, False, False, 1, "", 1, 0, 1, Now, 1, reader2, 1, 0)
        MainB.CloseNewStockCON(STcon)

    End Sub

    ''' <summary>
    ''' Switches to mode 2 (入庫). It uses the same steps and drug-combo query as orderB_Click.
    ''' </summary>
    Private Sub enterB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enterB.Click
        Dim reader2 As OleDbDataReader = Nothing

        SHmode = 2
        Me.Text = "IxteNo8_2 [ 入庫 ]"
        aa_ComboEnterDiviSet()
        aa_EnabledButtom(2)
        Me.enterB.BackColor = Color.FromArgb(255, 255, 255, 0)
        Dim STcon As New OleDb.OleDbConnection
        STcon = MainB.OpenNewStockCON()
        IndicateB.DrugSQLSetIndi(STcon, mainDrugCO0, False, False, False, 1, "", 1, 0, 1, Now, 1, reader2, 1, 0)
        MainB.CloseNewStockCON(STcon)

    End Sub

    ''' <summary>
    ''' Switches to mode 3 (出庫). It uses the out-division list and passes 2, 1 instead of 1, 0 to
    ''' DrugSQLSetIndi.
    ''' </summary>
    Private Sub outB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outB.Click

        Dim reader2 As OleDbDataReader = Nothing

        SHmode = 3
        Me.Text = "IxteNo8_2 [ 出庫 ]"
        aa_ComboOutDiviSet()
        aa_EnabledButtom(2)
        Me.outB.BackColor = Color.FromArgb(255, 255, 255, 0)
        Dim STcon As New OleDb.OleDbConnection
        STcon = MainB.OpenNewStockCON()
        IndicateB.DrugSQLSetIndi(STcon, mainDrugCO0, False, False, False, 1, "", 2, 1, 1, Now, 1, reader2, 1, 0)
        MainB.CloseNewStockCON(STcon)


    End Sub
    ''' <summary>
    ''' Loads the chosen partner and sets up the screen for the current mode. stockCON belongs to
    ''' the caller and is never closed here. An early Exit Sub skips aa_ChangeStateCO; any exception
    ''' is shown in a message box.
    ''' </summary>
    Private Sub aa_ClickMainOtherCO(ByRef stockCON As OleDbConnection, ByRef objCO As ComboBox)

        Dim READER1 As OleDbDataReader = Nothing
        Dim Oth_COUNT As Integer
        Dim ha_drTTBL As DataTable = Nothing

        Try
            InOutB.Other_ClearInOut()

            ' Stops unless exactly one partner row is found for the selected item, so the partner
            ' data stays cleared.
            If InOutB.OtherData1InOut(stockCON, objCO.SelectedItem, True) <> 1 Then Exit Sub
            Call aa_OtherMainHyouzi()
            If mainOtherCO1.Items.Count > 0 Then
                mainOtherCO1.Items.Clear()
            End If

            ' When SHcontinue is zero or less, only the partner header is shown; no mode defaults
            ' or follow-up lists are applied.
            If SHcontinue <= 0 Then
                Exit Sub
            End If

            Select Case SHmode
                Case 1
                    Call aa_EnabledBox(3)
                    Select Case InOutB.Iother_divi
                        Case 2
                            mainDiviCO.Text = "1-仕入"
                            ' Only division-2 partners in mode 1 are offered the shortage list. It
                            ' is shown only when the scan added at least one entry to DisposeB.
                            If MsgBox(InOutB.Sother_name & " 様に関する、在庫不足医薬品を表示しますか?", MsgBoxStyle.YesNo) = _
                                                MsgBoxResult.Yes Then
                                Call DisposeB.ClearDisp()
                                Call Me.aa_OrderShortageHyouzi(stockCON)
                                If DisposeB.IdispSuu > 0 Then
                                    Call IndicateB.FG_mainShowIndi(Me, mainShowDGV, SHmode, 2, False)
                                    Call aa_EnabledButtom(4)
                                Else
                                    MsgBox(InOutB.Sother_name & " 様に関する、在庫不足医薬品は見つかりません。")
                                End If
                            End If

                        Case 3
                            mainDiviCO.Text = "2-零売"

                    End Select

                    Call aa_ClickFollowOtherCO()

                Case 2
                    Call aa_EnabledBox(4)
                    Select Case InOutB.Iother_divi
                        Case 2
                            mainDiviCO.Text = "1-仕入"
                            taxCB.Checked = True
                            ' Iother_pay of zero or less falls back to list entry 2. The Case Else
                            ' branch below has no such fallback and uses Iother_pay as it is.
                            If InOutB.Iother_pay > 0 Then
                                PayMethodCO.Text = Usefle.ListText(PayMethodCO, InOutB.Iother_pay)
                            Else
                                PayMethodCO.Text = Usefle.ListText(PayMethodCO, 2)
                            End If

                        Case 3
                            mainDiviCO.Text = "2-零売"
                            taxCB.Checked = True
                            If InOutB.Iother_pay > 0 Then
                                PayMethodCO.Text = Usefle.ListText(PayMethodCO, InOutB.Iother_pay)
                            Else
                                PayMethodCO.Text = Usefle.ListText(PayMethodCO, 2)
                            End If


                        Case Else

                            PayMethodCO.Text = Usefle.ListText(PayMethodCO, InOutB.Iother_pay)


                    End Select
                    ' The first call returns how many open orders this partner has, with 1 in the
                    ' same position where the second call passes 2. The list is fetched and shown
                    ' only when that count is positive and the user accepts.
                    Oth_COUNT = InOutB.OrderData1InOut(stockCON, InOutB.Sother_name, 2, Format(SHdivi, ""), 4, Now, Now, 3, 2, 1, 0, 0)
                    Call DisposeB.ClearDisp()
                    If Oth_COUNT > 0 Then
                        If MsgBox("未入庫注文品リストを表示しますか?", MsgBoxStyle.YesNo) = _
                                                MsgBoxResult.Yes Then
                            dataP.BringToFront()
                            ' Switches to the record view: relabels changeB, sets button states 6
                            ' and view state 2, then draws the title row before the records.
                            changeB.Text = "Operate(F10)"
                            Call aa_EnabledButtom(6)
                            Call Me.aa_EnabledViewButtom(2)
                            Call IndicateB.FG_RecordTitleShowIndi(Me, indicateDGV, SHmode, False)
                            Oth_COUNT = InOutB.OrderData1InOut(stockCON, InOutB.Sother_name, 2, Format(SHdivi, ""), 4, Now, Now, 3, 2, 2, 0, 0)
                            Call IndicateB.FG_RecordShowIndi(Me, indicateDGV, Oth_COUNT, SHmode, False)
                        Else
                            Call aa_ClickFollowOtherCO()

                        End If
                    Else

                        Call aa_ClickFollowOtherCO()

                    End If

                Case 3
                    Call aa_EnabledBox(5)
                    Select Case InOutB.Iother_divi
                        Case 1
                            mainDiviCO.Text = "1-調剤"
                            taxCB.Checked = False


                        Case 2
                            mainDiviCO.Text = "3-返品"
                            taxCB.Checked = True
                            ' For returns, the drug combo is refilled for this partner by passing
                            ' 3 and the partner ID Lother_ID.
                            Call IndicateB.DrugSQLSetIndi(stockCON, mainDrugCO0, False, False, False, 1, "", 2, 1, 1, Now, 1, READER1, 3, InOutB.Lother_ID)
                            If InOutB.Iother_pay > 0 Then
                                PayMethodCO.Text = Usefle.ListText(PayMethodCO, InOutB.Iother_pay)
                            Else
                                PayMethodCO.Text = Usefle.ListText(PayMethodCO, 2)
                            End If

                        Case 3
                            mainDiviCO.Text = "2-零売"
                            taxCB.Checked = True
                            If InOutB.Iother_pay > 0 Then
                                PayMethodCO.Text = Usefle.ListText(PayMethodCO, InOutB.Iother_pay)
                            Else
                                ' Division-3 partners in mode 3 default to payment entry 1, where
                                ' the other branches default to 2.
                                PayMethodCO.Text = Usefle.ListText(PayMethodCO, 1)
                            End If


                        Case 4
                            mainDiviCO.Text = "4-廃棄"
                            taxCB.Checked = False
                            ' SHdivi is set to 4 here, before the expired-item query. In mode 2 it
                            ' is passed to OrderData1InOut.
                            SHdivi = 4
                            If MsgBox("使用期限が経過した医薬品を表示しますか?", MsgBoxStyle.YesNo) = _
                            MsgBoxResult.Yes Then
                                ' Asks for expired drugs with no partner name. The grid and button
                                ' state 4 are used only when the call returns a positive count.
                                If InOutB.EnterData1InOut(stockCON, "", 1, "", 1, "dummy", 6, Now, Now, 3, 5, 1, _
                                False, "", "", ha_drTTBL, 0, 0) > 0 Then
                                    Call IndicateB.FG_mainShowIndi(Me, mainShowDGV, SHmode, 2, False)
                                    Call aa_EnabledButtom(4)

                                Else
                                    MsgBox("使用期限切れの医薬品は見つかりません。")

                                End If

                            End If


                    End Select

                    Call aa_ClickFollowOtherCO()

            End Select
            ' Reached after any mode branch, but not after the early exits above.
            Call aa_ChangeStateCO(stockCON)

        Catch excp As Exception
            MessageBox.Show(excp.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Moves focus to the next entry field once a partner is settled: the drug combo when
    ''' InitialB.SHdrugInputFlug is 1, otherwise the JAN box. Disabled controls are left alone.
    ''' </summary>
    Private Sub aa_ClickFollowOtherCO()

        If InitialB.SHdrugInputFlug = 1 Then
            If Me.mainDrugCO0.Enabled = True Then
                If Me.mainDrugCO0.Enabled = True Then
                    Me.mainDrugCO0.Focus()
                    ' &H14F is CB_SHOWDROPDOWN; wParam 1 opens the drug list at once, and
                    ' Bcommbo_open records that it is open.
                    Usefle.SendMessage(Me.mainDrugCO0.Handle.ToInt32, &H14F, 1, 0)
                    Me.Bcommbo_open = True
                    Cursor.Current = Cursors.Default
                End If
            End If
        Else
            If Me.mainJanT.Enabled = True Then

                Call Me.mainJanT.Focus()

            End If
        End If

    End Sub
    Private Sub aa_EnterMainOtherCO(ByRef objCO As ComboBox)
        ' [aa_EnterMainOtherCO(1,0)]
        ' +返値:無し

        Call Usefle.SelCtlCo(objCO)

    End Sub
    Private Sub mainOtherCO_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mainOtherCO0.KeyDown, mainOtherCO1.KeyDown
        ' [mainOtherCO_KeyDown(1,0)]
        ' +返値:無し

    End Sub
    ''' <summary>
    ''' Handles Enter and Tab in either partner combo. Enter with text resolves the partner, while
    ''' Tab with drug entry enabled jumps to the drug combo. Every path that opens STcon closes it
    ''' before leaving.
    ''' </summary>
    Private Sub mainOtherCO0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mainOtherCO0.KeyPress, mainOtherCO1.KeyPress
        ' [mainOtherCO_KeyPress(1,0)]
        ' +機能:相手先相手先Enter処理
        ' +返値:無し
        ' +機能説明:[Mode]の値により、[aa_Click?CO(1,0)]を呼ぶ

        Dim Bdivi As Boolean ' 調剤は参照外
        Dim KEYASC As Integer
        Dim MainOtherCO As New ComboBox
        Dim Str As String
        Dim STcon As New OleDb.OleDbConnection

        KEYASC = Asc(e.KeyChar)
        MainOtherCO = DirectCast(sender, ComboBox)

        ' Any key other than Enter, or Enter on an empty combo, goes to Label1, where only Tab (9)
        ' has an effect.
        If KEYASC <> 13 Or MainOtherCO.Text = "" Then GoTo Label1
        KEYASC = 0
        STcon = MainB.OpenNewStockCON()

        ' No list item is selected, so the typed text is used as a search. With no mode chosen
        ' (SHmode 0), nothing is searched.
        If MainOtherCO.SelectedIndex < 0 Then
            If SHmode = 0 Then
                Call MainB.CloseNewStockCON(STcon)
                Exit Sub
            End If
            Str = Usefle.ChrCndA(Trim(MainOtherCO.Text) & "")

            If InitialB.SHotherSeekFlug = 2 Then
                Bdivi = True
            End If
            ' When Usefle.KanaChoice leaves the length unchanged, the text is converted with
            ' ChrCndK and searched as kind 4; otherwise it is searched as kind 5. The matches fill
            ' mainOtherCO1.
            If Len(Usefle.KanaChoice(Str)) = Len(Str) Then
                Str = Usefle.ChrCndK(Str)
                Call IndicateB.OtherComboSetIndi(STcon, mainOtherCO1, 0, Bdivi, 4, 1, Str)
            Else
                Call IndicateB.OtherComboSetIndi(STcon, mainOtherCO1, 0, Bdivi, 5, 1, Str)
            End If

            ' No match leaves the message in mainOtherCO0 and keeps focus there for retyping. One
            ' match is loaded at once. Several matches are shown in the raised mainOtherCO1 with
            ' its list dropped down.
            If mainOtherCO1.Items.Count = 0 Then
                mainOtherCO0.Text = "該当相手先なし"
                mainOtherCO0.Focus()



            Else

                If mainOtherCO1.Items.Count = 1 Then
                    mainOtherCO0.Text = mainOtherCO1.Items.Item(0).ToString
                    Call Me.aa_ClickMainOtherCO(STcon, mainOtherCO0)

                Else
                    If mainOtherCO1.Items.Count > 1 Then

                        mainOtherCO0.Text = ""
                        mainOtherCO1.Text = ""
                        mainOtherCO1.BringToFront()
                        If mainOtherCO1.Enabled = True Then
                            mainOtherCO1.Focus()
                            Usefle.SendMessage(mainOtherCO1.Handle.ToInt32, &H14F, 1, 0)
                            Cursor.Current = Cursors.Default
                        End If
                    End If
                End If
            End If
        Else

            ' An item already selected in the list is loaded as it stands, with no search.
            Call Me.aa_ClickMainOtherCO(STcon, DirectCast(sender, ComboBox))

        End If

        Call MainB.CloseNewStockCON(STcon)
        GoTo Label2


Label1:
        If KEYASC <> 9 Then GoTo Label2
        KEYASC = 0
        ' Handled stops the Tab key from being processed further, so focus goes only where this
        ' code sends it.
        e.Handled = True
        If Me.mainDrugCO0.Enabled = False Then GoTo Label2
        Me.mainDrugCO0.Focus()

Label2:

    End Sub
    Private Sub mainOtherCO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainOtherCO0.Enter, mainOtherCO1.Enter
        ' [mainOtherCO_Enter(1,0)]
        ' +返値:無し

        Call Me.aa_EnterMainOtherCO(DirectCast(sender, ComboBox))

    End Sub
    ''' <summary>
    ''' Choosing from either list loads that partner through its own short-lived connection. A pick
    ''' from mainOtherCO1 is read from mainOtherCO1's SelectedItem.
    ''' </summary>
    Private Sub mainOtherCO_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainOtherCO0.SelectionChangeCommitted, mainOtherCO1.SelectionChangeCommitted
        ' [mainOtherCO_SelectionChangeCommitted(1,0)]
        ' +機能:リストアイテムの選択時にボタン表示制御
        ' +返値:無し
        ' +機能説明:[Mode]の値により、[aa_ClickOther?CO(1,0)]を呼ぶ

        Dim STcon As New OleDb.OleDbConnection
        STcon = MainB.OpenNewStockCON()

        Call Me.aa_ClickMainOtherCO(STcon, DirectCast(sender, ComboBox))
        Call MainB.CloseNewStockCON(STcon)


    End Sub
    Private Sub mainOtherCO1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mainOtherCO1.Click
        ' [mainOtherCO1_Click(1)]
        ' +機能:相手先コンボの前面化
        ' +返値:無し
        ' +機能説明:Clickイベントによる処理

        Me.mainOtherCO0.BringToFront()

    End Sub
    ''' <summary>
    ''' mainOtherCO1.KeyPress is also wired to mainOtherCO0_KeyPress, so one key in the candidate
    ''' list runs both handlers.
    ''' </summary>
    Private Sub mainOtherCO1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mainOtherCO1.KeyPress
        ' [mainOtherCO1_KeyPress(1)]
        ' +機能:相手先コンボの前面化
        ' +返値:無し
        ' +機能説明:Keyイベントによる処理(呼出：Key)

        Me.mainOtherCO0.BringToFront()

    End Sub


End Class
