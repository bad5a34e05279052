' Updates and deletes rows of the drugs, packings, stocks, others, orders, enters and outs tables
' through OleDb, and writes new orders with their lines. Each function works on an open connection
' or command supplied by its caller, and several pick the row to touch from shared IDs such as
' Ldrug_ID, Lpack_ID, Lst_ID and Lother_ID rather than from parameters. Every delete function asks
' for confirmation when bmsgbox is True and turns exceptions into a False result. OutDeleteInOut
' and OrderAddInOut wrap their steps in one transaction and roll back on error, while
' StockRenewAddDeductInOut runs on a command the caller prepares.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.OleDb

Partial Module InOutB

    '薬品保存SQL
    Public Function DrugUpdateInOut(ByRef st_duioCON As OleDb.OleDbConnection _
                            , ByVal Sdr_name As String _
                            , ByVal Sdr_furi As String _
                            , ByVal Sdr_code As String _
                            , ByVal Sdr_unit As String _
                            , ByVal SIdr_yakka As Single _
                            , ByVal Sdr_keika As String _
                            , ByVal Sdr_data As String _
                            , ByVal Sdr_regi As String _
                            , ByVal Sdr_stand As String _
                            , ByVal Bado As Boolean _
                            , ByVal Idr_flug As Integer _
                            ) As Boolean
        ' Only one command is used and no Try block wraps it, so a database error from
        ' ExecuteNonQuery reaches the caller instead of becoming a False result.
        Dim cmd As New OleDbCommand  '動作クエリー
        Dim re As Integer
        cmd.Connection = st_duioCON
        DrugUpdateInOut = False

        ' The eight ? placeholders are filled by position from the parameters added below, while
        ' price, adoption and flag are written straight into the SQL text, the Boolean Bado
        ' becoming the text True or False. The row changed is the one whose DR_ID equals the
        ' shared Ldrug_ID, not a parameter of this function.
        cmd.CommandText = "UPDATE drugs SET DR_name=?" _
         & ",DR_furigana=?" _
         & ",DR_resecode=?" _
         & ",DR_unit=?" _
         & ",DR_yakka=" & SIdr_yakka _
         & ",DR_keikaDate=?" _
         & ",DR_data=?" _
         & ",DR_registration=?" _
         & ",DR_standard=?" _
         & ",DR_adopt=" & Bado _
         & ",DR_flug=" & Idr_flug _
         & " WHERE DR_ID=" & Ldrug_ID
        ' OleDb ignores parameter names and binds strictly in the order added, so these eight
        ' calls must keep the same order as the placeholders above; a Nothing argument is stored
        ' as an empty string.
        cmd.Parameters.AddWithValue("@DR_name", If(Sdr_name, ""))
        cmd.Parameters.AddWithValue("@DR_furigana", If(Sdr_furi, ""))
        cmd.Parameters.AddWithValue("@DR_resecode", If(Sdr_code, ""))
        cmd.Parameters.AddWithValue("@DR_unit", If(Sdr_unit, ""))
        cmd.Parameters.AddWithValue("@DR_keikaDate", If(Sdr_keika, ""))
        cmd.Parameters.AddWithValue("@DR_data", If(Sdr_data, ""))
        cmd.Parameters.AddWithValue("@DR_registration", If(Sdr_regi, ""))
        cmd.Parameters.AddWithValue("@DR_standard", If(Sdr_stand, ""))
        re = cmd.ExecuteNonQuery()

        cmd.Dispose()

        ' True means the statement ran, even if no row had that DR_ID and nothing changed.
        DrugUpdateInOut = True

    End Function

    '包装保存SQL
    Public Function PackUpdateInOut(ByRef st_puioCON As OleDb.OleDbConnection _
                            , ByRef objF As Object _
                            , ByVal Lpa_drID As Integer _
                            , ByVal Spa_code As String _
                            , ByVal Spa_com As String _
                            , ByVal Spa_keitai As String _
                            , ByVal Spa_tan_suu As String _
                            , ByVal Spa_sum_suu As String _
                            , ByVal Spa_regi As String _
                            ) As Boolean

        Dim cmd As New OleDbCommand  '動作クエリー
        Dim yoleReader As OleDbDataReader  '読取用
        Dim yoleCON As OleDbConnection
        Dim re As Integer

        PackUpdateInOut = False
        Try
            cmd.Connection = st_puioCON

            ' A drug ID of 0 means the packing has no drug yet: the drug is looked up through
            ' ReseDataInOut on a separately opened connection using Shot_drug_code1, and when that
            ' returns 1 it is added to drugs and its new ID used here.
            If Lpa_drID = 0 Then
                yoleCON = New OleDbConnection
                yoleCON = MainB.OpenNewReseCON()
                If ReseDataInOut(yoleCON, Shot_drug_code1, False, True) = 1 Then
                    ' The new drug is stored with the Srese_ values, today's date as yyyy/MM/dd
                    ' and the main form's adoption checkbox; if the add fails the function returns
                    ' False and the packing is not updated.
                    If Not DrugAddInOut(st_puioCON, objF, cmd, Srese_name, Srese_kana, Srese_ID, Srese_tani, Srese_yakka, Srese_keikaDate, Srese_data, Format(Now, "yyyy/MM/dd"), Srese_kizyunCode, mainF.FormInstance.adoptCB.Checked, 0, True) Then
                        Exit Function
                    End If
                    ' The highest DR_ID is taken as the drug just added, which holds only if no
                    ' other drug row with a larger ID was written in between.
                    cmd.CommandText = "SELECT MAX(DR_ID) AS max_ID FROM drugs"
                    yoleReader = cmd.ExecuteReader
                    While yoleReader.Read = True
                        Lpa_drID = yoleReader("max_ID")
                    End While

                    If yoleReader.IsClosed = False Then
                        yoleReader.Close()
                    End If
                End If

                ' When ReseDataInOut does not return 1, Lpa_drID stays 0 and the packing below is
                ' saved with drug ID 0.
                MainB.CloseNewReseCON(yoleCON)
            End If

            ' Quantities pass through Val, which reads the leading number of a string: "12 boxes"
            ' gives 12, and an empty or non-numeric string gives 0. The row updated is the one
            ' named by the shared Lpack_ID.
            cmd.CommandText = "UPDATE packings SET PA_dr_ID='" & Lpa_drID _
                & "',PA_jan=?" _
                & ",PA_company=?" _
                & ",PA_keitai=?" _
                & ",PA_tani_number=" & Val(Spa_tan_suu) _
                & ",PA_sum_number=" & Val(Spa_sum_suu) _
                & ",PA_registration=?" _
                & " WHERE PA_ID=" & Lpack_ID
            ' cmd was handed to DrugAddInOut and then used for the MAX query, so any parameters
            ' left on it are cleared before this UPDATE's four placeholders are bound by position.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@PA_jan", If(Spa_code, ""))
            cmd.Parameters.AddWithValue("@PA_company", If(Spa_com, ""))
            cmd.Parameters.AddWithValue("@PA_keitai", If(Spa_keitai, ""))
            cmd.Parameters.AddWithValue("@PA_registration", If(Spa_regi, ""))
            re = cmd.ExecuteNonQuery()
            PackUpdateInOut = True
            Exit Function
        Catch ex As Exception
            ' Any error, including one from the drug lookup or add, gives False with no message;
            ' Finally still disposes cmd.
            Exit Function
        Finally
            '開放
            cmd.Dispose()
        End Try


    End Function

    'stocks update
    Public Function StocUpdateInOut(ByRef st_suioCON As OleDb.OleDbConnection _
                            , ByVal Ist_ID As Integer _
                            , ByVal Idr_ID As Integer _
                            , ByVal DEregulations As Decimal _
                            , ByVal DEnumber As Decimal _
                            , ByVal Ddate As Date _
                            ) As Boolean

        Dim cmdstoc As New OleDbCommand  '動作クエリー
        Dim restoc As Integer

        cmdstoc.Connection = st_suioCON
        StocUpdateInOut = False

        '登録
        cmdstoc.CommandText = "UPDATE stocks SET ST_dr_ID=" & Idr_ID _
            & ",ST_regulations=" & DEregulations _
            & ",ST_number=" & DEnumber _
            & ",ST_date='" & Ddate _
            & "' WHERE ST_ID=" & Ist_ID
        restoc = cmdstoc.ExecuteNonQuery()
        cmdstoc.Dispose()

        ' With no Try block, an error from the UPDATE propagates, so True is returned only after
        ' the statement has run.
        StocUpdateInOut = True

    End Function

    '在庫更新関数
    Public Function StockRenewAddDeductInOut(ByVal Idr_ID As Integer _
                            , ByVal Ddate As Date _
                            , ByVal SHflug As Short _
                            , ByVal DEregulations As Decimal _
                            , ByVal DEsuu As Decimal _
                            , ByRef DEstock As Decimal _
                            , ByRef yrCMD As OleDb.OleDbCommand _
                            ) As Decimal

        Dim yoleReader As OleDbDataReader  '読取用
        Dim DEresult As Decimal
        Dim Ltmp As Integer

        ' DEstock is an output: reset here so a drug with no stock row reports 0, otherwise it
        ' receives the ST_number read before the change.
        DEstock = 0

        '品名の存在チェック
        yrCMD.CommandText = "SELECT ST_number FROM stocks WHERE ST_dr_ID=" & Idr_ID
        yoleReader = yrCMD.ExecuteReader
        While yoleReader.Read = True
            Ltmp += 1
        End While

        If yoleReader.IsClosed = False Then
            yoleReader.Close()
        End If

        Dim resStock As Integer

        If Ltmp > 0 Then
            yrCMD.CommandText = "SELECT ST_number FROM stocks WHERE ST_dr_ID=" & Idr_ID
            yoleReader = yrCMD.ExecuteReader
            While yoleReader.Read = True
                ' With several rows for one drug, the last row read decides DEstock and DEresult,
                ' while the UPDATE below changes every row of that drug.
                DEstock = yoleReader("ST_number")
                ' Flags 1 and 2 add DEsuu and any other flag subtracts it. Example: ST_number 10
                ' and DEsuu 3 give 13 for flag 1 and 7 for flag 3, and the database value moves
                ' the same way. The update stamps ST_date with Now, not Ddate.
                If SHflug = 1 Or SHflug = 2 Then
                    'データがある場合
                    DEresult = CDec(yoleReader("ST_number")) + DEsuu
                    yrCMD.CommandText = "UPDATE stocks SET ST_date='" & Now _
                    & "',ST_regulations=" & DEregulations _
                    & ",ST_number=ST_number+" & DEsuu _
                    & " WHERE ST_dr_ID=" & Idr_ID
                Else
                    'データがある場合
                    DEresult = CDec(yoleReader("ST_number")) - DEsuu
                    yrCMD.CommandText = "UPDATE stocks SET ST_date='" & Now _
                    & "',ST_regulations=" & DEregulations _
                    & ",ST_number=ST_number-" & DEsuu _
                    & " WHERE ST_dr_ID=" & Idr_ID
                End If
            End While
            ' The reader is closed before ExecuteNonQuery because the same command cannot run
            ' another statement while its reader is open; only the last UPDATE text built in the
            ' loop is executed.
            If yoleReader.IsClosed = False Then
                yoleReader.Close()
            End If
            resStock = yrCMD.ExecuteNonQuery()
        Else
            ' A missing row is created only for flag 1, with ST_number equal to DEsuu, dated Ddate
            ' and both last and now numbers 0; for any other flag nothing is written and 0 is
            ' returned.
            If SHflug = 1 Then
                'initial
                yrCMD.CommandText = "INSERT INTO stocks (ST_dr_ID,ST_regulations,ST_number,ST_date,ST_lastNumber,ST_nowNumber)" _
                                 & "VALUES (" & Idr_ID _
                                 & "," & DEregulations _
                                 & "," & DEsuu _
                                 & ",'" & Ddate _
                                 & "',0,0)"
                resStock = yrCMD.ExecuteNonQuery()
                DEresult = DEsuu
            End If
        End If

        ' The returned stock is computed from the value read, not re-read from the database.
        Return DEresult

    End Function

    'その他削除
    Public Function OtherDeleteInOut(ByRef st_odioCON As OleDb.OleDbConnection) As Boolean

        Dim oleCmd As New OleDbCommand  '動作クエリー
        Dim reother As Integer

        OtherDeleteInOut = False

        Try

            ' bmsgbox decides whether to ask the user; answering No returns False and writes
            ' nothing.
            If bmsgbox = True Then
                If MsgBox("データを削除します。", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            oleCmd.Connection = st_odioCON

            ' The row deleted is chosen by the shared Lother_ID, not by a parameter.
            oleCmd.CommandText = "DELETE FROM others WHERE OT_ID=" & Lother_ID
            reother = oleCmd.ExecuteNonQuery()

            OtherDeleteInOut = True

            Exit Function

        Catch ex As Exception

            ' Any database error is swallowed and reported only as False.
            Exit Function
        Finally
            If Not oleCmd Is Nothing Then
                oleCmd.Dispose()
            End If
        End Try

    End Function

    '薬品削除
    Public Function DrugDeleteInOut(ByRef st_ddioCON As OleDb.OleDbConnection) As Boolean

        Dim oleCmd As New OleDbCommand  '動作クエリー
        Dim re As Integer

        DrugDeleteInOut = False
        Try

            If bmsgbox = True Then
                If MsgBox("データを削除します。", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            oleCmd.Connection = st_ddioCON

            ' Deletes the drug named by the shared Ldrug_ID, with the same confirmation and error
            ' rules as OtherDeleteInOut.
            oleCmd.CommandText = "DELETE FROM drugs WHERE DR_ID=" & Ldrug_ID
            re = oleCmd.ExecuteNonQuery()

            DrugDeleteInOut = True

            Exit Function

        Catch ex As Exception

            Exit Function
        Finally
            '開放
            If Not oleCmd Is Nothing Then
                oleCmd.Dispose()
            End If

        End Try

    End Function

    '包装削除
    Public Function PackDeleteInOut(ByRef st_pdioCON As OleDb.OleDbConnection) As Boolean

        Dim oleCmd As New OleDbCommand  '動作クエリー
        Dim re As Integer

        PackDeleteInOut = False

        Try

            If bmsgbox = True Then
                If MsgBox("データを削除します。", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            oleCmd.Connection = st_pdioCON

            ' The packing row is chosen by the shared Lpack_ID.
            oleCmd.CommandText = "DELETE FROM packings WHERE PA_ID=" & Lpack_ID
            re = oleCmd.ExecuteNonQuery()

            PackDeleteInOut = True

            Exit Function

        Catch ex As Exception

            Exit Function
        Finally
            '開放
            If Not oleCmd Is Nothing Then
                oleCmd.Dispose()
            End If

        End Try

    End Function

    '在庫削除
    Public Function StocDeleteInOut(ByRef st_sdioCON As OleDb.OleDbConnection) As Boolean


        Dim oleCmd As New OleDbCommand  '動作クエリー
        Dim restoc As Integer

        StocDeleteInOut = False
        Try

            If bmsgbox = True Then
                If MsgBox("データを削除します。", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            oleCmd.Connection = st_sdioCON

            ' The stock row is chosen by the shared Lst_ID.
            oleCmd.CommandText = "DELETE FROM stocks WHERE ST_ID=" & Lst_ID
            restoc = oleCmd.ExecuteNonQuery()

            StocDeleteInOut = True

            Exit Function

        Catch ex As Exception

            Exit Function
        Finally
            '開放
            If Not oleCmd Is Nothing Then
                oleCmd.Dispose()
            End If

        End Try

    End Function

    '注文消し
    Public Function OrderDeleteInOut(ByRef st_odioCON As OleDb.OleDbConnection _
                            , ByVal L_ID As Long _
                            ) As Boolean

        Dim oleCmd As New OleDbCommand  '動作クエリー
        Dim Iret As Integer
        OrderDeleteInOut = False

        Try

            If bmsgbox = True Then
                If MsgBox("注文データを削除します。", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            oleCmd.Connection = st_odioCON
            ' Unlike the other deletes, the order ID arrives as the parameter L_ID.
            oleCmd.CommandText = "DELETE FROM orders WHERE OR_ID=" & L_ID
            Iret = oleCmd.ExecuteNonQuery()

            If Not oleCmd Is Nothing Then
                oleCmd.Dispose()
            End If


            OrderDeleteInOut = True

            Exit Function

        Catch ex As Exception

            Exit Function
        Finally
            '開放
            If Not st_odioCON Is Nothing AndAlso st_odioCON.State = ConnectionState.Open Then
                st_odioCON.Close()
            End If

        End Try

    End Function

    '入庫削除
    Public Function EnterDeleteInOut(ByRef st_edioCON As OleDb.OleDbConnection _
                            , ByVal L_ID As Long _
                            ) As Boolean

        Dim oleCmd As New OleDbCommand  '動作クエリー
        Dim oleCmd1 As New OleDbCommand  '動作クエリー
        Dim Iret As Integer
        Dim yoleReader As OleDbDataReader  '読取用
        Dim Lother As Long = 0
        Dim Ltmp As Long
        Dim Stmp As String = ""

        EnterDeleteInOut = False

        Try

            If bmsgbox = True Then
                If MsgBox("入庫データを削除します。", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            oleCmd.Connection = st_edioCON
            oleCmd1.Connection = st_edioCON

            ' Joins the entry with its drug lines, the drugs and their stock rows, giving one row
            ' per line of entry L_ID; a line whose drug has no stock row is left out and its stock
            ' is not reversed.
            oleCmd.CommandText = "SELECT * FROM enters,enterDrs,drugs,stocks WHERE EN_ID=END_en_ID AND DR_ID=END_dr_ID AND ST_dr_ID=DR_ID AND EN_ID=" & L_ID
            yoleReader = oleCmd.ExecuteReader

            While yoleReader.Read = True

                ' If the stock row is dated after the entry, later stock changes may already rest
                ' on it, so the drug name is collected for a warning; the stock is still reduced.
                If CDate(yoleReader("EN_date")) < CDate(yoleReader("ST_date")) Then
                    Stmp = Stmp & Format(yoleReader("DR_name"), "") & " において、入庫日より後に在庫が更新されています。" & vbCrLf
                End If

                ' Subtracts the line's END_gross back out of the drug's stock. A second command is
                ' used because oleCmd holds the open reader; Format with an empty pattern gives
                ' the value's plain text.
                oleCmd1.CommandText = "UPDATE stocks SET ST_number=ST_number-" & Format(yoleReader("END_gross"), "") _
                    & " WHERE ST_dr_ID=" & Format(yoleReader("DR_ID"), "")
                Iret = oleCmd1.ExecuteNonQuery()

                ' END_amount of all lines is summed for the payment adjustment below.
                Lother = Lother + CLng(yoleReader("END_amount"))

            End While

            If yoleReader.IsClosed = False Then
                yoleReader.Close()
            End If

            ' Only the enters row is deleted here; the stock updates above are already written, as
            ' no transaction is used.
            oleCmd.CommandText = "DELETE FROM enters WHERE EN_ID=" & L_ID
            Iret = oleCmd.ExecuteNonQuery()

            ' With bhanbai set, the main form's payment method picks the balance to adjust: 1
            ' calls ManagDealBalanceInOut with "店" and codes 1 and 1, 2 calls ManagOtherLoanInOut
            ' for Sother_name with code 2; other values adjust nothing.
            If bhanbai = True Then
                Select Case Val(mainF.PayMethodCO.Text)
                    Case 1
                        Ltmp = ManagDealBalanceInOut("店", 1, 1, Lother)
                    Case 2
                        Ltmp = ManagOtherLoanInOut(Sother_name, 2, Lother)
                End Select
            End If

            ' The warning appears only after the delete succeeds and lists one sentence per
            ' affected line.
            If Len(Stmp) > 0 Then
                MsgBox(Stmp & "在庫に誤差が生じる可能性があります。")
            End If

            EnterDeleteInOut = True

            Exit Function

        Catch ex As Exception

            Exit Function
        Finally
            '開放
            If Not oleCmd Is Nothing Then
                oleCmd.Dispose()
            End If

            If Not oleCmd1 Is Nothing Then
                oleCmd1.Dispose()
            End If

        End Try

    End Function

    '出庫削除
    Public Function OutDeleteInOut(ByRef st_odioCON As OleDb.OleDbConnection _
                            , ByVal L_ID As Long _
                            ) As Boolean

        Dim oleCmd As New OleDbCommand  '動作クエリー
        Dim oleCmd1 As New OleDbCommand  '動作クエリー
        Dim Iret As Integer
        Dim yoleReader As OleDbDataReader  '読取用
        Dim Lother As Long = 0
        Dim Ltmp As Long
        Dim yoleTRAN As OleDb.OleDbTransaction = Nothing

        OutDeleteInOut = False

        Try

            If bmsgbox = True Then
                If MsgBox("出庫データを削除します。", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            oleCmd.Connection = st_odioCON
            oleCmd1.Connection = st_odioCON

            ' All work runs in one ReadCommitted transaction; OleDb requires every command on a
            ' connection with a pending transaction to carry it, so both commands are enlisted.
            yoleTRAN = st_odioCON.BeginTransaction(Data.IsolationLevel.ReadCommitted)

            oleCmd.Transaction = yoleTRAN
            oleCmd1.Transaction = yoleTRAN

            oleCmd.CommandText = "SELECT * FROM outs,outDrs,drugs,stocks WHERE OU_ID=OUD_ou_ID AND DR_ID=OUD_dr_ID AND ST_dr_ID=DR_ID AND OU_ID=" & L_ID
            yoleReader = oleCmd.ExecuteReader

            While yoleReader.Read = True
                ' Each out line goes to StockEnterAddDeduct12InOut with mode 2, the row's
                ' ST_regulations and OUD_number and the shared Lother_ID, through oleCmd1 inside
                ' the same transaction, since oleCmd is busy with the reader.
                Iret = StockEnterAddDeduct12InOut(st_odioCON _
                                , yoleTRAN _
                                , yoleReader("DR_ID") _
                                , Now _
                                , 2 _
                                , yoleReader("ST_regulations") _
                                , yoleReader("OUD_number") _
                                , 0 _
                                , 0 _
                                , 0 _
                                , Lother_ID _
                                , oleCmd1 _
                                )

                ' OUD_amount of all lines is summed for the payment adjustment.
                Lother = Lother + CLng(yoleReader("OUD_amount"))

            End While

            If yoleReader.IsClosed = False Then
                yoleReader.Close()
            End If

            oleCmd.CommandText = "DELETE FROM outs WHERE OU_ID=" & L_ID
            Iret = oleCmd.ExecuteNonQuery()

            ' The payment is adjusted only when bhanbai is set and the main division is 2 or 3;
            ' the direction codes are swapped against EnterDeleteInOut (2 and 1 here, 1 and 2
            ' there).
            If bhanbai = True And (CShort(Val(mainF.FormInstance.mainDiviCO.Text)) = 3 Or CShort(Val(mainF.FormInstance.mainDiviCO.Text)) = 2) Then
                Select Case Val(mainF.PayMethodCO.Text)
                    Case 1
                        Ltmp = ManagDealBalanceInOut("店", 2, 1, Lother)
                    Case 2
                        Ltmp = ManagOtherLoanInOut(Sother_name, 1, Lother)
                End Select
            End If

            ' Commit comes only after the stock, delete and payment steps finish, so an error
            ' before it undoes the stock changes and the deletion together.
            yoleTRAN.Commit()

            OutDeleteInOut = True

            Exit Function

        Catch ex As Exception

            ' After Commit or Rollback the transaction's Connection is Nothing, so this check
            ' skips a finished transaction; a No at the prompt exits before any transaction
            ' exists.
            If yoleTRAN IsNot Nothing AndAlso yoleTRAN.Connection IsNot Nothing Then
                yoleTRAN.Rollback()
            End If

            MessageBox.Show(ex.Message)

            Exit Function
        Finally

            '開放
            If Not oleCmd Is Nothing Then
                oleCmd.Dispose()
            End If

            If Not oleCmd1 Is Nothing Then
                oleCmd1.Dispose()
            End If

        End Try

    End Function

    '注文時
    Public Function OrderAddInOut(ByRef st_oaioCON As OleDb.OleDbConnection _
                        ) As Boolean

        Dim oleCmd As New OleDbCommand  '動作クエリー
        Dim oleTRAN As OleDb.OleDbTransaction = Nothing
        Dim i As Integer
        Dim Iret As Integer
        Dim yoleReader As OleDbDataReader  '読取用
        Dim Lmax As Long

        Try

            oleCmd.Connection = st_oaioCON

            ' The order header, any new drugs and packings and all order lines are written in one
            ' transaction; the result stays at its default False unless Commit is reached.
            oleTRAN = st_oaioCON.BeginTransaction(Data.IsolationLevel.ReadCommitted)
            oleCmd.Transaction = oleTRAN

            '追加
            oleCmd.CommandText = "INSERT INTO orders (OR_co_ID,OR_date,OR_division,OR_recerve) VALUES (" _
                & Lother_ID _
                & ",'" & Dimput _
                & "'," & CShort(Val(mainF.FormInstance.mainDiviCO.Text)) _
                & ",'')"

            Iret = oleCmd.ExecuteNonQuery()
            ' @@IDENTITY is taken as the order just inserted. The drug lines below are tied
            ' to it through ORD_or_ID.
            oleCmd.CommandText = "SELECT @@IDENTITY AS max_ID"
            yoleReader = oleCmd.ExecuteReader

            While yoleReader.Read = True
                Lmax = CInt(yoleReader("max_ID"))
            End While
            If yoleReader.IsClosed = False Then
                yoleReader.Close()
            End If

            ' Each column i of Sdispose is one order line, and the loop runs from 0 to idispArray
            ' inclusive. Row 0 marks a new drug with 2 and row 10 a new packing with 2; rows 1 and
            ' 11 hold the drug and packing IDs written into the line.
            For i = 0 To idispArray

                If Val(Sdispose(0, i)) = 2 Then
                    '初追加の薬品
                    If Not DrugAddInOut(st_oaioCON, Nothing, oleCmd _
                    , Sdispose(2, i) _
                    , Sdispose(3, i) _
                    , Sdispose(4, i) _
                    , Sdispose(5, i) _
                    , Sdispose(6, i) _
                    , Sdispose(7, i) _
                    , Sdispose(8, i) _
                    , Format(Dimput, "yyyy/MM/dd") _
                    , Sdispose(31, i) _
                    , mainF.FormInstance.adoptCB.Checked _
                    , 0 _
                    , False) Then
                        ' A failed drug add only shows a message. The loop goes on and takes the
                        ' drug already stored under the same name for this line.
                        MsgBox(Sdispose(2, i) & "の追加に失敗しました。")
                    End If

                    ' The drug's ID is found by name and written back into Sdispose(1, i); if
                    ' several drugs share the name the last one read wins, and the packing step
                    ' below relies on this ID.
                    oleCmd.CommandText = "SELECT DR_ID AS max_ID FROM drugs WHERE DR_name=?"
                    oleCmd.Parameters.AddWithValue("@name", Sdispose(2, i))
                    yoleReader = oleCmd.ExecuteReader
                    While yoleReader.Read = True
                        Sdispose(1, i) = yoleReader("max_ID")
                    End While
                    If yoleReader.IsClosed = False Then
                        yoleReader.Close()
                    End If
                    ' Clearing keeps each lookup's single placeholder matched, since oleCmd is
                    ' reused for every following statement.
                    oleCmd.Parameters.Clear()
                Else
                    '処理の必要なし
                End If


                ' A new packing is added for the drug ID settled in row 1, then found by the code
                ' Sdispose(12, i) in PA_jan; the last matching row gives Sdispose(11, i).
                If Val(Sdispose(10, i)) = 2 Then
                    '初追加の包装
                    If Not PackAddInOut(st_oaioCON, Nothing, oleCmd _
                        , Val(Sdispose(1, i)) _
                        , Sdispose(12, i) _
                        , Sdispose(13, i) _
                        , Sdispose(14, i) _
                        , Sdispose(15, i) _
                        , Sdispose(16, i) _
                        , Format(Dimput, "yyyy/MM/dd") _
                        , False _
                                        ) Then
                        ' As with the drug, a failed add only warns and the loop carries on.
                        MsgBox(Sdispose(2, i) & "のパッケージの追加に失敗しました。")
                    End If

                    oleCmd.CommandText = "SELECT PA_ID AS max_ID FROM packings WHERE PA_jan=?"
                    oleCmd.Parameters.AddWithValue("@jan", Sdispose(12, i))
                    yoleReader = oleCmd.ExecuteReader
                    While yoleReader.Read = True
                        Sdispose(11, i) = yoleReader("max_ID")
                    End While
                    If yoleReader.IsClosed = False Then
                        yoleReader.Close()
                    End If
                    oleCmd.Parameters.Clear()
                Else
                    '処理の必要なし
                End If


                ' Every line is inserted with ORD_flug 0 and an empty ORD_recerve, and Val turns
                ' empty or non-numeric cells into 0. Example: drug "15", state "1", packing "7"
                ' and number "3" under order 40 become VALUES (40,15,1,7,3,0,'').
                oleCmd.CommandText = "INSERT INTO orderDrs (ORD_or_ID,ORD_dr_ID,ORD_state,ORD_pa_ID,ORD_number,ORD_flug,ORD_recerve) VALUES (" _
                    & Lmax _
                    & "," & Val(Sdispose(1, i)) _
                    & "," & Val(Sdispose(17, i)) _
                    & "," & Val(Sdispose(11, i)) _
                    & "," & Val(Sdispose(21, i)) _
                    & ",0" _
                    & ",'')"
                Iret = oleCmd.ExecuteNonQuery()
            Next

            oleTRAN.Commit()
            OrderAddInOut = True

        Catch ex As Exception

            ' Any error rolls back the header and every line written so far and is shown to the
            ' user, leaving the result False.
            If oleTRAN IsNot Nothing AndAlso oleTRAN.Connection IsNot Nothing Then
                oleTRAN.Rollback()
            End If

            MessageBox.Show(ex.Message)

            Exit Function
        Finally
            '開放
            If Not oleCmd Is Nothing Then
                oleCmd.Dispose()
            End If

        End Try
    End Function


End Module
