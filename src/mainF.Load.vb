' Runs the main form's start-up and keeps its screen state. The Load handler allows only one
' running instance and prepares the data folder and setting files. It then sets the payment flag
' from two files, creates or opens the databases, loads lookup data, fills the combo boxes and
' ends with aa_AllReset. The aa_ routines act as a mode switch: aa_EnabledButtom takes a mode
' number, sets menus, buttons and print options, and calls aa_EnabledBox for the input fields and
' aa_EnabledPritRB for the report radio buttons chosen by SHmode. KeyDown sends function keys to
' the matching button handlers, and the mutex taken at load is held in M1Hold until FormClosed.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.IO
Imports System.Text

Partial Public Class mainF
    Inherits System.Windows.Forms.Form

#Region "初期設定"
    ''' <summary>
    ''' Holds the mutex only when this instance won the single-instance check at load; otherwise it
    ''' stays Nothing for the life of the form.
    ''' </summary>
    Private M1Hold As System.Threading.Mutex

    ''' <summary>
    ''' Gives back the ownership taken in mainF_Load. The Nothing check matters because ReleaseMutex
    ''' throws on a mutex the thread does not own, and a second instance never stored one.
    ''' </summary>
    Private Sub mainF_MutexRelease(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If M1Hold IsNot Nothing Then
            M1Hold.ReleaseMutex()
            M1Hold.Close()
            M1Hold = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The order of steps matters. The folders and Serial.dat come first. The settings come before
    ''' the font, connection and database flags they feed. A missing stock database is created
    ''' before any connection opens. Lookup data and combos are filled before aa_AllReset sets the
    ''' idle screen. Errors jump to ErrorProc, and many error numbers resume at the next statement,
    ''' so later steps can still run after an earlier one failed.
    ''' </summary>
    Private Sub mainF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim OLrdata As OleDbDataReader = Nothing
        Dim M1 As System.Threading.Mutex

        Dim I_mb_ans As Integer = 0
        Dim Sji As Integer = 0

        Dim SicleanDate As String = ""

        Dim SinP As String = ""

        Dim SsaveDate As String = ""

        Dim Stext As String = ""

        ' From here on, errors raised here or in any called routine that has no handler of its own
        ' are handled at ErrorProc below.
        On Error GoTo ErrorProc

        FormInstance = Me

        '多重起動のチェック
        M1 = New System.Threading.Mutex(False, Application.ProductName)
        ' WaitOne with a zero timeout returns at once. False means another process already owns a
        ' mutex with the same product name, so this copy closes its handle and asks the
        ' application to exit.
        If M1.WaitOne(0, False) = False Then
            M1.Close()
            Application.Exit()
        Else
            ' Kept in a field so that mainF_MutexRelease can release it when the form closes.
            M1Hold = M1
        End If

        'ウィンドウのトップ、レフトを設定(こうしないとフォームが移動しない)
        Me.Top = 0
        Me.Left = 0

        ' Runs before any path below is built from SinfoDir, and before the AtData folder is made,
        ' since Serial.dat and the databases live under it.
        FolderStockMain()
        ' Serial.dat の前にデータフォルダを作る
        If My.Computer.FileSystem.DirectoryExists(SinfoDir & "\AtData") = False Then
            My.Computer.FileSystem.CreateDirectory(SinfoDir & "\AtData")
        End If

        ' Sets the default paths of two of the databases. SstockDB_De, used from the settings
        ' block onward, is not assigned in this method.
        SreseDB_De = SinfoDir & "\AtData\Rese.mdb"
        SmedisDB_De = SinfoDir & "\AtData\Hot.mdb"

        ' Serial.dat is read as Shift_JIS. ShareFile mode 3 yields SsaveDate, which is later
        ' compared with the file's creation time. Mode 4 yields the text that is passed to
        ' MAKE_8_PASS.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\Serial.dat") = True Then
            Stext = My.Computer.FileSystem.ReadAllText(SinfoDir & "\Serial.dat", Encoding.GetEncoding("shift_jis"))
            SsaveDate = ShareFile(Stext, "", 3)
            Stext = ShareFile(Stext, "", 4)
        End If

        ' Runs when Serial.dat is missing or mode 4 gave empty text. Mode 1 builds the first
        ' content, which must be written once so that the file has a creation time. Mode 2 then
        ' embeds that time, formatted yyyyMMddhhmm, and the file is rewritten. The hh part is a
        ' 12-hour clock, so a file created at 1:05 PM and one created at 1:05 AM both give 0105.
        If Len(Stext) < 1 Then
            Stext = ShareFile(Stext, "", 1)
            My.Computer.FileSystem.WriteAllText(SinfoDir & "\Serial.dat", Stext, False, Encoding.GetEncoding("shift_jis"))
            Stext = ShareFile(Stext, Format(System.IO.File.GetCreationTime(SinfoDir & "\Serial.dat"), "yyyyMMddhhmm"), 2)
            My.Computer.FileSystem.WriteAllText(SinfoDir & "\Serial.dat", Stext, False, Encoding.GetEncoding("shift_jis"))
            SsaveDate = ShareFile(Stext, "", 3)
            Stext = ShareFile(Stext, "", 4)
        End If

        ' Bpayment ends True in two cases: when Pass.dat is absent, or when its text equals
        ' MAKE_8_PASS of the serial text and Serial.dat's creation time still formats to
        ' SsaveDate. A Pass.dat that fails either test leaves it False.
        Bpayment = False

        If My.Computer.FileSystem.FileExists(SinfoDir & "\Pass.dat") = True Then
            SinP = My.Computer.FileSystem.ReadAllText(SinfoDir & "\Pass.dat", Encoding.GetEncoding("shift_jis"))

            ' And, unlike AndAlso, evaluates both sides, so the creation time is read even when
            ' the password already differs.
            If SinP = MAKE_8_PASS(Stext) And _
                Format(System.IO.File.GetCreationTime(SinfoDir & "\Serial.dat"), "yyyyMMddhhmm") = SsaveDate Then
                Bpayment = True
            End If
        Else
            Bpayment = True
        End If

        Cursor.Current = Cursors.WaitCursor

        ' Only the presence of Ini.dat is tested. When it is absent, both setting sets are reset
        ' to defaults, written and read back, so the globals match what is now on disk. When it is
        ' present, both sets are only read.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\AtData\Ini.dat") = False Then
            ResetIni()
            WriteIni()
            ReadIni()
            ResetIniAdd()
            WriteIniAdd()
            ReadIniAdd()
        Else
            ReadIni()
            ReadIniAdd()
        End If
        ' クエリのファイル sql.dat がなければ空で作る（集計処理・クエリ設定が読む）
        If My.Computer.FileSystem.FileExists(SinfoDir & "\AtData\sql.dat") = False Then SqlWriteInOut(New String() {})

        ' These are assigned after ReadIni and ReadIniAdd, so these three sizes are 10 whatever
        ' those calls set before.
        I_li_fontsize = 10
        I_co_fontsize = 10
        I_gr_fontsize = 10

        Bmsgbox = True

        ' A new stock database is seeded with two rows through OtherAddInOut: 調剤 with code 1 and
        ' 廃棄 with code 4, both dated today. These codes match the positions 1-調剤 and 4-廃棄 in
        ' aa_ComboOutDiviSet. If either insert returns False, the connection is closed and Load
        ' stops early, skipping the combo setup and aa_AllReset.
        If My.Computer.FileSystem.FileExists(SstockDB_De) = False Then
            MAKE_STOCK_DB(SstockDB_De)
            ' The connection created by New is replaced at once by the one OpenNewStockCON
            ' returns.
            Dim DBCON2 As New System.Data.OleDb.OleDbConnection
            Dim Fm As Form

            DBCON2 = OpenNewStockCON()

            Fm = Me
            If OtherAddInOut(DBCON2, Fm, "調剤", "1ﾁｮｳｻﾞｲ", 1, "", "", "", "", "", Format(Now, "yyyy/MM/dd"), 0, True) = False Then
                CloseNewStockCON(DBCON2)
                Exit Sub
            End If
            Fm = Me
            If OtherAddInOut(DBCON2, Fm, "廃棄", "1ﾊｲｷ", 4, "", "", "", "", "", Format(Now, "yyyy/MM/dd"), 0, True) = False Then
                CloseNewStockCON(DBCON2)
                Exit Sub
            End If

            CloseNewStockCON(DBCON2)
        End If

        ' With BalwaysOpen, each of the three shared connections is opened here once, and only if
        ' its database file exists. A missing file leaves its connection unopened.
        If BalwaysOpen = True Then
            If My.Computer.FileSystem.FileExists(SstockDB_De) = True Then
                stockConnect.ConnectionString = ReadConnectDbMain(SstockDB_De, "")
                stockConnect.Open()
            End If
            If My.Computer.FileSystem.FileExists(SmedisDB_De) = True Then
                medisConnect.ConnectionString = ReadConnectDbMain(SmedisDB_De, "")
                medisConnect.Open()
            End If
            If My.Computer.FileSystem.FileExists(SreseDB_De) = True Then
                reseConnect.ConnectionString = ReadConnectDbMain(SreseDB_De, "")
                reseConnect.Open()
            End If
        End If

        ReadZaigataMain()
        ReadKiseiDrugMain()

        ' A missing units or efficacy file only shows a message, and start-up goes on without that
        ' data.
        If ReadTaniMain() = False Then
            MsgBox("単位データファイル、tani.dat　が見つかりません。")
        End If

        If ReadKounou() = False Then
            MsgBox("効能データファイル、DX_kounou.dat　が見つかりません。")
        End If

        ReadDbArray()

        ' The combos are filled here before aa_AllReset runs, because aa_AllReset clears their
        ' text but not their item lists. aa_ComboChargeSet reads SchargeName, so it must run after
        ' the settings are loaded.
        aa_ComboChargeSet()
        aa_ComboEnterDiviSet()
        aa_ComboStateSet()
        aa_ComboPayMethSet()

        ' A short-lived connection fills mainOtherCO0 and mainDrugCO0 and is closed at once.
        ' OLrdata is still Nothing when it is passed in.
        Dim DBCON1 As New OleDbConnection
        DBCON1 = OpenNewStockCON()
        OtherComboSetIndi(DBCON1, mainOtherCO0, 0, False, 1, 1, "")
        DrugSQLSetIndi(DBCON1, mainDrugCO0, False, True, False, 1, "", 1, 0.0F, 1, Now, 1, OLrdata, 1, 0)
        CloseNewStockCON(DBCON1)

        anotherDrugB.Visible = False
        anotherPackB.Visible = False
        synchroPB.Visible = False

        ' Shows the date without leading zeros, so month 4, day 9 appears as 4月9日.
        mainDateT.Text = Format(Now, "yyyy年M月d日")

        ' Bconnect becomes True when SnsipsFolder contains SIPS or SconnectName contains a
        ' backslash. This code never sets it back to False, so an earlier True is kept. The
        ' connectTI timer starts only when BconnectAuto is also set.
        If InStr(SnsipsFolder, "SIPS") > 0 Or InStr(SconnectName, "\") > 0 Then
            Bconnect = True
        End If

        If Bconnect = True AndAlso BconnectAuto = True Then

            connectTI.Enabled = True
        End If

        ' The payment-method label and combo are shown only when Bhanbai is set.
        If Bhanbai = True Then
            PayMethodL.Visible = True
            PayMethodCO.Visible = True
        Else
            PayMethodL.Visible = False
            PayMethodCO.Visible = False
        End If

        '挿し込み先指定レジストリ
        Btyou_VD = AcquTyouVD()

        ' Stores the printer name from PrinDocu's current PrinterSettings in Spr_nameM.
        Spr_nameM = PrinDocu.PrinterSettings.PrinterName()

        'ファンクションキーのイベントKeyDown拾い
        KeyPreview = True

        ' The last step puts the screen into mode 1: all fields and grids cleared, only the mode
        ' buttons enabled.
        aa_AllReset(1)

        Exit Sub
' Error 5 is taken as a failure of database start-up. The other listed numbers are skipped, and
' any other error asks the user what to do.
ErrorProc:        ' ***** エラー発生時の処理 *****

        ' Sets I_db_connect from the pointer size: 4 bytes gives 1 and 8 bytes gives 2. It then
        ' closes any progress form, sets B_db_error, shows establishF modally and saves the
        ' settings. The main form is closed and Load returns.
        If Err.Number = 5 Then
            If IntPtr.Size = 4 Then
                '32ビットOS
                I_db_connect = 1
            ElseIf IntPtr.Size = 8 Then
                '64ビットOS
                I_db_connect = 2
            End If
            ' Testing the m_progressF backing field does not create the default form instance,
            ' which reading progressF would.
            If My.Forms.m_progressF IsNot Nothing Then
                progressF.Close()
            End If
            B_db_error = True
            'アップデートの設定(必ずあけるようにする)
            establishF.ShowDialog()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            WriteIni()

            If Not (Me Is Nothing) Then
                Me.Close()
            End If

            Exit Sub

        ElseIf Err.Number = 13 Then
            ' Error 13 (type mismatch) shows a message and resumes at the statement after the
            ' failing one.
            MsgBox("設定ファイルが初期化されました")
            Resume Next
        ElseIf Err.Number = 438 Or Err.Number = 393 Then
            ' These errors are passed over silently, and execution resumes at the next statement.
            Resume Next
        ElseIf Err.Number = 53 Then
            Resume Next
        End If

        'その他のエラー
        Sji = MsgBox(CStr(Err.Number) & " - " & ErrorToString(Err.Number), MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Exclamation)
        Select Case Sji
            Case MsgBoxResult.Abort
                End
            Case MsgBoxResult.Retry
                Resume
            Case MsgBoxResult.Ignore
                Resume Next
        End Select
    End Sub

    '----------------------------------------→mainF20150429
    Private Sub mainF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown


        ' SHifts keeps only the modifier bits of KeyData, shifted down by 16, so Shift gives 1,
        ' Ctrl gives 2 and Alt gives 4. Ctrl+F1, for example, gives 2.
        Dim Shcode As Short = e.KeyCode
        Dim SHifts As Short = e.KeyData \ &H10000

        ' Cleared on every key, and set True only for Home, so it reflects the last key pressed.
        Bform_key = False

        ' KeyPreview, set in Load, lets the form see keys before the focused control. Each
        ' function key calls its button's click handler only when that button is enabled, so keys
        ' follow the same state that aa_EnabledButtom sets. F9 and keys not listed do nothing
        ' here, and e.Handled is left unset.
        Select Case Shcode

            Case Keys.F1
                'ファンクションキーのイベントの乗っ取り
                Shcode = 0
                If orderB.Enabled = True Then
                    orderB_Click(orderB, New System.EventArgs())
                End If
            Case Keys.F2
                'ファンクションキーのイベントの乗っ取り
                Shcode = 0
                If enterB.Enabled = True Then
                    enterB_Click(enterB, New System.EventArgs())
                End If
            Case Keys.F3
                'ファンクションキーのイベントの乗っ取り
                Shcode = 0
                If outB.Enabled = True Then
                    outB_Click(outB, New System.EventArgs())
                End If
            Case Keys.F4
                'ファンクションキーのイベントの乗っ取り
                Shcode = 0
                If startB.Enabled = True Then
                    startB_Click(startB, New System.EventArgs())
                End If

            Case Keys.F5
                'ファンクションキーのイベントの乗っ取り
                Shcode = 0
                If syuryouB.Enabled = True Then
                    syuryouB_Click(syuryouB, New System.EventArgs())
                End If
            Case Keys.F6
                'ファンクションキーのイベントの乗っ取り
                Shcode = 0
                If delB.Enabled = True Then
                    delB_Click(delB, New System.EventArgs())
                End If
            Case Keys.F7
                'ファンクションキーのイベントの乗っ取り
                Shcode = 0
                If cancelB.Enabled = True Then
                    cancelB_Click(cancelB, New System.EventArgs())
                End If
            Case Keys.F8
                'ファンクションキーのイベントの乗っ取り
                Shcode = 0
                If printB.Enabled = True Then
                    printB_Click(printB, New System.EventArgs())
                End If
            Case Keys.F10
                'ファンクションキーのイベントの乗っ取り
                Shcode = 0
                If changeB.Enabled = True Then
                    changeB_Click(changeB, New System.EventArgs())
                End If
            Case Keys.Home
                Shcode = 0
                Bform_key = True

        End Select

        '--------------------------------------------------------------> IxteNo8.1.2 '修正120912
    End Sub


    Private Sub mainF_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    ''' <summary>
    ''' Adds the columns OT_pay and OT_aaa to the others table when they are missing, and fills
    ''' every existing row with a starting value. A column that already exists is left alone, so
    ''' running this again changes nothing. The result is BboolRes, which this code leaves False.
    ''' </summary>
    Private Function FixDatabase() As Boolean

        Dim BboolRes As Boolean = False
        Dim BaddFlg As Boolean = False

        Dim StableName As String = ""

        Dim I_off_idx As Integer = 0
        Dim Bcolumn As Boolean = False
        Dim BnoCheck As Boolean = False

        Dim DtableTab As DataTable
        Dim DtableCol As DataTable

        Dim StextCom As String = ""

        Dim I_sr_id As Integer = 0
        Dim IrecordCount As Integer = 0
        Dim IaffectedRows As Integer = 0

        Dim DBCON1 As New System.Data.OleDb.OleDbConnection

        DBCON1 = OpenNewStockCON()

        DtableTab = DBCON1.GetSchema("Tables")
        DtableCol = DBCON1.GetSchema("Columns")

        Dim dataTable As DataTable

        ' The restriction array is catalog, schema, table, so only the columns of the others table
        ' are returned.
        dataTable = DBCON1.GetSchema("Columns", {Nothing, Nothing, "others"})

        For I_off_idx = 0 To DtableTab.Rows.Count - 1
        Next I_off_idx

        For I_off_idx = 0 To DtableCol.Rows.Count - 1
        Next I_off_idx

        For I_off_idx = 0 To dataTable.Rows.Count - 1
        Next I_off_idx

        BnoCheck = False

        ' The column list is read again before each check, so it reflects any column added by an
        ' earlier step.
        dataTable = DBCON1.GetSchema("Columns", {Nothing, Nothing, "others"})

        For I_off_idx = 0 To dataTable.Rows.Count - 1
            If dataTable.Rows(I_off_idx)("COLUMN_NAME").ToString() = "OT_pay" Then
                BnoCheck = True
                Exit For
            End If
        Next I_off_idx

        ' If FieldAdd fails, a message is shown and the UPDATE is skipped. Otherwise every
        ' existing row gets 0, so no old row is left empty in the new column.
        If BnoCheck = False Then
            If FieldAdd(DBCON1, "others", "OT_pay", True, 3, 0, False, False) = False Then
                MsgBox("OT_payフィールドの作成に失敗しました。")
            Else

                Dim MyCommand As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand()

                IrecordCount = 0
                MyCommand.Connection = DBCON1
                MyCommand.CommandText = "UPDATE others SET OT_pay=0"
                IrecordCount = CInt(MyCommand.ExecuteNonQuery())
                If Not MyCommand Is Nothing Then MyCommand.Dispose()               '終了処理
            End If
        End If

        BnoCheck = False

        dataTable = DBCON1.GetSchema("Columns", {Nothing, Nothing, "others"})

        For I_off_idx = 0 To dataTable.Rows.Count - 1
            If dataTable.Rows(I_off_idx)("COLUMN_NAME").ToString() = "OT_aaa" Then
                BnoCheck = True
                Exit For
            End If
        Next I_off_idx

        ' Same pattern for OT_aaa: on success every existing row is set to the text 'aaa'.
        If BnoCheck = False Then
            If FieldAdd(DBCON1, "others", "OT_aaa", True, 202, 20, True, False) = False Then
                MsgBox("OT_aaaフィールドの作成に失敗しました。")
            Else

                Dim MyCommand As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand()

                IrecordCount = 0
                MyCommand.Connection = DBCON1
                MyCommand.CommandText = "UPDATE others SET OT_aaa='aaa'"
                IrecordCount = CInt(MyCommand.ExecuteNonQuery())
                If Not MyCommand Is Nothing Then MyCommand.Dispose()               '終了処理
            End If
        End If

        CloseNewStockCON(DBCON1)

        Return BboolRes

    End Function

    ''' <summary>
    ''' mainDiviCO is shared with aa_ComboOutDiviSet. Each one clears the list first, so whichever
    ''' runs last sets the choices. Items are code-name pairs, and aa_BoxSet picks one through
    ''' ListText with a numeric code.
    ''' </summary>
    Private Sub aa_ComboEnterDiviSet()
        mainDiviCO.Items.Clear()
        mainDiviCO.Items.Add(("1-仕入"))
        mainDiviCO.Items.Add(("2-零売"))
        mainDiviCO.Items.Add(("3-その他"))
    End Sub

    Private Sub aa_ComboOutDiviSet()
        mainDiviCO.Items.Clear()
        mainDiviCO.Items.Add(("1-調剤"))
        mainDiviCO.Items.Add(("2-零売"))
        mainDiviCO.Items.Add(("3-返品"))
        mainDiviCO.Items.Add(("4-廃棄"))
        mainDiviCO.Items.Add(("5-その他"))
        '----------------------------------------------------------> IxteNo8.1.2 '修正120912
    End Sub

    Private Sub aa_ComboStateSet()
        mainStateCO.Items.Clear()
        mainStateCO.Items.Add(("1-梱包品"))
        mainStateCO.Items.Add(("2-非梱包品"))
        mainStateCO.Items.Add(("3-その他"))
    End Sub

    ''' <summary>
    ''' Always adds eight entries, SchargeName(0) to (7), empty ones included, and shows the first
    ''' as the default. SchargeName must have at least eight elements.
    ''' </summary>
    Private Sub aa_ComboChargeSet()
        Dim I_cs_i As Integer = 0

        mainKindCO.Items.Clear()
        mainKindCO.Items.Add(("薬剤師"))
        mainKindCO.Items.Add(("担当"))

        mainKindCO.Text = "薬剤師"

        mainChargeCO.Items.Clear()

        For I_cs_i = 0 To 7
            mainChargeCO.Items.Add((SchargeName(I_cs_i)))
        Next I_cs_i

        mainChargeCO.Text = SchargeName(0)
    End Sub

    ''' <summary>
    ''' Two fixed choices, 1 and 2. aa_BoxSet selects one from the code in Sdispose row 32.
    ''' </summary>
    Private Sub aa_ComboPayMethSet()
        PayMethodCO.Items.Clear()
        PayMethodCO.Items.Add(("1-現金買"))
        PayMethodCO.Items.Add(("2-掛買"))
    End Sub

    ''' <summary>
    ''' Returns the screen to its idle state. It clears the related data, the disposal data, all
    ''' fields, and both grids, sets the buttons to mode 1, and zeroes the history ID and the
    ''' continue and division counters. With SHflug 0 or 1, it also resets SHmode and turns the
    ''' three mode buttons back to grey 224,224,224. Higher values keep the current mode.
    ''' </summary>
    Private Sub aa_AllReset(ByVal SHflug As Short)

        'InOutB.vb
        DrugLelationClearInOut()
        OtherLelationClearInOut()

        'DisposeB.vb
        ClearDisp()

        aa_BoxClear(1)

        aa_EnabledButtom(1)

        ClearDGVIndi(mainShowDGV)
        ClearDGVIndi(indicateDGV)

        Lhistory_choiceID = 0
        SHcontinue = 0
        SHdivi = 0

        If SHflug < 2 Then
            SHmode = 0

            orderB.BackColor = Color.FromArgb(CType(CType(224, Byte), Integer), _
                                                                 CType(CType(224, Byte), Integer), _
                                                                 CType(CType(224, Byte), Integer))
            enterB.BackColor = Color.FromArgb(CType(CType(224, Byte), Integer), _
                                                                 CType(CType(224, Byte), Integer), _
                                                                 CType(CType(224, Byte), Integer))
            outB.BackColor = Color.FromArgb(CType(CType(224, Byte), Integer), _
                                                                 CType(CType(224, Byte), Integer), _
                                                                 CType(CType(224, Byte), Integer))
        End If
    End Sub

    ''' <summary>
    ''' Cases 1 and 2 differ only in adoptCB, which only case 2 enables. Case 4 enables every field.
    ''' A value outside 1 to 5 changes nothing and leaves the previous field states in place.
    ''' </summary>
    Private Sub aa_EnabledBox(ByVal SHflug As Short)

        Select Case SHflug
            Case 1
                'SHflug  1　全部なにも入っていない状態
                '            2　発注モード
                '            3　入庫納品　入庫　出庫　入力中/返品中　再入力中/000入力中　再入力中
                '                          再入力中/納品入力中
                '            4 　　　　入力終了した直後　再入力終了した直後
                '            5  発注　編集中の状態
                '            6  　返品　１件入力中の状態

                '-------------------------------- > IxteNo8.1.2 '修正120922
                mainDiviCO.Enabled = True
                '-------------------------------- > IxteNo8.1.2 '修正120922
                mainOtherCO0.Enabled = True
                mainDrugCO0.Enabled = True
                mainRegulaT.Enabled = False
                mainStateCO.Enabled = False
                mainJanT.Enabled = False
                mainPackCO.Enabled = True
                mainLotT.Enabled = False
                mainPeriodT.Enabled = False
                mainPriceT.Enabled = False
                mainNumberT.Enabled = False
                adoptCB.Enabled = False
                PayMethodCO.Enabled = False
            Case 2
                mainDiviCO.Enabled = True
                mainOtherCO0.Enabled = True
                mainDrugCO0.Enabled = True
                mainRegulaT.Enabled = False
                mainStateCO.Enabled = False
                mainJanT.Enabled = False
                mainPackCO.Enabled = True
                mainLotT.Enabled = False
                mainPeriodT.Enabled = False
                mainPriceT.Enabled = False
                mainNumberT.Enabled = False
                adoptCB.Enabled = True
                PayMethodCO.Enabled = False
            Case 3
                mainDiviCO.Enabled = True
                mainOtherCO0.Enabled = True
                mainDrugCO0.Enabled = True
                mainRegulaT.Enabled = False
                mainStateCO.Enabled = True
                mainJanT.Enabled = True
                mainPackCO.Enabled = True
                mainLotT.Enabled = False
                mainPeriodT.Enabled = False
                mainPriceT.Enabled = True
                mainNumberT.Enabled = True
                adoptCB.Enabled = False
                PayMethodCO.Enabled = True
            Case 4
                mainDiviCO.Enabled = True
                mainOtherCO0.Enabled = True
                mainDrugCO0.Enabled = True
                mainRegulaT.Enabled = True
                mainStateCO.Enabled = True
                mainJanT.Enabled = True
                mainPackCO.Enabled = True
                mainLotT.Enabled = True
                mainPeriodT.Enabled = True
                mainPriceT.Enabled = True
                mainNumberT.Enabled = True
                adoptCB.Enabled = True
                PayMethodCO.Enabled = True
            Case 5
                mainDiviCO.Enabled = True
                mainOtherCO0.Enabled = True
                mainDrugCO0.Enabled = True
                mainRegulaT.Enabled = False
                mainStateCO.Enabled = True
                mainJanT.Enabled = True
                mainPackCO.Enabled = True
                mainLotT.Enabled = True
                mainPeriodT.Enabled = True
                mainPriceT.Enabled = True
                mainNumberT.Enabled = True
                adoptCB.Enabled = False
                PayMethodCO.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' The SHflug thresholds choose groups. Value 1 (or less) clears the header, the drug labels
    ''' and the input row. Value 2 clears the labels and the input row. Value 3 clears only the
    ''' input row. Value 4 clears only the labels. IclickCol and IclickRow are set to -1 on every
    ''' call.
    ''' </summary>
    Private Sub aa_BoxClear(ByVal Shflug As Short)

        '数字はSHmagic　と同じ
        'SHflug   1　全部クリア
        '         2　上の段のみ
        '         3　下の段のみ
        '         4 変位品以外のみ

        IclickCol = -1
        IclickRow = -1

        taniL.Text = ""

        If Shflug < 2 Then
            mainDiviCO.Text = ""
            mainOtherCO0.Text = ""
            mainOtherCO1.Text = ""
            mainOtherCO1.Items.Clear()
            mainPostalL.Text = ""
            mainTelL.Text = ""
            mainAddressL.Text = ""
            mainMemoL.Text = ""
            mainStateCO.Text = ""
            mainSumL.Text = ""
            PayMethodCO.Text = ""
        End If

        If Shflug < 3 Or Shflug = 4 Then
            mainRegulaT.Text = ""
            mainZaiL.Text = ""
            mainUnitL.Text = ""
            mainYakkaL.Text = ""
            mainReguL.Text = ""
            mainKouhatuL.Text = ""
            mainStockDrL.Text = ""
        End If

        If Shflug < 4 Then
            mainDrugCO0.Text = ""
            mainDrugCO1.Text = ""
            mainDrugCO1.Items.Clear()
            mainJanT.Text = ""
            mainPackCO.Text = ""
            mainPackCO.Items.Clear()
            mainLotT.Text = ""
            mainPeriodT.Text = ""
            mainPriceT.Text = ""
            mainNumberT.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Uses the same thresholds as aa_BoxClear, but only the header group is filled, from column
    ''' SHarray of Sdispose: row 29 is the date, row 30 the division code, row 24 the mainOtherCO0
    ''' text, and row 32 the pay-method code. The label and input groups are cleared. CDate raises
    ''' an error if row 29 is not a date. Val turns a non-numeric code into 0.
    ''' </summary>
    Private Sub aa_BoxSet(ByVal SHarray As Short, ByVal SHflug As Short)

        '数字はSHmagic　と同じ
        'SHflug   1　全部クリア
        '         2　上の段のみ
        '         3　下の段のみ
        '         4 変位品以外のみ

        If SHflug < 2 Then

            ' The same year-month-day format as mainDateT in Load, so the date shows the same way
            ' in both places.
            mainDateT.Text = Format(CDate(Sdispose(29, SHarray)), "yyyy年M月d日")
            mainDiviCO.Text = ListText(mainDiviCO, CShort(Val(Sdispose(30, SHarray))))
            mainOtherCO0.Text = Sdispose(24, SHarray)

            PayMethodCO.Text = ListText(PayMethodCO, CShort(Val(Sdispose(32, SHarray))))
            If SHmode = 2 Then
            End If
        End If

        If SHflug < 3 Or SHflug = 4 Then
            mainRegulaT.Text = ""
            mainZaiL.Text = ""
            mainUnitL.Text = ""
            mainYakkaL.Text = ""
            mainReguL.Text = ""
            mainKouhatuL.Text = ""
            mainStockDrL.Text = ""
        End If

        If SHflug < 4 Then
            mainDrugCO0.Text = ""
            mainDrugCO1.Text = ""
            mainDrugCO1.Items.Clear()
            mainJanT.Text = ""
            mainPackCO.Text = ""
            mainPackCO.Items.Clear()
            mainLotT.Text = ""
            mainPeriodT.Text = ""
            mainPriceT.Text = ""
            mainNumberT.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Each case sets the enabled state of menus and buttons for one stage of work. Only cases 1, 3
    ''' and 6 also set the input fields through aa_EnabledBox, so cases 2, 4 and 5 keep the field
    ''' states left by the previous call. Every call ends with aa_EnabledPritRB, so the print radio
    ''' buttons follow the current SHmode.
    ''' </summary>
    Private Sub aa_EnabledButtom(ByVal SHflug As Short)

        '数字はSHmagic　と同じ
        'SHflug   1　全部クリア
        '         2　入力開始のみ
        '         3　入力・編集中
        '         4　入力終了後
        '         5　入荷開始
        '         6　処方中

        packL.Text = ""

        Select Case SHflug

            Case 1
                ' Mode 1 is the idle screen: the date resets to today, the three mode buttons and
                ' menus are enabled, the action buttons are disabled, and every report choice is
                ' unchecked.
                Text = "IxteNo8_2"
                mainDateT.Text = Format(Now, "yyyy年M月d日")
                stockM.Enabled = True
                DataM.Enabled = True
                basisM.Enabled = True
                establishM.Enabled = True
                orderB.Enabled = True
                enterB.Enabled = True
                outB.Enabled = True
                importB.Visible = False

                startB.Enabled = False
                syuryouB.Enabled = False
                delB.Enabled = False
                cancelB.Enabled = False
                printB.Enabled = False
                previewB.Enabled = False
                '---------------------------560L変更
                changeB.Enabled = True
                '---------------------------------

                orderB.BackColor = Color.FromArgb(CType(CType(224, Byte), Integer), _
                                                                     CType(CType(224, Byte), Integer), _
                                                                     CType(CType(224, Byte), Integer))
                enterB.BackColor = Color.FromArgb(CType(CType(224, Byte), Integer), _
                                                                     CType(CType(224, Byte), Integer), _
                                                                     CType(CType(224, Byte), Integer))
                outB.BackColor = Color.FromArgb(CType(CType(224, Byte), Integer), _
                                                                     CType(CType(224, Byte), Integer), _
                                                                     CType(CType(224, Byte), Integer))

                csvoutB.Visible = False

                cancelB.Text = "取消(F7)"
                ' With four arguments, FromArgb takes alpha first, so this is opaque red 0, green
                ' 192, blue 192.
                cancelB.ForeColor = Color.FromArgb(CType(CType(255, Byte), Integer), _
                                                                     CType(CType(0, Byte), Integer), _
                                                                     CType(CType(192, Byte), Integer), _
                                                                     CType(CType(192, Byte), Integer))

                '外部帳票チェック初期化

                tableRBti.Checked = False
                tableRBri.Checked = False
                tableRBno.Checked = False
                tableRBhe.Checked = False
                tableRBbu.Checked = False
                tableRBha.Checked = False
                tableRBburi.Checked = False
                tableRBbuno.Checked = False

                printGB.Enabled = False

                aa_EnabledBox(1)

            Case 2
                stockM.Enabled = True
                DataM.Enabled = False
                basisM.Enabled = False
                establishM.Enabled = False
                orderB.Enabled = False
                enterB.Enabled = False
                outB.Enabled = False
                importB.Visible = False
                startB.Enabled = True

                syuryouB.Enabled = False
                delB.Enabled = False
                cancelB.Enabled = True
                printB.Enabled = False
                previewB.Enabled = False
                changeB.Enabled = False

                printGB.Enabled = False

                csvoutB.Visible = False

            Case 3
                ' SHcontinue is 1 while input is in progress, 2 after input has ended (case 4),
                ' and 0 when receiving starts (case 5).
                SHcontinue = 1
                mainDateT.Text = Format(Now, "yyyy年M月d日")
                stockM.Enabled = False
                DataM.Enabled = False
                basisM.Enabled = False
                establishM.Enabled = False
                orderB.Enabled = False
                enterB.Enabled = False
                outB.Enabled = False
                ' Import is offered only in mode 3 with automatic connection off, and only when
                ' the source importB_Click reads exists (the NSIPS INDEX folder, or the SconnectName file).
                If SHmode = 3 AndAlso BconnectAuto = False AndAlso _
                  If(BconnectNsips, System.IO.Directory.Exists(SnsipsFolder & "\INDEX"), System.IO.File.Exists(GetOneFileName(SconnectName))) = True Then
                    ' The If operator evaluates only the branch chosen by BconnectNsips. So only
                    ' one source is checked: the folder SnsipsFolder\INDEX, or the file
                    ' GetOneFileName returns for SconnectName.
                    importB.Visible = True
                Else
                    importB.Visible = False
                End If
                startB.Enabled = False
                syuryouB.Enabled = False
                delB.Enabled = False
                cancelB.Enabled = True
                printB.Enabled = False
                previewB.Enabled = False
                changeB.Enabled = False
                csvoutB.Visible = False

                cancelB.Text = "取消(F7)"
                cancelB.ForeColor = Color.FromArgb(CType(CType(255, Byte), Integer), _
                                       CType(CType(0, Byte), Integer), _
                                       CType(CType(192, Byte), Integer), _
                                       CType(CType(192, Byte), Integer))

                '外部帳票チェック初期化

                tableRBti.Checked = False
                tableRBri.Checked = False
                tableRBno.Checked = False
                tableRBhe.Checked = False
                tableRBbu.Checked = False
                tableRBha.Checked = False
                tableRBburi.Checked = False
                tableRBbuno.Checked = False

                printGB.Enabled = False

                aa_EnabledBox(2)

            Case 4
                ' After input ends, finish, delete, print, preview and CSV output become
                ' available, and the print group is enabled.
                SHcontinue = 2
                stockM.Enabled = False
                DataM.Enabled = False
                basisM.Enabled = False
                establishM.Enabled = False
                orderB.Enabled = False
                enterB.Enabled = False
                outB.Enabled = False
                importB.Visible = False
                startB.Enabled = False
                syuryouB.Enabled = True
                delB.Enabled = True
                cancelB.Enabled = True
                printB.Enabled = True
                previewB.Enabled = True
                changeB.Enabled = False

                csvoutB.Visible = True

                printGB.Enabled = True

            Case 5
                SHcontinue = 0
                stockM.Enabled = True
                DataM.Enabled = False
                basisM.Enabled = False
                establishM.Enabled = False
                orderB.Enabled = False
                enterB.Enabled = False
                outB.Enabled = False
                importB.Visible = False
                startB.Enabled = True
                syuryouB.Enabled = False
                delB.Enabled = False
                cancelB.Enabled = True
                printB.Enabled = True
                previewB.Enabled = True
                changeB.Enabled = False

                csvoutB.Visible = True

                ' In receiving mode the cancel button is relabelled 処理終了. Modes 1 and 3 set the
                ' label back to 取消.
                cancelB.Text = "処理終了(F7)"
                cancelB.ForeColor = Color.FromArgb(CType(CType(255, Byte), Integer), _
                                       CType(CType(0, Byte), Integer), _
                                       CType(CType(192, Byte), Integer), _
                                       CType(CType(192, Byte), Integer))

                printGB.Enabled = True

            Case 6
                ' Case 6 locks everything except cancel and change, and sets the fields as in mode
                ' 2.
                stockM.Enabled = False
                DataM.Enabled = False
                basisM.Enabled = False
                establishM.Enabled = False
                orderB.Enabled = False
                enterB.Enabled = False
                outB.Enabled = False
                importB.Visible = False
                startB.Enabled = False
                syuryouB.Enabled = False
                delB.Enabled = False
                cancelB.Enabled = True
                printB.Enabled = False
                previewB.Enabled = False
                changeB.Enabled = True
                csvoutB.Visible = False
                aa_EnabledBox(2)
        End Select

        aa_EnabledPritRB()

    End Sub

    ''' <summary>
    ''' SHmode 1 enables only tableRBti and checks it. SHmode 2 enables only tableRBno. SHmode 3
    ''' enables every choice except tableRBti. Any other SHmode, such as 0, leaves the Enabled
    ''' states as they were. Modes 2 and 3 do not change Checked.
    ''' </summary>
    Private Sub aa_EnabledPritRB()
        If SHmode = 1 Then
            '発注時での設定
            tableRBti.Enabled = True
            tableRBri.Enabled = False
            tableRBno.Enabled = False
            tableRBhe.Enabled = False
            tableRBbu.Enabled = False
            tableRBha.Enabled = False
            tableRBburi.Enabled = False
            tableRBbuno.Enabled = False
            tableRBti.Checked = True
        ElseIf SHmode = 2 Then
            '定数品発注時での設定
            tableRBti.Enabled = False
            tableRBri.Enabled = False
            tableRBno.Enabled = True
            tableRBhe.Enabled = False
            tableRBbu.Enabled = False
            tableRBha.Enabled = False
            tableRBburi.Enabled = False
            tableRBbuno.Enabled = False
        ElseIf SHmode = 3 Then
            '入荷、返品、廃棄の時の設定
            tableRBti.Enabled = False
            tableRBri.Enabled = True
            tableRBno.Enabled = True
            tableRBhe.Enabled = True
            tableRBbu.Enabled = True
            tableRBha.Enabled = True
            tableRBburi.Enabled = True
            tableRBbuno.Enabled = True
        End If
    End Sub

#End Region

End Class
