' Handles the main display grid and the indicator grid: it exports the main grid to a CSV file and
' recalculates amounts when edited cells lose focus. It also opens a slip when an indicator row is
' clicked. Edits are copied into the shared Sdispose table, indexed by field number first and grid
' row second. AmountSum adds field 22 across rows 0 to IdispArray into IdispSum and the sum label.
' SHcontinue controls which paths run: the main-grid edit handlers act only when it is nonzero,
' the indicator click only when it is zero, and Enter navigation only when it is at least 1.
Imports System.Data.OleDb

Partial Public Class mainF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes every main-grid row as one line, with cell values passed through CsvField and joined
    ''' by commas. Cancelling the dialog returns before any file is touched.
    ''' </summary>
    Private Sub csvoutB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles csvoutB.Click

        ' Any runtime error from the dialog, Kill, FileOpen or the writes goes to ERR_HANDLER,
        ' which resets the cursor and closes the file number if one was allocated.
        On Error GoTo ERR_HANDLER
        Dim cdata As String = ""
        Dim filename As String
        Dim fileNo As Integer

        mainSFD.FileName = "INPUT.CSV"
        mainSFD.InitialDirectory = "C:\"
        mainSFD.Filter = _
                "csvファイル(*.csv)|*.csv|datファイル(*.dat)|*.dat|すべてのファイル(*.*)|*.*"
        mainSFD.FilterIndex = 1
        mainSFD.Title = "保存先のファイルを選択してください"
        mainSFD.RestoreDirectory = True
        mainSFD.OverwritePrompt = True
        mainSFD.CheckPathExists = True

        If mainSFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            filename = mainSFD.FileName
            '存在する場合には、削除
            If My.Computer.FileSystem.FileExists(filename) = True Then
                ' The file is opened in Append mode below, so an old file would otherwise keep its
                ' content and get the new rows after it; OverwritePrompt has already asked the
                ' user to confirm.
                FileSystem.Kill(filename)
            End If
        Else
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        Dim c As Integer
        Dim r As Integer
        Dim fileID As Integer
        ' fileID stays 0 until FreeFile returns a number, so the error handler can tell whether a
        ' file may be open.
        fileID = FileSystem.FreeFile()
        FileSystem.FileOpen(fileID, filename, OpenMode.Append)

        ' Despite the names, c steps through rows and r through columns, which matches the
        ' (column, row) order of Item.
        For c = 0 To mainShowDGV.RowCount - 1
            cdata = ""
            For r = 0 To mainShowDGV.ColumnCount - 1
                ' Only the last column gets no trailing comma, so three cells x, y, z give
                ' "x,y,z".
                If (r = (mainShowDGV.ColumnCount - 1)) Then
                    cdata &= CsvField(mainShowDGV.Item(r, c).Value)
                Else
                    cdata &= CsvField(mainShowDGV.Item(r, c).Value) & ","
                End If
            Next r
            FileSystem.PrintLine(fileID, cdata)
        Next c

        fileNo = fileID
        FileSystem.FileClose(fileNo)
        Cursor.Current = Cursors.Default
        MsgBox("出力が終了しました。")
        Exit Sub

ERR_HANDLER:
        Cursor.Current = Cursors.Default
        ' When the error happens before FreeFile runs, fileID is still 0 and no close is
        ' attempted.
        If fileID <> 0 Then FileSystem.FileClose(fileID)
        MessageBox.Show(ErrorToString(Err.Number))

    End Sub

    Private Sub mainShowDGV_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mainShowDGV.KeyUp

        With mainShowDGV
            Select Case e.KeyCode
                Case Keys.Left
                    If .CurrentCell.ColumnIndex > 0 Then
                        .CurrentCell = mainShowDGV.Item(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    End If
                Case Keys.Up
                    If .CurrentCell.RowIndex > 1 Then
                        .CurrentCell = mainShowDGV.Item(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                    End If
                Case Keys.Right
                    If .CurrentCell.ColumnIndex < (.CurrentCell.ColumnIndex - 2) Then
                        .CurrentCell = mainShowDGV.Item(.CurrentCell.ColumnIndex + 1, .CurrentCell.RowIndex)
                    End If
                Case Keys.Down
                    If .CurrentCell.RowIndex < (.CurrentCell.RowIndex - 2) Then
                        .CurrentCell = mainShowDGV.Item(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex + 1)
                    End If

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Runs the same CLICK_mainDGV routine that the LostFocus handler calls before it reads
    ''' IclickRow and IclickCol.
    ''' </summary>
    Private Sub mainShowDGV_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mainShowDGV.MouseUp
        CLICK_mainDGV()
    End Sub

    ''' <summary>
    ''' The grid reuses one TextBox editing control across cells, so the LostFocus handler is
    ''' detached on every edit and attached again only for the columns that qualify.
    ''' </summary>
    Private Sub mainShowDGV_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles mainShowDGV.EditingControlShowing

        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim tb As DataGridViewTextBoxEditingControl = CType(e.Control, DataGridViewTextBoxEditingControl)
            ' Any event handler could have been added
            ' Make sure not to add same event handler twice
            RemoveHandler tb.LostFocus, _
                New EventHandler(AddressOf mainShowDGV_TextBox_LostFocus)
            ' When SHcontinue is 0 the handler stays detached, so leaving the cell triggers no
            ' recalculation.
            If SHcontinue = 0 Then
                Exit Sub
            End If
            Dim j As Short = 0
            ' And binds tighter than Or, so this reads as (mode 1 and column 10) or (mode above 1
            ' and columns 8 to 11); j is always 0 and only offsets the column numbers.
            If SHmode = 1 And mainShowDGV.CurrentCell.ColumnIndex = (10 + j) Or SHmode > 1 And mainShowDGV.CurrentCell.ColumnIndex > (7 + j) And mainShowDGV.CurrentCell.ColumnIndex < (12 + j) Then
                AddHandler tb.LostFocus, _
                    New EventHandler(AddressOf mainShowDGV_TextBox_LostFocus)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes IclickRow and IclickCol, copies the edited cell into Sdispose for that row, and
    ''' for the quantity-type columns also recalculates amount, tax, total, expected amount and
    ''' margin before totalling again.
    ''' </summary>
    Private Sub mainShowDGV_TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dateCalc As Date
        Dim Ddata(3) As Double

        '初期の制御条件をクリア
        If SHcontinue = 0 Then
            Exit Sub
        End If
        CLICK_mainDGV()
        ' A row index past the last grid row has no cells to update, so nothing is written.
        If IclickRow > mainShowDGV.RowCount - 1 Then
            Exit Sub
        End If

        With mainShowDGV
            Dim i As Short = 0
            ' In mode 1 only column 10 is handled, and it goes to field 21, the same field that
            ' column 11 feeds in the other modes.
            If SHmode = 1 And IclickCol = 10 + i Then
                Sdispose(21, IclickRow) = Format(.CurrentCell.Value, "") '数量の更新
            ElseIf SHmode > 1 And IclickCol > (7 + i) And Me.mainShowDGV.CurrentCell.ColumnIndex < 12 + i Then
                Select Case IclickCol
                    Case 8 + i
                        Sdispose(18, IclickRow) = Format(.CurrentCell.Value, "") '品目名の更新
                    Case 9 + i
                        ' Dates at or before 1500/1/1 empty the cell; later dates are written back
                        ' as "yyyy/MM". Field 19 then receives whatever text the cell holds.
                        dateCalc = DateChange(Format(.CurrentCell.Value, ""))
                        If dateCalc > DateValue("1500/1/1") Then
                            .CurrentCell.Value = Format(DateChange(Format(.CurrentCell.Value, "")), "yyyy/MM")
                        Else
                            .CurrentCell.Value = "" '期限の更新
                        End If
                        Sdispose(19, IclickRow) = Format(.CurrentCell.Value, "") '期限の更新
                    Case 10 + i '入数の更新
                        Sdispose(20, IclickRow) = Format(.CurrentCell.Value, "")
                        '単価計算
                        Ddata(0) = Int(Val(Sdispose(20, IclickRow)) * Val(Sdispose(21, IclickRow)) + 0.5)
                        mainShowDGV.Item(12 + i, IclickRow).Value = Format(Ddata(0), "")  '単価の表示更新
                        ' Tax is forced to 0 for mode 3 with SHtaxFlug 2 and a division combo
                        ' value of 2. Otherwise it is charged only when taxCB is checked, rounded
                        ' the same way: for example 1234 × 0.1 + 0.5 = 123.9 gives 123.
                        If SHmode = 3 And SHtaxFlug = 2 And CShort(Val(mainDiviCO.Text)) = 2 Then
                            Ddata(1) = 0
                        ElseIf taxCB.Checked = True Then
                            Ddata(1) = Int(Ddata(0) * SItax + 0.5)
                        Else
                            Ddata(1) = 0
                        End If
                        mainShowDGV.Item(13 + i, IclickRow).Value = Format(Ddata(1), "") '消費税額の表示更新
                        mainShowDGV.Item(14 + i, IclickRow).Value = Format((Ddata(0) + Ddata(1)), "") '単価計算金額を記載
                        ' Field 22 holds the taxed total that AmountSum adds up, and it is also
                        ' the cost side of the margin calculated below.
                        Sdispose(22, IclickRow) = Format((Ddata(0) + Ddata(1)), "") '単価計算を記録

                    ' Same calculation as column 10, but the edit goes to field 21. Both branches
                    ' read fields 20 and 21 again, so the result does not depend on which of the
                    ' two was edited last.
                    Case 11 + i '数量の更新
                        Sdispose(21, IclickRow) = Format(.CurrentCell.Value, "")
                        Dim WSdata As String = Sdispose(20, IclickRow)
                        '単価計算
                        Ddata(0) = Int(Val(Sdispose(20, IclickRow)) * Val(Sdispose(21, IclickRow)) + 0.5)
                        mainShowDGV.Item(12 + i, IclickRow).Value = Format(Ddata(0), "")  '単価の表示更新
                        If SHmode = 3 And SHtaxFlug = 2 And CShort(Val(mainDiviCO.Text)) = 2 Then
                            Ddata(1) = 0
                        ElseIf taxCB.Checked = True Then
                            Ddata(1) = Int(Ddata(0) * SItax + 0.5)
                        Else
                            Ddata(1) = 0
                        End If
                        mainShowDGV.Item(13 + i, IclickRow).Value = Format(Ddata(1), "") '消費税額の表示更新
                        mainShowDGV.Item(14 + i, IclickRow).Value = Format((Ddata(0) + Ddata(1)), "") '単価計算金額を記載
                        Sdispose(22, IclickRow) = Format((Ddata(0) + Ddata(1)), "") '単価計算を記録

                End Select
                ' Expected amount is field 6 × field 21, also multiplied by field 16 when field 17
                ' equals 1.
                If IclickCol = 10 + i Or IclickCol = 11 + i Then
                    If CShort(Val(Sdispose(17, IclickRow))) = 1 Then
                        Ddata(2) = Val(Sdispose(6, IclickRow)) * Val(Sdispose(16, IclickRow)) * Val(Sdispose(21, IclickRow))
                    Else
                        Ddata(2) = Val(Sdispose(6, IclickRow)) * Val(Sdispose(21, IclickRow))
                    End If
                    mainShowDGV.Item(15 + i, IclickRow).Value = Format(Ddata(2), "") '見込金額計算
                    ' Margin percent = (expected − field 22) / expected × 100; for example
                    ' expected 2000 and total 1500 give 25.00. An expected amount of 0 makes this
                    ' Double division yield NaN or infinity rather than raise an error.
                    Ddata(3) = ((Ddata(2) - Val(Sdispose(22, IclickRow))) / Ddata(2)) * 100
                    mainShowDGV.Item(16 + i, IclickRow).Value = Format(Ddata(3), "##0.00") '見込利益計算
                    ' Totals are refreshed before colouring, so the sum label already includes
                    ' this row's new field 22.
                    Call AmountSum()
                    ' Bands run upward through SIdiscountColor(0) to (4): at or below element 0 is
                    ' red, and each later band covers values above the previous element up to the
                    ' next one. Values above element 4, or NaN, match no branch and leave the
                    ' background unchanged.
                    If Ddata(3) <= SIdiscountColor(0) Then
                        'Color.Red
                        mainShowDGV.Item(16 + i, IclickRow).Style.BackColor = System.Drawing.Color.FromArgb(255, 255, 0, 0)
                    ElseIf Ddata(3) > SIdiscountColor(0) And Ddata(3) <= SIdiscountColor(1) Then
                        'Color.Orange
                        mainShowDGV.Item(16 + i, IclickRow).Style.BackColor = System.Drawing.Color.FromArgb(255, 255, 128, 0)
                    ElseIf Ddata(3) > SIdiscountColor(1) And Ddata(3) <= SIdiscountColor(2) Then
                        'Color.Yellow
                        mainShowDGV.Item(16 + i, IclickRow).Style.BackColor = System.Drawing.Color.FromArgb(255, 255, 255, 0)
                    ElseIf Ddata(3) > SIdiscountColor(2) And Ddata(3) <= SIdiscountColor(3) Then
                        'Color.LimeGreen
                        mainShowDGV.Item(16 + i, IclickRow).Style.BackColor = System.Drawing.Color.FromArgb(255, 128, 255, 0)
                    ElseIf Ddata(3) > SIdiscountColor(3) And Ddata(3) <= SIdiscountColor(4) Then
                        'Color.DeepSkyBlue
                        mainShowDGV.Item(16 + i, IclickRow).Style.BackColor = System.Drawing.Color.FromArgb(255, 128, 255, 255)
                    End If
                End If
            End If

        End With

    End Sub

    Private Sub mainShowDGV_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mainShowDGV.SelectionChanged

    End Sub

    ''' <summary>
    ''' Loads the slip for the clicked row according to SHmode after the user confirms. It then
    ''' clears and reloads the other data, rebuilds the main grid headers and body, and switches the
    ''' button states to viewing.
    ''' </summary>
    Private Sub indicateDGV_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles indicateDGV.CellClick

        'ヘッダーの場合は並び替えを行うので処理は行わない
        If e.RowIndex = -1 Then
            Exit Sub
        End If
        Dim s_check As Boolean
        Dim dt21 As Date
        Dim co2 As New OleDbConnection
        Dim i_choicedenno As Integer
        Dim choiceID As Int64
        Dim tbl21 As DataTable 'Other_tbl

        ' These shared fields are updated before any guard, so even clicks that exit below set the
        ' position that indicateDGV_KeyUp moves from.
        IindiCol = indicateDGV.CurrentCell.ColumnIndex
        IindiRow = indicateDGV.CurrentCell.RowIndex
        If IindiCol > 2 Then    '表示専用には表示しない
            Exit Sub
        End If

        If SHcontinue <> 0 Then
            Exit Sub
        End If

        tbl21 = Nothing
        ' Every path after this line reaches CloseNewStockCON at the end. An early exit added in
        ' between still closes the connection in the Finally block.
        co2 = OpenNewStockCON()
        Try
        choiceID = Val(Sdispose(26, IindiRow)) 'この場合は選択した行の帳簿ID（履歴の場合は帳簿ID+枝番ー8桁）
        ' SHmode values 1 to 3 choose the order, entry or issue loader; any other value leaves
        ' s_check False, so only the connection close runs.
        Select Case SHmode
            Case 1  '注文
                If MsgBox(Sdispose(24, IindiRow) & " 様・" & Sdispose(29, IindiRow) & " 付け・No " & Sdispose(26, IindiRow) & " の注文データを参照しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    i_choicedenno = InOutB.OrderData1InOut(co2, Sdispose(26, IindiRow), 5, "", 1, dt21, dt21, 1, 2, 3, 0, 0)
                    s_check = True
                End If
            Case 2  '入庫
                If MsgBox(Sdispose(24, IindiRow) & " 様・" & Sdispose(29, IindiRow) & " 付け・No " & Sdispose(26, IindiRow) & " の入庫データを参照しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    '入庫データを取り出し
                    i_choicedenno = InOutB.EnterData1InOut(co2, "", 1, Sdispose(26, IindiRow), 5, "", 1, Now(), Now(), 1, 3, 1, False, "", "", tbl21, 0, 0)
                    s_check = True
                    ' The sum label changes only when IdispSum is positive; otherwise it keeps its
                    ' earlier text.
                    If IdispSum > 0 Then
                        mainSumL.Text = Format(IdispSum, "###,###,###")
                    End If
                End If
            Case 3  '出庫
                If MsgBox(Sdispose(24, IindiRow) & " 様・" & Sdispose(29, IindiRow) & " 付け・No " & Sdispose(26, IindiRow) & " の出庫データを参照しますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    '出庫データを取り出し
                    i_choicedenno = InOutB.OutData1InOut(co2, "", 1, Sdispose(26, IindiRow), 5, "", 1, Now(), Now(), 1, 3, 1, False, "", "", tbl21, 0, 0)
                    s_check = True
                    If IdispSum > 0 Then
                        mainSumL.Text = Format(IdispSum, "###,###,###")
                    End If
                End If

        End Select

        ' s_check is set only after a Yes answer, so declining leaves the main display as it was.
        If s_check = True Then
            Other_ClearInOut()
            ' The key comes from field 24 of row 0, not from the clicked row; the main display is
            ' refreshed only when the call returns 1.
            If OtherData1InOut(co2, Sdispose(24, 0), True) = 1 Then
                aa_OtherMainHyouzi()
            End If
            FG_mainTitleShowIndi(Me, mainShowDGV, SHmode, False)    '（入出庫）'台帳表示のヘッダー設定
            FG_mainShowIndi(Me, mainShowDGV, SHmode, 2, False)         '（入出庫）ヘッダー以外の項目設定
            aa_BoxSet(0, 1)
            controlP.BringToFront()
            changeB.Text = "View(F10)"
            aa_EnabledButtom(5)
            Call AmountSum()                        '明細の合計値を表示
            ' Deleting is enabled only when the loader returned a positive number; otherwise the
            ' button stays as aa_EnabledButtom left it.
            If i_choicedenno > 0 Then '伝票削除可
                delB.Enabled = True
            End If
            ' choiceID was read before the loader ran, so the recorded ID is the clicked row's
            ' value even if the load changes Sdispose.
            Lhistory_choiceID = choiceID
        End If
        Finally
        ' The Finally block also closes the connection when one of the loaders or display routines
        ' throws.
        CloseNewStockCON(co2)
        End Try

    End Sub

    ''' <summary>
    ''' Enter moves across columns 11 to 14 and then wraps to column 11 of the next row. It runs
    ''' only in modes 2 and up with SHcontinue at least 1.
    ''' </summary>
    Private Sub indicateDGV_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles indicateDGV.KeyUp

        Dim KeyCode, Shift As Short
        KeyCode = CShort(e.KeyCode)
        Shift = CShort(e.KeyData \ &H10000)

        If KeyCode <> Keys.Return Then
            Exit Sub
        End If

        Dim i As Short = 0
        If indicateDGV.CurrentCell.ColumnIndex < (11 + i) Or indicateDGV.CurrentCell.ColumnIndex > (14 + i) Or SHcontinue < 1 Or SHmode < 2 Then
            Exit Sub
        End If

        With indicateDGV
            ' The column advances from the shared IindiCol, not from the current cell, so it
            ' depends on the last indicator click having set it.
            If .CurrentCell.ColumnIndex < (14 + i) Then
                IindiCol = IindiCol + 1
                If IindiRow <= .RowCount Then
                    .CurrentCell = indicateDGV.Item(IindiCol, IindiRow)
                End If
            Else
                ' From column 14 the row advances; on the last row IindiRow moves past the end but
                ' the current cell stays where it is.
                If .CurrentCell.RowIndex < .RowCount Then
                    IindiCol = 11 + i
                    IindiRow = IindiRow + 1
                    If IindiRow < .RowCount Then
                        .CurrentCell = indicateDGV.Item(IindiCol, IindiRow)
                    End If
                End If
            End If
        End With

        ' Runs after every Enter that passes the guard, including one on the last row that moves
        ' no cell.
        aa_EnabledViewButtom(2)

    End Sub

    ''' <summary>
    ''' Only the text editor of columns 11 to 14 gets the LostFocus handler; other columns exit
    ''' after the detach.
    ''' </summary>
    Private Sub indicateDGV_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles indicateDGV.EditingControlShowing

        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
            Dim dgv As DataGridView = CType(sender, DataGridView)
            Dim tb As DataGridViewTextBoxEditingControl = CType(e.Control, DataGridViewTextBoxEditingControl)
            ' Any event handler could have been added
            ' Make sure not to add same event handler twice
            RemoveHandler tb.LostFocus, _
                New EventHandler(AddressOf indicateDGV_TextBox_LostFocus)
            Dim j As Short = 0
            If indicateDGV.CurrentCell.ColumnIndex < (11 + j) Or indicateDGV.CurrentCell.ColumnIndex > (14 + j) Then
                Exit Sub
            End If
            AddHandler tb.LostFocus, _
                New EventHandler(AddressOf indicateDGV_TextBox_LostFocus)
        End If

    End Sub

    ''' <summary>
    ''' Unlike the main-grid handler, this one has no SHcontinue check and works from the current
    ''' cell rather than from IclickRow and IclickCol. Tax follows indi_taxCB here instead of taxCB.
    ''' </summary>
    Private Sub indicateDGV_TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dateCalc As Date
        Dim Ddata(2) As Double
        Dim i_r, i_c As Integer

        With indicateDGV
            Dim i As Short = 0
            i_r = .CurrentCell.RowIndex
            i_c = .CurrentCell.ColumnIndex
            Select Case i_c
                Case 11 + i
                    Sdispose(18, i_r) = Format(.CurrentCell.Value, "") '品目名の更新
                Case 12 + i
                    dateCalc = DateChange(Format(.CurrentCell.Value, ""))
                    If dateCalc > DateValue("1500/1/1") Then
                        .CurrentCell.Value = Format(dateCalc, "yyyy/MM") '期限の更新
                    Else
                        .CurrentCell.Value = "" '期限の更新
                    End If
                    Sdispose(19, i_r) = Format(.CurrentCell.Value, "") '期限の更新
                Case 13 + i '単価計算金額を記載
                    ' Column 15 is the unrounded product of the grid cells in columns 13 and 14,
                    ' for example 120 × 3 = 360. Field 22 separately gets the rounded Sdispose
                    ' product plus tax.
                    indicateDGV.Item(15 + i, .CurrentCell.RowIndex).Value = Format(Val(indicateDGV.Item(13 + i, i_r).Value) * Val(indicateDGV.Item(14 + i, i_r).Value), "")
                    Sdispose(20, i_r) = Format(.CurrentCell.Value, "") '単価の更新
                    '単価計算金額を計算記録
                    Ddata(0) = Int(Val(Sdispose(20, i_r)) * Val(Sdispose(21, i_r)) + 0.5)
                    If SHmode = 3 And SHtaxFlug = 2 And CShort(Val(mainDiviCO.Text)) = 2 Then
                        Ddata(1) = 0
                    ElseIf indi_taxCB.Checked = True Then
                        Ddata(1) = Int(Ddata(0) * SItax + 0.5)
                    Else
                        Ddata(1) = 0
                    End If
                    Sdispose(22, i_r) = Format((Ddata(0) + Ddata(1)), "") '単価計算を記録
                Case 14 + i
                    ' Same as column 13, but the edit is stored in field 21; column 15 comes from
                    ' the grid cells, so storing the field afterwards does not change it.
                    indicateDGV.Item(15 + i, i_r).Value = Format(Val(indicateDGV.Item(13 + i, i_r).Value) * Val(indicateDGV.Item(14 + i, i_r).Value), "")
                    Sdispose(21, i_r) = Format(.CurrentCell.Value, "") '数量の更新
                    '単価計算金額を計算記録
                    Ddata(0) = Int(Val(Sdispose(20, i_r)) * Val(Sdispose(21, i_r)) + 0.5)
                    If SHmode = 3 And SHtaxFlug = 2 And CShort(Val(mainDiviCO.Text)) = 2 Then
                        Ddata(1) = 0
                    ElseIf indi_taxCB.Checked = True Then
                        Ddata(1) = Int(Ddata(0) * SItax + 0.5)
                    Else
                        Ddata(1) = 0
                    End If
                    Sdispose(22, i_r) = Format((Ddata(0) + Ddata(1)), "") '単価計算を記録

            End Select
        End With

    End Sub

    ''' <summary>
    ''' Acts only in modes above 1. IdispSum is rebuilt only when IdispSuu is positive; otherwise
    ''' the label shows the earlier IdispSum.
    ''' </summary>
    Private Sub AmountSum()
        If SHmode > 1 Then
            Dim lop As Integer
            If IdispSuu > 0 Then '数量があるときは合計額が正しいのでセット
                IdispSum = 0
                ' The loop includes IdispArray itself. Each field 22 value is converted with CInt,
                ' which rounds halves to the nearest even number.
                For lop = 0 To IdispArray
                    IdispSum = IdispSum + CInt(Val(Sdispose(22, lop)))
                Next
            End If
            ' A total of 0 shows an empty label.
            mainSumL.Text = Format(IdispSum, "###,###,###")
        End If
    End Sub
End Class
