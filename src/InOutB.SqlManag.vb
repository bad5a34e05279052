Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Data.OleDb

Partial Module InOutB
    '   Strings processing for a search query
    Public Function SqlInOut(ByVal SHdata As Short, ByVal Sdata As String, ByVal Sdata1 As String, ByVal Sdata2 As String) As String
        'SHdata = 1 : Enterprises ,2 : Company ,3 : Others
        'Sdata1 = Parameter for execution
        'Sdata    = Enterprises      Name
        '             = Company          Name
        '             = others Category Name
        'Sdata2 = additional data

        Dim Bin(7) As Boolean
        ' Bsdb is recomputed for each SdbArray index and says whether that index belongs to the
        ' chosen search kind. Bin records which indexes end up in the query.
        Dim Bsdb As Boolean
        Dim ix, jx As Integer
        ' SHdata2 holds the two indexes that link index 0 to index 1 in the join chain. They are 3
        ' and 4 for kinds 1 and 2, and 5 and 6 for kind 3.
        Dim SHdata2(1) As Short
        Dim Squery, Srelation, Swork, Sdata1L, Sdata1R As String

        SqlInOut = ""
        Squery = ""
        Srelation = ""
        Swork = ""
        Sdata1L = ""
        Sdata1R = ""

        'SDBを参照して抽出，条件によってはクエリがそのままのときがある（例外処理）
        For ix = 0 To UBound(SdbArray, 1)
            Bsdb = False
            ' Kind 1 may use indexes 0 to 4 and 7, kind 2 indexes 0 to 4, and kind 3 indexes 0, 1,
            ' 2, 5 and 6. Any other SHdata marks nothing in this loop.
            Select Case SHdata
                Case 1 : If ix = 0 Or ix = 1 Or ix = 2 Or ix = 3 Or ix = 4 Or ix = 7 Then Bsdb = True
                Case 2 : If ix = 0 Or ix = 1 Or ix = 2 Or ix = 3 Or ix = 4 Then Bsdb = True
                Case 3 : If ix = 0 Or ix = 1 Or ix = 2 Or ix = 5 Or ix = 6 Then Bsdb = True
            End Select

            If Bsdb = True Then 'Enterprises or Company or others
                For jx = 0 To UBound(SdbArray, 3)
                    ' Only pairs with both columns filled take part. An index is marked when Sdata
                    ' holds its column 0 text, or when Sdata1 or Sdata2 holds its column 1 text.
                    ' In that second case the string is passed to StrChangeAll with the column 1
                    ' and column 0 texts.
                    If Len(SdbArray(ix, 0, jx)) > 0 And Len(SdbArray(ix, 1, jx)) > 0 Then
                        If InStr(Sdata, SdbArray(ix, 0, jx)) > 0 Then Bin(ix) = True
                        If InStr(Sdata1, SdbArray(ix, 1, jx)) > 0 Then
                            Sdata1 = StrChangeAll(Sdata1, SdbArray(ix, 1, jx), SdbArray(ix, 0, jx))
                            Bin(ix) = True
                        End If
                        If InStr(Sdata2, SdbArray(ix, 1, jx)) > 0 Then
                            Sdata2 = StrChangeAll(Sdata2, SdbArray(ix, 1, jx), SdbArray(ix, 0, jx))
                            Bin(ix) = True
                        End If
                    End If
                Next jx
            End If
        Next ix

        ' When Sdata1 holds both SELECT and FROM, it is taken as a complete query and only
        ' adjusted. Otherwise it is used as the column list, and the query is assembled from the
        ' marked indexes.
        If InStr(Sdata1, "SELECT") > 0 And InStr(Sdata1, "FROM") > 0 Then
            'adopction constraints
            If queryF.QueryFormInstance.adoptCH.Checked AndAlso (InStr(Sdata1, "WHERE") > 0 And InStr(Sdata1, "DR_adopt") = 0) Then
                ' With the adopt box checked, DR_adopt AND is spliced in at the WHERE. This is
                ' skipped when the query already mentions DR_adopt, so the filter is never
                ' doubled.
                Sdata1 = LeftStrSC(Sdata1, "WHERE") & " DR_adopt AND" & RightStrS(Sdata1, "WHERE")
            End If
            ' Exchange marks where Sdata is inserted. A side gets an AND next to Sdata only if
            ' that side holds =, < or >. Example: a left part ending WHERE A=1, Sdata B=2 and a
            ' right part with no comparison give left, AND, B=2, a space, then right. Without
            ' Exchange the query is returned as it stands after the adopt step.
            If InStr(Sdata1, "Exchange") > 0 Then
                Sdata1L = LeftStrS(Sdata1, "Exchange") 'query of left site of center
                Sdata1R = RightStrS(Sdata1, "Exchange") 'query of right site of center
                If Len(Sdata) > 0 Then
                    If InStr(Sdata1L, "=") > 0 Or InStr(Sdata1L, "<") > 0 Or InStr(Sdata1L, ">") > 0 Then
                        If InStr(Sdata1R, "=") > 0 Or InStr(Sdata1R, "<") > 0 Or InStr(Sdata1R, ">") > 0 Then
                            SqlInOut = Trim(Sdata1L & " AND " & Sdata & " AND " & Sdata1R)
                        Else
                            SqlInOut = Trim(Sdata1L & " AND " & Sdata & " " & Sdata1R)
                        End If
                    Else
                        If InStr(Sdata1R, "=") > 0 Or InStr(Sdata1R, "<") > 0 Or InStr(Sdata1R, ">") > 0 Then
                            SqlInOut = Trim(Sdata1L & " " & Sdata & " AND " & Sdata1R)
                        Else
                            SqlInOut = Trim(Sdata1L & " " & Sdata & " " & Sdata1R)
                        End If
                    End If
                Else
                    ' With Sdata empty, AND joins the two halves only when both hold a comparison.
                    ' In every other case they are joined with a space.
                    If InStr(Sdata1L, "=") > 0 Or InStr(Sdata1L, "<") > 0 Or InStr(Sdata1L, ">") > 0 Then
                        If InStr(Sdata1R, "=") > 0 Or InStr(Sdata1R, "<") > 0 Or InStr(Sdata1R, ">") > 0 Then
                            SqlInOut = Trim(Sdata1L & " AND " & Sdata1R)
                        Else
                            SqlInOut = Trim(Sdata1L & " " & Sdata1R)
                        End If
                    Else
                        SqlInOut = Trim(Sdata1L & " " & Sdata1R)
                    End If
                End If
            Else
                SqlInOut = Sdata1
            End If
        Else
            'dataチェック
            If queryF.QueryFormInstance.adoptCH.Checked Then
                ' The DR_ID relations below all involve index 1, so it is marked whenever the
                ' DR_adopt condition will be added.
                Bin(1) = True
            End If
            ' Any other SHdata leaves both SHdata2 entries at 0, so the fill rules below only
            ' touch indexes 0, 1, 2 and 7.
            Select Case SHdata
                Case 1, 2 : SHdata2(0) = 3 : SHdata2(1) = 4
                Case 3 : SHdata2(0) = 5 : SHdata2(1) = 6
            End Select

            ' These rules fill gaps along the chain 0, SHdata2(0), SHdata2(1), 1, then 2 or 7, so
            ' marked ends pull in the indexes between them. Each rule runs once, in this order.
            ' Example: kind 1 with indexes 0 and 2 marked also gets 3, 4 and 1.
            If Bin(0) = True And Bin(SHdata2(1)) = True Then Bin(SHdata2(0)) = True
            If Bin(0) = True And Bin(1) = True Then Bin(SHdata2(0)) = True : Bin(SHdata2(1)) = True
            If Bin(0) = True And (Bin(2) = True Or Bin(7) = True) Then Bin(SHdata2(0)) = True : Bin(SHdata2(1)) = True : Bin(1) = True

            If Bin(SHdata2(0)) = True And Bin(1) = True Then Bin(SHdata2(1)) = True
            If Bin(SHdata2(0)) = True And (Bin(2) = True Or Bin(7) = True) Then Bin(SHdata2(1)) = True : Bin(1) = True
            If Bin(SHdata2(1)) = True And (Bin(2) = True Or Bin(7) = True) Then Bin(1) = True

            ' Entry (ix,0,0) of every marked index becomes a FROM item, comma-joined in index
            ' order.
            For ix = 0 To UBound(SdbArray, 1)
                If Bin(ix) = True Then
                    If Len(Squery) > 0 Then
                        Squery = Squery & "," & SdbArray(ix, 0, 0)
                    Else
                        Squery = SdbArray(ix, 0, 0)
                    End If
                End If
            Next ix

            ' Each pair of marked neighbours in the chain adds its join condition. For the example
            ' above this gives OT_ID=EN_co_ID, EN_ID=END_en_ID, END_dr_ID=DR_ID and
            ' DR_ID=PA_dr_ID. Every piece starts with a space, so the text can follow WHERE
            ' directly.
            If Bin(0) = True And Bin(3) = True Then
                If Len(Srelation) > 0 Then
                    Srelation = Srelation & " AND OT_ID=EN_co_ID"
                Else
                    Srelation = " OT_ID=EN_co_ID"
                End If
            End If

            If Bin(0) = True And Bin(5) = True Then
                If Len(Srelation) > 0 Then
                    Srelation = Srelation & " AND OT_ID=OU_co_ID"
                Else
                    Srelation = " OT_ID=OU_co_ID"
                End If
            End If

            If Bin(3) = True And Bin(4) = True Then
                If Len(Srelation) > 0 Then
                    Srelation = Srelation & " AND EN_ID=END_en_ID"
                Else
                    Srelation = " EN_ID=END_en_ID"
                End If
            End If

            If Bin(5) = True And Bin(6) = True Then
                If Len(Srelation) > 0 Then
                    Srelation = Srelation & " AND OU_ID=OUD_ou_ID"
                Else
                    Srelation = " OU_ID=OUD_ou_ID"
                End If
            End If

            If Bin(4) = True And Bin(1) = True Then
                If Len(Srelation) > 0 Then
                    Srelation = Srelation & " AND END_dr_ID=DR_ID"
                Else
                    Srelation = " END_dr_ID=DR_ID"
                End If
            End If

            If Bin(6) = True And Bin(1) = True Then
                If Len(Srelation) > 0 Then
                    Srelation = Srelation & " AND OUD_dr_ID=DR_ID"
                Else
                    Srelation = " OUD_dr_ID=DR_ID"
                End If
            End If

            If Bin(1) = True And Bin(2) = True Then
                If Len(Srelation) > 0 Then
                    Srelation = Srelation & " AND DR_ID=PA_dr_ID"
                Else
                    Srelation = " DR_ID=PA_dr_ID"
                End If
            End If

            If Bin(1) = True And Bin(7) = True Then
                If Len(Srelation) > 0 Then
                    Srelation = Srelation & " AND DR_ID=ST_dr_ID"
                Else
                    Srelation = " DR_ID=ST_dr_ID"
                End If
            End If

            ' Conditions are ordered as relations, then DR_adopt, then Sdata joined with AND.
            ' Sdata2 is added after them with only a space, never with AND.
            If queryF.QueryFormInstance.adoptCH.Checked = True Then
                If Len(Srelation) > 0 Then
                    Swork = Srelation & " AND DR_adopt"
                Else
                    Swork = " DR_adopt"
                End If
            Else
                If Len(Srelation) > 0 Then 'Condition of name
                    Swork = Srelation
                End If
            End If

            If Len(Swork) > 0 And Len(Sdata) > 0 Then
                Swork = Swork & " AND " & Sdata
            ElseIf Len(Sdata) > 0 Then
                Swork = Swork & " " & Sdata
            Else
                Swork = Swork & ""
            End If

            If Len(Swork) > 0 And Len(Sdata2) > 0 Then
                Swork = Swork & " " & Sdata2
            ElseIf Len(Sdata2) > 0 Then
                Swork = " " & Sdata2
            End If

            ' WHERE is written only when Swork holds =, < or >. Otherwise Swork follows the FROM
            ' list directly. Example: only index 1 marked, adopt off and Sdata DR_name='A' give
            ' SELECT Sdata1 FROM that index's entry WHERE DR_name='A'.
            If Len(Swork) > 0 Then 'Condition of name
                If InStr(Swork, "=") > 0 Or InStr(Swork, "<") > 0 Or InStr(Swork, ">") > 0 Then
                    SqlInOut = "SELECT " & Sdata1 & " FROM " & Squery & " WHERE" & Swork
                Else
                    SqlInOut = "SELECT " & Sdata1 & " FROM " & Squery & Swork
                End If
            Else
                SqlInOut = "SELECT " & Sdata1 & " FROM " & Squery
            End If
        End If
    End Function

    '   Management of SDB
    Public Function SqlReadInOut(ByRef Squery() As String) As Boolean

        ' The caller's array is cleared first. An empty sql.dat therefore returns True with Squery
        ' left as Nothing.
        On Error Resume Next
        Erase Squery
        On Error GoTo 0

        On Error GoTo L0
        '** sql.datファイルのチェック**
        If CStr(Dir(SinfoDir & "\AtData\sql.dat")) <> "" Then
            Dim IFile As Integer
            Dim Sdata As String
            Dim Sint As Integer

            'fdataオープン
            IFile = FreeFile()
            Sint = 0
            'データ読み込み
            FileOpen(IFile, SinfoDir & "\AtData\sql.dat", OpenMode.Input)
            Do Until EOF(IFile)
                Sdata = LineInput(IFile)
                ' The array grows by one element per line, so Squery(n) holds line n of sql.dat.
                ReDim Preserve Squery(Sint)
                Squery(Sint) = Sdata
                Sint = Sint + 1
            Loop
            FileClose(IFile)
            ' True is returned only on this path. A missing file shows a message and returns
            ' False, and an error reaches L0 with the return still False.
            SqlReadInOut = True
            Exit Function
        End If
        MsgBox("SQLデータファイル、sql.dat　が見つかりません。")
        SqlReadInOut = False
        Exit Function
L0:
        MessageBox.Show(ErrorToString(Err.Number))
    End Function

    Public Function SqlWriteInOut(ByRef Squery() As String) As Boolean

        On Error GoTo L0

        ' An array that is Nothing returns False, and the file is left as it is.
        If IsNothing(Squery) = True Then
            Exit Function
        End If

        Dim ix, IFile, BufUpper As Integer

        BufUpper = UBound(Squery, 1)

        ' Deleting first makes the Append open start from an empty file. The file is rewritten
        ' with one line per element, in the form SqlReadInOut reads back.
        If My.Computer.FileSystem.FileExists(SinfoDir & "\AtData\sql.dat") = True Then
            Kill(SinfoDir & "\AtData\sql.dat")
        End If
        IFile = FreeFile()
        FileOpen(IFile, SinfoDir & "\AtData\sql.dat", OpenMode.Append)
        For ix = 0 To BufUpper
            PrintLine(IFile, Squery(ix))
        Next ix
        FileClose(IFile)
        SqlWriteInOut = True
        Exit Function
L0:
        MessageBox.Show(ErrorToString(Err.Number))
    End Function

    'Process to update managment of the other loan
    Public Function ManagOtherLoanInOut(ByVal Sot_name As String, ByVal SHflug As Short, ByVal Lsuu As Long) As Long
        'SOHflug = 1がたす , 2がひく

        Dim ManagConnection As OleDbConnection = New OleDbConnection()
        Dim ManagCommand As OleDbCommand = New OleDbCommand
        Dim ManagReader As OleDbDataReader = Nothing

        Dim Lotherloan, Lcounta As Long
        Dim lngRes As Integer

        Lotherloan = 0
        Lcounta = 0

        Try

            ' The connection comes from OpenNewManagCON and is closed in Finally whatever happens.
            ManagConnection = OpenNewManagCON()
            ManagCommand.Connection = ManagConnection

            '特定の項目(=Sot_name)の貸付金額を取得
            ManagCommand.CommandText = "SELECT OT_loan FROM others WHERE OT_name=?"
            ManagCommand.Parameters.AddWithValue("?", Sot_name)
            ManagReader = ManagCommand.ExecuteReader
            ' If several rows share the name, the last one read wins. If no row matches, the loan
            ' stays 0.
            While ManagReader.Read
                Lotherloan = ManagReader("OT_loan")
            End While
            If ManagReader.IsClosed = False Then
                ManagReader.Close()
            End If

            'Lsumを求める(足す，引く)
            If SHflug = 1 Then
                ' SHflug 1 adds Lsuu and any other value subtracts it. Example: OT_loan 5000, Lsuu
                ' 1200 and SHflug 2 give 3800, which is written and returned.
                Lcounta = Lotherloan + Lsuu
            Else
                Lcounta = Lotherloan - Lsuu
            End If

            ' The new total is built into the SQL text, while the name stays a parameter. The list
            ' is cleared because the same command still holds the SELECT's parameter, and OleDb
            ' matches ? by position. The UPDATE sets every row with that name.
            ManagCommand.CommandText = "UPDATE others SET OT_loan=" & CStr(Lcounta) & " WHERE OT_name=?"
            ManagCommand.Parameters.Clear()
            ManagCommand.Parameters.AddWithValue("?", Sot_name)
            lngRes = ManagCommand.ExecuteNonQuery()

        Catch ex As Exception
            ' On an exception the loan read before the failure is returned, or 0 if the read
            ' itself failed. The message appears only when Bmsgbox is True.
            Lcounta = Lotherloan
            If Bmsgbox = True Then MessageBox.Show(ex.Message)
        Finally
            If Not ManagCommand Is Nothing Then
                ManagCommand.Dispose()
            End If
            If Not ManagConnection Is Nothing Then
                ManagConnection.Close()
            End If
        End Try

        ManagOtherLoanInOut = Lcounta

    End Function

    'Process to update managment of the deal balance
    Public Function ManagDealBalanceInOut(ByVal Sde_name As String, ByVal SHflug As Short, ByVal SHflug2 As Short, ByVal Lsuu As Long) As Long
        'SOHflug = 1がたす , 2がひく
        'SHflug2=預金種目選択フラグ

        Dim ManagConnection As OleDbConnection = New OleDbConnection()
        Dim ManagCommand As OleDbCommand = New OleDbCommand
        Dim ManagReader As OleDbDataReader = Nothing

        Dim Ldeposit, Lcounta As Long
        Dim lngRes As Integer
        Dim Sdb As String

        Sdb = ""
        Ldeposit = 0
        Lcounta = 0

        Try

            ' SHflug2 values 1 to 5 pick the balance column. Any other value leaves Sdb empty, so
            ' the SELECT fails and the Catch returns 0.
            Select Case SHflug2
                Case 1 : Sdb = "DE_cash" '現金
                Case 2 : Sdb = "DE_deposit" '預金
                Case 3 : Sdb = "DE_timedeposit" '定期
                Case 4 : Sdb = "DE_assets" '資産
                Case 5 : Sdb = "DE_debt" '負債
            End Select

            ManagConnection = OpenNewManagCON()
            ManagCommand.Connection = ManagConnection

            '特定の項目(=Sde_name)の金額を取得
            ManagCommand.CommandText = "SELECT " & Sdb & " FROM deals " & "WHERE " & "DE_name" & "=?"
            ManagCommand.Parameters.AddWithValue("?", Sde_name)
            ManagReader = ManagCommand.ExecuteReader
            While ManagReader.Read
                ' If several rows share the name, the last one read wins. The value goes through
                ' ValCheck before the Int64 conversion.
                Ldeposit = Convert.ToInt64(ValCheck(ManagReader(Sdb)))
            End While
            If ManagReader.IsClosed = False Then
                ManagReader.Close()
            End If

            'Lsumを求める(足す，引く)
            If SHflug = 1 Then
                ' This uses the same add and subtract rule as the loan update. Example: DE_cash
                ' 10000, Lsuu 2500 and SHflug 1 give 12500, which is written to the chosen column.
                Lcounta = Ldeposit + Lsuu
            Else
                Lcounta = Ldeposit - Lsuu
            End If

            'Update
            ManagCommand.CommandText = "UPDATE deals SET " & Sdb & "=" & CStr(Lcounta) & " WHERE DE_name=?"
            ManagCommand.Parameters.Clear()
            ManagCommand.Parameters.AddWithValue("?", Sde_name)
            lngRes = ManagCommand.ExecuteNonQuery()

        Catch ex As Exception
            ' On an exception the balance read before the failure is returned, and nothing further
            ' is written.
            Lcounta = Ldeposit
            If Bmsgbox = True Then MessageBox.Show(ex.Message)
        Finally
            If Not ManagCommand Is Nothing Then
                ManagCommand.Dispose()
            End If
            If Not ManagConnection Is Nothing Then
                ManagConnection.Close()
            End If
        End Try

        ManagDealBalanceInOut = Lcounta

    End Function

End Module
