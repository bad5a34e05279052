' Applies stock changes to the remaining quantity of each lot row and reads outgoing and history
' records through OLE DB. StockEnterAddDeduct12InOut first calls StockRenewAddDeductInOut. Then,
' depending on its mode flag, it walks one drug's enterDrs rows in period order and lowers or
' refills END_gross through the caller's command. OutData1InOut and HistoryDataInOut build WHERE
' text from optional filters and fill a DataSet through an adapter. The table then either goes
' back through TAB or, in one OutData1InOut mode, to RecordRead3Disp. When Iprog_max is positive,
' both readers move the shared progress bar forward by fixed steps.
Option Strict Off
Option Explicit On

Imports ADOX

Partial Module InOutB
    ''' <summary>
    ''' Returns whatever StockRenewAddDeductInOut returns; the lot updates that follow do not change
    ''' it. SHflug 1 acts only when stock1 ends up negative, SHflug 2 refills lots, and SHflug 3
    ''' deducts from lots; other SHflug values update no lot rows. A zero Idata, Idata1 or Idata2
    ''' means that filter is not applied.
    ''' </summary>
    Public Function StockEnterAddDeduct12InOut(ByRef st_seadio1_CON As OleDb.OleDbConnection, ByRef st_seadio1_TRN As OleDb.OleDbTransaction, ByVal Idr_ID As Integer, ByVal Ddate As Date, ByVal SHflug As Short, ByVal DEregulations As Decimal, ByVal DEsuu As Decimal, ByVal Idata As Integer, ByVal Idata1 As Integer, ByVal Idata2 As Integer, ByVal Ikubun As Integer, ByRef yrCMD As OleDb.OleDbCommand) As Decimal
        ' With As New, both commands are created here, not only the second one.
        Dim st_seadio1_CMD, st_seadio1_CMD1 As New OleDb.OleDbCommand()
        Dim st_seadio1_DR, st_seadio1_DR1 As OleDb.OleDbDataReader
        Dim stock1 As New Decimal
        Dim sum1 As New Decimal
        Dim sum2 As New Decimal
        Dim bikou As String
        ' Slot 2 holds the END_ID filter, slot 1 the END_state filter and slot 0 the EN_co_ID
        ' filter. They are merged into sWHERE1 below.
        Dim sWHERE(2) As String
        Dim sWHERE1 As String = ""
        '2012/01/06
        Dim STRETsuu As New Decimal
        ' STRETsuu is the quantity still to be spread over lot rows. It starts at DEsuu, and modes
        ' 1 and 2 replace or adjust it from stock1.
        STRETsuu = DEsuu
        ' The call runs before any lot row is touched. stock1 is passed in here and read by the
        ' mode branches afterwards.
        StockEnterAddDeduct12InOut = StockRenewAddDeductInOut(Idr_ID, Ddate, SHflug, DEregulations, DEsuu, stock1, yrCMD)
        If Idata = 0 Then
            sWHERE(2) = ""
        Else
            sWHERE(2) = " END_ID=" & Idata
        End If
        If Idata1 = 0 Then
            sWHERE(1) = ""
        Else
            sWHERE(1) = " END_state=" & Idata1
        End If
        If Idata2 = 0 Then
            sWHERE(0) = ""
        Else
            sWHERE(0) = " EN_co_ID=" & Idata2
        End If
        '============================================================
        If Len(sWHERE1) > 0 And Len(sWHERE(2)) > 0 Then
            sWHERE1 = sWHERE1 & " AND" & sWHERE(2)
        Else
            sWHERE1 = sWHERE1 & sWHERE(2)
        End If

        If Len(sWHERE1) > 0 And Len(sWHERE(1)) > 0 Then
            sWHERE1 = sWHERE1 & " AND" & sWHERE(1)
        Else
            sWHERE1 = sWHERE1 & sWHERE(1)
        End If

        If Len(sWHERE1) > 0 And Len(sWHERE(0)) > 0 Then
            sWHERE1 = sWHERE1 & " AND" & sWHERE(0)
        Else
            sWHERE1 = sWHERE1 & sWHERE(0)
        End If
        '============================================================
        With st_seadio1_CMD
            .Connection = st_seadio1_CON
        End With
        With st_seadio1_CMD1
            .Connection = st_seadio1_CON
        End With
        ' Both read commands use the caller's connection and transaction, so their reads run in
        ' the same transaction as the updates sent through yrCMD.
        With st_seadio1_CMD
            .Transaction = st_seadio1_TRN
        End With
        With st_seadio1_CMD1
            .Transaction = st_seadio1_TRN
        End With
        ' Mode 1 uses the shortfall, not DEsuu. For example, stock1 = -7 removes 7 from the lots.
        ' When stock1 is zero or positive, this mode leaves the lots alone.
        If SHflug = 1 And 0 > stock1 Then
            '仕入取消
            STRETsuu = -(stock1)
            If Len(sWHERE1) > 0 Then
                ' With a filter, enters is joined through EN_ID=END_en_ID so the filter can refer
                ' to enters columns. Rows are read oldest period first, with END_ID breaking ties,
                ' and only rows that still hold a quantity are read.
                st_seadio1_CMD.CommandText = "SELECT END_ID,END_gross FROM enters,enterDrs WHERE EN_ID=END_en_ID AND END_dr_ID=" & Idr_ID & " AND END_gross>0" & " AND" & sWHERE1 & " ORDER BY END_period ASC,END_ID ASC"
            Else
                st_seadio1_CMD.CommandText = "SELECT END_ID,END_gross FROM enterDrs WHERE END_dr_ID=" & Idr_ID & " AND END_gross>0" & " ORDER BY END_period ASC,END_ID ASC"
            End If
            st_seadio1_DR = st_seadio1_CMD.ExecuteReader
            If st_seadio1_DR.HasRows = True Then
                While st_seadio1_DR.Read

                    sum1 = ValCheck(st_seadio1_DR("END_gross"))

                    ' A row holding no more than the remainder is emptied; otherwise it is reduced
                    ' by the remainder and the walk stops. Example: remaining 7, rows with gross 5
                    ' then 4. The first row is set to 0, leaving 2; the second is set to 2,
                    ' leaving 0, and the loop exits. If the rows run out first, the rest is left
                    ' unapplied.
                    If STRETsuu >= sum1 Then
                        yrCMD.CommandText = "UPDATE enterDrs SET END_gross=0 WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                        Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                        STRETsuu = STRETsuu - (sum1)
                    Else
                        yrCMD.CommandText = "UPDATE enterDrs SET END_gross=" & (sum1 - STRETsuu) & " WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                        Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                        STRETsuu = 0
                    End If
                    If 0 >= STRETsuu Then
                        Exit While
                    End If
                End While
            End If
            st_seadio1_DR.Close()
        ElseIf SHflug = 2 Then
            If 0 > stock1 Then
                STRETsuu = STRETsuu + stock1
            End If
            If Len(sWHERE1) > 0 Then
                ''========================================================================
                ' 2011/12/01 追加
                If Len(sWHERE(0)) > 0 Or Len(sWHERE(2)) > 0 Then
                    st_seadio1_CMD.CommandText = "SELECT * FROM enters,enterDrs WHERE EN_ID=END_en_ID AND END_dr_ID=" & Idr_ID & " AND" & sWHERE1 & " ORDER BY END_period DESC,END_ID DESC"
                Else
                    st_seadio1_CMD.CommandText = "SELECT * FROM enterDrs WHERE END_dr_ID=" & Idr_ID & " AND" & sWHERE1 & " ORDER BY END_period DESC,END_ID DESC"
                End If
                '==================================
                st_seadio1_DR = st_seadio1_CMD.ExecuteReader
                If st_seadio1_DR.HasRows = True Then
                    While st_seadio1_DR.Read

                        '----------------------------------------------------------------
                        If CShort(st_seadio1_DR("END_state")) = 1 Then
                            st_seadio1_CMD1.CommandText = "SELECT * FROM packings WHERE PA_ID=" & Format(st_seadio1_DR("END_pa_ID"), "")
                            st_seadio1_DR1 = st_seadio1_CMD1.ExecuteReader
                            While st_seadio1_DR1.Read
                                sum2 = CDec(st_seadio1_DR("END_number")) * CDec(st_seadio1_DR1("PA_sum_number"))
                            End While
                            st_seadio1_DR1.Close()
                        Else
                            sum2 = st_seadio1_DR("END_number")
                        End If


                        '-----------------------------------------------------------------
                        sum1 = ValCheck(st_seadio1_DR("END_gross"))

                        ' Each row is filled up to its capacity, and the gap filled is subtracted
                        ' from the remainder. Example: remaining 10. A row with capacity 12 and
                        ' gross 5 has a gap of 7, so it is set to 12, leaving 3. A row with
                        ' capacity 6 and gross 4 is set to 6, leaving 1. A row with capacity 8 and
                        ' gross 0 takes the else branch, is set to 1, and the loop ends.
                        If STRETsuu >= (sum2 - sum1) Then
                            yrCMD.CommandText = "UPDATE enterDrs SET END_gross=" & (sum2) & " WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                            Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                            STRETsuu = STRETsuu - ((sum2) - (sum1))
                        Else
                            yrCMD.CommandText = "UPDATE enterDrs SET END_gross=" & (sum1 + STRETsuu) & " WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                            Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                            STRETsuu = 0
                        End If
                        If 0 >= STRETsuu Then
                            Exit While
                        End If
                    End While
                End If
                st_seadio1_DR.Close()
            End If
            ' A leftover amount, or the whole amount when no filter was given, is spread over all
            ' of the drug's lot rows, newest first. Rows already filled to capacity by the first
            ' pass have a zero gap and are rewritten with the same value.
            If 0 < STRETsuu Then
                st_seadio1_CMD.CommandText = "SELECT * FROM enterDrs WHERE END_dr_ID=" & Idr_ID & " ORDER BY END_period DESC,END_ID DESC"
                st_seadio1_DR = st_seadio1_CMD.ExecuteReader
                If st_seadio1_DR.HasRows = True Then
                    While st_seadio1_DR.Read
                        '------------------------------------------------------------------------
                        If CShort(st_seadio1_DR("END_state")) = 1 Then
                            st_seadio1_CMD1.CommandText = "SELECT * FROM packings WHERE PA_ID=" & Format(st_seadio1_DR("END_pa_ID"), "")
                            st_seadio1_DR1 = st_seadio1_CMD1.ExecuteReader
                            While st_seadio1_DR1.Read
                                sum2 = CDec(st_seadio1_DR("END_number")) * CDec(st_seadio1_DR1("PA_sum_number"))
                            End While
                            st_seadio1_DR1.Close()
                        Else
                            sum2 = st_seadio1_DR("END_number")
                        End If
                        '------------------------------------------------------------------------
                        sum1 = ValCheck(st_seadio1_DR("END_gross"))
                        If STRETsuu >= (sum2 - ValCheck(st_seadio1_DR("END_gross"))) Then
                            yrCMD.CommandText = "UPDATE enterDrs SET END_gross=" & (sum2) & " WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                            Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                            STRETsuu = STRETsuu - ((sum2) - (sum1))
                        Else
                            yrCMD.CommandText = "UPDATE enterDrs SET END_gross=" & (sum1 + STRETsuu) & " WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                            Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                            STRETsuu = 0
                        End If
                        If 0 >= STRETsuu Then
                            Exit While
                        End If
                    End While
                End If
                st_seadio1_DR.Close()
            End If
        ElseIf SHflug = 3 Then
            ' bikou is a one-character note chosen by Ikubun 3 or 4, or empty for other values. It
            ' is written into END_recerve of every row this mode changes. Mode 3 deducts DEsuu as
            ' given, with no stock1 adjustment.
            If Ikubun = 3 Then
                bikou = "返"
            ElseIf Ikubun = 4 Then
                bikou = "廃"
            Else
                bikou = ""
            End If
            If Len(sWHERE1) > 0 Then
                ' Without an EN_co_ID condition, enterDrs is queried alone; with one, enters is
                ' joined. Both forms read lots that still hold a quantity, oldest period first.
                If Len(sWHERE1) > 0 And Len(sWHERE(0)) = 0 Then
                    st_seadio1_CMD.CommandText = "SELECT END_ID,END_gross FROM enterDrs WHERE END_dr_ID=" & Idr_ID & " AND END_gross>0" & " AND" & sWHERE1 & " ORDER BY END_period ASC,END_ID ASC"
                Else
                    ' 2011/12/01　変更
                    If Len(sWHERE1) > 0 Then
                        st_seadio1_CMD.CommandText = "SELECT END_ID,END_gross FROM enters,enterDrs WHERE EN_ID=END_en_ID AND END_dr_ID=" & Idr_ID & " AND END_gross>0" & " AND" & sWHERE1 & " ORDER BY END_period ASC,END_ID ASC"
                    Else
                        st_seadio1_CMD.CommandText = "SELECT END_ID,END_gross FROM enterDrs WHERE END_dr_ID=" & Idr_ID & " AND END_gross>0" & " AND" & sWHERE1 & " ORDER BY END_period ASC,END_ID ASC"
                    End If
                End If
                st_seadio1_DR = st_seadio1_CMD.ExecuteReader
                If st_seadio1_DR.HasRows = True Then
                    While st_seadio1_DR.Read

                        sum1 = ValCheck(st_seadio1_DR("END_gross"))

                        ' This works like the mode 1 walk but also stamps bikou. Example:
                        ' remaining 3 against a row with gross 5 sets END_gross to 2 and stops.
                        If STRETsuu >= sum1 Then
                            yrCMD.CommandText = "UPDATE enterDrs SET END_gross=0,END_recerve='" & bikou & "' WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                            Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                            STRETsuu = STRETsuu - sum1
                        Else
                            yrCMD.CommandText = "UPDATE enterDrs SET END_gross=" & (sum1 - STRETsuu) & ",END_recerve='" & bikou & "' WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                            Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                            STRETsuu = 0
                        End If
                        If 0 >= STRETsuu Then
                            Exit While
                        End If
                    End While
                End If
                st_seadio1_DR.Close()
            End If
            ' A remainder the filtered rows could not absorb, or the whole amount when no filter
            ' was given, is taken from any of the drug's non-empty lots, oldest first.
            If 0 < STRETsuu Then
                st_seadio1_CMD.CommandText = "SELECT END_ID,END_gross FROM enterDrs WHERE END_dr_ID=" & Idr_ID & " AND END_gross>0" & " ORDER BY END_period ASC,END_ID ASC"
                st_seadio1_DR = st_seadio1_CMD.ExecuteReader
                If st_seadio1_DR.HasRows = True Then
                    While st_seadio1_DR.Read
                        sum1 = ValCheck(st_seadio1_DR("END_gross"))
                        If STRETsuu >= sum1 Then
                            yrCMD.CommandText = "UPDATE enterDrs SET END_gross=0,END_recerve='" & bikou & "' WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                            Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                            STRETsuu = STRETsuu - sum1
                        Else
                            yrCMD.CommandText = "UPDATE enterDrs SET END_gross=" & (sum1 - STRETsuu) & ",END_recerve='" & bikou & "' WHERE END_ID=" & Format(st_seadio1_DR("END_ID"), "")
                            Dim yrYBD As Integer = yrCMD.ExecuteNonQuery
                            STRETsuu = 0
                        End If
                        If 0 >= STRETsuu Then
                            Exit While
                        End If
                    End While
                End If
                st_seadio1_DR.Close()
            End If
        End If

        ' Only the two read commands created here are disposed. yrCMD comes from the caller and
        ' stays open.
        If st_seadio1_CMD IsNot Nothing Then
            st_seadio1_CMD.Dispose()
        End If
        If st_seadio1_CMD1 IsNot Nothing Then
            st_seadio1_CMD1.Dispose()
        End If
    End Function
    '2011/11/01　変更
    Public Function OutData1InOut(ByRef st_odio1_CON As OleDb.OleDbConnection, ByVal Sdata As String, ByVal Iflug As Short, ByVal [Sdata1] As String, ByVal Iflug1 As Short, ByVal [Sdata2] As String, ByVal Iflug5 As Short, ByVal Ddate1 As Date, ByVal Ddate2 As Date, ByVal Iflug2 As Short, ByVal Iflug3 As Short, _
                ByVal Iflug4 As Short, ByVal Bsql As Boolean, ByVal Ssql1 As String, ByVal Ssql2 As String, _
                ByRef TAB As DataTable, _
                ByRef Iprog_max As Integer, ByRef Iprog_count As Integer) As Integer
        ' Reads joined outs, outDrs, others and drugs rows with optional filters and returns the
        ' row count. Iflug3 picks the sort, Iflug2 turns on the date range, and three value/kind
        ' pairs add filters. Bsql hands the WHERE text to SqlInOut, and Iflug4 chooses where the
        ' table goes.
        Dim st_odio1_CMD As New OleDb.OleDbCommand()
        Dim st_odio1_DA As OleDb.OleDbDataAdapter
        Dim st_odio1_DS As New DataSet
        Dim sORDER(4) As String
        Dim sWHERE As String = ""
        Dim iCNT As Integer
        st_odio1_DA = New OleDb.OleDbDataAdapter

        ' The range runs from 00:00:00 of the first day to 23:59:59 of the last. The text is
        ' converted back to Date implicitly under Option Strict Off.
        Ddate1 = Format(Ddate1, "yyyy/MM/dd") & " 00:00:00"
        Ddate2 = Format(Ddate2, "yyyy/MM/dd") & " 23:59:59"

        ' Iflug3 values outside 1 to 5 leave sORDER(0) unset, and concatenating Nothing adds no
        ' ORDER BY.
        Select Case Iflug3
            Case 1
                sORDER(0) = " ORDER BY OU_ID ASC"
            Case 2
                sORDER(0) = " ORDER BY OU_ID DESC"
            Case 3
                sORDER(0) = " ORDER BY OU_ID ASC,DR_furigana" _
                                & " ASC"
            Case 4
                sORDER(0) = " ORDER BY OU_ID DESC,DR_furigana" _
                                & " ASC"
            Case 5
                sORDER(0) = " ORDER BY DR_furigana ASC"    '品名
        End Select
        ' Iflug2 = 2 adds the inclusive day range prepared above; other values add no date
        ' condition.
        Select Case Iflug2
            Case 1
                sORDER(1) = ""
            Case 2
                sORDER(1) = " OU_date >=#" & Ddate1 & "# AND OU_date <=#" & Ddate2 & "#"
        End Select


        ' An empty or "0" value turns the slot off. Kinds 2 and 3 quote the text, doubling
        ' apostrophes. Kinds 4 and 5 go through Val, so "12abc" becomes 12 and non-numeric text
        ' becomes 0. In this slot kind 5 filters OUD_ID, while the other two slots filter OU_ID.
        If Sdata = "" Or Sdata = "0" Then
            sORDER(2) = ""
        Else
            Select Case Iflug
                Case 1
                    sORDER(2) = ""
                Case 2
                    sORDER(2) = " OT_name='" & Replace(Sdata, "'", "''") & "'"
                Case 3
                    sORDER(2) = " DR_name='" & Replace(Sdata, "'", "''") & "'"
                Case 4
                    sORDER(2) = " OU_division=" & Val(Sdata)
                Case 5
                    sORDER(2) = " OUD_ID=" & Val(Sdata)
            End Select
        End If
        '----------------------------------------------------------------
        If Sdata1 = "" Or Sdata1 = "0" Then
            sORDER(3) = ""
        Else
            Select Case Iflug1
                Case 1
                    sORDER(3) = ""
                Case 2
                    sORDER(3) = " OT_name='" & Replace(Sdata1, "'", "''") & "'"
                Case 3
                    sORDER(3) = " DR_name='" & Replace(Sdata1, "'", "''") & "'"
                Case 4
                    sORDER(3) = " OU_division=" & Val(Sdata1)
                Case 5
                    sORDER(3) = " OU_ID=" & Val(Sdata1)
            End Select
        End If
        '----------------------------------------------------------------
        If Sdata2 = "" Or Sdata2 = "0" Then
            sORDER(4) = ""
        Else
            Select Case Iflug5
                Case 1
                    sORDER(4) = ""
                Case 2
                    sORDER(4) = " OT_name='" & Replace(Sdata2, "'", "''") & "'"
                Case 3
                    sORDER(4) = " DR_name='" & Replace(Sdata2, "'", "''") & "'"
                Case 4
                    sORDER(4) = " OU_division=" & Val(Sdata2)
                Case 5
                    sORDER(4) = " OU_ID=" & Val(Sdata2)
            End Select
        End If
        '---------------
        If Len(sWHERE) > 0 And Len(sORDER(4)) > 0 Then
            sWHERE = sWHERE & " AND" & sORDER(4)
        Else
            sWHERE = sWHERE & sORDER(4)
        End If
        '------------------------
        If Len(sWHERE) > 0 And Len(sORDER(3)) > 0 Then
            sWHERE = sWHERE & " AND" & sORDER(3)
        Else
            sWHERE = sWHERE & sORDER(3)
        End If
        '------------------------
        If Len(sWHERE) > 0 And Len(sORDER(2)) > 0 Then
            sWHERE = sWHERE & " AND" & sORDER(2)
        Else
            sWHERE = sWHERE & sORDER(2)
        End If
        '------------------------
        If Len(sWHERE) > 0 And Len(sORDER(1)) > 0 Then
            sWHERE = sWHERE & " AND" & sORDER(1)
        Else
            sWHERE = sWHERE & sORDER(1)
        End If
        '========================================================================================
        With st_odio1_CMD
            .Connection = st_odio1_CON
        End With
        ' In SQL mode, SqlInOut's mode-3 result is used unchanged as the command text and shown in
        ' queryF's TextBox1. sORDER(0) is not appended in this mode.
        If Bsql = True Then
            sWHERE = SqlInOut(3, sWHERE, Ssql1, Ssql2)
            '/*MODES=3 SQL返し*/
            queryF.QueryFormInstance.TextBox1.Text = sWHERE
            st_odio1_CMD.CommandText = sWHERE
        Else
            If Len(sWHERE) > 0 Then
                st_odio1_CMD.CommandText = "SELECT * FROM outs,outDrs,others,drugs WHERE OU_ID=OUD_ou_ID AND OU_co_ID=OT_ID AND OUD_dr_ID=DR_ID" & " AND" & sWHERE & sORDER(0)
            Else
                st_odio1_CMD.CommandText = "SELECT * FROM outs,outDrs,others,drugs WHERE OU_ID=OUD_ou_ID AND OU_co_ID=OT_ID AND OUD_dr_ID=DR_ID" & sWHERE & sORDER(0)
            End If

        End If
        ' The indicator's Left runs from -width at count 0 to 0 at Iprog_max. Example: width 300,
        ' max 10000, count 4900 gives 147 - 300 = -153. The steps are 900 before the fill and 2000
        ' after it.
        If Iprog_max > 0 Then
            If FormLoad("progressF") = True Then
                Iprog_count = Iprog_count + 900
                progressF.indicateP.Left = Iprog_count * progressF.baseP.Width / Iprog_max - progressF.baseP.Width
                Application.DoEvents()
            End If
        End If
        st_odio1_DS.Clear()
        st_odio1_DS.Reset()
        st_odio1_DA.SelectCommand = st_odio1_CMD
        st_odio1_DA.Fill(st_odio1_DS, "taDST")
        ' The column count is overwritten at once, so iCNT ends up as the row count.
        iCNT = st_odio1_DS.Tables("taDST").Columns.Count
        iCNT = st_odio1_DS.Tables("taDST").Rows.Count
        If Iprog_max > 0 Then
            If FormLoad("progressF") = True Then
                Iprog_count = Iprog_count + 2000
                progressF.indicateP.Left = Iprog_count * progressF.baseP.Width / Iprog_max - progressF.baseP.Width
                Application.DoEvents()
            End If
        End If
        ' Iflug4 1 passes a non-empty table to RecordRead3Disp and then empties the DataSet.
        ' Iflug4 2 hands the table back through TAB. Other values do neither.
        Select Case Iflug4
            Case 1
                If st_odio1_DS.Tables("taDST").Rows.Count > 0 Then
                    ' 2011/12/10 変更
                    Call RecordRead3Disp(st_odio1_CON, st_odio1_DS.Tables("taDST"), 3, 1, 1)

                End If
                st_odio1_DS.Clear()
                st_odio1_DS.Reset()
            Case 2
                TAB = st_odio1_DS.Tables("taDST")
        End Select
        If st_odio1_CMD IsNot Nothing Then
            st_odio1_CMD.Dispose()
        End If
        If st_odio1_DA IsNot Nothing Then
            st_odio1_DA.Dispose()
        End If
        If st_odio1_DS IsNot Nothing Then
            st_odio1_DS.Dispose()
        End If
        If Iprog_max > 0 Then
            If FormLoad("progressF") = True Then
                Iprog_count = Iprog_count + 2000
                progressF.indicateP.Left = Iprog_count * progressF.baseP.Width / Iprog_max - progressF.baseP.Width
                Application.DoEvents()
            End If
        End If
        ' The row count is returned whichever Iflug4 branch ran.
        Return iCNT
    End Function
    '計上日 変更
    Public Function HistoryDataInOut(ByRef st_odio1_CON As OleDb.OleDbConnection, ByVal Sdata As String, ByVal Ddate1 As Date, ByVal Ddate2 As Date, ByVal Bflug As Boolean, _
                ByRef TAB As DataTable, _
                ByRef Iprog_max As Integer, ByRef Iprog_count As Integer) As Integer
        ' Builds one drug's combined incoming and outgoing history, matched by exact DR_name, and
        ' returns its row count. Bflug turns the day range on.
        Dim st_odio1_CMD As New OleDb.OleDbCommand()
        Dim st_odio1_DA As OleDb.OleDbDataAdapter
        Dim st_odio1_DS As New DataSet
        Dim sWHERE(1) As String
        Dim iCNT As Integer
        st_odio1_DA = New OleDb.OleDbDataAdapter
        Ddate1 = Format(Ddate1, "yyyy/MM/dd") & " 00:00:00"
        Ddate2 = Format(Ddate2, "yyyy/MM/dd") & " 23:59:59"
        ' The same day range goes into both halves of the query: EN_date for incoming rows and
        ' OU_date for outgoing rows.
        If Bflug = True Then
            sWHERE(0) = " EN_date >=#" & Ddate1 & "# AND EN_date <=#" & Ddate2 & "#"
            sWHERE(1) = " OU_date >=#" & Ddate1 & "# AND OU_date <=#" & Ddate2 & "#"
        Else
            sWHERE(0) = ""
            sWHERE(1) = ""
        End If
        '========================================================================================
        With st_odio1_CMD
            .Connection = st_odio1_CON
        End With
        '========================================================================================
        If Len(sWHERE(0)) > 0 Then
            ' UNION ALL matches columns by position, so both halves list the f-aliases in the same
            ' order. The outgoing half supplies null for fGross. Duplicate rows are kept, and the
            ' final ORDER BY sorts the combined rows newest fDate first.
            st_odio1_CMD.CommandText = "SELECT EN_date AS fDate,EN_division AS fDivision,OT_name AS fName,END_state AS fState,END_lot AS fLot,END_period AS fPeriod,END_price AS fPrice,END_number AS fNumber,END_amount AS fAmount,END_gross AS fGross" & _
                                    " FROM enters,enterDrs,others,drugs WHERE EN_ID=END_en_ID AND EN_co_ID=OT_ID AND END_dr_ID=DR_ID AND DR_name='" & Replace(Sdata, "'", "''") & "' AND" & sWHERE(0) & _
                                    " UNION ALL SELECT OU_date AS fDate,OU_division AS fDivision,OT_name AS fName,OUD_state AS fState,OUD_lot AS fLot,OUD_period AS fPeriod,OUD_price AS fPrice,OUD_number AS fNumber,OUD_amount AS fAmount,null" & _
                                    " FROM outs,outDrs,others,drugs WHERE OU_ID=OUD_ou_ID AND OU_co_ID=OT_ID AND OUD_dr_ID=DR_ID AND DR_name='" & Replace(Sdata, "'", "''") & "' AND" & sWHERE(1) & _
                                    " ORDER BY fDate DESC"
        Else
            st_odio1_CMD.CommandText = "SELECT EN_date AS fDate,EN_division AS fDivision,OT_name AS fName,END_state AS fState,END_lot AS fLot,END_period AS fPeriod,END_price AS fPrice,END_number AS fNumber,END_amount AS fAmount,END_gross AS fGross" & _
                                    " FROM enters,enterDrs,others,drugs WHERE EN_ID=END_en_ID AND EN_co_ID=OT_ID AND END_dr_ID=DR_ID AND DR_name='" & Replace(Sdata, "'", "''") & "'" & _
                                    " UNION ALL SELECT OU_date AS fDate,OU_division AS fDivision,OT_name AS fName,OUD_state AS fState,OUD_lot AS fLot,OUD_period AS fPeriod,OUD_price AS fPrice,OUD_number AS fNumber,OUD_amount AS fAmount,null" & _
                                    " FROM outs,outDrs,others,drugs WHERE OU_ID=OUD_ou_ID AND OU_co_ID=OT_ID AND OUD_dr_ID=DR_ID AND DR_name='" & Replace(Sdata, "'", "''") & "'" & _
                                    " ORDER BY fDate DESC"
        End If

        st_odio1_DA.SelectCommand = st_odio1_CMD
        st_odio1_DA.Fill(st_odio1_DS, "taDST")
        iCNT = st_odio1_DS.Tables("taDST").Rows.Count
        ' One progress step of 2000, using the same Left formula as OutData1InOut.
        If Iprog_max > 0 Then
            If FormLoad("progressF") = True Then
                Iprog_count = Iprog_count + 2000
                progressF.indicateP.Left = Iprog_count * progressF.baseP.Width / Iprog_max - progressF.baseP.Width
                Application.DoEvents()
            End If
        End If
        ' The filled table is always returned through TAB. The return value is the row count taken
        ' from that same table.
        TAB = st_odio1_DS.Tables("taDST")
        If st_odio1_CMD IsNot Nothing Then
            st_odio1_CMD.Dispose()
        End If
        If st_odio1_DA IsNot Nothing Then
            st_odio1_DA.Dispose()
        End If
        If st_odio1_DS IsNot Nothing Then
            st_odio1_DS.Dispose()
        End If
        Return iCNT
    End Function
End Module
