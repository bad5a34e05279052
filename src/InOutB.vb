' Holds one record at a time from several database tables (reses, hots, others, drugs, packs and
' stock data) in public module fields, so other code can read and write them without passing
' objects around. The *_ClearInOut routines reset one group of fields to blanks or defaults, and
' the two Lelation routines clear related groups together. The *SetInOut routines copy rows from
' an open OleDbDataReader into the matching fields. The *DataInOut functions first run a COUNT
' query; when their match rule is met they rerun the same command as SELECT * and pass that reader
' to the matching SetInOut routine. Callers check the returned count before trusting the filled
' fields, and usually clear the group first, because a lookup that loads nothing leaves earlier
' values in place.
Option Strict Off
Option Explicit On

Partial Module InOutB

    '***レセコン情報****
    Public Srese_ID As String
    Public Srese_name As String
    Public Srese_kana As String
    Public Srese_tani As String
    Public Srese_yakka As String
    Public Srese_tyusya As String
    Public Srese_syouhinCode As String
    Public Srese_oldYakka As String
    Public Srese_henkouDate As String
    Public Srese_haisiDate As String
    Public Srese_kizyunCode As String
    Public Srese_data As String
    Public Srese_kouhyouNo As String
    Public Srese_keikaDate As String
    ''' <summary>
    ''' Receives R_Flug through ValCheck; with Option Strict off, the result is narrowed to Short
    ''' implicitly.
    ''' </summary>
    Public Irese_Flug As Short
    

    '***薬品マスター****
    Public Shot_ID As String
    Public Shot_hot2 As String
    Public Shot_company_no As String
    Public Shot_prepare_no As String
    Public Shot_distribute_no As String
    Public Shot_jan As String
    Public Shot_kizyun As String
    Public Shot_yj As String
    Public Shot_drug_code1 As String
    Public Shot_drug_code2 As String
    Public Shot_koku_name As String
    Public Shot_sale_name As String
    Public Shot_rese_name As String
    Public Shot_unit As String
    Public Shot_pack_shape As String
    Public Shot_pack_suu As String
    Public Shot_pack_unit As String
    Public Shot_pack_sumsuu As String
    Public Shot_pack_sumunit As String
    Public Shot_division As String
    Public Shot_produ_com As String
    Public Shot_sale_com As String
    Public Shot_update_div As String
    Public Shot_update_date As String
    Public Ihot_flug As Short

    ''' <summary>
    ''' Fields for the others table, filled by OtherSetInOut and reset by Other_ClearInOut; they
    ''' have no header comment like the other groups.
    ''' </summary>
    Public Lother_ID As Integer
    Public Sother_name As String
    Public Sother_furi As String
    Public Iother_divi As Short
    Public Sother_tel As String
    Public Sother_post As String
    Public Sother_add As String
    Public Sother_mail As String
    Public Sother_memo As String
    Public Sother_regi As String
    Public Iother_pay As Short

    '****薬マスター***
    Public Ldrug_ID As Integer
    Public Sdrug_name As String
    Public Sdrug_furi As String
    Public Sdrug_code As String
    Public Sdrug_unit As String
    Public SIdrug_yakka As Single
    Public Sdrug_keika As String
    Public Sdrug_data As String
    Public Sdrug_regi As String
    Public Sdrug_standard As String
    ''' <summary>
    ''' Bdrug_adopt is the one drug field that Drug_ClearInOut sets to True rather than to an empty
    ''' or zero value.
    ''' </summary>
    Public Bdrug_adopt As Boolean
    Public Idrug_flug As Integer

    '****包装マスター***
    Public Lpack_ID As Integer
    Public Lpack_drID As Integer
    Public Spack_jan As String
    Public Spack_com As String
    Public Spack_keitai As String
    Public SIpack_tani_suu As Single
    Public SIpack_sum_suu As Single
    Public Spack_regi As String

    '***棚卸データ***
    Public Lst_ID As Integer
    Public Lst_drID As Integer
    Public DEst_regula As Decimal
    Public DEst_num As Decimal
    ''' <summary>
    ''' After Stoc_ClearInOut this holds 1900/1/1, not Date's own minimum value.
    ''' </summary>
    Public Dst_date As Date
    Public DEst_last As Decimal
    Public DEst_now As Decimal

    ''' <summary>
    ''' Resets every reses field to an empty string and the flag to 0; no database access happens
    ''' here.
    ''' </summary>
    Public Sub Rese_ClearInOut()
        Srese_ID = ""
        Srese_name = ""
        Srese_kana = ""
        Srese_tani = ""
        Srese_yakka = ""
        Srese_tyusya = ""
        Srese_syouhinCode = ""
        Srese_oldYakka = ""
        Srese_henkouDate = ""
        Srese_haisiDate = ""
        Srese_kizyunCode = ""
        Srese_data = ""
        Srese_kouhyouNo = ""
        Srese_keikaDate = ""
        Irese_Flug = 0
    End Sub

    ''' <summary>
    ''' Resets every hots field to an empty string and Ihot_flug to 0.
    ''' </summary>
    Public Sub Hot_ClearInOut()
        Shot_ID = ""
        Shot_hot2 = ""
        Shot_company_no = ""
        Shot_prepare_no = ""
        Shot_distribute_no = ""
        Shot_jan = ""
        Shot_kizyun = ""
        Shot_yj = ""
        Shot_drug_code1 = ""
        Shot_drug_code2 = ""
        Shot_koku_name = ""
        Shot_sale_name = ""
        Shot_rese_name = ""
        Shot_unit = ""
        Shot_pack_shape = ""
        Shot_pack_suu = ""
        Shot_pack_unit = ""
        Shot_pack_sumsuu = ""
        Shot_pack_sumunit = ""
        Shot_division = ""
        Shot_produ_com = ""
        Shot_sale_com = ""
        Shot_update_div = ""
        Shot_update_date = ""
        Ihot_flug = 0

    End Sub

    ''' <summary>
    ''' Numeric fields go to 0 and text fields to empty strings.
    ''' </summary>
    Public Sub Other_ClearInOut()
        Lother_ID = 0
        Sother_name = ""
        Sother_furi = ""
        Iother_divi = 0
        Sother_tel = ""
        Sother_post = ""
        Sother_add = ""
        Sother_mail = ""
        Sother_memo = ""
        Sother_regi = ""
        Iother_pay = 0

    End Sub


    ''' <summary>
    ''' Numeric fields go to 0 and text fields to empty strings, except the adoption flag below.
    ''' </summary>
    Public Sub Drug_ClearInOut()
        Ldrug_ID = 0
        Sdrug_name = ""
        Sdrug_furi = ""
        Sdrug_code = ""
        Sdrug_unit = ""
        SIdrug_yakka = 0
        Sdrug_keika = ""
        Sdrug_data = ""
        Sdrug_regi = ""
        Sdrug_standard = ""
        Idrug_flug = 0
        ' Defaults to True, so a record built from a cleared buffer counts as adopted unless the
        ' caller sets it otherwise.
        Bdrug_adopt = True

    End Sub


    Public Sub Pack_ClearInOut()
        Lpack_ID = 0
        Lpack_drID = 0
        Spack_jan = ""
        Spack_com = ""
        Spack_keitai = ""
        SIpack_tani_suu = 0
        SIpack_sum_suu = 0
        Spack_regi = ""

    End Sub


    ''' <summary>
    ''' Resets the stock fields; the numbers go to 0 and the date to a fixed early value.
    ''' </summary>
    Public Sub Stoc_ClearInOut()
        Lst_ID = 0
        Lst_drID = 0
        DEst_regula = 0
        DEst_num = 0
        ' The string literal becomes a Date through implicit conversion, which Option Strict Off
        ' allows.
        Dst_date = "1900/1/1"
        DEst_last = 0
        DEst_now = 0

    End Sub

    ''' <summary>
    ''' Clears the reses, hots, drug and pack groups in one call, so no field from an earlier drug
    ''' lookup survives into the next one.
    ''' </summary>
    Public Sub DrugLelationClearInOut()
        Rese_ClearInOut()
        Hot_ClearInOut()
        Drug_ClearInOut()
        Pack_ClearInOut()

    End Sub

    ''' <summary>
    ''' Clears the others and stock groups in one call.
    ''' </summary>
    Public Sub OtherLelationClearInOut()
        Other_ClearInOut()
        Stoc_ClearInOut()

    End Sub

    ''' <summary>
    ''' Copies each row the reader returns into the reses fields, so after the loop they hold the
    ''' last row read; an empty reader changes nothing. The reader is not closed here, and the
    ''' caller must close it.
    ''' </summary>
    Public Sub ReseSetInOut(ByRef yrREA As OleDb.OleDbDataReader)
        While (yrREA.Read)
            ' R_ID is turned into text with Format, while the other columns go through StrCheck.
            Srese_ID = Format(yrREA.Item("R_ID"))
            Srese_name = StrCheck(yrREA.Item("R_name"))
            Srese_kana = StrCheck(yrREA.Item("R_kana"))
            Srese_tani = StrCheck(yrREA.Item("R_tani"))
            Srese_yakka = StrCheck(yrREA.Item("R_yakka"))
            Srese_tyusya = StrCheck(yrREA.Item("R_tyusya"))
            Srese_syouhinCode = StrCheck(yrREA.Item("R_syouhinCode"))
            Srese_oldYakka = StrCheck(yrREA.Item("R_oldYakka"))
            Srese_henkouDate = StrCheck(yrREA.Item("R_henkouDate"))
            Srese_haisiDate = StrCheck(yrREA.Item("R_haisiDate"))
            Srese_kizyunCode = StrCheck(yrREA.Item("R_kizyunCode"))
            Srese_data = StrCheck(yrREA.Item("R_data"))
            Srese_kouhyouNo = StrCheck(yrREA.Item("R_kouhyouNo"))
            Srese_keikaDate = StrCheck(yrREA.Item("R_keikaDate"))
            Irese_Flug = ValCheck(yrREA.Item("R_Flug"))

        End While
    End Sub

    ''' <summary>
    ''' Same pattern as ReseSetInOut for the hots table: the last row wins, an empty reader leaves
    ''' the fields as they were, and the reader stays open.
    ''' </summary>
    Public Sub HotSetInOut(ByRef yrREA As OleDb.OleDbDataReader)

        While (yrREA.Read)
            ' The ID field is filled from the H_hot column.
            Shot_ID = Format(yrREA.Item("H_hot"))
            Shot_hot2 = StrCheck(yrREA.Item("H_hot2"))
            Shot_company_no = StrCheck(yrREA.Item("H_company_no"))
            Shot_prepare_no = StrCheck(yrREA.Item("H_prepare_no"))
            Shot_distribute_no = StrCheck(yrREA.Item("H_distribute_no"))
            Shot_jan = StrCheck(yrREA.Item("H_jan"))
            Shot_kizyun = StrCheck(yrREA.Item("H_kizyun"))
            Shot_yj = StrCheck(yrREA.Item("H_yj"))
            Shot_drug_code1 = StrCheck(yrREA.Item("H_drug_code1"))
            Shot_drug_code2 = StrCheck(yrREA.Item("H_drug_code2"))
            Shot_koku_name = StrCheck(yrREA.Item("H_koku_name"))
            Shot_sale_name = StrCheck(yrREA.Item("H_sale_name"))
            Shot_rese_name = StrCheck(yrREA.Item("H_rese_name"))
            Shot_unit = StrCheck(yrREA.Item("H_unit"))
            Shot_pack_shape = StrCheck(yrREA.Item("H_pack_shape"))
            Shot_pack_suu = StrCheck(yrREA.Item("H_pack_suu"))
            Shot_pack_unit = StrCheck(yrREA.Item("H_pack_unit"))
            Shot_pack_sumsuu = StrCheck(yrREA.Item("H_pack_sumsuu"))
            Shot_pack_sumunit = StrCheck(yrREA.Item("H_pack_sumunit"))
            Shot_division = StrCheck(yrREA.Item("H_division"))
            Shot_produ_com = StrCheck(yrREA.Item("H_produ_com"))
            Shot_sale_com = StrCheck(yrREA.Item("H_sale_com"))
            Shot_update_div = StrCheck(yrREA.Item("H_update_div"))
            Shot_update_date = StrCheck(yrREA.Item("H_update_date"))
            Ihot_flug = ValCheck(yrREA.Item("H_flug"))

        End While
    End Sub

    ''' <summary>
    ''' Loads others rows into the fields; the last row wins and the reader is left open.
    ''' </summary>
    Public Sub OtherSetInOut(ByRef yrREA As OleDb.OleDbDataReader)

        While (yrREA.Read)
            ' OT_ID is assigned without a helper, so the column value is converted by late
            ' binding.
            Lother_ID = yrREA.Item("OT_ID")
            Sother_name = Format(yrREA.Item("OT_name"))
            Sother_furi = StrCheck(yrREA.Item("OT_furigana"))
            Iother_divi = ValCheck(yrREA.Item("OT_division"))
            Sother_tel = StrCheck(yrREA.Item("OT_tel"))
            Sother_post = StrCheck(yrREA.Item("OT_postal"))
            Sother_add = StrCheck(yrREA.Item("OT_address"))
            Sother_mail = StrCheck(yrREA.Item("OT_mail"))
            Sother_memo = StrCheck(yrREA.Item("OT_memo"))
            Sother_regi = StrCheck(yrREA.Item("OT_registration"))
            Iother_pay = ValCheck(yrREA.Item("OT_pay"))
        End While

    End Sub

    ''' <summary>
    ''' Loads drug rows into the fields; the last row wins and the reader is left open.
    ''' </summary>
    Public Sub DrugSetInOut(ByRef yrREA As OleDb.OleDbDataReader)

        While (yrREA.Read)
            Ldrug_ID = yrREA.Item("DR_ID")
            Sdrug_name = StrCheck(yrREA.Item("DR_name"))
            Sdrug_furi = StrCheck(yrREA.Item("DR_furigana"))
            Sdrug_code = StrCheck(yrREA.Item("DR_resecode"))
            Sdrug_unit = StrCheck(yrREA.Item("DR_unit"))
            SIdrug_yakka = ValCheck(yrREA.Item("DR_yakka"))
            Sdrug_keika = StrCheck(yrREA.Item("DR_keikaDate"))
            Sdrug_data = StrCheck(yrREA.Item("DR_data"))
            Sdrug_regi = StrCheck(yrREA.Item("DR_registration"))
            Sdrug_standard = StrCheck(yrREA.Item("DR_standard"))
            ' DR_adopt is assigned directly, so the column value is converted to Boolean by late
            ' binding.
            Bdrug_adopt = yrREA.Item("DR_adopt")
            Idrug_flug = ValCheck(yrREA.Item("DR_flug"))
        End While

    End Sub

    ''' <summary>
    ''' Loads pack rows into the fields; PA_dr_ID links the pack to a drug ID.
    ''' </summary>
    Public Sub PackSetInOut(ByRef yrREA As OleDb.OleDbDataReader)

        While (yrREA.Read)
            Lpack_ID = yrREA.Item("PA_ID")
            Lpack_drID = ValCheck(yrREA.Item("PA_dr_ID"))
            Spack_jan = StrCheck(yrREA.Item("PA_jan"))
            Spack_com = StrCheck(yrREA.Item("PA_company"))
            Spack_keitai = StrCheck(yrREA.Item("PA_keitai"))
            SIpack_tani_suu = ValCheck(yrREA.Item("PA_tani_number"))
            SIpack_sum_suu = ValCheck(yrREA.Item("PA_sum_number"))
            Spack_regi = StrCheck(yrREA.Item("PA_registration"))
        End While

    End Sub

    ''' <summary>
    ''' Unlike the other SetInOut routines, returns how many rows it read, and the stock fields hold
    ''' the last of them. Example: a reader with three rows leaves the third row's values and
    ''' returns 3; an empty reader returns 0 and leaves the fields unchanged.
    ''' </summary>
    Public Function StocSetInOut(ByRef yrREA As OleDb.OleDbDataReader) As Integer
        Dim lcut As Integer
        While (yrREA.Read())
            Lst_ID = yrREA.Item("ST_ID")
            Lst_drID = ValCheck(yrREA.Item("ST_dr_ID"))
            DEst_regula = ValCheck(yrREA.Item("ST_regulations"))
            DEst_num = CSng(ValCheck(yrREA.Item("ST_number")))
            Dst_date = DateCheck(yrREA.Item("ST_date"))
            DEst_last = ValCheck(yrREA.Item("ST_lastNumber"))
            DEst_now = ValCheck(yrREA.Item("ST_nowNumber"))
            lcut = lcut + 1
        End While
        Return lcut

    End Function

    ''' <summary>
    ''' Searches reses by R_name when Bname is True, otherwise by R_ID, and returns how many rows
    ''' match. The fields are loaded only on a unique match, so two rows with the same name return 2
    ''' and load nothing.
    ''' </summary>
    Public Function ReseDataInOut(ByRef re_rdioCON As OleDb.OleDbConnection, ByVal Sdata As String, ByVal Bname As Boolean, ByVal Bmsg As Boolean) As Integer
        Dim cm As New OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim lcut As Integer

        cm.Connection = re_rdioCON
        If Bname = True Then
            cm.CommandText = "SELECT COUNT(*) as Cut FROM reses WHERE R_name = ?"
        Else
            cm.CommandText = "SELECT COUNT(*) as Cut FROM reses WHERE R_ID = ?"
        End If
        ' This one positional parameter stays on the command and binds again when CommandText is
        ' switched to the SELECT * query below.
        cm.Parameters.AddWithValue("?", Sdata)
        Try
            dr = cm.ExecuteReader
            If dr.HasRows Then
                While dr.Read
                    lcut = dr.Item("Cut")
                End While

                ' The count reader is closed before the same command runs again on this
                ' connection.
                If Not dr.IsClosed Then
                    dr.Close()
                End If

                ' Only an exact single match is loaded; for 0 or several matches the reses fields
                ' keep their previous values.
                If lcut = 1 Then
                    If Bname = True Then
                        cm.CommandText = "SELECT * FROM reses WHERE R_name = ?"
                    Else
                        cm.CommandText = "SELECT * FROM reses WHERE R_ID = ?"
                    End If
                    dr = cm.ExecuteReader
                    ReseSetInOut(dr)
                End If
            End If
            ' The not-found message needs zero matches, a non-empty search value and Bmsg set; an
            ' empty Sdata never triggers it.
            If lcut = 0 And Len(Sdata) > 0 And Bmsg Then
                MsgBox(Sdata & " が、データベースに見あたりません。")
            End If
        Catch ex As Exception
            ' A database error is shown to the user and swallowed; the function still returns
            ' whatever count was read before the failure, 0 if the count query itself failed.
            MessageBox.Show(ex.Message)
        Finally
            ' Closes whichever reader is still open, including the one handed to ReseSetInOut,
            ' which leaves it open.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
            If cm IsNot Nothing Then
                cm.Dispose()
            End If
        End Try

        Return lcut
    End Function

    ''' <summary>
    ''' Searches hots on a column picked by Iname: 1 for H_jan, 2 for H_rese_name, 3 for H_hot, 4
    ''' for H_yj. Returns the match count from the COUNT query.
    ''' </summary>
    Public Function HotDataInOut(ByRef me_hdioCON As OleDb.OleDbConnection, ByVal Sdata As String, ByVal Iname As Short, ByVal Bmsg As Boolean) As Integer

        Dim cm As New OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim lcut As Integer

        cm.Connection = me_hdioCON
        Select Case Iname
            Case 1
                ' A 13-character value must equal H_jan exactly, while a 12-character value is
                ' compared with the first 12 characters of H_jan. For any other length, or an
                ' Iname outside 1 to 4, no SQL is set, so ExecuteReader fails into the Catch and 0
                ' is returned.
                If Len(Sdata) = 13 Then
                    cm.CommandText = "SELECT COUNT(*) as Cut FROM hots WHERE H_jan = ?"
                ElseIf Len(Sdata) = 12 Then
                    cm.CommandText = "SELECT COUNT(*) as Cut FROM hots WHERE LEFT(H_jan,12) = ?"
                End If
            Case 2
                cm.CommandText = "SELECT COUNT(*) as Cut FROM hots WHERE H_rese_name = ?"
            Case 3
                cm.CommandText = "SELECT COUNT(*) as Cut FROM hots WHERE H_hot = ?"
            Case 4
                cm.CommandText = "SELECT COUNT(*) as Cut FROM hots WHERE H_yj = ?"
        End Select
        cm.Parameters.AddWithValue("?", Sdata)

        Try
            dr = cm.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    lcut = dr.Item("Cut")
                End While
                ' Closed without a check because the same command is executed again below.
                dr.Close()
                ' For Iname 1 to 3 the record loads only on a unique match. Iname 4 loads whatever
                ' the count: three rows sharing one H_yj return 3 and leave the last row read in
                ' the fields, and zero matches run the query but change nothing.
                If lcut = 1 And Iname < 4 Then
                    Select Case Iname
                        Case 1
                            If Len(Sdata) = 13 Then
                                cm.CommandText = "SELECT * FROM hots WHERE H_jan = ?"
                            ElseIf Len(Sdata) = 12 Then
                                cm.CommandText = "SELECT * FROM hots WHERE LEFT(H_jan,12) = ?"
                            End If
                        Case 2
                            cm.CommandText = "SELECT * FROM hots WHERE H_rese_name = ?"
                        Case 3
                            cm.CommandText = "SELECT * FROM hots WHERE H_hot = ?"
                    End Select
                    dr = cm.ExecuteReader
                    HotSetInOut(dr)
                ElseIf Iname = 4 Then
                    cm.CommandText = "SELECT * FROM hots WHERE H_yj = ?"
                    dr = cm.ExecuteReader
                    HotSetInOut(dr)
                End If
            End If
            ' Same not-found rule as ReseDataInOut: zero matches, non-empty Sdata and Bmsg set.
            If lcut = 0 And Len(Sdata) > 0 And Bmsg Then
                MsgBox(Sdata & " が、データベースに見あたりません。")
            End If
        Catch ex As Exception
            'エラーが発生した時の処理
            MessageBox.Show(ex.Message)
        Finally
            ' Closes the reader that HotSetInOut left open, or the count reader if an error came
            ' first.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
            If cm IsNot Nothing Then
                cm.Dispose()
            End If

        End Try
        Return lcut

    End Function

    ''' <summary>
    ''' Searches others by OT_name through a parameter when Bname is True, otherwise by OT_ID, and
    ''' loads the row only on a unique match. Unlike the other lookups, it has no flag to turn off
    ''' the not-found message.
    ''' </summary>
    Public Function OtherData1InOut(ByRef st_od1ioCON As OleDb.OleDbConnection, ByVal Sdata As String, ByVal Bname As Boolean) As Integer
        Dim cm As New OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader = Nothing
        Dim lcut As Integer

        Try
            cm.Connection = st_od1ioCON
            If Bname Then
                cm.CommandText = "SELECT COUNT(*) as Cut FROM others WHERE OT_name = ?"
                cm.Parameters.AddWithValue("?", Sdata)
            Else
                ' The ID goes into the SQL as a number produced by Val, which reads leading
                ' digits: "42" gives OT_ID =42, "7x" gives 7, and an empty string gives 0.
                cm.CommandText = "SELECT COUNT(*) as Cut FROM others WHERE OT_ID =" & Val(Sdata)
            End If
            dr = cm.ExecuteReader
            If dr.HasRows Then
                While dr.Read
                    lcut = dr.Item("Cut")
                End While
                If Not dr.IsClosed Then
                    dr.Close()
                End If

                ' The ID branch rebuilds the SQL from the same Val result, so the count and the
                ' load search for the same ID.
                If lcut = 1 Then
                    If Bname Then
                        cm.CommandText = "SELECT * FROM others WHERE OT_name = ?"
                    Else
                        cm.CommandText = "SELECT * FROM others WHERE OT_ID =" & Val(Sdata)
                    End If
                    dr = cm.ExecuteReader
                    OtherSetInOut(dr)
                    ' OtherSetInOut leaves its reader open, so it is closed here as soon as the
                    ' fields are filled.
                    If Not dr.IsClosed Then
                        dr.Close()
                    End If
                End If
            Else
                If Len(Sdata) > 0 Then
                    MsgBox(Sdata & " が、データベースに見あたりません。")
                End If
            End If
        Catch ioex As Exception
            ' Errors are shown and swallowed, and the count read so far is still returned.
            MessageBox.Show(ioex.Message)
        Finally
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
            If cm IsNot Nothing Then
                cm.Dispose()
            End If
        End Try

        Return lcut

    End Function


End Module
