' Handles choosing a drug on the main form and fills the pack combo that follows. Typing text and
' pressing Enter in mainDrugCO0 or mainDrugCO1 searches the stock data into mainDrugCO1, and if
' nothing is found it can fall back to the basic drug master, recorded in BdrugRese. A single hit,
' a committed selection or Enter on a selected item all reach aa_ClickMainDrugCO, which loads the
' drug and fills mainPackCO, then moves focus on with aa_ChoiceFoucs. The two drug combos are
' stacked: mainDrugCO1 is brought to the front to show search results and mainDrugCO0 is brought
' back afterwards. Connections are opened per event by the handlers and only borrowed by the
' worker methods.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADOX
Imports System.Data.OleDb
Partial Public Class mainF
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Loads the drug named by objCO (its selected item, else its typed text) using three
    ''' connections the caller opened and will close. With BdrugRese True it reads the basic master
    ''' through ReseDataInOut. Otherwise it reads the drug and its stock, then fills mainPackCO from
    ''' entry rows (SHmode 3) or from PackComboSetIndi. Exactly one pack is auto-selected, while
    ''' several open the dropdown.
    ''' </summary>
    Private Sub aa_ClickMainDrugCO(ByRef st_cmdcoCON As OleDb.OleDbConnection, ByRef me_cmdcoCON As OleDb.OleDbConnection, ByRef re_cmdcoCON As OleDb.OleDbConnection, ByRef objCO As System.Windows.Forms.ComboBox)

        '医薬品コンボボックスクリックの処理
        On Error GoTo ClickMainDrugCO_Err
        Dim Irow, Irow1 As Integer

        Dim Swhere As String
        Dim Dr_Rows2 As DataTable = Nothing
        '全体クリア
        Me.mainPackCO.Text = ""
        Me.mainPackCO.Items.Clear()
        InOutB.Drug_ClearInOut()
        InOutB.Rese_ClearInOut()
        aa_BoxClear(4)

        ' With both SHmode and SHcontinue positive, the division combo is locked once a drug has
        ' been picked.
        If (SHmode > 0 And SHcontinue > 0) Then
            mainDiviCO.Enabled = False
        End If

        Dim DrugTranss_sql As OleDbTransaction

        If BdrugRese = True Then
            ' When nothing is selected, SelectedItem is Nothing and Trim gives an empty string, so
            ' the typed text is used as the key instead.
            If Len(Trim(objCO.SelectedItem)) > 0 Then
                Swhere = Trim(objCO.SelectedItem)
            Else
                Swhere = Trim(objCO.Text)
            End If

            ' Only a return value of 1 counts as found. Any other value leaves the cleared form
            ' and exits.
            If InOutB.ReseDataInOut(re_cmdcoCON, Swhere, True, False) = 1 Then

                aa_DrugMainReseHyouzi()

                ' The pack list is built only when mainStateCO reads 1 or SHcontinue is below 1.
                ' Val turns non-numeric text into 0, so an empty state box takes the other branch.
                If CShort(Val(Me.mainStateCO.Text)) = 1 Or SHcontinue < 1 Then

                    IndicateB.DrugHotComboSetIndi(me_cmdcoCON, mainPackCO, packL, 1, 5, 5, Srese_ID)

                    ' Puts mainDrugCO0 back on top of the search list and empties that list, so
                    ' the next search starts clean.
                    mainDrugCO0.BringToFront()

                    If mainDrugCO1.Items.Count > 0 Then
                        mainDrugCO1.Items.Clear()
                    End If

                    ' One candidate is selected and processed as if clicked. Several candidates
                    ' open the dropdown and set Bcommbo_open. An empty list leaves focus where it
                    ' is.
                    If mainPackCO.Items.Count = 1 Then

                        mainPackCO.Text = mainPackCO.Items(0).ToString

                        Call aa_ClickMainPackCO(st_cmdcoCON, me_cmdcoCON, mainPackCO)

                    Else

                        If mainPackCO.Items.Count > 1 Then
                            If mainPackCO.Enabled = True Then
                                mainPackCO.Focus()
                                Call SendMessage(mainPackCO.Handle.ToInt32, CB_SHOWDROPDOWN, 1, 0)
                                Bcommbo_open = True
                                Cursor.Current = System.Windows.Forms.Cursors.Default
                            End If
                        End If

                    End If
                Else

                    aa_ChoiceFoucs()

                End If
            End If
            ' Returns here so the stock-based path below never runs for a master record.
            Exit Sub
        End If

        If Len(Trim(objCO.SelectedItem)) > 0 Then
            Swhere = Trim(objCO.SelectedItem)
        Else
            Swhere = Trim(objCO.Text)
        End If

        ' No transaction is used; the null transaction is passed on to the data calls as is.
        DrugTranss_sql = Nothing

        ' On success InOutB holds the drug, and its Ldrug_ID keys the stock and pack lookups
        ' below.
        If InOutB.DrugData1InOut(st_cmdcoCON, me_cmdcoCON, DrugTranss_sql, Swhere, 1, True, False) = 1 Then


            Call aa_DrugMainHyouzi()


            ' Shows the stock's regula value and current quantity only when the stock row is
            ' found.
            If (InOutB.StocData1InOut(st_cmdcoCON, DrugTranss_sql, Format(InOutB.Ldrug_ID), 2, "", 1, "", Now, Now, 1, 1, 1, False, "", "", "", Dr_Rows2) = 1) Then

                mainRegulaT.Text = Format(InOutB.DEst_regula)
                mainStockDrL.Text = "現在庫数　" & Format(InOutB.DEst_num)

            End If

            ' Builds the pack list when the state is 1, SHcontinue is below 1, or SHmode is 3.
            ' Otherwise only state 2 with SHcontinue positive and SHmode 2 moves focus to the lot
            ' box.
            If CShort(Val(Me.mainStateCO.Text)) = 1 Or SHcontinue < 1 Or SHmode = 3 Then
                '処方変更の時、パックはユーザー入庫品からは選べない。
                If SHmode = 3 Then

                    mainPackCO.Items.Clear()

                    ' In SHmode 3, entry rows are listed when the state is 1 or SHdivi is 2, 3 or
                    ' 4. Any other case fills lot, period and price straight from the first
                    ' matching stock entry through aa_EnterStockExistence.
                    If CShort(Val(Me.mainStateCO.Text)) = 1 Or SHdivi = 2 Or SHdivi = 3 Or SHdivi = 4 Then

                        ' The three EnterData1InOut calls differ only in their arguments. SHdivi 3
                        ' with state 1 passes Sother_name with "1" and 4, SHdivi 3 otherwise
                        ' passes Sother_name with "" and 1, and all other cases pass "" and 1.
                        ' Irow and Irow1 are zeroed because they are handed in as the last
                        ' arguments.
                        If SHdivi = 3 And CShort(Val(Me.mainStateCO.Text)) = 1 Then
                            Irow = 0
                            Irow1 = 0
                            Irow = InOutB.EnterData1InOut(st_cmdcoCON, InOutB.Sother_name, 2,
                                        Format(1), 4, Swhere, 3,
                                        Now, Now, 3, 3, 2, False, "", "", Dr_Rows2, Irow1, Irow)
                        Else
                            If SHdivi = 3 Then
                                Irow = 0
                                Irow1 = 0
                                Irow = InOutB.EnterData1InOut(st_cmdcoCON, InOutB.Sother_name, 2,
                                        "", 1, Swhere, 3,
                                        Now, Now, 3, 3, 2, False, "", "", Dr_Rows2, Irow1, Irow)
                            Else
                                Irow = 0
                                Irow1 = 0
                                Irow = InOutB.EnterData1InOut(st_cmdcoCON, "", 1,
                                        "", 1, Swhere, 3,
                                        Now, Now, 3, 3, 2, False, "", "", Dr_Rows2, Irow1, Irow)
                            End If

                        End If

                        If Dr_Rows2.Rows.Count > 0 Then

                            ' Suspends repainting while many rows are added, and EndUpdate below
                            ' resumes it.
                            mainPackCO.BeginUpdate()

                            Dim Dr_com1 As New OleDbCommand
                            Dr_com1.Connection = st_cmdcoCON

                            Dim Dr_Red1 As OleDbDataReader
                            Dim j As Integer = 0

                            ' Each row becomes one line of seven fields joined by Chr(124), the
                            ' vertical bar, with widths 10, 8, 14, 8, 7, 8 and 6 to line up with
                            ' the packL header. In state 1 the quantity column is PA_sum_number of
                            ' the row's packing, or "------" when no packing row exists. In other
                            ' states it is END_number.
                            For Irow = j To Dr_Rows2.Rows.Count - 1
                                If CShort(Val(Me.mainStateCO.Text)) = 1 Then
                                    ' One packing query runs per entry row, and its reader is
                                    ' closed before the next ExecuteReader on the same command.
                                    Dr_com1.CommandText = "SELECT * FROM packings WHERE PA_ID=" & Dr_Rows2.Rows(Irow)("END_pa_ID")
                                    Dr_Red1 = Dr_com1.ExecuteReader
                                    If Dr_Red1.HasRows Then

                                        Dr_Red1.Read()
                                        mainPackCO.Items.Add(StrBL(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_ID"))), 10) & VB.Chr(124) & StrBL(Format(StrCheck(Dr_Rows2.Rows(Irow).Item("END_pa_ID"))), 8) & VB.Chr(124) & StrBL(Format(StrCheck(Dr_Rows2.Rows(Irow).Item("END_lot"))), 14) & VB.Chr(124) & StrBL(StrCheck(Dr_Rows2.Rows(Irow).Item("END_period")), 8) & VB.Chr(124) & StrBR(Format(ValCheck(Dr_Red1("PA_sum_number"))), 7) & VB.Chr(124) & StrBR(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_price"))), 8) & VB.Chr(124) & StrBR(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_gross"))), 6))
                                    Else
                                        mainPackCO.Items.Add(StrBL(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_ID"))), 10) & VB.Chr(124) & StrBL(Format(StrCheck(Dr_Rows2.Rows(Irow).Item("END_pa_ID"))), 8) & VB.Chr(124) & StrBL(Format(StrCheck(Dr_Rows2.Rows(Irow).Item("END_lot"))), 14) & VB.Chr(124) & StrBL(StrCheck(Dr_Rows2.Rows(Irow).Item("END_period")), 8) & VB.Chr(124) & StrBR("------", 7) & VB.Chr(124) & StrBR(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_price"))), 8) & VB.Chr(124) & StrBR(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_gross"))), 6))
                                    End If
                                    If Not Dr_Red1.IsClosed Then
                                        Dr_Red1.Close()
                                    End If

                                Else
                                    mainPackCO.Items.Add(StrBL(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_ID"))), 10) & VB.Chr(124) & StrBL(Format(StrCheck(Dr_Rows2.Rows(Irow).Item("END_pa_ID"))), 8) & VB.Chr(124) & StrBL(Format(StrCheck(Dr_Rows2.Rows(Irow).Item("END_lot"))), 14) & VB.Chr(124) & StrBL(StrCheck(Dr_Rows2.Rows(Irow).Item("END_period")), 8) & VB.Chr(124) & StrBR(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_number"))), 7) & VB.Chr(124) & StrBR(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_price"))), 8) & VB.Chr(124) & StrBR(Format(ValCheck(Dr_Rows2.Rows(Irow).Item("END_gross"))), 6))
                                End If

                            Next Irow


                            ' Header text whose spacing matches the column widths used when the
                            ' rows were added above.
                            packL.Text = " ID      　PackID       Lot          使用期限 　数量　　単価　lot在庫"

                            mainPackCO.EndUpdate()

                            If Not Dr_com1 Is Nothing Then
                                Dr_com1.Dispose()
                            End If

                        Else
                            ' With no entry rows the pack combo stays empty and only a message is
                            ' shown.
                            MsgBox("入庫データが検索できませんでした。")
                        End If
                    Else
                        ' Passes 0 as the pack so the first entry of any pack for the form's
                        ' Ldrug_ID is used.
                        aa_EnterStockExistence(st_cmdcoCON, Ldrug_ID, 0)
                    End If
                Else

                    ' Outside SHmode 3, packs come from the stock data for InOutB.Ldrug_ID. When
                    ' none exist, the medis data is searched by Sdrug_code instead, and
                    ' anotherPackB is shown only when stock packs exist.
                    IndicateB.PackComboSetIndi(st_cmdcoCON, mainPackCO, packL, False, False, 2, 5, 5, Format(InOutB.Ldrug_ID, ""))

                    If Me.mainPackCO.Items.Count = 0 Then

                        '医薬品idに対応するデータがない時、ユーザー在庫のデータを検索。
                        IndicateB.DrugHotComboSetIndi(me_cmdcoCON, mainPackCO, packL, 1, 5, 5, InOutB.Sdrug_code)

                    Else
                        If CShort(Val(Me.mainStateCO.Text)) = 1 Or SHcontinue < 1 Then
                            anotherPackB.Visible = True
                        End If

                    End If
                End If

                mainDrugCO0.BringToFront()

                If mainDrugCO1.Items.Count > 0 Then
                    mainDrugCO1.Items.Clear()
                End If

                ' One pack is processed at once and focus moves on. Several packs clear the text
                ' and open the dropdown. In SHmode 3 an empty list sends focus to the quantity
                ' box.
                If mainPackCO.Items.Count = 1 Then
                    mainPackCO.Text = mainPackCO.Items(0).ToString

                    Call aa_ClickMainPackCO(st_cmdcoCON, me_cmdcoCON, mainPackCO)

                    aa_ChoiceFoucs()
                Else
                    If mainPackCO.Items.Count > 1 Then
                        mainPackCO.Text = ""
                        If mainPackCO.Enabled = True Then
                            mainPackCO.Focus()
                            Call SendMessage(mainPackCO.Handle.ToInt32, CB_SHOWDROPDOWN, 1, 0)
                            Bcommbo_open = True
                            Cursor.Current = System.Windows.Forms.Cursors.Default
                        End If
                    ElseIf Me.mainPackCO.Items.Count = 0 Then

                        If SHmode = 3 Then
                            If mainNumberT.Enabled = True Then
                                mainNumberT.Focus()
                            End If
                        End If

                    End If
                End If

            Else

                ' Reached when the pack list is not built, so only focus is adjusted.
                If CShort(Val(Me.mainStateCO.Text)) = 2 And SHcontinue > 0 And SHmode = 2 Then
                    If mainLotT.Enabled = True Then
                        mainLotT.Focus()
                    End If
                End If


            End If

        End If

        Exit Sub
' Shows the error description together with the load-failure message. The connections stay open
' for the caller to close.
ClickMainDrugCO_Err:
        MsgBox("医薬品データの読み込み中にエラーが発生しました。" & vbCrLf & Err.Description)
    End Sub
    ''' <summary>
    ''' Fills lot, period, price and unit from the first enterDrs row of the drug that still has
    ''' END_gross above 0, ordered by END_period and then END_ID. It also stores that row's END_ID
    ''' in Senter_drID. A positive IpaID limits the search to that pack, while 0 allows any pack.
    ''' </summary>
    Private Sub aa_EnterStockExistence(ByRef st_eseCON As OleDb.OleDbConnection, ByVal IdrID As Integer, ByVal IpaID As Integer)

        Dim St_com As New OleDbCommand
        St_com.Connection = st_eseCON
        Dim St_Red As OleDbDataReader

        If (IpaID > 0) Then
            St_com.CommandText = "SELECT * FROM enterDrs WHERE END_gross>0 AND END_dr_ID=" & IdrID & " AND END_pa_ID=" & IpaID & " ORDER BY END_period ASC,END_ID ASC"
        Else
            St_com.CommandText = "SELECT * FROM enterDrs WHERE END_gross>0 AND END_dr_ID=" & IdrID & " ORDER BY END_period ASC,END_ID ASC"
        End If

        St_Red = St_com.ExecuteReader()
        If St_Red.HasRows Then
            Do While St_Red.Read()

                Senter_drID = Format(St_Red("END_ID"))

                mainLotT.Text = Format(St_Red("END_lot"))
                mainPeriodT.Text = Format(St_Red("END_period"))

                ' Pack fields are cleared before the optional reload, so a pack read for an
                ' earlier entry is not used for this one. The reload's result is not checked.
                InOutB.Pack_ClearInOut()

                If Val(St_Red("END_pa_ID")) > 0 Then
                    If InOutB.PackData1InOut(st_eseCON, Format(St_Red("END_pa_ID")), False, False) = 1 Then

                    End If
                End If

                ' The price depends on SHdivi, and other values leave the price box untouched. For
                ' SHdivi 2 without SHvalueFlug 1, END_price is divided by SIpack_sum_suu: 1200 /
                ' 100 gives "12.00", and 0.5 gives ".50" because "#" prints no leading zero. A
                ' zero SIpack_sum_suu falls back to SIdrug_yakka and so avoids dividing by zero.
                Select Case SHdivi
                    Case 1
                        mainPriceT.Text = Format(SIdrug_yakka)
                        taniL.Text = InvTaniFunc(Sdrug_unit)

                    Case 2

                        If SHvalueFlug = 1 Then
                            mainPriceT.Text = Format(SIdrug_yakka)
                        Else
                            If SIpack_sum_suu > 0 Then
                                mainPriceT.Text = Format(Val(St_Red("END_price")) / SIpack_sum_suu, "######.00")
                            Else
                                mainPriceT.Text = Format(SIdrug_yakka)
                            End If
                        End If

                        taniL.Text = InvTaniFunc(Sdrug_unit)

                    Case 3, 4

                        ' In state 1 the entry's own END_price is shown per piece ("個"). Otherwise
                        ' the drug price and the drug's unit are shown.
                        If CShort(Val(Me.mainStateCO.Text)) = 1 Then
                            mainPriceT.Text = Format(St_Red("END_price"))
                            taniL.Text = "個"
                        Else
                            mainPriceT.Text = Format(SIdrug_yakka)
                            taniL.Text = InvTaniFunc(Sdrug_unit)
                        End If

                End Select

                ' Only the first row in the sort order is used.
                Exit Do
            Loop
        End If

        ' The reader and command are released here, while the connection belongs to the caller and
        ' stays open.
        If Not St_Red.IsClosed Then
            St_Red.Close()
        End If

        If Not St_com Is Nothing Then
            St_com.Dispose()
        End If


    End Sub
    ''' <summary>
    ''' Runs SelCtlCo on whichever drug combo gains focus.
    ''' </summary>
    Private Sub aa_EnterMainDrugCO(ByRef objCO As System.Windows.Forms.ComboBox)

        SelCtlCo(objCO)

    End Sub
    ''' <summary>
    ''' Picks the next control after a drug is set, and does nothing when SHcontinue is not
    ''' positive. Several packs focus the pack combo. A regula value of 0 in SHmode 2 (for example
    ''' empty text, since Val gives 0) focuses mainRegulaT. Otherwise SHmode 2 goes to the lot box
    ''' and other modes to the quantity box.
    ''' </summary>
    Private Sub aa_ChoiceFoucs()

        If SHcontinue > 0 And Me.mainPackCO.Items.Count > 1 Then
            mainPackCO.Focus()
        Else

            If SHcontinue > 0 Then

                If CShort(Val(Me.mainRegulaT.Text)) > 0 Or SHmode <> 2 Then

                    If SHmode = 2 Then
                        If mainLotT.Enabled = True Then
                            mainLotT.Focus()
                        End If
                    Else
                        If mainNumberT.Enabled = True Then
                            mainNumberT.Focus()
                        End If
                    End If

                Else
                    If mainRegulaT.Enabled = True Then
                        mainRegulaT.Focus()
                    End If
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Leaving the search list brings mainDrugCO0 back to the front.
    ''' </summary>
    Private Sub MaindrugCO1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainDrugCO1.Leave
        mainDrugCO0.BringToFront()
    End Sub
    Private Sub mainDrugCO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mainDrugCO0.KeyDown, mainDrugCO1.KeyDown

    End Sub
    ''' <summary>
    ''' A selection in mainDrugCO0 resets BdrugRese, so it is always looked up in stock. A selection
    ''' in mainDrugCO1 keeps the flag set by the last Enter search, so master results take the
    ''' master path. Three fresh connections are opened for the call and closed in reverse order.
    ''' </summary>
    Private Sub MaindrugCO_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainDrugCO0.SelectionChangeCommitted, mainDrugCO1.SelectionChangeCommitted

        '選択文字のキーとしアイテムを同期

        If CType(sender, System.Windows.Forms.ComboBox).Name = "mainDrugCO0" Then
            BdrugRese = False
        End If

        Dim St_cmdcoCON As New OleDb.OleDbConnection
        Dim Me_cmdcoCON As New OleDb.OleDbConnection
        Dim Re_cmdcoCON As New OleDb.OleDbConnection
        St_cmdcoCON = OpenNewStockCON()
        Me_cmdcoCON = OpenNewMedisCON()
        Re_cmdcoCON = OpenNewReseCON()
        Call aa_ClickMainDrugCO(St_cmdcoCON, Me_cmdcoCON, Re_cmdcoCON, CType(sender, System.Windows.Forms.ComboBox))
        CloseNewReseCON(Re_cmdcoCON)
        CloseNewMedisCON(Me_cmdcoCON)
        CloseNewStockCON(St_cmdcoCON)

    End Sub
    Private Sub MaindrugCO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainDrugCO0.Enter, mainDrugCO1.Enter
        Call aa_EnterMainDrugCO(CType(sender, System.Windows.Forms.ComboBox))
    End Sub
    ''' <summary>
    ''' Enter (13) searches or processes the current selection, and Tab (9) jumps to mainRegulaT.
    ''' Both keys are replaced by Chr(0) and marked handled, so the combo never receives them, while
    ''' every other key passes through unchanged.
    ''' </summary>
    Private Sub MaindrugCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mainDrugCO0.KeyPress, mainDrugCO1.KeyPress

        Dim Ireserve_num As Integer
        Dim Swhere, Sserch As String
        Dim BdrugSeek As Boolean
        Dim Dr_red As OleDbDataReader
        Ireserve_num = Asc(e.KeyChar)
        Swhere = ""
        Dr_red = Nothing
        Dim CoBox As New System.Windows.Forms.ComboBox
        CoBox = sender

        If Ireserve_num = 13 Then

            Ireserve_num = 0
            Dim St_cmdcoCON As New OleDb.OleDbConnection
            Dim Me_cmdcoCON As New OleDb.OleDbConnection
            Dim Re_cmdcoCON As New OleDb.OleDbConnection
            St_cmdcoCON = OpenNewStockCON()
            Me_cmdcoCON = OpenNewMedisCON()
            Re_cmdcoCON = OpenNewReseCON()

            ' A negative SelectedIndex means the text was typed rather than picked, so it is
            ' searched. Otherwise the selection is processed directly.
            If CoBox.SelectedIndex < 0 Then

                Sdrug_buffer = Trim(Trim(CoBox.Text))
                Sserch = ChrCndA(Sdrug_buffer)

                If SHmode < 3 Then
                    anotherDrugB.Visible = True
                End If

                BdrugSeek = False
                If SHdrugSeekFlug = 2 Then
                    BdrugSeek = True
                End If
                ' When KanaChoice leaves Sserch the same length, the text goes through ChrCndK and
                ' is searched with type 4, otherwise it is searched as is with type 5. SHmode 3
                ' passes different filter arguments, and SHdivi 3 adds InOutB.Lother_ID.
                If Len(KanaChoice(Sserch)) = Len(Sserch) Then
                    Swhere = ChrCndK(Sserch)
                    If SHmode = 3 Then
                        If SHdivi = 3 Then
                            IndicateB.DrugSQLSetIndi(St_cmdcoCON, mainDrugCO1, False, False, BdrugSeek, 4, Swhere, 2, 1, 1, Now, 1, Dr_red, 3, InOutB.Lother_ID)
                        Else
                            IndicateB.DrugSQLSetIndi(St_cmdcoCON, mainDrugCO1, False, False, BdrugSeek, 4, Swhere, 2, 1, 1, Now, 1, Dr_red, 1, 0)
                        End If
                    Else
                        IndicateB.DrugSQLSetIndi(St_cmdcoCON, mainDrugCO1, False, False, BdrugSeek, 4, Swhere, 1, 0, 1, Now, 1, Dr_red, 1, 0)
                    End If
                Else
                    If SHmode = 3 Then
                        If SHdivi = 3 Then
                            IndicateB.DrugSQLSetIndi(St_cmdcoCON, mainDrugCO1, False, False, BdrugSeek, 5, Sserch, 2, 1, 1, Now, 1, Dr_red, 3, InOutB.Lother_ID)
                        Else
                            IndicateB.DrugSQLSetIndi(St_cmdcoCON, mainDrugCO1, False, False, BdrugSeek, 5, Sserch, 2, 1, 1, Now, 1, Dr_red, 1, 0)
                        End If
                    Else
                        IndicateB.DrugSQLSetIndi(St_cmdcoCON, mainDrugCO1, False, False, BdrugSeek, 5, Sserch, 1, 0, 1, Now, 1, Dr_red, 1, 0)
                    End If
                End If

                ' Reset first, so the flag is True only when the stock search found nothing,
                ' SHmode is below 3, and the user agreed to search the basic master.
                BdrugRese = False
                If mainDrugCO1.Items.Count = 0 And SHmode < 3 Then
                    If MsgBox("在庫データベースに医薬品が見つかりません。" & vbCrLf & "基本医薬品マスタのデータを参照しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        BdrugRese = True
                        If Len(KanaChoice(Sserch)) = Len(Sserch) Then
                            Swhere = ChrCndK(Sserch)
                            IndicateB.DrugReseComboSetIndi(Re_cmdcoCON, mainDrugCO1, False, False, BdrugSeek, 4, Swhere)
                        Else
                            IndicateB.DrugReseComboSetIndi(Re_cmdcoCON, mainDrugCO1, False, False, BdrugSeek, 5, Sserch)
                        End If
                    End If
                End If

                ' One hit is copied into mainDrugCO0 and processed from its text, since
                ' mainDrugCO0 has no selection. Several hits are shown in mainDrugCO1 with its
                ' dropdown open, and the choice then arrives through SelectionChangeCommitted.
                If mainDrugCO1.Items.Count = 1 Then
                    mainDrugCO0.Text = mainDrugCO1.Items(0).ToString
                    Call aa_ClickMainDrugCO(St_cmdcoCON, Me_cmdcoCON, Re_cmdcoCON, mainDrugCO0)
                Else
                    If mainDrugCO1.Items.Count > 1 Then
                        mainDrugCO0.Text = ""
                        mainDrugCO1.Text = ""
                        mainDrugCO1.BringToFront()
                        If mainDrugCO1.Enabled = True Then
                            mainDrugCO1.Focus()
                            Call SendMessage(mainDrugCO1.Handle.ToInt32, CB_SHOWDROPDOWN, 1, 0)
                            Bcommbo_open = True
                            Cursor.Current = System.Windows.Forms.Cursors.Default
                        End If
                    Else
                        MsgBox("検索する医薬品が見つかりません。")
                    End If
                End If
            Else
                ' An item already selected in the combo is processed without searching.
                Call aa_ClickMainDrugCO(St_cmdcoCON, Me_cmdcoCON, Re_cmdcoCON, CType(sender, System.Windows.Forms.ComboBox))
            End If

            ' Closes the connections in the reverse order of opening, whichever branch ran.
            CloseNewReseCON(Re_cmdcoCON)
            CloseNewMedisCON(Me_cmdcoCON)
            CloseNewStockCON(St_cmdcoCON)

        ElseIf Ireserve_num = 9 Then

            Ireserve_num = 0

            If mainRegulaT.Enabled = True Then
                mainRegulaT.Focus()
            End If

        End If

        e.KeyChar = VB.Chr(Ireserve_num)
        If Ireserve_num = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Runs SelCtlCo on mainDrugCO1 when it gains focus, and MaindrugCO_Enter also handles this
    ''' same event.
    ''' </summary>
    Private Sub MaindrugCO1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mainDrugCO1.Enter

        Call aa_EnterMainDrugCO(mainDrugCO1)

    End Sub
End Class
