' Runs a query screen with five modes. A mode button (stock, enter, out, ABC or history) sets
' SHquMode, fills the division list and enables only the filters that mode uses. practiceB then
' runs the matching aa_Query routine, which builds a title in titleT and filter codes from the
' controls and passes them to shared data and grid helpers that fill queryShowDGV. After a run,
' printB and previewB page the grid through aa_PrintQuery using the form-level counters, DOcolSum,
' SsumRow and BGridSum, and outputB writes it as comma-separated lines; epiB fills the grid itself
' with daily amounts per adopted drug. The expected order is mode button, run, then print, preview
' or export, and cancel returns to the starting state.
Imports System
Imports System.Convert
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Data
Imports System.Data.OleDb
''' <summary>
''' Form-level fields carry state between the separate event handlers: the mode chosen by a button,
''' the saved SQL record picked in quSqlCO, the totals settings left by the last query, and the
''' paging counters used while a print or preview runs.
''' </summary>
Public Class queryF
    ''' <summary>
    ''' Shared reference set to the form in aa_queryF_Load. Nothing in this class reads it.
    ''' </summary>
    Public Shared QueryFormInstance As queryF
    ''' <summary>
    ''' Current mode: 0 none, 1 stock, 2 enter, 3 out, 4 ABC, 5 history. The mode buttons set it,
    ''' aa_AllReset puts it back to 0, practiceB dispatches on it, and aa_ComboTitleSet filters the
    ''' saved SQL list by it.
    ''' </summary>
    Dim SHquMode As Short
    Dim Seffective As String
    ''' <summary>
    ''' Paging counters. printB and previewB reset them to 0, 1 and 1, and they are passed to
    ''' PrintDataGridViewSetHirei on every page, so they must be reset before each print run or a
    ''' second run would start mid-table.
    ''' </summary>
    Dim Irow_count As Integer
    Dim Ipage_count As Integer
    Dim Irow_No As Integer
    ''' <summary>
    ''' Per-column totals for printing. Before each print run it is re-dimensioned to one slot per
    ''' grid column; the initializer only gives it a single element until then.
    ''' </summary>
    Dim DOcolSum() As Double = {0}
    ''' <summary>
    ''' Saved SQL records loaded by SqlReadInOut at form load. Each entry is pipe-separated and read
    ''' through SeekStrRight: field 1 is the mode number, 2 the title, 3 and 4 the two SQL parts, 5
    ''' the display flag text and 6 the default export file name.
    ''' </summary>
    Dim Ssql() As String
    ''' <summary>
    ''' Index of the record matched by aa_SqlData. If titles repeat, it is the last match.
    ''' </summary>
    Dim SHarrayNo As Short
    ''' <summary>
    ''' S_title to S_file hold fields 2 to 6 of the chosen record. aa_ClearData empties them, so
    ''' when sqlCH is off the data routines receive empty SQL and the save dialog starts with no
    ''' file name.
    ''' </summary>
    Dim S_title As String
    Dim S_sql1 As String
    Dim S_sql2 As String
    Dim S_fg As String
    Dim S_file As String
    ''' <summary>
    ''' Kept as a field so the same save dialog object is reused by each export.
    ''' </summary>
    Dim sqlSFD As New SaveFileDialog()
    ''' <summary>
    ''' True only after epiB has filled the grid. Every aa_EnabledButtom call sets it back to False.
    ''' While it is set, CSV export skips the empty row 0, starts at column 0 and includes the last
    ''' row.
    ''' </summary>
    Dim Bepi As Boolean
    ''' <summary>
    ''' Comma list of 1-based column numbers to total when printing, e.g. "6,7,8,9,10". Each query
    ''' sets it, SQL and history results clear it, and deleting a column renumbers it.
    ''' </summary>
    Dim SsumRow As String
    ''' <summary>
    ''' Totals flag passed to the print helper for non-SQL results. aa_QueryStock sets it False for
    ''' the tanaCH layout; the other query routines set it True.
    ''' </summary>
    Dim BGridSum As Boolean
    ''' <summary>
    ''' Row count returned by the last query, used as a row index by queryShowDGV_SortCompare. Zero
    ''' turns that check off.
    ''' </summary>
    Dim IflexRow As Integer
    ''' <summary>
    ''' Set by queryF_KeyDown for the Home key so queryF_KeyPress discards the character that
    ''' follows.
    ''' </summary>
    Dim Bform_key As Boolean
    ''' <summary>
    ''' Refills quDiviCO: flag 2 gives three numbered entries and flag 3 gives five. Any other flag
    ''' leaves the list empty, which is what modes 1 and 5 get, because their buttons pass their own
    ''' mode number. The ABC button passes 3 and so shares the out list.
    ''' </summary>
    Private Sub aa_ComboDiviSet(ByVal SHflug As Short)
        quDiviCO.Items.Clear()
        If SHflug = 2 Then
            quDiviCO.Items.Add("1-仕入")
            quDiviCO.Items.Add("2-零売")
            quDiviCO.Items.Add("3-その他")
        ElseIf SHflug = 3 Then
            quDiviCO.Items.Add("1-調剤")
            quDiviCO.Items.Add("2-零売")
            quDiviCO.Items.Add("3-返品")
            quDiviCO.Items.Add("4-廃棄")
            quDiviCO.Items.Add("5-その他")
        End If
    End Sub
    ''' <summary>
    ''' Year list runs from "2009" to "2039" ("20" plus the two-digit loop value, e.g. 9 gives
    ''' "2009"). Months are 1 to 12 with no leading zero, because Format with an empty pattern gives
    ''' the plain number; aa_QueryABC pads them later.
    ''' </summary>
    Private Sub aa_ComboKigenSet()
        Dim II_for As Integer
        kigenYearCO.Items.Clear()
        kigenMonthCO.Items.Clear()
        For II_for = 9 To 39
            kigenYearCO.Items.Add("20" & Format(II_for, "00"))
        Next
        For II_for = 1 To 12
            kigenMonthCO.Items.Add(Format(II_for, ""))
        Next
    End Sub
    ''' <summary>
    ''' Fills the list from row 1 of Seffect for indices 0 to SHeffe_array. aa_QueryStock looks the
    ''' shown text up in the same array with ARRAY_MatrixData, so the list and the array must stay
    ''' in step.
    ''' </summary>
    Private Sub aa_ComboEffectiveSet()
        Dim II_for As Integer
        quEffectiveCO.Items.Clear()
        For II_for = 0 To SHeffe_array
            quEffectiveCO.Items.Add(Seffect(1, II_for))
        Next
    End Sub
    ''' <summary>
    ''' Empties every filter control. Clearing combo text also fires the TextChanged handlers, which
    ''' uncheck the paired check boxes. IflexRow and SsumRow are cleared so sorting and printing do
    ''' not use values from an earlier query.
    ''' </summary>
    Private Sub aa_BoxClear()
        IflexRow = 0
        SsumRow = ""
        quDiviCO.Text = "" : quEffectiveCO.Text = ""
        quOtherCO0.Text = "" : quOtherCO1.Text = "" : quOtherCO1.Items.Clear()
        quDrugCO0.Text = "" : quDrugCO1.Text = "" : quDrugCO1.Items.Clear()
        quSqlCO.Text = "" : titleT.Text = ""
        quDateFrontDTP.Checked = False
        quDateBackDTP.Checked = False
        quDiviCH.Checked = False : quEffectCH.Checked = False : quOtherCH.Checked = False
        quDrugCH.Checked = False : stockCH.Checked = False : drugCH.Checked = False
        sqlCH.Checked = False : adoptCH.Checked = False : lotCH.Checked = False
        kousinCH.Checked = False : tekiseiCH.Checked = False
        tekiseiT.Text = "" : tekiAboveRB.Checked = False : tekiBelowRB.Checked = False
        kaisuuCH.Checked = False : kaisuuT.Text = "" : kaiAboveRB.Checked = False : kaiBelowRB.Checked = False
        ryouCH.Checked = False : ryouT.Text = "" : ryouAboveRB.Checked = False : ryouBelowRB.Checked = False
        kigenCH.Checked = False : kigenYearCO.Text = "" : kigenMonthCO.Text = "" : kigenAfterRB.Checked = False : kigenBeforeRB.Checked = False
        sansyouL.Text = "参照期間"
    End Sub
    ''' <summary>
    ''' Setup order: center the form, store the instance, clear the boxes, then read the saved SQL
    ''' list. Only after that read succeeds are the combos filled, a stock connection opened for the
    ''' partner and drug lists and closed again, and aa_AllReset(1) applied. KeyPreview lets the
    ''' function keys reach queryF_KeyDown.
    ''' </summary>
    Private Sub aa_queryF_Load()
        Dim DTR_drugc As OleDbDataReader
        Dim SHerrCode As Integer = 0
        Dim CON_ST As OleDbConnection
        DTR_drugc = Nothing
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Frm_Center(Me)
        QueryFormInstance = Me
        Me.Text = "IxteNo8_2 集計処理"
        aa_BoxClear()
        ' When the saved SQL list cannot be read, everything below is skipped: the combos stay
        ' empty, the buttons keep their designer state and KeyPreview is not set.
        If SqlReadInOut(Ssql) = False Then
            Exit Sub
        End If

        aa_ComboEffectiveSet()
        aa_ComboKigenSet()

        ' The connection created by New is replaced at once by the one OpenNewStockCON returns.
        ' The same pattern recurs throughout the form.
        CON_ST = New OleDbConnection()
        CON_ST = OpenNewStockCON()

        ' Gives the partner and drug combos their starting lists, so a user can pick from them
        ' before typing a search.
        OtherComboSetIndi(CON_ST, quOtherCO0, 0, False, 1, 1, "")
        DrugSQLSetIndi(CON_ST, quDrugCO0, False, True, False, _
                       1, "", 1, 0, 1, Now, 1, _
                       DTR_drugc, 1, 0)

        ' The connection is closed before aa_AllReset so none stays open while the form waits for
        ' input.
        CloseNewStockCON(CON_ST)
        aa_AllReset(1)
        Me.KeyPreview = True
        Exit Sub

        On Error GoTo ERR_BOX
        Exit Sub
ERR_BOX:
        If Err.Number = 13 Then
            Exit Sub
        End If
        If Err.Number = 438 Or Err.Number = 393 Then
            Resume Next
        End If
        If Err.Number = 53 Then
            Resume Next
        End If
        SHerrCode = MsgBox(Err.Number & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore, MsgBoxStyle.Exclamation)
        Select Case SHerrCode
            Case 3
                End
            Case 4
                Resume
            Case 5
                Resume Next
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Returns the form to its starting state. It clears the shared drug and partner selection
    ''' state and the saved SQL fields, empties and disables the filters, restores the initial
    ''' buttons, and leaves the grid with no columns and one row. With SHflug below 2 it also clears
    ''' the mode and the highlighted mode button; both callers here pass 1.
    ''' </summary>
    Private Sub aa_AllReset(ByVal SHflug As Short)
        DrugLelationClearInOut()
        OtherLelationClearInOut()
        aa_ClearData()
        aa_BoxClear()
        aa_EnabledControle(0)
        aa_EnabledButtom(1)
        queryShowDGV.Refresh()
        queryShowDGV.ClearSelection()
        ' No columns and a single row is the empty state. printB and previewB test for fewer than
        ' 2 columns, and outputB is disabled by aa_EnabledButtom(1).
        queryShowDGV.ColumnCount = 0
        queryShowDGV.RowCount = 1
        If SHflug < 2 Then
            SHquMode = 0
            ' RGB(224, 224, 224) is the unselected gray that replaces the cyan a mode button gets
            ' when chosen. RGB returns an OLE color value, hence ColorTranslator.FromOle.
            stockB.BackColor = ColorTranslator.FromOle(RGB(224, 224, 224)) : enterB.BackColor = ColorTranslator.FromOle(RGB(224, 224, 224))
            outB.BackColor = ColorTranslator.FromOle(RGB(224, 224, 224)) : abcB.BackColor = ColorTranslator.FromOle(RGB(224, 224, 224))
            historyB.BackColor = ColorTranslator.FromOle(RGB(224, 224, 224))
        End If
        queryShowDGV.Focus()
    End Sub
    ''' <summary>
    ''' Three button states. 1 allows only the mode buttons and close. 2, after a mode is picked,
    ''' allows run and cancel. 3, after a run, adds print, preview and output. Close is enabled only
    ''' in state 1, so leaving from a chosen mode needs cancel first.
    ''' </summary>
    Private Sub aa_EnabledButtom(ByVal SHflug As Short)
        ' Every state change ends CSV export in epi form. epiB sets Bepi again after its own call
        ' with state 3.
        Bepi = False
        Select Case SHflug
            Case 1 '初期
                Me.Text = "IxteNo8_2 集計処理"
                stockB.Enabled = True
                enterB.Enabled = True : outB.Enabled = True : abcB.Enabled = True : historyB.Enabled = True
                practiceB.Enabled = False : cancelB.Enabled = False : printB.Enabled = False
                previewB.Enabled = False : outputB.Enabled = False : closeB.Enabled = True
            Case 2 '在庫入出庫ABC履歴見出し選択時
                stockB.Enabled = False
                enterB.Enabled = False : outB.Enabled = False : abcB.Enabled = False : historyB.Enabled = False
                practiceB.Enabled = True : cancelB.Enabled = True : printB.Enabled = False
                previewB.Enabled = False : outputB.Enabled = False : closeB.Enabled = False
            Case 3 '見出し選択後取得実行後
                stockB.Enabled = False
                enterB.Enabled = False : outB.Enabled = False : abcB.Enabled = False : historyB.Enabled = False
                practiceB.Enabled = True : cancelB.Enabled = True : printB.Enabled = True
                previewB.Enabled = True : outputB.Enabled = True : closeB.Enabled = False
        End Select
    End Sub
    ''' <summary>
    ''' Enables the filters that suit each mode and sets the date label text; mode 1 shows a
    ''' different label because aa_QueryStock filters on update date. Each case unchecks sqlCH,
    ''' which through sqlCH_CheckedChanged clears any saved SQL record already chosen.
    ''' </summary>
    Private Sub aa_EnabledControle(ByVal SHflug As Short)
        Select Case SHflug
            Case 0 '初期
                sansyouL.Text = "参照期間"
                sansyouL.Enabled = False : quDateFrontDTP.Enabled = False : quDateBackDTP.Enabled = False
                quOtherCH.Enabled = False : quOtherCO0.Enabled = False
                quDrugCH.Enabled = False : quDrugCO0.Enabled = False
                quDiviCH.Enabled = False : quDiviCO.Enabled = False
                quEffectCH.Enabled = False : quEffectiveCO.Enabled = False
                tekiseiGB.Enabled = False : kaisuuGB.Enabled = False : ryouGB.Enabled = False : kigenGB.Enabled = False
                tanaCH.Enabled = False : stockCH.Enabled = False : drugCH.Enabled = False : adoptCH.Enabled = False
                lotCH.Enabled = False
                kousinCH.Enabled = False
                sqlCH.Enabled = False : quSqlCO.Enabled = False : sqlCH.Checked = False
            Case 1 '在庫
                sansyouL.Text = "最終更新日"
                sansyouL.Enabled = True : quDateFrontDTP.Enabled = True : quDateBackDTP.Enabled = True
                quOtherCH.Enabled = False : quOtherCO0.Enabled = False
                quDrugCH.Enabled = False : quDrugCO0.Enabled = False
                quDiviCH.Enabled = False : quDiviCO.Enabled = False
                quEffectCH.Enabled = True : quEffectiveCO.Enabled = True
                tekiseiGB.Enabled = True : kaisuuGB.Enabled = False : ryouGB.Enabled = False : kigenGB.Enabled = False
                tanaCH.Enabled = True : stockCH.Enabled = True : drugCH.Enabled = True : adoptCH.Enabled = True
                lotCH.Enabled = False
                kousinCH.Enabled = False
                sqlCH.Enabled = True : quSqlCO.Enabled = False : sqlCH.Checked = False
            Case 2 '入庫
                sansyouL.Text = "参照期間"
                sansyouL.Enabled = True : quDateFrontDTP.Enabled = True : quDateBackDTP.Enabled = True
                quOtherCH.Enabled = True : quOtherCO0.Enabled = True
                quDrugCH.Enabled = True : quDrugCO0.Enabled = True
                quDiviCH.Enabled = True : quDiviCO.Enabled = True
                quEffectCH.Enabled = False : quEffectiveCO.Enabled = False
                tekiseiGB.Enabled = False : kaisuuGB.Enabled = False : ryouGB.Enabled = False : kigenGB.Enabled = False
                tanaCH.Enabled = False : stockCH.Enabled = True : drugCH.Enabled = True : adoptCH.Enabled = False
                lotCH.Enabled = False
                kousinCH.Enabled = False
                sqlCH.Enabled = True : quSqlCO.Enabled = False : sqlCH.Checked = False
            Case 3 '出庫
                sansyouL.Text = "参照期間"
                sansyouL.Enabled = True : quDateFrontDTP.Enabled = True : quDateBackDTP.Enabled = True
                quOtherCH.Enabled = True : quOtherCO0.Enabled = True
                quDrugCH.Enabled = True : quDrugCO0.Enabled = True
                quDiviCH.Enabled = True : quDiviCO.Enabled = True
                quEffectCH.Enabled = False : quEffectiveCO.Enabled = False
                tekiseiGB.Enabled = False : kaisuuGB.Enabled = False : ryouGB.Enabled = False : kigenGB.Enabled = False
                tanaCH.Enabled = False : stockCH.Enabled = False : drugCH.Enabled = False : adoptCH.Enabled = False
                lotCH.Enabled = False
                kousinCH.Enabled = False
                sqlCH.Enabled = True : quSqlCO.Enabled = False : sqlCH.Checked = False
            Case 4 '医薬品ABC
                sansyouL.Text = "参照期間"
                sansyouL.Enabled = True : quDateFrontDTP.Enabled = True : quDateBackDTP.Enabled = True
                quOtherCH.Enabled = False : quOtherCO0.Enabled = False
                quDrugCH.Enabled = False : quDrugCO0.Enabled = False
                quDiviCH.Enabled = True : quDiviCO.Enabled = True
                quEffectCH.Enabled = False : quEffectiveCO.Enabled = False
                tekiseiGB.Enabled = False : kaisuuGB.Enabled = True : ryouGB.Enabled = True : kigenGB.Enabled = False
                tanaCH.Enabled = False : stockCH.Enabled = True : drugCH.Enabled = True : adoptCH.Enabled = True
                lotCH.Enabled = True
                kousinCH.Enabled = True
                sqlCH.Enabled = False : quSqlCO.Enabled = False : sqlCH.Checked = False
            Case 5 '医薬品履歴
                sansyouL.Text = "参照期間"
                sansyouL.Enabled = True : quDateFrontDTP.Enabled = True : quDateBackDTP.Enabled = True
                quOtherCH.Enabled = False : quOtherCO0.Enabled = False
                quDrugCH.Enabled = True : quDrugCO0.Enabled = True
                quDiviCH.Enabled = False : quDiviCO.Enabled = False
                quEffectCH.Enabled = False : quEffectiveCO.Enabled = False
                tekiseiGB.Enabled = False : kaisuuGB.Enabled = False : ryouGB.Enabled = False : kigenGB.Enabled = False
                tanaCH.Enabled = False : stockCH.Enabled = False : adoptCH.Enabled = False
                lotCH.Enabled = False
                kousinCH.Enabled = False
                sqlCH.Enabled = False : quSqlCO.Enabled = False : sqlCH.Checked = False
        End Select
    End Sub
    ''' <summary>
    ''' Uses the same SelCtlCo helper on entry as the drug and partner combos.
    ''' </summary>
    Private Sub mainDiviCO_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles quDiviCO.Enter
        SelCtlCo(quDiviCO)
    End Sub
    ''' <summary>
    ''' On Enter with text present, the key is consumed. When the shared SHmode is nonzero, the text
    ''' is replaced through ListText using Val of the text, so typing "2" or "2-..." both pass 2.
    ''' </summary>
    Private Sub mainDiviCO_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles quDiviCO.KeyPress
        Dim KeyAscii As Integer
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = Keys.Enter And quDiviCO.Text <> "" Then
            KeyAscii = 0
            e.Handled = True : If SHmode = 0 Then Exit Sub
            quDiviCO.Text = ListText(quDiviCO, CShort(Val(quDiviCO.Text)))
        End If
    End Sub
    ''' <summary>
    ''' Both drug combos share one entry helper.
    ''' </summary>
    Private Sub quDrugCO0_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles quDrugCO0.Enter
        aa_EnterMainDrugCO(quDrugCO0)
    End Sub
    ''' <summary>
    ''' Enter searches drugs with the typed text. After ChrCndA, if KanaChoice leaves the length
    ''' unchanged, the text goes through ChrCndK and is searched with kind 4; otherwise it is
    ''' searched as is with kind 5. The number of matches in quDrugCO1 then decides the outcome:
    ''' none, exactly one, or a list to choose from.
    ''' </summary>
    Private Sub quDrugCO0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles quDrugCO0.KeyPress
        Dim KeyAscii As Integer
        Dim DTR_drugc As OleDbDataReader
        Dim Sname, Sbef As String
        Dim CON_ST As OleDbConnection
        KeyAscii = Asc(e.KeyChar)
        DTR_drugc = Nothing
        If KeyAscii = Keys.Enter Then
            KeyAscii = 0
            e.Handled = True

            CON_ST = New OleDbConnection()
            CON_ST = OpenNewStockCON()

            Sname = ChrCndA(Trim(quDrugCO0.Text))
            If Len(KanaChoice(Sname)) = Len(Sname) Then
                Sbef = ChrCndK(Sname)
                DrugSQLSetIndi(CON_ST, quDrugCO1, False, False, False, _
                               4, Sbef, 1, 0, 1, Now, 1, _
                               DTR_drugc, 1, 0)
            Else
                DrugSQLSetIndi(CON_ST, quDrugCO1, False, False, False, _
                               5, Sname, 1, 0, 1, Now, 1, _
                               DTR_drugc, 1, 0)
            End If
            If quDrugCO1.Items.Count = 0 Then
                ' No match: the message is written into the box and focus stays there for a new
                ' search.
                quDrugCO0.Text = "該当医薬品なし"
                quDrugCO0.Focus()
            ElseIf quDrugCO1.Items.Count = 1 Then
                ' A single match is taken directly. Resolving it needs a second connection from
                ' OpenNewMedisCON, which is closed right after.
                Dim CON_ME As OleDbConnection
                CON_ME = New OleDbConnection
                CON_ME = OpenNewMedisCON()
                quDrugCO0.Text = quDrugCO1.Items(0).ToString
                aa_ClickQueryDrugCO(CON_ST, CON_ME, quDrugCO0)
                CloseNewMedisCON(CON_ME)
            ElseIf quDrugCO1.Items.Count > 1 Then
                quDrugCO0.Text = ""
                quDrugCO1.Text = ""
                ' Several matches: quDrugCO1 is raised and its list dropped open with
                ' CB_SHOWDROPDOWN. Its Click handler and aa_ClickQueryDrugCO raise quDrugCO0 again
                ' afterwards.
                quDrugCO1.BringToFront()
                quDrugCO1.Focus()
                SendMessage(quDrugCO1.Handle.ToInt32, CB_SHOWDROPDOWN, 1, 0)
            End If

            ' Closed after every branch, including the single-match one that used it.
            CloseNewStockCON(CON_ST)
        End If

    End Sub
    ''' <summary>
    ''' A committed pick from the match list opens both connections for aa_ClickQueryDrugCO and
    ''' closes them afterwards.
    ''' </summary>
    Private Sub quDrugCO1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles quDrugCO1.SelectionChangeCommitted
        Dim CON_ST As OleDbConnection
        Dim CON_ME As OleDbConnection
        CON_ST = New OleDbConnection
        CON_ST = OpenNewStockCON()
        CON_ME = New OleDbConnection
        CON_ME = OpenNewMedisCON()
        aa_ClickQueryDrugCO(CON_ST, CON_ME, quDrugCO1)
        CloseNewStockCON(CON_ST)
        CloseNewMedisCON(CON_ME)
    End Sub
    Private Sub quDrugCO1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles quDrugCO1.Enter
        aa_EnterMainDrugCO(quDrugCO1)
    End Sub
    Private Sub quDrugCO1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles quDrugCO1.Click
        quDrugCO0.BringToFront()
    End Sub
    Private Sub aa_EnterMainDrugCO(ByRef objCO As ComboBox)
        SelCtlCo(objCO)
    End Sub
    ''' <summary>
    ''' Resolves the chosen drug. On Error Resume Next means any failure inside just leaves the
    ''' boxes as they were. Drug and Rese state is cleared first. When DrugData1InOut returns 1, the
    ''' shared Sdrug_name goes into quDrugCO0, which is raised, and the match list is emptied so an
    ''' old list does not linger.
    ''' </summary>
    Private Sub aa_ClickQueryDrugCO(ByRef st_cqdCON As OleDbConnection, ByRef me_cqdCON As OleDbConnection, _
                                    ByRef objCO As ComboBox)
        On Error Resume Next
        Dim Smedis As String
        Drug_ClearInOut()
        Rese_ClearInOut()
        ' The single-match path in quDrugCO0_KeyPress sets only Text, so when no item is selected
        ' the typed text is used.
        If Len(Trim(CStr(objCO.SelectedItem))) > 0 Then
            Smedis = Trim(CStr(objCO.SelectedItem))
        Else
            Smedis = Trim(objCO.Text)
        End If

        ' No transaction is open here, so Nothing is passed.
        Dim ST_tran As OleDbTransaction = Nothing

        If DrugData1InOut(st_cqdCON, me_cqdCON, ST_tran, Smedis, 1, False, False) = 1 Then
            quDrugCO0.Text = Sdrug_name
            quDrugCO0.BringToFront()
            If quDrugCO1.Items.Count > 0 Then
                quDrugCO1.Items.Clear()
            End If
        End If
    End Sub
    Private Sub quOtherCO0_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles quOtherCO0.Enter
        aa_EnterMainOtherCO(quOtherCO0)
    End Sub

    ''' <summary>
    ''' Same search flow as the drug box, with the same KanaChoice test choosing kind 4 or 5, but
    ''' for partners. It needs non-empty text, and every outcome uses only the stock connection.
    ''' </summary>
    Private Sub quOtherCO0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles quOtherCO0.KeyPress
        Dim KeyAscii As Integer
        Dim Sbef As String
        Dim CON_ST As OleDbConnection
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = Keys.Enter And quOtherCO0.Text <> "" Then
            KeyAscii = 0
            e.Handled = True

            CON_ST = New OleDbConnection()
            CON_ST = OpenNewStockCON()
            Sbef = ChrCndA(Trim(quOtherCO0.Text))

            If Len(KanaChoice(Sbef)) = Len(Sbef) Then
                Sbef = ChrCndK(Sbef)
                ' The partner list helper is called with the converted text for kind 4 and the
                ' normalised text for kind 5.
                OtherComboSetIndi(CON_ST, quOtherCO1, 0, False, 4, 1, Sbef)
            Else
                OtherComboSetIndi(CON_ST, quOtherCO1, 0, False, 5, 1, Sbef)
            End If
            If quOtherCO1.Items.Count = 0 Then
                quOtherCO0.Text = "該当相手先なし"
                quOtherCO0.Focus()
            ElseIf quOtherCO1.Items.Count = 1 Then
                quOtherCO0.Text = quOtherCO1.Items(0).ToString
                aa_ClickQueryOtherCO(CON_ST, quOtherCO0)
            ElseIf quOtherCO1.Items.Count > 1 Then
                quOtherCO0.Text = ""
                quOtherCO1.Text = ""
                quOtherCO1.BringToFront()
                quOtherCO1.Focus()
                SendMessage(quOtherCO1.Handle.ToInt32, CB_SHOWDROPDOWN, 1, 0)
            End If

            CloseNewStockCON(CON_ST)

        End If
    End Sub
    ''' <summary>
    ''' quOtherCO0 also holds the list loaded at startup, so picking from it directly resolves the
    ''' partner too.
    ''' </summary>
    Private Sub quOtherCO0_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles quOtherCO0.SelectionChangeCommitted
        Dim CON_ST As OleDbConnection
        CON_ST = New OleDbConnection()
        CON_ST = OpenNewStockCON()
        aa_ClickQueryOtherCO(CON_ST, quOtherCO0)
        CloseNewStockCON(CON_ST)
    End Sub
    Private Sub quOtherCO1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles quOtherCO1.SelectionChangeCommitted
        Dim CON_ST As OleDbConnection
        CON_ST = New OleDbConnection()
        CON_ST = OpenNewStockCON()
        aa_ClickQueryOtherCO(CON_ST, quOtherCO1)
        CloseNewStockCON(CON_ST)
    End Sub
    Private Sub quOtherCO1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles quOtherCO1.Enter
        aa_EnterMainOtherCO(quOtherCO1)
    End Sub
    ''' <summary>
    ''' Clicking or typing in the match list raises the main box again.
    ''' </summary>
    Private Sub quOtherCO1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles quOtherCO1.Click
        quOtherCO0.BringToFront()
    End Sub
    Private Sub quOtherCO1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles quOtherCO1.KeyPress
        quOtherCO0.BringToFront()
    End Sub
    Private Sub aa_EnterMainOtherCO(ByRef objCO As ComboBox)
        SelCtlCo(objCO)
    End Sub
    ''' <summary>
    ''' Resolves a partner from the combo's SelectedItem only, with no fallback to typed text. On
    ''' Error Resume Next swallows failures. A result of 1 puts the shared Sother_name into
    ''' quOtherCO0 and empties the match list.
    ''' </summary>
    Private Sub aa_ClickQueryOtherCO(ByRef st_cqoCON As OleDbConnection, ByRef objCO As ComboBox)
        On Error Resume Next
        Other_ClearInOut()
        If OtherData1InOut(st_cqoCON, CStr(objCO.SelectedItem), True) = 1 Then
            quOtherCO0.Text = Sother_name
            quOtherCO0.BringToFront()
            If quOtherCO1.Items.Count > 0 Then
                quOtherCO1.Items.Clear()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A check box can't be checked while its combo is empty. Together with the TextChanged
    ''' handlers below, each of these four check boxes tracks whether its combo holds text.
    ''' </summary>
    Private Sub quDiviCH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles quDiviCH.CheckedChanged
        If Len(quDiviCO.Text) = 0 Then quDiviCH.Checked = False
    End Sub
    Private Sub quEffectCH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles quEffectCH.CheckedChanged
        If Len(quEffectiveCO.Text) = 0 Then quEffectCH.Checked = False
    End Sub
    Private Sub quOtherCH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles quOtherCH.CheckedChanged
        If Len(quOtherCO0.Text) = 0 Then quOtherCH.Checked = False
    End Sub
    Private Sub quDrugCH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles quDrugCH.CheckedChanged
        If Len(quDrugCO0.Text) = 0 Then quDrugCH.Checked = False
    End Sub
    ''' <summary>
    ''' Any text checks the filter and clearing the text unchecks it, so selecting a value turns the
    ''' filter on without a separate click.
    ''' </summary>
    Private Sub quDiviCO_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles quDiviCO.TextChanged
        If Len(quDiviCO.Text) > 0 Then quDiviCH.Checked = True Else quDiviCH.Checked = False
    End Sub
    Private Sub quEffectiveCO_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles quEffectiveCO.TextChanged
        If Len(quEffectiveCO.Text) > 0 Then quEffectCH.Checked = True Else quEffectCH.Checked = False
    End Sub
    Private Sub quOtherCO0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles quOtherCO0.TextChanged
        If Len(quOtherCO0.Text) > 0 Then quOtherCH.Checked = True Else quOtherCH.Checked = False
    End Sub
    Private Sub quDrugCO0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles quDrugCO0.TextChanged
        If Len(quDrugCO0.Text) > 0 Then quDrugCH.Checked = True Else quDrugCH.Checked = False
    End Sub
    ''' <summary>
    ''' One handler serves the text box and both radio buttons. Empty text turns the filter off and
    ''' stops. A value below 1 warns but continues. The "not a number" message is shown only when
    ''' the text box raised the event, so radio clicks don't repeat it. For example, "5" with above
    ''' checks kaisuuCH, while "abc" warns and unchecks it.
    ''' </summary>
    Private Sub kaisuuT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kaisuuT.TextChanged, kaiAboveRB.CheckedChanged, kaiBelowRB.CheckedChanged
        If Len(kaisuuT.Text) = 0 Then kaisuuCH.Checked = False : Exit Sub
        If Val(kaisuuT.Text) < 1 Then
            MsgBox("出庫を参照するため、1 以上の数字を入力してください。")
            kaisuuT.Focus()
        End If
        If TypeOf sender Is TextBox AndAlso Not IsNumeric(kaisuuT.Text) Then
            MsgBox("数字を入力してください。")
            kaisuuT.Focus()
        End If
        If IsNumeric(kaisuuT.Text) And (kaiAboveRB.Checked = True Or kaiBelowRB.Checked = True) Then
            kaisuuCH.Checked = True
        Else
            kaisuuCH.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Checking the box with nothing filled in supplies defaults. Setting the text to 10 runs
    ''' kaisuuT_TextChanged with no radio chosen, which unchecks the box. Checking kaiAboveRB then
    ''' runs it again with a direction, which checks the box, so it ends checked with 10 and above.
    ''' </summary>
    Private Sub kaisuuCH_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kaisuuCH.CheckedChanged
        If kaisuuCH.Checked = True And Len(kaisuuT.Text) = 0 And _
            kaiAboveRB.Checked = False And kaiBelowRB.Checked = False Then
            kaisuuT.Text = 10
            kaiAboveRB.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the kaisuu group, applied to ryouT and its radio buttons.
    ''' </summary>
    Private Sub ryouT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ryouT.TextChanged, ryouAboveRB.CheckedChanged, ryouBelowRB.CheckedChanged
        If Len(ryouT.Text) = 0 Then ryouCH.Checked = False : Exit Sub
        If Val(ryouT.Text) < 1 Then
            MsgBox("出庫を参照するため、1 以上の数字を入力してください。")
            ryouT.Focus()
        End If
        If TypeOf sender Is TextBox AndAlso Not IsNumeric(ryouT.Text) Then
            MsgBox("数字を入力してください。")
            ryouT.Focus()
        End If
        If IsNumeric(ryouT.Text) And (ryouAboveRB.Checked = True Or ryouBelowRB.Checked = True) Then
            ryouCH.Checked = True
        Else
            ryouCH.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' The same default sequence as kaisuuCH: 10 and above, with the box ending checked.
    ''' </summary>
    Private Sub ryouCH_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ryouCH.CheckedChanged
        If ryouCH.Checked = True And Len(ryouT.Text) = 0 And _
            ryouAboveRB.Checked = False And ryouBelowRB.Checked = False Then
            ryouT.Text = 10
            ryouAboveRB.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' The expiry filter is on only when year and month are both numeric and a direction is chosen.
    ''' Any empty part turns it off.
    ''' </summary>
    Private Sub kigenYearCO_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kigenYearCO.TextChanged, kigenMonthCO.TextChanged, kigenAfterRB.CheckedChanged, kigenBeforeRB.CheckedChanged
        If Len(kigenYearCO.Text) = 0 Or Len(kigenMonthCO.Text) = 0 Then
            kigenCH.Checked = False
            Exit Sub
        End If
        If TypeOf sender Is TextBox AndAlso Not IsNumeric(kaisuuT.Text) Then
            MsgBox("数字を入力してください。")
            kaisuuT.Focus()
        End If

        If IsNumeric(kigenYearCO.Text) And IsNumeric(kigenMonthCO.Text) And _
            (kigenBeforeRB.Checked = True Or kigenAfterRB.Checked = True) Then
            kigenCH.Checked = True
        Else
            kigenCH.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Defaults to the current year and month with before. Mid from position 5 of the yyyyMM text
    ''' gives a two-digit month, while the month list holds unpadded numbers; aa_QueryABC pads both
    ''' the same way.
    ''' </summary>
    Private Sub kigenCH_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles kigenCH.CheckedChanged
        If kigenCH.Checked = True And Len(kigenYearCO.Text) = 0 And Len(kigenMonthCO.Text) = 0 And _
            kigenBeforeRB.Checked = False And kigenAfterRB.Checked = False Then
            kigenYearCO.Text = Format(Now, "yyyy")
            kigenMonthCO.Text = Mid(Format(Now, "yyyyMM"), 5)
            kigenBeforeRB.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Each mode button follows the same steps: set SHquMode, put the mode in the window title,
    ''' refill the division list, enable the filters for the mode, move the buttons to state 2 and
    ''' highlight itself in cyan. aa_AllReset undoes the highlight.
    ''' </summary>
    Private Sub stockB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stockB.Click
        SHquMode = 1
        Me.Text = "IxteNo8_2 集計処理 [ 在庫 ]"
        aa_ComboDiviSet(SHquMode)
        aa_EnabledControle(SHquMode)
        aa_EnabledButtom(2)
        stockB.BackColor = ColorTranslator.FromOle(RGB(0, 255, 255))
    End Sub
    Private Sub enterB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles enterB.Click
        SHquMode = 2
        Me.Text = "IxteNo8_2 集計処理 [ 入庫 ]"
        aa_ComboDiviSet(SHquMode)
        aa_EnabledControle(SHquMode)
        aa_EnabledButtom(2)
        enterB.BackColor = ColorTranslator.FromOle(RGB(0, 255, 255))
    End Sub

    Private Sub outB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outB.Click
        SHquMode = 3
        Me.Text = "IxteNo8_2 集計処理 [ 出庫 ]"
        aa_ComboDiviSet(SHquMode)
        aa_EnabledControle(SHquMode)
        aa_EnabledButtom(2)
        outB.BackColor = ColorTranslator.FromOle(RGB(0, 255, 255))
    End Sub

    Private Sub abcB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles abcB.Click
        SHquMode = 4
        Me.Text = "IxteNo8_2 集計処理 [ 医薬品ABC ]"
        ' ABC passes 3 rather than its own mode, so it shows the out division list.
        aa_ComboDiviSet(3)
        aa_EnabledControle(SHquMode)
        aa_EnabledButtom(2)
        abcB.BackColor = ColorTranslator.FromOle(RGB(0, 255, 255))
    End Sub
    Private Sub historyB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles historyB.Click
        SHquMode = 5
        Me.Text = "IxteNo8_2 集計処理 [ 履歴 ]"
        ' Passing 5 leaves the division list empty; its filter is disabled in this mode anyway.
        aa_ComboDiviSet(SHquMode)
        aa_EnabledControle(SHquMode)
        aa_EnabledButtom(2)
        historyB.BackColor = ColorTranslator.FromOle(RGB(0, 255, 255))
    End Sub
    Private Sub cancelB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelB.Click
        aa_AllReset(1)
    End Sub
    ''' <summary>
    ''' Runs the query for the current mode. Enter and out share aa_QueryEnterOut, which branches on
    ''' SHquMode. State 3 is set even when nothing was found, and print and preview then meet the
    ''' reset grid and return at once. Mode 0 can't reach here, because the run button is disabled
    ''' in state 1.
    ''' </summary>
    Private Sub practiceB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles practiceB.Click
        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Dim CON_ST As OleDbConnection
            CON_ST = New OleDbConnection
            CON_ST = OpenNewStockCON()

            Select Case SHquMode
                Case 1  '在庫
                    aa_QueryStock(CON_ST)
                Case 2 '入庫
                    aa_QueryEnterOut(CON_ST)
                Case 3 '出庫
                    aa_QueryEnterOut(CON_ST)
                Case 4 'ABC
                    aa_QueryABC(CON_ST)
                Case 5 '履歴
                    aa_QueryHistory(CON_ST)
            End Select
            CloseNewStockCON(CON_ST)
            aa_EnabledButtom(3)
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the stock query. SHtypeA combines dates and the effect filter: no dates gives 1, or 3
    ''' with an effect; any date gives 2, or 4 with an effect. A single date leaves the other end
    ''' open at the picker's MinDate or MaxDate. The title, the tekisei bound and a WHERE fragment
    ''' are collected, then StocData1InOut returns the row count into DT_Sql.
    ''' </summary>
    Private Sub aa_QueryStock(ByRef st_qsCON As OleDbConnection)
        Dim SanserData As String = ""
        Dim DTime(1) As Date
        Dim SHtypeA As Short
        Dim SHanser As Short
        Dim SHindex As Short
        Dim Sdaytle(1) As String
        Dim SqlWhere As String
        Dim SStanker As String
        Dim STyomei As String
        Dim DT_Sql As DataTable
        DT_Sql = Nothing
        SqlWhere = ""
        STyomei = ""
        SHindex = 1
        SStanker = ""

        ' Default range when no date is checked; with SHtypeA 1 or 3 the range is presumably not
        ' applied, since no date was asked for.
        DTime(0) = Now
        DTime(1) = Now

        If quDateFrontDTP.Checked = True And quDateBackDTP.Checked = True Then

            If quEffectCH.Checked = True Then
                SHtypeA = 4
                ' The shown text is looked up in Seffect, the array that filled quEffectiveCO.
                SanserData = ARRAY_MatrixData(Seffect, 1, quEffectiveCO.Text, 0, 0, SHeffe_array)
                Sdaytle(0) = quEffectiveCO.Text
            Else
                SHtypeA = 2
            End If

            DTime(0) = quDateFrontDTP.Value
            DTime(1) = quDateBackDTP.Value

            ' Comparing only the yyyy/MM/dd text ignores the time part, so a same-day range gets a
            ' single date in the title.
            If Format(DTime(0), "yyyy/MM/dd") = Format(DTime(1), "yyyy/MM/dd") Then
                Sdaytle(1) = Format(DTime(0), "yyyy年 M月 d日")
            Else
                Sdaytle(1) = Format(DTime(0), "yyyy年 M月 d日") & " から " & Format(DTime(1), "yyyy年 M月 d日")
            End If

        ElseIf quDateFrontDTP.Checked = False And quDateBackDTP.Checked = False Then

            If quEffectCH.Checked = True Then
                SHtypeA = 3
                SanserData = ARRAY_MatrixData(Seffect, 1, quEffectiveCO.Text, 0, 0, SHeffe_array)
                Sdaytle(0) = quEffectiveCO.Text
            Else
                SHtypeA = 1
            End If
        Else
            If quEffectCH.Checked = True Then
                SHtypeA = 4
                SanserData = ARRAY_MatrixData(Seffect, 1, quEffectiveCO.Text, 0, 0, SHeffe_array)
                Sdaytle(0) = quEffectiveCO.Text
            Else
                SHtypeA = 2
            End If
            If quDateFrontDTP.Checked = True And quDateBackDTP.Checked = False Then
                DTime(0) = quDateFrontDTP.Value
                DTime(1) = quDateBackDTP.MaxDate
                Sdaytle(1) = Format(DTime(0), "yyyy年 M月 d日") & " 以降 "
            ElseIf quDateFrontDTP.Checked = False And quDateBackDTP.Checked = True Then
                DTime(0) = quDateFrontDTP.MinDate
                DTime(1) = quDateBackDTP.Value
                Sdaytle(1) = Format(DTime(1), "yyyy年 M月 d日") & " 以前 "
            End If
        End If

        If Len(Sdaytle(1)) > 0 Then
            STyomei = "更新日 " & Sdaytle(1)
        End If

        If Len(STyomei) > 0 And Len(Sdaytle(0)) > 0 Then
            STyomei = STyomei & "・" & Sdaytle(0)
        Else
            STyomei = STyomei & Sdaytle(0)
        End If

        ' SHindex selects the tekisei comparison: 1 none, 2 above, 3 below. SStanker carries the
        ' entered value as text.
        If tekiseiCH.Checked = True Then
            If tekiAboveRB.Checked = True Then
                SHindex = 2 : SStanker = tekiseiT.Text
            ElseIf tekiBelowRB.Checked = True Then
                SHindex = 3 : SStanker = tekiseiT.Text
            End If
        End If

        ' Each filter adds its clause with AND when one already exists. For example, stockCH and
        ' drugCH give " ST_number>0 AND (RIGHT(DR_data,1)=1 OR ...)" and the title "在庫有・医薬品のみ", to
        ' which the table suffix is added.
        If stockCH.Checked = True Then
            If Len(SqlWhere) > 0 Then
                SqlWhere = SqlWhere & " AND ST_number>0"
            Else
                SqlWhere = " ST_number>0"
            End If
            If Len(STyomei) > 0 Then
                STyomei = STyomei & "・在庫有"
            Else
                STyomei = "在庫有"
            End If
        End If

        If drugCH.Checked = True Then
            If Len(SqlWhere) > 0 Then
                ' Keeps rows whose DR_data ends in 1, 4 or 6.
                SqlWhere = SqlWhere & " AND (RIGHT(DR_data,1)=1 OR RIGHT(DR_data,1)=4 OR RIGHT(DR_data,1)=6)"
            Else
                SqlWhere = " (RIGHT(DR_data,1)=1 OR RIGHT(DR_data,1)=4 OR RIGHT(DR_data,1)=6)"
            End If
            If Len(STyomei) > 0 Then
                STyomei = STyomei & "・医薬品のみ"
            Else
                STyomei = "医薬品のみ"
            End If
        End If

        If adoptCH.Checked = True Then
            If Len(SqlWhere) > 0 Then
                ' DR_adopt is tested as a bare boolean column.
                SqlWhere = SqlWhere & " AND DR_adopt"
            Else
                SqlWhere = " DR_adopt"
            End If
            If Len(STyomei) > 0 Then
                STyomei = STyomei & "・採用品"
            Else
                STyomei = "採用品"
            End If
        End If

        If Len(STyomei) > 0 Then
            STyomei = STyomei & " に関する、在庫表"
        Else
            STyomei = "在庫表"
        End If

        titleT.Text = STyomei


        ' No transaction is open, so Nothing is passed. In SQL mode the chosen record's two SQL
        ' parts go in place of empty strings.
        Dim ST_tran As OleDbTransaction = Nothing
        If sqlCH.Checked = True Then
            SHanser = StocData1InOut(st_qsCON, ST_tran, "", 1, SStanker, SHindex, SanserData, DTime(0), DTime(1), SHtypeA, 5, 2, sqlCH.Checked, S_sql1, S_sql2, SqlWhere, DT_Sql)
        Else
            SHanser = StocData1InOut(st_qsCON, ST_tran, "", 1, SStanker, SHindex, SanserData, DTime(0), DTime(1), SHtypeA, 5, 2, sqlCH.Checked, "", "", SqlWhere, DT_Sql)
        End If

        ' A positive result is the row count. SQL results show through DGV_QuerySqlShowIndi with
        ' no totals; the tanaCH layout (2) also has no totals; the normal layout (1) totals
        ' columns 6 to 10.
        If SHanser > 0 Then
            IflexRow = SHanser
            If sqlCH.Checked = True Then
                SsumRow = ""
                DGV_QuerySqlShowIndi(Me, queryShowDGV, 10000, SHanser, SHquMode, S_fg, DT_Sql)
            ElseIf tanaCH.Checked = True Then
                BGridSum = False
                SsumRow = ""
                DGV_StockShowIndi(Me, queryShowDGV, 10000, SHanser, 2, DT_Sql)
            Else
                BGridSum = True
                SsumRow = "6,7,8,9,10"
                DGV_StockShowIndi(Me, queryShowDGV, 10000, SHanser, 1, DT_Sql)
            End If
        Else
            MsgBox("該当するデータはありませんでした。")
            queryShowDGV.Refresh()
            queryShowDGV.ClearSelection()
            queryShowDGV.ColumnCount = 0
            queryShowDGV.RowCount = 1
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Builds an enter or out query. SWHcond(0..2) use 1 for an unused filter, otherwise 4 for
    ''' division, 2 for partner and 3 for drug. SWHtitleSu picks the grid layout: 1 none, 3
    ''' division, 2 partner, 4 drug, 5 to 7 for pairs, 8 for all three. SsumRow moves left as filter
    ''' columns drop out: "13,14,15,16" unfiltered, "12,13,14,15" for one filter, "11,12,13,14" for
    ''' a pair, "10,11,12,13" for all three.
    ''' </summary>
    Private Sub aa_QueryEnterOut(ByRef st_qeoCON As OleDbConnection)
        Dim SWHcond(3) As Short
        Dim DTime(1) As Date
        Dim SWHtyouData(2) As String
        Dim SWHtitleSu As Short
        Dim SHanser As Short
        Dim SWHtitle(4) As String
        Dim STyomei As String
        Dim DT_Sql As DataTable
        DT_Sql = Nothing
        STyomei = ""

        BGridSum = True
        SWHtitleSu = 1
        SsumRow = "13,14,15,16"
        If quDiviCH.Checked = True Then
            SWHcond(0) = 4                  'コンボ        --INDEX()区分
            SWHtyouData(0) = quDiviCO.Text
            SWHtitle(0) = quDiviCO.Text
            SWHtitleSu = 3
            SsumRow = "12,13,14,15"
        Else
            SWHcond(0) = 1
        End If
        If quOtherCH.Checked = True Then
            SWHcond(1) = 2                  'ラベル和文    --相手先番号
            SWHtyouData(1) = quOtherCO0.Text
            SWHtitle(1) = quOtherCO0.Text
            SWHtitleSu = CSng(2)
            SsumRow = "12,13,14,15"
        Else
            SWHcond(1) = 1
        End If
        If quDrugCH.Checked = True Then
            SWHcond(2) = 3                  'label英文      --医薬品
            SWHtyouData(2) = quDrugCO0.Text
            SWHtitle(2) = quDrugCO0.Text
            SWHtitleSu = CSng(4)
            SsumRow = "12,13,14,15"
        Else
            SWHcond(2) = 1
        End If

        ' All three filters get layout 8. Pairs get their own layouts: 5 for partner and category,
        ' 6 for partner and drug, 7 for category and drug.
        If Len(SWHtitle(1)) > 0 And Len(SWHtitle(0)) > 0 And Len(SWHtitle(2)) > 0 Then
            ' For example, partner and drug without division give layout 6 and totals on columns
            ' 11 to 14.
            SWHtitleSu = CSng(8)
            SsumRow = "10,11,12,13"
        ElseIf Len(SWHtitle(1)) > 0 And Len(SWHtitle(0)) > 0 Then
            SWHtitleSu = CSng(5)
            SsumRow = "11,12,13,14"
        ElseIf Len(SWHtitle(1)) > 0 And Len(SWHtitle(2)) > 0 Then
            SWHtitleSu = CSng(6)
            SsumRow = "11,12,13,14"
        ElseIf Len(SWHtitle(0)) > 0 And Len(SWHtitle(2)) > 0 Then
            SWHtitleSu = CSng(7)
            SsumRow = "11,12,13,14"
        End If

        '取得日付範囲設定
        DTime(0) = Now
        ' SWHcond(3) codes the date and stock choice: any date gives 2, or 5 with stockCH; no date
        ' gives 1, or 3 with stockCH. The stock variant applies only in enter mode.
        DTime(1) = Now

        If quDateFrontDTP.Checked = True And quDateBackDTP.Checked = True Then
            If stockCH.Checked = True AndAlso SHquMode = 2 Then   'コンボ      --()在庫
                SWHcond(3) = 5
                SWHtitle(3) = "在庫有"
            Else
                SWHcond(3) = 2                'クリアのみのデータ---在庫数クリア日時
            End If
            DTime(0) = quDateFrontDTP.Value
            DTime(1) = quDateBackDTP.Value

            '日付範囲取得タイトル作成
            If Format(DTime(0), "yyyy/MM/dd") = Format(DTime(1), "yyyy/MM/dd") Then
                SWHtitle(4) = Format(DTime(0), "yyyy年 M月 d日")
            Else
                SWHtitle(4) = Format(DTime(0), "yyyy年 M月 d日") & " から " & Format(DTime(1), "yyyy年 M月 d日")
            End If
        ElseIf quDateFrontDTP.Checked = False And quDateBackDTP.Checked = False Then
            If stockCH.Checked = True AndAlso SHquMode = 2 Then   'コンボ
                SWHcond(3) = 3                    '()在庫
                SWHtitle(3) = "在庫有"
            Else
                SWHcond(3) = 1
            End If
        Else
            If stockCH.Checked = True AndAlso SHquMode = 2 Then   'コンボ
                SWHcond(3) = 5                    '()在庫
                SWHtitle(3) = "在庫有"
            Else
                SWHcond(3) = 2
            End If
            If quDateFrontDTP.Checked = True And quDateBackDTP.Checked = False Then
                DTime(0) = quDateFrontDTP.Value
                ' A single checked date leaves the other end open at the picker's MaxDate or
                ' MinDate.
                DTime(1) = quDateBackDTP.MaxDate
                SWHtitle(4) = Format(DTime(0), "yyyy年 M月 d日") & " 以降 "
            ElseIf quDateFrontDTP.Checked = False And quDateBackDTP.Checked = True Then
                DTime(0) = quDateFrontDTP.MinDate
                DTime(1) = quDateBackDTP.Value
                SWHtitle(4) = Format(DTime(1), "yyyy年 M月 d日") & " 以前 "
            End If
        End If

        ' The title is assembled in the order date, stock, drug, partner (with a suffix) and
        ' division, joined with "・". Division goes through RightStr on "-" only when something
        ' comes before it; otherwise the full combo text is used. The text ends with the enter or
        ' out history suffix.
        If Len(SWHtitle(4)) > 0 Then
            If SHquMode = 2 Then
                STyomei = "入庫日 " & SWHtitle(4)
            ElseIf SHquMode = 3 Then
                STyomei = "出庫日 " & SWHtitle(4)
            End If
        End If

        If Len(STyomei) > 0 And Len(SWHtitle(3)) > 0 Then
            STyomei = STyomei & "・" & SWHtitle(3)
        Else
            STyomei = STyomei & SWHtitle(3)
        End If

        If Len(STyomei) > 0 And Len(SWHtitle(2)) > 0 Then
            STyomei = STyomei & "・" & SWHtitle(2)
        Else
            STyomei = STyomei & SWHtitle(2)
        End If

        If Len(STyomei) > 0 And Len(SWHtitle(1)) > 0 Then
            STyomei = STyomei & "・" & SWHtitle(1) & "様"
        ElseIf Len(SWHtitle(1)) > 0 Then
            STyomei = STyomei & SWHtitle(1) & "様"
        Else
            STyomei = STyomei & SWHtitle(1)
        End If

        If Len(STyomei) > 0 And Len(SWHtitle(0)) > 0 Then
            STyomei = STyomei & "・" & RightStr(SWHtitle(0), "-")
        Else
            STyomei = STyomei & SWHtitle(0)
        End If

        If Len(STyomei) > 0 Then
            If SHquMode = 2 Then
                STyomei = STyomei & " に関する、入庫履歴"
            ElseIf SHquMode = 3 Then
                STyomei = STyomei & " に関する、出庫履歴"
            End If
        Else
            If SHquMode = 2 Then
                STyomei = STyomei & "入庫履歴"
            ElseIf SHquMode = 3 Then
                STyomei = STyomei & "出庫履歴"
            End If
        End If

        titleT.Text = STyomei
        Dim SHhiduke As Integer
        Dim SHyakune As Integer
        Dim ST_tran As OleDbTransaction = Nothing
        ' SQL mode clears the totals list and passes 0 with the record's SQL parts; the normal
        ' path passes 4 with empty SQL. Both fill DT_Sql and return the row count.
        If sqlCH.Checked = True Then
            SsumRow = ""
            If SHquMode = 2 Then
                SHanser = EnterData1InOut(st_qeoCON, SWHtyouData(0), SWHcond(0), _
                                          SWHtyouData(1), SWHcond(1), SWHtyouData(2), _
                                          SWHcond(2), DTime(0), DTime(1), SWHcond(3), 0, _
                                          2, sqlCH.Checked, S_sql1, S_sql2, DT_Sql, SHhiduke, SHyakune)
            ElseIf SHquMode = 3 Then
                SHanser = OutData1InOut(st_qeoCON, SWHtyouData(0), SWHcond(0), _
                                        SWHtyouData(1), SWHcond(1), SWHtyouData(2), _
                                        SWHcond(2), DTime(0), DTime(1), SWHcond(3), 0, _
                                        2, sqlCH.Checked, S_sql1, S_sql2, DT_Sql, SHyakune, SHhiduke)
            End If
        Else
            If SHquMode = 2 Then
                SHanser = EnterData1InOut(st_qeoCON, SWHtyouData(0), SWHcond(0), _
                                      SWHtyouData(1), SWHcond(1), SWHtyouData(2), _
                                      SWHcond(2), DTime(0), DTime(1), SWHcond(3), 4, _
                                      2, sqlCH.Checked, "", "", DT_Sql, SHyakune, SHhiduke)
            ElseIf SHquMode = 3 Then
                SHanser = OutData1InOut(st_qeoCON, SWHtyouData(0), SWHcond(0), _
                                        SWHtyouData(1), SWHcond(1), SWHtyouData(2), _
                                        SWHcond(2), DTime(0), DTime(1), SWHcond(3), 4, _
                                        2, sqlCH.Checked, "", "", DT_Sql, SHyakune, SHhiduke)
            End If
        End If

        If SHanser > 0 Then
            IflexRow = SHanser
            If sqlCH.Checked = True Then
                DGV_QuerySqlShowIndi(Me, queryShowDGV, 10000, SHanser, SHquMode, S_fg, DT_Sql)
            Else
                ' The normal display also needs the connection, the mode and the layout number
                ' from SWHtitleSu.
                DGV_QueryEnterOutShowIndi(st_qeoCON, Me, queryShowDGV, 10000, SHanser, SHquMode, SWHtitleSu, DT_Sql)
            End If
        Else
            MsgBox("該当するデータはありませんでした。")
            queryShowDGV.Refresh()
            queryShowDGV.ClearSelection()
            queryShowDGV.ColumnCount = 0
            queryShowDGV.RowCount = 1
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Builds the ABC query as a string array. Slot 0 is division; 1 to 3 are comparison fragments
    ''' for count, quantity and expiry; 4, 5, 6, 8 and 9 are "true" for stock, adopted, lot, kousin
    ''' and drugs-only; 7 is "true" when any date is set. An empty slot leaves that filter out.
    ''' SWHtyouData holds the matching title pieces.
    ''' </summary>
    Private Sub aa_QueryABC(ByRef st_qabcCON As OleDbConnection)
        Dim SWHcond(9) As String
        Dim DTime(1) As Date
        Dim SWHtyouData(7) As String
        Dim DT_data As DataTable
        DT_data = Nothing
        Dim STyomei As String
        Dim SHanser As Short
        STyomei = ""
        BGridSum = True
        SsumRow = "9,10,11,12"

        If quDiviCH.Checked = True Then
            SWHcond(0) = quDiviCO.Text
            SWHtyouData(0) = quDiviCO.Text
        End If
        If kaisuuCH.Checked = True Then
            If kaiAboveRB.Checked = True Then
                ' Val reads the leading number, and InvariantCulture keeps a dot as the decimal
                ' mark whatever the locale, so "12.5" with above gives ">=12.5".
                SWHcond(1) = ">=" & Val(kaisuuT.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
                SWHtyouData(1) = kaisuuT.Text & " 回以上"
            ElseIf kaiBelowRB.Checked = True Then
                SWHcond(1) = "<=" & Val(kaisuuT.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
                SWHtyouData(1) = kaisuuT.Text & " 回以下"
            End If
        End If

        If ryouCH.Checked = True Then
            If ryouAboveRB.Checked = True Then
                SWHcond(2) = ">=" & Val(ryouT.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
                SWHtyouData(2) = ryouT.Text & " 以上"
            ElseIf ryouBelowRB.Checked = True Then
                SWHcond(2) = "<=" & Val(ryouT.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
                SWHtyouData(2) = ryouT.Text & " 以下"
            End If
        End If

        If kigenCH.Checked = True Then
            If kigenAfterRB.Checked = True Then
                ' Year and month are padded to 0000 and 00 inside quotes, so month 3 becomes "03"
                ' and the fragment compares as yyyy/MM text.
                SWHcond(3) = ">='" & Format(Val(kigenYearCO.Text), "0000") & "/" & Format(Val(kigenMonthCO.Text), "00") & "'"
                SWHtyouData(3) = kigenYearCO.Text & "/" & kigenMonthCO.Text & " 以降"
            ElseIf kigenBeforeRB.Checked = True Then
                SWHcond(3) = "<='" & Format(Val(kigenYearCO.Text), "0000") & "/" & Format(Val(kigenMonthCO.Text), "00") & "'"
                SWHtyouData(3) = kigenYearCO.Text & "/" & kigenMonthCO.Text & " 以前"
            End If
        End If

        If stockCH.Checked = True Then
            SWHcond(4) = "true"
            SWHtyouData(4) = "在庫有"
        End If

        If drugCH.Checked = True Then
            SWHcond(9) = "true"
            SWHtyouData(7) = "医薬品のみ"
        End If

        If adoptCH.Checked = True Then
            SWHcond(5) = "true"
            SWHtyouData(5) = "採用品"
        End If

        If lotCH.Checked = True Then
            SWHcond(6) = "true"
        End If

        If kousinCH.Checked = True Then
            SWHcond(8) = "true"
        End If

        ' With no date checked, SWHcond(7) stays empty and DTime keeps its default Date values.
        If quDateFrontDTP.Checked = True And quDateBackDTP.Checked = True Then
            DTime(0) = quDateFrontDTP.Value
            DTime(1) = quDateBackDTP.Value

            '日付範囲取得タイトル作成
            If Format(DTime(0), "yyyy/MM/dd") = Format(DTime(1), "yyyy/MM/dd") Then
                SWHtyouData(6) = Format(DTime(0), "yyyy年 M月 d日")
            Else
                SWHtyouData(6) = Format(DTime(0), "yyyy年 M月 d日") & " から " & Format(DTime(1), "yyyy年 M月 d日")
            End If

            SWHcond(7) = "true"
        ElseIf quDateFrontDTP.Checked = True And quDateBackDTP.Checked = False Then
            DTime(0) = quDateFrontDTP.Value
            DTime(1) = quDateBackDTP.MaxDate
            SWHtyouData(6) = Format(DTime(0), "yyyy年 M月 d日") & " 以降"
            SWHcond(7) = "true"
        ElseIf quDateFrontDTP.Checked = False And quDateBackDTP.Checked = True Then
            DTime(0) = quDateFrontDTP.MinDate
            DTime(1) = quDateBackDTP.Value
            SWHtyouData(6) = Format(DTime(1), "yyyy年 M月 d日") & " 以前"
            SWHcond(7) = "true"
        End If


        ' kousin changes only the title wording of the date part. Pieces are joined with "、", and
        ' the division text plus the drug suffix come last, so with no filters at all the title is
        ' just the suffix after a space.
        If Len(SWHtyouData(6)) > 0 Then
            If SWHcond(8) = "true" Then
                STyomei = "最終出庫日 " & SWHtyouData(6)
            Else
                STyomei = "出庫日 " & SWHtyouData(6)
            End If
        End If

        If Len(SWHtyouData(1)) > 0 Then
            If Len(STyomei) > 0 Then
                STyomei = STyomei & "、出庫回数" & SWHtyouData(1)
            Else
                STyomei = "出庫回数" & SWHtyouData(1)
            End If
        End If

        If Len(SWHtyouData(2)) > 0 Then
            If Len(STyomei) > 0 Then
                STyomei = STyomei & "、出庫数量" & SWHtyouData(2)
            Else
                STyomei = "出庫数量" & SWHtyouData(2)
            End If
        End If

        If Len(SWHtyouData(3)) > 0 Then
            If Len(STyomei) > 0 Then
                STyomei = STyomei & "、使用期限" & SWHtyouData(3)
            Else
                STyomei = "使用期限" & SWHtyouData(3)
            End If
        End If

        If Len(SWHtyouData(4)) > 0 Then
            If Len(STyomei) > 0 Then
                STyomei = STyomei & "、" & SWHtyouData(4)
            Else
                STyomei = SWHtyouData(4)
            End If
        End If

        If Len(SWHtyouData(5)) > 0 Then
            If Len(STyomei) > 0 Then
                STyomei = STyomei & "、" & SWHtyouData(5)
            Else
                STyomei = SWHtyouData(5)
            End If
        End If

        If Len(SWHtyouData(7)) > 0 Then
            If Len(STyomei) > 0 Then
                STyomei = STyomei & "、" & SWHtyouData(7)
            Else
                STyomei = SWHtyouData(7)
            End If
        End If
        If Len(STyomei) > 0 Then
            STyomei = STyomei & "、における " & SWHtyouData(0) & " 医薬品"
        Else
            STyomei = SWHtyouData(0) & " 医薬品"
        End If
        titleT.Text = STyomei

        SHanser = DrugQueryData1InOut(st_qabcCON, SWHcond, DTime(0), DTime(1), DT_data)
        If SHanser > 0 Then
            IflexRow = SHanser
            ' Totals columns depend on the shared Bpayment and Btyou_VD flags and on lotCH: if
            ' either flag is set and lot is off, columns 3 to 7 and 9 to 13 are totalled;
            ' otherwise columns 8 to 12.
            If (Bpayment = True Or Btyou_VD = True) And lotCH.Checked = False Then
                SsumRow = "3,4,5,6,7,9,10,11,12,13"
            Else
                SsumRow = "8,9,10,11,12"
            End If
            DGV_ABCShowIndi(Me, queryShowDGV, 10000, SHanser, lotCH.Checked, DT_data)
        Else
            MsgBox("該当するデータはありませんでした。")
            queryShowDGV.Refresh()
            queryShowDGV.ClearSelection()
            queryShowDGV.ColumnCount = 0
            queryShowDGV.RowCount = 1
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The history query needs a drug: without quDrugCH checked the routine does nothing and the
    ''' grid keeps its previous contents. SWHcond is True when any date is set, and a single date
    ''' leaves the other end open at the picker's limit.
    ''' </summary>
    Private Sub aa_QueryHistory(ByRef st_qhCON As OleDbConnection)
        Dim SWHcond As Boolean
        Dim DTime(1) As Date
        Dim SWHtyouData As String = ""
        Dim SWHflagb As Short
        Dim SWHtitle(1) As String
        Dim STyomei As String
        Dim DT_Show As DataTable
        DT_Show = Nothing
        Dim SHanser As Short
        SWHcond = False
        BGridSum = True
        If quDrugCH.Checked = True Then
            SWHtyouData = quDrugCO0.Text
            SWHtitle(0) = quDrugCO0.Text
            DTime(0) = Now
            DTime(1) = Now

            If quDateFrontDTP.Checked = True And quDateBackDTP.Checked = True Then
                SWHcond = True
                DTime(0) = quDateFrontDTP.Value
                DTime(1) = quDateBackDTP.Value

                '日付範囲取得タイトル作成
                If Format(DTime(0), "yyyy/MM/dd") = Format(DTime(1), "yyyy/MM/dd") Then
                    SWHtitle(1) = Format(DTime(0), "yyyy年 M月 d日")
                Else
                    SWHtitle(1) = Format(DTime(0), "yyyy年 M月 d日") & " から " & Format(DTime(1), "yyyy年 M月 d日 ")
                End If
            ElseIf quDateFrontDTP.Checked = True And quDateBackDTP.Checked = False Then
                SWHcond = True
                DTime(0) = quDateFrontDTP.Value
                DTime(1) = quDateBackDTP.MaxDate
                SWHtitle(1) = Format(DTime(0), "yyyy年 M月 d日") & " 以降 "
            ElseIf quDateFrontDTP.Checked = False And quDateBackDTP.Checked = True Then
                SWHcond = True
                DTime(0) = quDateFrontDTP.MinDate
                DTime(1) = quDateBackDTP.Value
                SWHtitle(1) = Format(DTime(1), "yyyy年 M月 d日") & " 以前 "
            End If

            If Len(SWHtitle(0)) > 0 Then
                STyomei = SWHtitle(0) & " に関する、入出庫履歴"
            Else
                STyomei = ""
            End If

            If Len(STyomei) > 0 And Len(SWHtitle(1)) > 0 Then
                ' The date range is appended in parentheses only when there is a drug title.
                STyomei = STyomei & "　(" & SWHtitle(1) & "参照)"
            End If

            titleT.Text = STyomei
            SsumRow = ""
            ' Totals are cleared first because history results are printed without a totals list.
            SHanser = HistoryDataInOut(st_qhCON, SWHtyouData, DTime(0), DTime(1), _
                                       SWHcond, DT_Show, 0, 0)

            If SHanser > 0 Then
                IflexRow = SHanser
                DGV_HistoryShowIndi(Me, queryShowDGV, 10000, SHanser, SHquMode, SWHflagb, DT_Show)
            Else
                MsgBox("該当するデータはありませんでした。")
                queryShowDGV.Refresh()
                queryShowDGV.ClearSelection()
                queryShowDGV.ColumnCount = 0
                queryShowDGV.RowCount = 1
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints the current grid. Paper selection and the counter reset come before the handler is
    ''' attached. Print raises PrintPage for each page, and removing the handler afterwards keeps a
    ''' later print or preview from running aa_PrintQuery twice per page.
    ''' </summary>
    Private Sub printB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles printB.Click
        Try
            ' 取消の後の表は列がなく 1 行だけなので、列が 2 未満の表は空として印刷しない（合計行のない
            ' 棚卸用・クエリの表は 1 件でも印刷する）
            If queryShowDGV.ColumnCount < 2 Or queryShowDGV.RowCount < 1 Then Exit Sub
            'プリターの使用する用紙の選択
            PapersSizePrint(SHpaperFlug, False)

            '変数の初期化
            Irow_count = 0
            Ipage_count = 1
            Irow_No = 1
            ' One total slot per column, indices 0 to ColumnCount - 1; a 12-column grid gets 12
            ' slots.
            ReDim DOcolSum(CInt(queryShowDGV.ColumnCount - 1))
            'PrintDocumentオブジェクトのPrintPageイベントハンドラ  
            AddHandler PrinDocu.PrintPage, AddressOf aa_PrintQuery
            'PrintDocumentオブジェクト実行PrintPage発生
            PrinDocu.Print()
            '後処理()
            RemoveHandler PrinDocu.PrintPage, AddressOf aa_PrintQuery
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Preview uses the same reset and handler as printB. The dialog renders pages by raising
    ''' PrintPage on PrinDocu while it is shown.
    ''' </summary>
    Private Sub previewB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles previewB.Click
        Dim PPdialog As New System.Windows.Forms.PrintPreviewDialog()
        Try
            If queryShowDGV.ColumnCount < 2 Or queryShowDGV.RowCount < 1 Then Exit Sub
            'プリターの使用する用紙の選択
            PapersSizePrint(SHpaperFlug, False)

            '変数の初期化
            Irow_count = 0
            Ipage_count = 1
            Irow_No = 1
            ReDim DOcolSum(CInt(queryShowDGV.ColumnCount - 1))
            AddHandler PrinDocu.PrintPage, AddressOf aa_PrintQuery
            'ダイアログボックスの表示先の位置を指定
            PPdialog.Top = 0
            PPdialog.Left = 0
            ' Fixed 1000 by 800 dialog at the top-left of the screen.
            PPdialog.Height = 800
            PPdialog.Width = 1000
            '任意の背景色を設定
            PPdialog.BackColor = System.Drawing.Color.FromArgb(255, 200, 200, 255)
            '全てのコントロールを再表示
            PPdialog.PrintPreviewControl.InvalidatePreview()
            'ダイアログボックスのPrintPreviewControlプロパティにPrintDocumentオブジェクトを設定
            PPdialog.Document = PrinDocu
            'フォームをモーダル表示
            PPdialog.ShowDialog()
            ' Mono のプレビュー画面は文書の PrintController を替えるので、印刷のために戻す
            PrinDocu.PrintController = New StandardPrintController
            RemoveHandler PrinDocu.PrintPage, AddressOf aa_PrintQuery
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub aa_PrintQuery(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Millimetre units match the drawing area passed below: 10,10 to 199,278, scaled by the
        ' shared SImagnification.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ' DataGridView を描画
        aa_PrintQueryDGV(e, queryShowDGV, 10, 10, 199, 278, SImagnification, 2)
    End Sub
    ''' <summary>
    ''' Draws one page: a bold centred title from titleT, then the grid through
    ''' PrintDataGridViewSetHirei 15 units lower. Every coordinate is multiplied by SIbairitu. Scale
    ''' 2 keeps millimetres; scale 3 divides by GX and GY, the twips per device dot. At 300 dpi GX
    ''' is 4.8, so a left edge of 10 becomes about 2.08.
    ''' </summary>
    Private Sub aa_PrintQueryDGV(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByRef ObjDGV As DataGridView, _
                                 ByVal SItopX As Single, ByVal SItopY As Single, _
                                 ByVal SIendX As Single, ByVal SIendY As Single, _
                                 ByVal SIbairitu As Single, ByVal SHscale As Short)

        Dim PDG_font As New Font("ＭＳ Ｐゴシック", CShort(11 * SIbairitu))
        Dim PDG_brush As New SolidBrush(Color.FromArgb(255, 0, 0, 0))
        Dim tayoX, tayoY As Single
        Dim PFlen As New PrintFontLen()
        Dim strwZ As Single = 0.0

        FontYomi(SIbairitu)
        Dim kakukaku As Single

        Dim SItitle As String
        Dim GX, GY As Single

        With e.Graphics
            '96ドット／インチの場合、1440を割る
            GX = 1440 / CSng(e.Graphics.DpiX())
            GY = 1440 / CSng(e.Graphics.DpiY())

            Select Case SHscale
                Case 2  'ミリのまま
                    .PageUnit = GraphicsUnit.Millimeter
                Case 3  '既定値、ドット（1/300インチ）に
                    SItopX = SItopX / GX : SItopY = SItopY / GY
                    SIendX = SIendX / GX : SIendY = SIendY / GY
            End Select

            tayoX = SItopX : tayoY = SItopY
            PDG_font = New Font("ＭＳ Ｐゴシック", CShort(11 * SIbairitu), FontStyle.Bold)
            SItitle = titleT.Text
            kakukaku = CenterX(e, SItitle, PDG_font, SItopX * SIbairitu, SIendX * SIbairitu)
            ' GY is reused as the title's vertical position: tayoY times the factor, rounded, e.g.
            ' 10 at factor 1 gives 10.
            GY = CInt((tayoY) * SIbairitu)
            .DrawString(SItitle, PDG_font, PDG_brush, kakukaku, GY)

        End With

        ' SQL results pass False as the totals flag, so they never get a totals row; other results
        ' pass BGridSum. Both use the same area, the whole grid range and SsumRow.
        If sqlCH.Checked = True Then
            If PrintDataGridViewSetHirei(e, ObjDGV, Irow_count, Ipage_count, Irow_No, _
                                      DOcolSum, 0.1, CShort(10 * SIbairitu), _
                                     SItopX * SIbairitu, (SItopY + 15) * SIbairitu, _
                                     SIendX * SIbairitu, SIendY * SIbairitu, _
                                     0, 0, ObjDGV.ColumnCount - 1, ObjDGV.RowCount - 1, _
                                     0.5 * SIbairitu, 2, 2, True, _
                                     SsumRow, True, True, False, strwZ) = True Then
                Exit Sub
            End If
        Else
            If PrintDataGridViewSetHirei(e, ObjDGV, Irow_count, Ipage_count, Irow_No, _
                                     DOcolSum, 0.1, CShort(10 * SIbairitu), _
                                     SItopX * SIbairitu, (SItopY + 15) * SIbairitu, _
                                     SIendX * SIbairitu, SIendY * SIbairitu, _
                                     0, 0, ObjDGV.ColumnCount - 1, ObjDGV.RowCount - 1, _
                                     0.5 * SIbairitu, 2, 2, True, _
                                     SsumRow, True, True, BGridSum, strwZ) = True Then
                Exit Sub
            End If
        End If
    End Sub
    Private Sub iniB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' All setup lives in aa_queryF_Load.
    ''' </summary>
    Private Sub queryF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        aa_queryF_Load()
    End Sub
    ''' <summary>
    ''' F1 to F9 press the matching button only while it is enabled, so the shortcuts follow the
    ''' button state set by aa_EnabledButtom. Home sets Bform_key so the next KeyPress is discarded.
    ''' </summary>
    Private Sub queryF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim Keycode As System.Int16 = e.KeyCode
        Dim Shift As System.Int16 = e.KeyData \ &H10000
        Bform_key = False
        Select Case Keycode
            Case Windows.Forms.Keys.F1
                Keycode = 0 : If stockB.Enabled = True Then stockB_Click(Me.stockB, New System.EventArgs())
            Case Windows.Forms.Keys.F2
                Keycode = 0 : If enterB.Enabled = True Then enterB_Click(Me.enterB, New System.EventArgs())
            Case Windows.Forms.Keys.F3
                Keycode = 0 : If outB.Enabled = True Then outB_Click(Me.outB, New System.EventArgs())
            Case Windows.Forms.Keys.F4
                Keycode = 0 : If abcB.Enabled = True Then abcB_Click(Me.abcB, New System.EventArgs())
            Case Windows.Forms.Keys.F5
                Keycode = 0 : If historyB.Enabled = True Then historyB_Click(Me.historyB, New System.EventArgs())
            Case Windows.Forms.Keys.F6
                Keycode = 0 : If practiceB.Enabled = True Then practiceB_Click(Me.practiceB, New System.EventArgs())
            Case Windows.Forms.Keys.F7
                Keycode = 0 : If cancelB.Enabled = True Then cancelB_Click(Me.cancelB, New System.EventArgs())
            Case Windows.Forms.Keys.F8
                Keycode = 0 : If printB.Enabled = True Then printB_Click(Me.printB, New System.EventArgs())
            Case Windows.Forms.Keys.F9
                Keycode = 0 : If closeB.Enabled = True Then closeB_Click(Me.closeB, New System.EventArgs())
            Case Windows.Forms.Keys.Home
                Keycode = 0 : Bform_key = True
        End Select
    End Sub
    ''' <summary>
    ''' Discards the character when Home was pressed or the key maps to code 0.
    ''' </summary>
    Private Sub queryF_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If Bform_key = True Then KeyAscii = 0
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Lists the titles of saved SQL records whose first field equals the current mode; a record
    ''' with 2 in field 1 appears only in enter mode. Nothing is listed before a mode is chosen or
    ''' when no records were read.
    ''' </summary>
    Private Sub aa_ComboTitleSet()
        Dim II_for As Integer = 0
        quSqlCO.Items.Clear()
        If SHquMode < 1 Then Exit Sub
        Try
            If IsNothing(Ssql) = True Then Exit Sub
            For II_for = 0 To UBound(Ssql)
                If SHquMode = Val(SeekStrRight(Ssql(II_for), "|", 1)) Then
                    quSqlCO.Items.Add(SeekStrRight(Ssql(II_for), "|", 2))
                End If
            Next
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub aa_ClearData()
        S_title = ""
        S_sql1 = ""
        S_sql2 = ""
        S_fg = ""
        S_file = ""
    End Sub
    ''' <summary>
    ''' Loads fields 2 to 6 of the record whose title matches the selection. Every record is
    ''' checked, so with duplicate titles the last one wins.
    ''' </summary>
    Private Sub aa_SqlData(ByVal Sdata As String)
        Dim SHloop As Short
        For SHloop = 0 To UBound(Ssql)
            If Sdata = SeekStrRight(Ssql(SHloop), "|", 2) Then
                SHarrayNo = SHloop
                S_title = SeekStrRight(Ssql(SHloop), "|", 2)
                S_sql1 = SeekStrRight(Ssql(SHloop), "|", 3)
                S_sql2 = SeekStrRight(Ssql(SHloop), "|", 4)
                S_fg = SeekStrRight(Ssql(SHloop), "|", 5)
                S_file = SeekStrRight(Ssql(SHloop), "|", 6)
            End If
        Next
    End Sub
    Private Sub quSqlCO_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles quSqlCO.SelectionChangeCommitted
        aa_SqlData(CStr(quSqlCO.SelectedItem))
    End Sub
    ''' <summary>
    ''' Checking enables the saved SQL list and fills it for the current mode. Unchecking disables
    ''' it and clears the chosen record, so the next run builds its own filters.
    ''' </summary>
    Private Sub sqlCH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sqlCH.CheckedChanged
        If sqlCH.Checked = True Then
            adoptCH.Enabled = True
            quSqlCO.Enabled = True
            aa_ComboTitleSet()
        Else
            adoptCH.Enabled = False
            quSqlCO.Enabled = False
            aa_ClearData()
        End If
    End Sub
    Private Sub closeB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeB.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Exports the grid as comma-separated lines. An existing file is deleted first because
    ''' FileOpen appends. Each value passes through CsvField, and the last column is never written.
    ''' SQL and epi results start at column 0; other results start at column 1. The error handler
    ''' restores the cursor and closes the file if it was opened.
    ''' </summary>
    Private Sub outputB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outputB.Click
        On Error GoTo ERR_BOX
        Dim SaveFileName As String
        Dim save_file As Integer

        Dim SHloopA, SHloopB, SHlast As Short
        Dim Sline As String
        'はじめに表示されるファイル名を設定する
        sqlSFD.FileName = S_file
        'はじめに表示されるディレクトリを設定する
        sqlSFD.InitialDirectory = "C:\"
        '[ファイルの種類]ボックスに表示する選択肢を指定する
        sqlSFD.Filter = "csvファイル(*.csv)|*.csv|datファイル(*.dat)|*.dat|すべてのファイル(*.*)|*.*"
        '[ファイルの種類]ではじめに選択されるものを指定する
        sqlSFD.FilterIndex = 1
        'タイトルを設定する
        sqlSFD.Title = "保存先のファイルを選択してください"
        'ダイアログボックスを閉じる前に現在のディレクトリを復元するようにする
        sqlSFD.RestoreDirectory = True
        '既に存在するファイル名を指定したとき警告する
        'デフォルトでTrueなので指定する必要はない
        sqlSFD.OverwritePrompt = True
        '存在しないパスが指定されたとき警告を表示する
        'デフォルトでTrueなので指定する必要はない
        sqlSFD.CheckPathExists = True
        If sqlSFD.ShowDialog() = DialogResult.OK Then
            SaveFileName = sqlSFD.FileName
            '同じファイルが既に存在しているときは、一度削除する。
            If My.Computer.FileSystem.FileExists(SaveFileName) Then
                Kill(SaveFileName)
            End If
        Else
            Exit Sub
        End If

        Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'ファイルを開く（存在しない場合はファイルが作成される）
        '保存オープン
        save_file = FreeFile()
        FileOpen(save_file, SaveFileName, OpenMode.Append)

        ' 最後の行（合計・予備の行）は書かない。棚卸用・クエリ・epi の表にはその行がないので最後まで書き、
        ' epi は空の 0 行目を飛ばす
        SHlast = queryShowDGV.RowCount - 2
        ' With RowCount 11, a normal result writes rows 0 to 9, leaving out the totals row; SQL
        ' and tanaCH stock results write rows 0 to 10; epi writes rows 1 to 10.
        If sqlCH.Checked Or Bepi Or (SHquMode = 1 And tanaCH.Checked) Then SHlast += 1
        For SHloopA = IIf(Bepi, 1, 0) To SHlast
            Sline = ""
            If sqlCH.Checked = True Or Bepi = True Then
                For SHloopB = 0 To queryShowDGV.ColumnCount - 2
                    If SHloopB = queryShowDGV.ColumnCount - 2 Then
                        Sline = Sline & CsvField(queryShowDGV.Item(SHloopB, SHloopA).Value)
                    Else
                        Sline = Sline & CsvField(queryShowDGV.Item(SHloopB, SHloopA).Value) & ","
                    End If
                Next
            Else
                For SHloopB = 1 To queryShowDGV.ColumnCount - 2
                    If SHloopB = queryShowDGV.ColumnCount - 2 Then
                        Sline = Sline & CsvField(queryShowDGV.Item(SHloopB, SHloopA).Value)
                    Else
                        Sline = Sline & CsvField(queryShowDGV.Item(SHloopB, SHloopA).Value) & ","
                    End If
                Next
            End If

            PrintLine(save_file, Sline)

        Next SHloopA

        FileClose(save_file)
        Windows.Forms.Cursor.Current = Cursors.Default
        MsgBox("出力が終了しました。")
        Exit Sub
ERR_BOX:
        Windows.Forms.Cursor.Current = Cursors.Default
        If save_file <> 0 Then FileClose(save_file)
        Windows.Forms.MessageBox.Show(ErrorToString(Err.Number))
    End Sub
    ''' <summary>
    ''' Builds a per-day table for adopted drugs. Both dates are required, and the span may be at
    ''' most 20 days. For each day it counts the adopted drugs, then reads them again and sums
    ''' OUD_number from division-1 outs on that day, writing "0.00" when there are none. Row 0 stays
    ''' empty and data starts at row 1.
    ''' </summary>
    Private Sub epiB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles epiB.Click
        Dim DTime(2) As Date
        Dim Sdaytle(2) As String
        Dim A_count As Integer
        Dim SHji As Integer
        Dim Fg As Graphics
        Dim SHds As Single = 0.0
        Dim SHdatecount As Integer = 0
        Dim SHdrugcount As Integer = 0
        Dim SHdaycount As Integer = 0
        Fg = Me.CreateGraphics
        '96ドット／インチの場合、1440を割る
        Dim GX, GY As Single
        ' GX and GY are computed from the form's DPI but not used later in this method.
        GX = 1440 / CSng(Fg.DpiX())
        GY = 1440 / CSng(Fg.DpiY())
        Fg.Dispose()
        Dim Sdatebun, Sname As String
        Dim DTR_Q1, DTR_Q2 As OleDbDataReader
        Dim Scmd2, Scmd1 As OleDbCommand
        Dim CON_ST As OleDbConnection
        Try
            Scmd2 = New OleDbCommand
            Scmd1 = New OleDbCommand
            CON_ST = New OleDbConnection
            CON_ST = OpenNewStockCON()
            Scmd2.Connection = CON_ST
            Scmd1.Connection = CON_ST
            DTR_Q1 = Nothing
            DTR_Q2 = Nothing
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            '入力項目チェック
            DTime(0) = Now
            DTime(1) = Now

            If quDateFrontDTP.Checked = True And quDateBackDTP.Checked = True Then
                DTime(0) = quDateFrontDTP.Value.Date '日付だけ（時刻があると日数が一日少なくなる）
                DTime(1) = quDateBackDTP.Value.Date
            Else
                MsgBox("日付を設定してください。")
                Exit Sub
            End If
            With queryShowDGV
                .Visible = False
                ' ほかの結果の表と同じ設定にする（新しい行の欄をなくす。Mono では列のない新しい行が残り、描くときに落ちる）
                FixDGVIndi(queryShowDGV)
                '列幅の初期化
                .ColumnCount = 10
                ' A_count is the next row to write; starting at 1 leaves row 0 empty.
                A_count = 1
                .RowCount = A_count
                .Columns(0).HeaderText = "調剤日"
                .Columns(2).HeaderText = "基準コード"
                .Columns(6).HeaderText = "使用量"
                .Columns(7).HeaderText = "医薬品名"
                .Columns(0).Width = CInt(.Width * 12 / 100)
                .Columns(1).Width = CInt(.Width * 2 / 100)
                .Columns(2).Width = CInt(.Width * 15 / 100)
                .Columns(3).Width = CInt(.Width * 2 / 100)
                .Columns(4).Width = CInt(.Width * 2 / 100)
                .Columns(5).Width = CInt(.Width * 2 / 100)
                .Columns(6).Width = CInt(.Width * 10 / 100)
                .Columns(7).Width = CInt(.Width * 40 / 100)
                .Columns(8).Width = CInt(.Width * 2 / 100)
                .Columns(9).Width = CInt(.Width * 2 / 100)

                For SHji = 0 To 9
                    .Columns(SHji).ReadOnly = True
                Next
                For SHji = 0 To 9
                    'フレックスグリッドヘッダーの中央寄せ
                    .Columns(SHji).HeaderCell.Style.Alignment() = DataGridViewContentAlignment.MiddleCenter
                Next
                '日付の差分取得
                SHdaycount = CSng(DateDiff(DateInterval.Day, DTime(0), DTime(1)) + 1)
                ' DateDiff plus 1 counts both ends, so the same day gives 1. Twenty days pass and
                ' twenty-one are refused.
                If SHdaycount > 20 Then
                    MsgBox("20日間以上の出力は出来ません。")
                    .Visible = True
                    Windows.Forms.Cursor.Current = Cursors.Arrow
                    aa_EnabledButtom(3)
                    Exit Sub
                End If

                ' Shows the progress form only if it is not open already.
                If FormLoad("progressF") = False Then
                    progressF.Show()
                End If
                progressF.indicateP.Left = -progressF.baseP.Width
                progressF.memoL.Text = "しばらくお待ちください。"
                ' The bar runs over a 10000-unit scale, starting fully off to the left.
                SHdatecount = 10000

                ' The loop runs from 0 to the day difference, so both end dates are included.
                For SHji = 0 To DateDiff(DateInterval.Day, DTime(0), DTime(1))
                    DTime(2) = DateAdd(DateInterval.Day, SHji, DTime(0))
                    Sdatebun = Format(DTime(2), "yyyyMMdd")
                    Scmd1.CommandText = "SELECT DR_ID,DR_name,DR_standard FROM drugs " & _
                                        "WHERE DR_adopt ORDER BY DR_name ASC"
                    SHdrugcount = 0
                    ' The first read only counts drugs so the progress step can be sized; that
                    ' reader is closed before the same command runs again to fill the rows.
                    DTR_Q2 = Scmd1.ExecuteReader
                    If DTR_Q2.HasRows Then
                        Do While DTR_Q2.Read
                            SHdrugcount = SHdrugcount + 1
                        Loop
                    End If
                    If DTR_Q2.IsClosed = False Then DTR_Q2.Close()
                    DTR_Q2 = Scmd1.ExecuteReader
                    If DTR_Q2.HasRows Then
                        Dim SMitemS As String
                        Do While DTR_Q2.Read
                            SMitemS = "0.00"
                            ' OleDb binds "?" placeholders by position, not by name, so the drug
                            ' ID must be added before the date.
                            Scmd2.CommandText = "SELECT DISTINCT FORMAT(OU_date,'yyyyMMdd') AS TyouDate,FORMAT(SUM(OUD_number),'######.00') AS DrSum FROM outs,outDrs " + _
                                               "WHERE OU_ID=OUD_ou_ID AND OU_division=1 AND OUD_dr_ID=? AND FORMAT(OU_date,'yyyyMMdd')=? GROUP BY FORMAT(OU_date,'yyyyMMdd')"
                            Scmd2.Parameters.Clear()
                            Scmd2.Parameters.AddWithValue("@drid", DTR_Q2("DR_ID"))
                            Scmd2.Parameters.AddWithValue("@oudate", Sdatebun)

                            DTR_Q1 = Scmd2.ExecuteReader
                            ' Grouped by a single day, the query gives at most one row, so the
                            ' loop keeps that row's formatted sum.
                            If DTR_Q1.HasRows Then
                                Do While DTR_Q1.Read
                                    SMitemS = CStr(DTR_Q1("DrSum"))
                                Loop
                            End If
                            ' The grid grows by one row per drug before the cells at index A_count
                            ' are written.
                            .RowCount = A_count + 1
                            queryShowDGV.Item(0, A_count).Value = Sdatebun
                            queryShowDGV.Item(2, A_count).Value = DTR_Q2("DR_standard")
                            queryShowDGV.Item(6, A_count).Value = SMitemS
                            queryShowDGV.Item(7, A_count).Value = DTR_Q2("DR_name")

                            A_count = A_count + 1
                            DTR_Q1.Close()
                            ' Each drug advances the bar by 10000 / days / drugs. With 4 days and
                            ' 50 drugs that is 50 per step, so after 200 steps SHds reaches 10000
                            ' and Left reaches 0.
                            SHds += (SHdatecount / SHdaycount) / SHdrugcount
                            progressF.indicateP.Left = CInt(-progressF.baseP.Width + progressF.baseP.Width * SHds / SHdatecount)
                            ' DoEvents lets the progress form repaint while the grid stays hidden.
                            System.Windows.Forms.Application.DoEvents()
                        Loop
                    End If
                    If DTR_Q2.IsClosed = False Then DTR_Q2.Close()
                Next SHji
                .Visible = True
            End With
            If FormLoad("progressF") = True Then
                progressF.Close()
            End If
            If Scmd2 IsNot Nothing Then
                Scmd2.Dispose()
            End If
            If Scmd1 IsNot Nothing Then
                Scmd1.Dispose()
            End If
            CloseNewStockCON(CON_ST)
            Windows.Forms.Cursor.Current = Cursors.Arrow
            aa_EnabledButtom(3)
            ' Set after aa_EnabledButtom(3), which clears Bepi, so the export that follows uses
            ' the epi layout with a default file name.
            Bepi = True : S_file = "DATA.CSV"
        Catch ex As Exception
            Windows.Forms.Cursor.Current = Cursors.Arrow
            queryShowDGV.Visible = True
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' kousin only switches the date label here; aa_QueryABC also uses it to choose the title
    ''' wording.
    ''' </summary>
    Private Sub kousinCH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles kousinCH.CheckedChanged
        If kousinCH.Checked = True Then
            sansyouL.Text = "最終更新日"
        Else
            sansyouL.Text = "参照期間"
        End If
    End Sub
    ''' <summary>
    ''' The expiry group is usable only with lot on. Turning lot off also unchecks kigenCH, so the
    ''' expiry filter can't stay on while its controls are disabled.
    ''' </summary>
    Private Sub lotCH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lotCH.CheckedChanged
        If lotCH.Checked = True Then
            kigenGB.Enabled = True
        Else
            kigenGB.Enabled = False
            kigenCH.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Right-clicking a column header outside SQL mode deletes that column after confirmation.
    ''' SsumRow is then renumbered: numbers above the deleted column's number (index + 1) drop by
    ''' one, and the deleted number is blanked once an earlier total has been seen. SBnum counts the
    ''' totals kept, and fewer than 2 clears the list.
    ''' </summary>
    Private Sub queryShowDGV_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles queryShowDGV.ColumnHeaderMouseClick
        Dim OLD_index As Boolean
        Dim SSnum As Integer
        Dim SBnum As Short = 0
        Dim SSnumStr As String = ""
        Dim SBcolumus As String = ""
        Dim SSrowAfter As String = ""
        Try
            With queryShowDGV
                If e.Button = Windows.Forms.MouseButtons.Right And e.RowIndex = -1 And sqlCH.Checked = False Then
                    If MsgBox(.Columns(e.ColumnIndex).HeaderCell.Value & " 列を削除しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' 押した列を位置で消す（名前が見出しと違う列・名前のない列もある）
                        .Columns.RemoveAt(e.ColumnIndex)
                        .Refresh() 'Mono は消した列をクリックまで描き直さないので、ここで描き直す
                        If Len(SsumRow) > 0 Then
                            SBcolumus = SsumRow
                            ' 番号を丸ごと置き換えるため、前後をカンマで囲む（13 の中の 3 は置き換えない）
                            SsumRow = "," & SsumRow & ","
                            ' For example, with at least 10 columns left after deleting index 7
                            ' (number 8), ",6,7,8,9,10," becomes ",6,7,,8,9,", which is trimmed to
                            ' "6,7,,8,9" with SBnum at 4.
                            Do While SBcolumus <> ""
                                If InStr(SBcolumus, ",") > 0 Then
                                    SSrowAfter = SeekStrLeft(SBcolumus, ",", 1)
                                    SBcolumus = Mid(SBcolumus, (InStr(SBcolumus, ",") + 1))
                                Else
                                    SSrowAfter = SBcolumus
                                    SBcolumus = ""
                                End If

                                For SSnum = 1 To .ColumnCount
                                    SSnumStr = Format(SSnum, "")
                                    If SSnumStr = SSrowAfter Then
                                        If SSnum > e.ColumnIndex + 1 Then
                                            SsumRow = SsumRow.Replace("," & SSnumStr & ",", "," & Format(SSnum - 1, "") & ",")
                                        ElseIf SSnum = e.ColumnIndex + 1 Then
                                            If OLD_index = True Then
                                                SsumRow = SsumRow.Replace("," & SSnumStr & ",", ",,")
                                                SBnum -= 1
                                            ElseIf SSnum = .ColumnCount Then
                                                SsumRow = SsumRow.Replace("," & SSnumStr & ",", ",,")
                                                SBnum -= 1
                                            Else
                                                SsumRow = SsumRow.Replace("," & SSnumStr & ",", "," & Format(SSnum - 1, "") & ",")
                                            End If
                                        End If
                                        OLD_index = True
                                        SBnum += 1
                                    End If
                                Next SSnum
                            Loop
                            ' Strips the padding commas added before renumbering.
                            SsumRow = Mid(SsumRow, 2, Len(SsumRow) - 2)
                            If SBnum < 2 Then SsumRow = ""
                        End If
                    End If

                End If
            End With
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' IflexRow holds the query's row count and is used here as a row index, the row after the data
    ''' rows. Comparisons that involve that row are marked handled with SortResult left unset, so
    ''' the grid does not compare its values; other pairs sort normally.
    ''' </summary>
    Private Sub queryShowDGV_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles queryShowDGV.SortCompare
        If IflexRow < 1 Then Exit Sub
        If e.RowIndex1 = IflexRow Or e.RowIndex2 = IflexRow Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Same rules as the kaisuu group, applied to the tekisei text box and its radio buttons.
    ''' </summary>
    Private Sub tekiseiT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tekiseiT.TextChanged, tekiAboveRB.CheckedChanged, tekiBelowRB.CheckedChanged
        If Len(tekiseiT.Text) = 0 Then tekiseiCH.Checked = False : Exit Sub
        If Val(tekiseiT.Text) < 1 Then
            MsgBox("出庫を参照するため、1 以上の数字を入力してください。")
            tekiseiT.Focus()
        End If
        If TypeOf sender Is TextBox AndAlso Not IsNumeric(tekiseiT.Text) Then
            MsgBox("数字を入力してください。")
            tekiseiT.Focus()
        End If
        If IsNumeric(tekiseiT.Text) And (tekiAboveRB.Checked = True Or tekiBelowRB.Checked = True) Then
            tekiseiCH.Checked = True
        Else
            tekiseiCH.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Defaults to 100 and below, and the box ends checked through the same handler sequence as
    ''' kaisuuCH.
    ''' </summary>
    Private Sub tekiseiCH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tekiseiCH.CheckedChanged
        If tekiseiCH.Checked = True And Len(tekiseiT.Text) = 0 And _
            tekiAboveRB.Checked = False And tekiBelowRB.Checked = False Then
            tekiseiT.Text = 100
            tekiBelowRB.Checked = True
        End If
    End Sub
End Class
