' Keeps the program-wide state and helpers for the Access (.mdb) databases. It sets the data
' folder and builds Jet or ACE OLE DB connection strings. The stock, medis and rese connections
' are handed out either as shared module connections kept open, or as fresh ones opened and closed
' per call, depending on InitialB.BalwaysOpen. The MAKE_*_DB routines create empty databases
' through an ADOX Catalog and describe columns, primary keys, indexes and relations through
' ColumnProp, KeyProp, IndexProp and RelatProp. ReadMasterMain empties a table and refills it from
' a Shift_JIS text file through a row function the caller supplies. The rest copies setup files,
' selects a printer for the shared PrintDocument and fills lookup arrays from AtCode files or
' fixed lists.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Data.OleDb
Imports ADOX
Imports System.Data.SqlClient

Module MainB

    Public Const C_Bnorvinex As Boolean = False
    ''' <summary>
    ''' Data folder root, assigned only by FolderStockMain; CopyMainIni and make_db build their
    ''' paths under it, so both depend on FolderStockMain having run first.
    ''' </summary>
    Public SinfoDir As String
    Public Const C_info_flug As Integer = 2
    Public Const C_Btest As Boolean = False

    Public Const Ctitle As String = "IxteNo8_2"
    Public Const CmaxData As Integer = 10000

    Public SconnectStr As String
    ''' <summary>
    ''' These three shared connections are used only while InitialB.BalwaysOpen is True. The
    ''' OpenNew*CON functions open them on demand but never assign a ConnectionString, so one must
    ''' already be set before the first call in that mode.
    ''' </summary>
    Public stockConnect As New OleDbConnection
    Public medisConnect As New OleDbConnection
    Public reseConnect As New OleDbConnection
    Public synchroREA As OleDb.OleDbDataReader

    ''' <summary>
    ''' The bounds are upper indexes, so Szaigata_D has seven slots and SkiseiDrug_D five, exactly
    ''' the entries ReadZaigataMain and ReadKiseiDrugMain fill; the trailing As String types all
    ''' four names.
    ''' </summary>
    Public Szaigata_D(6), SkiseiDrug_D(4), SsynchroID, SsynchroLOG As String
    Public IsynchroFlug As Integer
    Public Bconnect As Boolean = False
    Public SHmode, SHcontinue, SHmainPrint As Short
    ''' <summary>
    ''' Shared print document whose printer is changed only by SetPrinterMain, and only when the
    ''' requested name matches an installed printer exactly.
    ''' </summary>
    Public PrinDocu As New PrintDocument
    ''' <summary>
    ''' One element per line of AtCode\tani.dat, filled by ReadTaniMain; it is Nothing after an
    ''' empty file or when the file is missing.
    ''' </summary>
    Public Stani() As String
    ''' <summary>
    ''' Two rows by n columns, filled by ReadKounou: column i holds the two space-separated parts of
    ''' line i, row 0 the part from LeftStr and row 1 the part from RightStr.
    ''' </summary>
    Public Seffect(,) As String
    ''' <summary>
    ''' Last column index of Seffect, that is lines read minus one, so an empty kounou file leaves
    ''' it at -1; being a Short, it limits the table to 32768 lines.
    ''' </summary>
    Public SHeffe_array As Short
    Public Btyou_VD As Boolean = False
    Public Bpayment As Boolean = False

    Public Sub FolderStockMain()
        Dim SHanMin, SHanName, SinfoFull, StmpName As String
        Dim IHanPtr As Integer
        SHanMin = System.IO.Path.GetPathRoot(My.Application.Info.DirectoryPath)
        ' GetPathRoot keeps its trailing backslash, so no separator is added here. With the
        ' program in C:\Apps\IxteNo, SinfoDir becomes "C:\norvinex\ixteno" and the default stock
        ' file "C:\norvinex\ixteno\AtData\Stock.mdb". This must run before anything that uses
        ' SinfoDir, such as CopyMainIni.
        SinfoDir = SHanMin & "norvinex\ixteno"
        ' Only the default stock path is set here; the medis, rese and other database paths in
        ' InitialB are left as they were.
        InitialB.SstockDB_De = SinfoDir & "\AtData\Stock.mdb"
    End Sub

    ''' <summary>
    ''' Returns an OLE DB connection string for SdbFile. The provider comes from
    ''' InitialB.I_db_connect: 1 selects Jet 4.0 and 2 selects ACE 12.0, and any other value returns
    ''' an empty string.
    ''' </summary>
    Public Function ReadConnectDbMain(ByVal SdbFile$, ByVal SpassWord$) As String
        Dim StempStr As String = ""
        ' Len treats Nothing as length 0, so a Nothing password and "" both build the string
        ' without a Database Password clause.
        If Len(SpassWord) > 0 Then
            If InitialB.I_db_connect = 1 Then
                StempStr = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & SdbFile & ";" & _
                            "Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=" & SpassWord & ";"
            ElseIf InitialB.I_db_connect = 2 Then
                ' Example: I_db_connect = 2, SdbFile "D:\a.mdb", SpassWord "pw" gives
                ' "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=D:\a.mdb;Jet OLEDB:Engine
                ' Type=5;Jet OLEDB:Database Password=pw;".
                StempStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & SdbFile & ";" & _
                            "Jet OLEDB:Engine Type=5;Jet OLEDB:Database Password=" & SpassWord & ";"
            End If
        Else
            If InitialB.I_db_connect = 1 Then
                StempStr = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & SdbFile & ";" & _
                            "Jet OLEDB:Engine Type=5;"
            ElseIf InitialB.I_db_connect = 2 Then
                StempStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & SdbFile & ";" & _
                            "Jet OLEDB:Engine Type=5;"
            End If
        End If
        Return StempStr
    End Function

    ''' <summary>
    ''' Returns an open stock connection, or Nothing when not in always-open mode and the stock file
    ''' does not exist, so callers must test for Nothing. Hand the result back through
    ''' CloseNewStockCON so that the shared connection is left open in always-open mode.
    ''' </summary>
    Public Function OpenNewStockCON() As OleDbConnection
        Dim TempConn As OleDbConnection = Nothing
        ' In always-open mode the shared connection is reused and opened only when closed; the
        ' file-existence check is skipped here, so a missing file surfaces as an exception from
        ' Open.
        If InitialB.BalwaysOpen = True Then
            If stockConnect.State = ConnectionState.Closed Then
                stockConnect.Open()
            End If
            TempConn = stockConnect
        Else
            ' A fresh connection without a password is built for every call; it belongs to the
            ' caller until CloseNewStockCON closes it.
            If My.Computer.FileSystem.FileExists(InitialB.SstockDB_De) = True Then
                TempConn = New OleDbConnection
                TempConn.ConnectionString = ReadConnectDbMain(InitialB.SstockDB_De, "")
                TempConn.Open()
            End If
        End If
        Return TempConn
    End Function

    ''' <summary>
    ''' Closes only per-call connections. While BalwaysOpen is True the shared stockConnect stays
    ''' open for the next OpenNewStockCON. The argument is not set to Nothing, so the caller still
    ''' holds the closed object.
    ''' </summary>
    Public Sub CloseNewStockCON(ByRef stoCON As OleDbConnection)
        If InitialB.BalwaysOpen = False Then
            If stoCON IsNot Nothing Then
                stoCON.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as OpenNewStockCON, using medisConnect and the InitialB.SmedisDB_De path; it
    ''' returns Nothing when not in always-open mode and that file is missing.
    ''' </summary>
    Public Function OpenNewMedisCON() As OleDbConnection
        Dim TempConn As OleDbConnection = Nothing
        If InitialB.BalwaysOpen = True Then
            If medisConnect.State = ConnectionState.Closed Then
                medisConnect.Open()
            End If
            TempConn = medisConnect
        Else
            If My.Computer.FileSystem.FileExists(InitialB.SmedisDB_De) = True Then
                TempConn = New OleDbConnection
                TempConn.ConnectionString = ReadConnectDbMain(InitialB.SmedisDB_De, "")
                TempConn.Open()
            End If
        End If
        Return TempConn
    End Function

    ''' <summary>
    ''' Counterpart of OpenNewMedisCON: it closes only while BalwaysOpen is False and leaves the
    ''' shared medisConnect open otherwise.
    ''' </summary>
    Public Sub CloseNewMedisCON(ByRef medCON As OleDbConnection)
        If InitialB.BalwaysOpen = False Then
            If medCON IsNot Nothing Then
                medCON.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as OpenNewStockCON, using reseConnect and the InitialB.SreseDB_De path; it
    ''' returns Nothing when not in always-open mode and that file is missing.
    ''' </summary>
    Public Function OpenNewReseCON() As OleDbConnection
        Dim TempConn As OleDbConnection = Nothing
        If InitialB.BalwaysOpen = True Then
            If reseConnect.State = ConnectionState.Closed Then
                reseConnect.Open()
            End If
            TempConn = reseConnect
        Else
            If My.Computer.FileSystem.FileExists(InitialB.SreseDB_De) = True Then
                TempConn = New OleDbConnection
                TempConn.ConnectionString = ReadConnectDbMain(InitialB.SreseDB_De, "")
                TempConn.Open()
            End If
        End If
        Return TempConn
    End Function

    ''' <summary>
    ''' Counterpart of OpenNewReseCON: it closes only while BalwaysOpen is False and leaves the
    ''' shared reseConnect open otherwise.
    ''' </summary>
    Public Sub CloseNewReseCON(ByRef resCON As OleDbConnection)
        If InitialB.BalwaysOpen = False Then
            If resCON IsNot Nothing Then
                resCON.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other openers, this ignores BalwaysOpen and always opens a new connection to
    ''' InitialB.ShanbaiName, or returns Nothing if that file is missing. The caller must close it
    ''' directly, because a CloseNew*CON helper leaves it open while BalwaysOpen is True.
    ''' </summary>
    Public Function OpenNewManagCON() As OleDbConnection
        Dim TempConn As OleDbConnection = Nothing
        If My.Computer.FileSystem.FileExists(InitialB.ShanbaiName) = True Then
            TempConn = New OleDbConnection
            TempConn.ConnectionString = ReadConnectDbMain(InitialB.ShanbaiName, "")
            TempConn.Open()
        End If
        Return TempConn
    End Function

    ''' <summary>
    ''' Walks the installed printer names and assigns the first exact, case-sensitive match to
    ''' PrinDocu. If no name matches, PrinDocu keeps its previous printer and nothing is reported.
    ''' The ByRef argument is never changed.
    ''' </summary>
    Public Sub SetPrinterMain(ByRef strPrtName As String)
        Dim column As String
        For Each column In PrinterSettings.InstalledPrinters
            If column = strPrtName Then
                PrinDocu.PrinterSettings.PrinterName = column
                Exit Sub
            End If
        Next
    End Sub

    Public Sub make_db()
        Dim Ocon As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=;" & "Jet OLEDB:Engine Type=5;")

        ' The target path is built from SinfoDir, so FolderStockMain must have run before this.
        Dim osql As String = "CREATE DATABASE MyDatabase ON PRIMARY (NAME = MyDatabase_Data,  FILENAME = " & "'" & SinfoDir & "'" & "\MyDatabaseData.mdb') "

        Dim Ocmdcreate As New System.Data.OleDb.OleDbCommand(osql, Ocon)

        ' Errors from Open or ExecuteNonQuery are shown in full through ex.ToString, and only
        ' success shows the information box.
        Try
            Ocon.Open()
            Ocmdcreate.ExecuteNonQuery()
            MessageBox.Show("Database is created successfully", "MyProgram", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception

            MessageBox.Show(ex.ToString)
        Finally
            ' Close runs only if Open succeeded, so a failed Open does not raise a second error
            ' here.
            If Ocon.State = ConnectionState.Open Then
                Ocon.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new stock database at Sst_filename with the tables others, drugs, packings,
    ''' orders, orderDrs, enters, enterDrs, outs, outDrs and stocks, including their keys, indexes
    ''' and relations. The provider follows InitialB.I_db_connect, as in ReadConnectDbMain but never
    ''' with a password.
    ''' </summary>
    Public Sub MAKE_STOCK_DB(ByVal Sst_filename As String)
        'ADO extentionを使用)
        Dim ole_Cat As New Catalog    'Catalogオブジェクト
        Dim ole_src As String = ""
        Dim ole_Tbl As Table        'テーブルオブジェクト
        Dim ole_data As ADOX.DataTypeEnum
        Dim ole_Rel As Key
        Dim ole_key As String = ""
        Dim dtable As String = ""
        Dim lNo As Integer = 0

        ' When I_db_connect is neither 1 nor 2, ole_src stays empty, Create throws, and the Catch
        ' below ends the routine without a message.
        If InitialB.I_db_connect = 1 Then
            ole_src = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Sst_filename & ";Jet OLEDB:Engine Type=5;"
        ElseIf InitialB.I_db_connect = 2 Then
            ole_src = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Sst_filename & ";Jet OLEDB:Engine Type=5;"
        End If

        ' DB作成
        Try
            ' Create makes the file and binds ole_Cat to it; every table below is written into
            ' this catalog as soon as Tables.Append runs.
            ole_Cat.Create(ole_src)

            ' テーブル作成 
            '/////////////////////------------------------------------------
            ' 業者テーブル
            dtable = "others"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "OT_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_name", "adVarWChar", 60, False, False, False, False, False))
                .Columns.Append(ColumnProp(ole_Cat, "OT_furigana", "adVarWChar", 50, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_division", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_tel", "adVarWChar", 15, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_postal", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_address", "adVarWChar", 100, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_mail", "adVarWChar", 50, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_memo", "adLongVarWChar", 0, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_registration", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_pay", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OT_recerve", "adVarWChar", 20, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("OT_ID"))
                ' A unique index on OT_name that ignores Null entries; since OT_name is declared
                ' non-nullable, every company name must differ.
                .Indexes.Append(IndexProp("OT_name", True))
            End With
            ' Tables are appended parents first: others and drugs come before the tables that
            ' reference them, and orders, enters and outs come before their line tables. This way
            ' each RelatedTable already exists when a foreign key naming it is appended.
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            ' 薬品コードテーブル
            dtable = "drugs"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "DR_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "DR_name", "adVarWChar", 70, False, False, False, False, False))
                .Columns.Append(ColumnProp(ole_Cat, "DR_furigana", "adVarWChar", 70, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "DR_resecode", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "DR_unit", "adVarWChar", 15, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "DR_yakka", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "DR_keikaDate", "adVarWChar", 8, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "DR_data", "adVarWChar", 14, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "DR_registration", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "DR_standard", "adVarWChar", 15, False, True, False, False, True))
                ' DR_adopt is the only Boolean in this schema and, like DR_name, is declared
                ' non-nullable.
                .Columns.Append(ColumnProp(ole_Cat, "DR_adopt", "adBoolean", 0, False, False, False, False, False))
                .Columns.Append(ColumnProp(ole_Cat, "DR_flug", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "DR_recerve", "adVarWChar", 20, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("DR_ID"))
                .Indexes.Append(IndexProp("DR_name", True))
                ' Both drug indexes are unique and ignore Nulls, so many drugs may lack a
                ' DR_resecode. Because zero-length text is allowed and "" is not Null, only one
                ' drug may hold an empty code.
                .Indexes.Append(IndexProp("DR_resecode", True))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            'パッケージテーブル
            dtable = "packings"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "PA_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "PA_dr_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "PA_jan", "adVarWChar", 15, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "PA_company", "adVarWChar", 60, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "PA_keitai", "adVarWChar", 20, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "PA_tani_number", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "PA_sum_number", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "PA_registration", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "PA_recerve", "adVarWChar", 20, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("PA_ID"))
                .Indexes.Append(IndexProp("PA_dr_ID", False))
                ' 外部テーブルとのリレーション設定
                .Keys.Append(RelatProp("drug_packing", "drugs", "adKeyForeign", True, True, "PA_dr_ID", "DR_ID"))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            'オーダーテーブル
            dtable = "orders"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "OR_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "OR_co_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OR_date", "adDate", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OR_division", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OR_recerve", "adVarWChar", 20, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("OR_ID"))
                .Indexes.Append(IndexProp("OR_co_ID", False))
                ' 外部テーブルとのリレーション設定
                .Keys.Append(RelatProp("company_order", "others", "adKeyForeign", True, False, "OR_co_ID", "OT_ID"))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            'オーダーD:薬品別テーブル
            dtable = "orderDrs"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "ORD_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "ORD_or_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ORD_dr_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ORD_state", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ORD_pa_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ORD_number", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ORD_flug", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ORD_recerve", "adVarWChar", 10, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("ORD_ID"))
                .Indexes.Append(IndexProp("ORD_or_ID", False))
                .Indexes.Append(IndexProp("ORD_dr_ID", False))
                .Indexes.Append(IndexProp("ORD_pa_ID", False))
                ' 外部テーブルとのリレーション設定
                .Keys.Append(RelatProp("order_orderDr", "orders", "adKeyForeign", True, True, "ORD_or_ID", "OR_ID"))
                .Keys.Append(RelatProp("drug_order", "drugs", "adKeyForeign", True, True, "ORD_dr_ID", "DR_ID"))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            ' 入る：入庫テーブル
            dtable = "enters"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "EN_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "EN_co_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "EN_date", "adDate", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "EN_division", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "EN_pay", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "EN_recerve", "adVarWChar", 20, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("EN_ID"))
                .Indexes.Append(IndexProp("EN_co_ID", False))
                ' 外部テーブルとのリレーション設定
                .Keys.Append(RelatProp("company_enter", "others", "adKeyForeign", True, False, "EN_co_ID", "OT_ID"))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            ' 入る：入庫内容
            dtable = "enterDrs"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "END_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_en_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_dr_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_state", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_pa_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_lot", "adVarWChar", 20, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_period", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_price", "adDouble", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_number", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_amount", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_gross", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "END_recerve", "adVarWChar", 10, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("END_ID"))
                .Indexes.Append(IndexProp("END_en_ID", False))
                .Indexes.Append(IndexProp("END_dr_ID", False))
                .Indexes.Append(IndexProp("END_pa_ID", False))
                ' 外部テーブルとのリレーション設定
                .Keys.Append(RelatProp("enter_enterDr", "enters", "adKeyForeign", True, True, "END_en_ID", "EN_ID"))
                .Keys.Append(RelatProp("drug_enter", "drugs", "adKeyForeign", True, True, "END_dr_ID", "DR_ID"))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            ' 出す：出庫テーブル
            dtable = "outs"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "OU_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "OU_co_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OU_date", "adDate", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OU_division", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OU_pay", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OU_recerve", "adVarWChar", 20, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("OU_ID"))
                .Indexes.Append(IndexProp("OU_co_ID", False))
                ' 外部テーブルとのリレーション設定
                .Keys.Append(RelatProp("company_out", "others", "adKeyForeign", True, False, "OU_co_ID", "OT_ID"))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            ' 出す：出庫内容
            dtable = "outDrs"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "OUD_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_ou_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_dr_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_state", "adSmallInt", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_pa_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_period", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_lot", "adVarWChar", 20, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_price", "adDouble", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_number", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_amount", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "OUD_recerve", "adVarWChar", 10, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("OUD_ID"))
                .Indexes.Append(IndexProp("OUD_ou_ID", False))
                .Indexes.Append(IndexProp("OUD_dr_ID", False))
                .Indexes.Append(IndexProp("OUD_pa_ID", False))
                ' 外部テーブルとのリレーション設定
                .Keys.Append(RelatProp("out_outDr", "outs", "adKeyForeign", True, True, "OUD_ou_ID", "OU_ID"))
                .Keys.Append(RelatProp("drug_out", "drugs", "adKeyForeign", True, True, "OUD_dr_ID", "DR_ID"))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            ' 在庫テーブル
            dtable = "stocks"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "ST_ID", "adInteger", 0, False, False, False, True, True))
                .Columns.Append(ColumnProp(ole_Cat, "ST_dr_ID", "adInteger", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ST_regulations", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ST_number", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ST_date", "adDate", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ST_lastNumber", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ST_nowNumber", "adSingle", 0, False, False, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "ST_recerve", "adVarWChar", 20, False, True, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("ST_ID"))
                ' The unique index on ST_dr_ID allows at most one stocks row per drug, and
                ' drug_stock deletes that row with the drug.
                .Indexes.Append(IndexProp("ST_dr_ID", True))
                ' 外部テーブルとのリレーション設定
                .Keys.Append(RelatProp("drug_stock", "drugs", "adKeyForeign", True, True, "ST_dr_ID", "DR_ID"))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            ' Reached only when every table was appended; the message is built from
            ' InitialB.SstockDB_De.
            MsgBox(InitialB.SstockDB_De & "Stock データーベースを作成しました。")

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Creates a database at Sdb_file holding the single table reses. The provider is chosen and
    ''' failures are handled as in MAKE_STOCK_DB, so any error ends silently.
    ''' </summary>
    Public Sub MAKE_RESE_DB(ByVal Sdb_file As String)
        'ADO extentionを使用)
        Dim ole_Cat As New Catalog    'Catalogオブジェクト
        Dim ole_src As String = ""
        Dim ole_Tbl As Table        'テーブルオブジェクト
        Dim ole_data As ADOX.DataTypeEnum
        Dim ole_Rel As Key
        Dim ole_key As String = ""
        Dim dtable As String = ""
        Dim lNo As Integer = 0

        If InitialB.I_db_connect = 1 Then
            ole_src = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Sdb_file & ";Jet OLEDB:Engine Type=5;"
        ElseIf InitialB.I_db_connect = 2 Then
            ole_src = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Sdb_file & ";Jet OLEDB:Engine Type=5;"
        End If


        ' DB作成
        Try
            ole_Cat.Create(ole_src)

            ' テーブル作成 
            '/////////////////////------------------------------------------

            ' レセプトテーブル
            dtable = "reses"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "R_ID", "adVarWChar", 9, False, False, False, False, False))
                .Columns.Append(ColumnProp(ole_Cat, "R_name", "adVarWChar", 70, False, False, False, False, False))
                .Columns.Append(ColumnProp(ole_Cat, "R_kana", "adVarWChar", 50, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_tani", "adVarWChar", 3, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_yakka", "adVarWChar", 12, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_tyusya", "adVarWChar", 5, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_syouhinCode", "adVarWChar", 9, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_oldYakka", "adVarWChar", 12, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_henkouDate", "adVarWChar", 8, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_haisiDate", "adVarWChar", 8, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_kizyunCode", "adVarWChar", 12, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_data", "adVarWChar", 14, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_kouhyouNo", "adVarWChar", 9, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_keikaDate", "adVarWChar", 8, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "R_Flug", "adInteger", 0, False, False, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("R_ID"))
                ' A unique index on R_name that ignores Nulls; since R_name is non-nullable, every
                ' name in reses must differ.
                .Indexes.Append(IndexProp("R_name", True))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            MsgBox(InitialB.SreseDB_De & " データーベースを作成しました。")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Creates a database at Sdb_file with the single table hots. The provider is chosen and
    ''' failures are handled as in MAKE_STOCK_DB; the message names InitialB.SmedisDB_De.
    ''' </summary>
    Public Sub MAKE_HOT_DB(ByVal Sdb_file As String)
        'ADO extentionを使用)
        Dim ole_Cat As New Catalog    'Catalogオブジェクト
        Dim ole_src As String = ""
        Dim ole_Tbl As Table        'テーブルオブジェクト
        Dim ole_data As ADOX.DataTypeEnum
        Dim ole_Rel As Key
        Dim ole_key As String = ""
        Dim dtable As String = ""
        Dim lNo As Integer = 0

        If InitialB.I_db_connect = 1 Then
            ole_src = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Sdb_file & ";Jet OLEDB:Engine Type=5;"
        ElseIf InitialB.I_db_connect = 2 Then
            ole_src = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Sdb_file & ";Jet OLEDB:Engine Type=5;"
        End If

        ' DB作成
        Try
            ole_Cat.Create(ole_src)

            ' テーブル作成 
            '/////////////////////------------------------------------------

            ' ＨＯＴテーブル
            dtable = "hots"
            ole_Tbl = New Table
            ole_Tbl.Name = dtable
            With ole_Tbl
                ' フィールドの設定
                .Columns.Append(ColumnProp(ole_Cat, "H_hot", "adVarWChar", 13, False, False, False, False, False))
                .Columns.Append(ColumnProp(ole_Cat, "H_hot2", "adVarWChar", 7, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_company_no", "adVarWChar", 2, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_prepare_no", "adVarWChar", 2, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_distribute_no", "adVarWChar", 2, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_jan", "adVarWChar", 13, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_kizyun", "adVarWChar", 12, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_yj", "adVarWChar", 12, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_drug_code1", "adVarWChar", 9, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_drug_code2", "adVarWChar", 9, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_koku_name", "adVarWChar", 70, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_sale_name", "adVarWChar", 70, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_rese_name", "adVarWChar", 70, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_unit", "adVarWChar", 40, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_pack_shape", "adVarWChar", 20, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_pack_suu", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_pack_unit", "adVarWChar", 40, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_pack_sumsuu", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_pack_sumunit", "adVarWChar", 40, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_division", "adVarWChar", 10, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_produ_com", "adVarWChar", 50, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_sale_com", "adVarWChar", 50, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_update_div", "adVarWChar", 5, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_update_date", "adVarWChar", 8, False, True, False, False, True))
                .Columns.Append(ColumnProp(ole_Cat, "H_flug", "adInteger", 0, False, False, False, False, True))
                ' キ－
                .Keys.Append(KeyProp("H_hot"))
            End With
            ole_Cat.Tables.Append(ole_Tbl)
            If Not ole_Tbl Is Nothing Then
                ole_Tbl = Nothing
            End If

            MsgBox(InitialB.SmedisDB_De & " データーベースを作成しました。")

        Catch ex As Exception

        End Try

    End Sub

    '基本医薬品マスタファイル（Shift_JIS）の読込
    '前のデータを削除し、各行の項目を囲む " を取り除いてカンマで分け、AddInOut に渡す
    Public Sub ReadMasterMain(ByVal Sfile As String, ByVal Stable As String, ByVal objCON As OleDbConnection,
                              ByVal AddInOut As Func(Of OleDbConnection, String(), Boolean))
        ' The existing comment above gives the sequence; AddInOut receives the open connection and
        ' the fields of one line, and returns True when it counts that line as read.
        Dim Sline() As String
        Dim Iline As Integer
        Dim Icount As Integer = 0
        Dim objCMD As OleDbCommand

        ' The whole file is read before anything else runs, so a missing or unreadable file throws
        ' before the table is emptied or the progress form appears.
        Sline = IO.File.ReadAllLines(Sfile, System.Text.Encoding.GetEncoding("shift_jis"))

        ' The progress form is shown only when FormLoad reports False for it and closed only when
        ' FormLoad reports True. The bar starts fully hidden to the left of baseP.
        If FormLoad("progressF") = False Then progressF.Show()      'プログレスフォームを開く
        progressF.indicateP.Left = -progressF.baseP.Width
        progressF.memoL.Text = "データ読み込み中、しばらくお待ちください。"

        ' objCON must already be open. The DELETE runs outside any transaction, so the old rows
        ' are gone even if no line is accepted afterwards.
        objCMD = New OleDbCommand("DELETE FROM " & Stable, objCON)
        objCMD.ExecuteNonQuery()
        objCMD.Dispose()

        For Iline = 0 To UBound(Sline)
            Try
                ' All double quotes are removed before splitting, so a comma inside a quoted field
                ' still splits. For example "123","Name, X",5 becomes 123,Name, X,5 and then the
                ' fields 123, Name, " X" and 5.
                If AddInOut(objCON, Split(Replace(Sline(Iline), """", ""), ",")) Then Icount += 1
            Catch ex As Exception
                '項目の足りない行、重複する行は読み飛ばす
            End Try
            ' The bar slides right in proportion to lines done. With baseP 300 wide and 3 lines,
            ' Left goes -200, -100, 0, so it is fully shown after the last line.
            progressF.indicateP.Left = -progressF.baseP.Width + progressF.baseP.Width * (Iline + 1) / (UBound(Sline) + 1)
            ' Lets the form repaint between lines. It also processes any other pending UI input in
            ' the middle of the import.
            Application.DoEvents()
        Next

        If FormLoad("progressF") = True Then progressF.Close()      'プログレスフォームを閉じる

        ' An empty file gives UBound -1, so the loop is skipped and the message reports 0 drugs
        ' out of 0 lines. Lines rejected by an exception or a False from AddInOut count toward the
        ' total but not toward Icount.
        MsgBox(Icount & " 件の医薬品を読み込みました。（全 " & UBound(Sline) + 1 & " 行）")
    End Sub

    ''' <summary>
    ''' Copies Ini.dat, sql.dat and Stock.mdb from Sfolder into SinfoDir\AtData. Each file is copied
    ''' only if it exists in Sfolder, so absent ones are skipped without notice.
    ''' </summary>
    Public Sub CopyMainIni(ByVal Sfolder As String)
        ' Iniファイルのコピー
        If My.Computer.FileSystem.FileExists(Sfolder & "\Ini.dat") = True Then
            ' AllDialogs shows the shell's copy dialogs, so the user may be asked before an
            ' existing file is replaced. DoNothing makes a user cancel return quietly instead of
            ' throwing.
            My.Computer.FileSystem.CopyFile(Sfolder & "\Ini.dat", SinfoDir & "\AtData\Ini.dat", _
                                             FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)
        End If
        If My.Computer.FileSystem.FileExists(Sfolder & "\sql.dat") = True Then
            My.Computer.FileSystem.CopyFile(Sfolder & "\sql.dat", SinfoDir & "\AtData\sql.dat", _
                                             FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)
        End If
        If My.Computer.FileSystem.FileExists(Sfolder & "\Stock.mdb") = True Then
            My.Computer.FileSystem.CopyFile(Sfolder & "\Stock.mdb", SinfoDir & "\AtData\Stock.mdb", _
                                             FileIO.UIOption.AllDialogs, FileIO.UICancelOption.DoNothing)
        End If
    End Sub

    ' フィールドプロパティ設定
    Public Function ColumnProp(ByRef Ocata As ADOX.Catalog, ByVal Sname As String, ByVal Stype As String, ByVal Isize As Integer, _
                               ByVal Bfixed As Boolean, ByVal Bzero As Boolean, ByVal Bcompress As Boolean, _
                               ByVal Bincrement As Boolean, ByVal Bnull As Boolean) As ADOX.Column

        ' iType groups the type names: 1 is text, which takes the size, fixed-length, zero-length
        ' and compression settings; 2 is numeric, which takes AutoIncrement; 3 is Boolean or date,
        ' which takes only Nullable.
        Dim iType As Integer = 0
        ColumnProp = New ADOX.Column
        With ColumnProp
            .Name = Sname
            ' An unrecognised type name matches no case, leaving iType 0; only Nullable is then
            ' applied, and .Type stays whatever a new Column holds.
            Select Case Stype
                Case "adVarWChar"
                    .Type = DataTypeEnum.adVarWChar
                    iType = 1
                Case "adLongVarWChar"
                    .Type = DataTypeEnum.adLongVarWChar
                    iType = 1
                Case "adSmallInt"
                    .Type = DataTypeEnum.adSmallInt
                    iType = 2
                Case "adInteger"
                    .Type = DataTypeEnum.adInteger
                    iType = 2
                Case "adSingle"
                    .Type = DataTypeEnum.adSingle
                    iType = 2
                Case "adDouble"
                    .Type = DataTypeEnum.adDouble
                    iType = 2
                Case "adBoolean"
                    .Type = DataTypeEnum.adBoolean
                    iType = 3
                Case "adDate"
                    .Type = DataTypeEnum.adDate
                    iType = 3
            End Select
            ' The Jet-specific Properties entries set below are reachable only after ParentCatalog
            ' is assigned, so this line must stay ahead of them.
            .ParentCatalog = Ocata

            ' 文字列のみにセットする項目
            If iType = 1 Then
                ' Isize is used only for text columns; callers pass 0 for adLongVarWChar and for
                ' every non-text type.
                .DefinedSize = Isize
                ' 固定長
                .Properties("Fixed Length").Value = Bfixed
                ' ゼロ長さの許可
                .Properties("Jet OLEDB:Allow Zero Length").Value = Bzero
                ' 圧縮
                .Properties("Jet OLEDB:Compressed UniCode Strings").Value = Bcompress
            ElseIf iType = 2 Then
                ' 自動インクリメント
                .Properties("AutoIncrement").Value = Bincrement
            End If
            ' NULLの許可
            .Properties("Nullable").Value = Bnull

        End With
    End Function

    ' キープロパティ設定
    Public Function KeyProp(ByVal Sname As String) As Key
        ' Builds a single-column primary key named after the column. The same name is used for
        ' both the key and the column it covers.
        KeyProp = New Key
        With KeyProp
            .Name = Sname
            .Type = KeyTypeEnum.adKeyPrimary
            .Columns.Append(Sname, DataTypeEnum.adVarWChar)
        End With
    End Function

    ' インデックスプロパティ設定
    Public Function IndexProp(ByVal Sname As String, ByVal Bunique As Boolean) As Index
        ' Builds a single-column index named after its column, unique when Bunique is True.
        IndexProp = New Index
        With IndexProp
            .Name = Sname
            .IndexNulls = AllowNullsEnum.adIndexNullsIgnore ' Nullエントリを含めな
            ' いインデックス
            .Unique = Bunique
            ' The index column is named Sname, so the index name and column name always match.
            .Columns.Append(Sname, DataTypeEnum.adVarWChar)
        End With
    End Function

    ' リレーションプロパティ設定
    Public Function RelatProp(ByVal Sname As String, ByVal SrelatedTbl As String, _
                              ByVal Stype As String, _
                              ByVal Bupdateu As Boolean, ByVal Bdelete As Boolean, _
                              ByVal SforeignKey As String, _
                              ByVal SrelatKey As String) As Key
        ' Builds a named relation on the current table. Its column SforeignKey points at SrelatKey
        ' in SrelatedTbl. lType is 1 for primary or unique keys, 2 for foreign keys, and 0 for any
        ' other type string.
        Dim lType = 0
        RelatProp = New Key
        With RelatProp
            .Name = Sname
            ' 連関するテーブル
            .RelatedTable = SrelatedTbl
            ' A type string matching no case leaves .Type at the new Key's default and lType 0, so
            ' no rules are set.
            Select Case Stype
                Case "adKeyPrimary"
                    .Type = KeyTypeEnum.adKeyPrimary
                    lType = 1
                Case "adKeyUnique"
                    .Type = KeyTypeEnum.adKeyUnique
                    lType = 1
                Case "adKeyForeign"
                    .Type = KeyTypeEnum.adKeyForeign
                    lType = 2
            End Select

            ' Cascade rules apply only to foreign keys. When a flag is False, that rule keeps the
            ' new Key's default.
            If lType = 1 Then
            ElseIf lType = 2 Then
                ' 更新時カスケード更新
                If Bupdateu = True Then
                    .UpdateRule = RuleEnum.adRICascade
                End If
                ' 削除時カスケード削除
                If Bdelete = True Then
                    .DeleteRule = RuleEnum.adRICascade
                End If
            End If
            ' 外部キー
            .Columns.Append(SforeignKey, DataTypeEnum.adVarWChar)
            ' Example: RelatProp("drug_stock", "drugs", "adKeyForeign", True, True, "ST_dr_ID",
            ' "DR_ID") links stocks.ST_dr_ID to drugs.DR_ID with cascading update and delete.
            .Columns(SforeignKey).RelatedColumn = SrelatKey

        End With
    End Function

    ''' <summary>
    ''' Reloads Stani from StartupPath\AtCode\tani.dat, one element per line. It returns False when
    ''' the file is missing or on a read error, and True otherwise, even for an empty file.
    ''' </summary>
    Public Function ReadTaniMain() As Boolean
        On Error Resume Next

        ' Stani is cleared before the file is checked, so after a False return it is Nothing
        ' rather than holding the previous list.
        Erase Stani
        On Error GoTo 0

        On Error GoTo L0
        Dim IHanPtr, lReadCount As Integer
        Dim SHanTemp As String

        ' The path is under the program folder, not under SinfoDir.
        If Dir(Application.StartupPath & "\AtCode\tani.dat", FileAttribute.Normal) <> "" Then

            IHanPtr = FreeFile()
            lReadCount = 0

            FileOpen(IHanPtr, Application.StartupPath & "\AtCode\tani.dat", OpenMode.Input)

            Do Until EOF(IHanPtr) = True

                SHanTemp = LineInput(IHanPtr)
                ' The array grows one slot per line, so after n lines Stani has indexes 0 to n -
                ' 1.
                ReDim Preserve Stani(lReadCount)
                Stani(lReadCount) = SHanTemp
                lReadCount = lReadCount + 1

            Loop

            FileClose(IHanPtr)

            ' An empty file leaves Stani as Nothing but still returns True, so callers must check
            ' Stani itself before indexing it.
            Return True

        Else
            Return False
        End If
        Exit Function
' Reached from any error after the file check; Stani then holds the lines read before the error.
L0:
        Return False
    End Function

    ''' <summary>
    ''' Reloads Seffect and SHeffe_array from StartupPath\AtCode\DX_kounou.dat. It returns False
    ''' when the file is missing or on any error.
    ''' </summary>
    Public Function ReadKounou() As Boolean
        On Error Resume Next

        ' Seffect is cleared first, so a False return leaves it Nothing. When the file is missing,
        ' SHeffe_array keeps its previous value.
        Erase Seffect
        On Error GoTo 0
        On Error GoTo L0
        Dim IHanPtr, lReadCount As Integer
        Dim SHanTemp As String

        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\AtCode\DX_kounou.dat") Then
            IHanPtr = FreeFile()
            lReadCount = 0

            FileOpen(IHanPtr, Application.StartupPath & "\AtCode\DX_kounou.dat", OpenMode.Input)

            Do Until EOF(IHanPtr) = True

                SHanTemp = LineInput(IHanPtr)
                ' ReDim Preserve can grow only the last dimension, which is why the line number is
                ' the second index and the fixed pair of parts is the first.
                ReDim Preserve Seffect(1, lReadCount)
                ' Splitting is left to LeftStr and RightStr with a space as the separator, so a
                ' line's two parts are whatever those functions return for it.
                Seffect(0, lReadCount) = LeftStr(SHanTemp, " ")
                Seffect(1, lReadCount) = RightStr(SHanTemp, " ")
                lReadCount = lReadCount + 1
            Loop

            FileClose(IHanPtr)
            ' Three lines give 2 and an empty file gives -1. More than 32768 lines overflow this
            ' Short, raise an error and return False through L0.
            SHeffe_array = lReadCount - 1
            Return True

        Else
            ' The file test here uses FileExists, whereas ReadTaniMain uses Dir; both return False
            ' when the file is absent.
            Return False
        End If
        Exit Function
L0:
        Return False
    End Function

    ''' <summary>
    ''' Fills Szaigata_D with fixed "code,label" strings. The codes are not consecutive, so an array
    ''' index is not a code: index 3 holds code 6 and index 6 holds code 20.
    ''' </summary>
    Public Sub ReadZaigataMain()
        Szaigata_D(0) = "1,内用薬"
        Szaigata_D(1) = "3,その他"
        Szaigata_D(2) = "4,注射薬"
        Szaigata_D(3) = "6,外用薬"
        Szaigata_D(4) = "8,歯科用薬剤"
        Szaigata_D(5) = "9,歯科特定薬剤"
        Szaigata_D(6) = "20,特定器材"
    End Sub

    ''' <summary>
    ''' Fills SkiseiDrug_D with fixed "code,label" strings. The codes skip 4, so index 4 holds code
    ''' 5.
    ''' </summary>
    Public Sub ReadKiseiDrugMain()
        ' Code 0 has an empty label, giving "0," with nothing after the comma.
        SkiseiDrug_D(0) = "0,"
        SkiseiDrug_D(1) = "1,麻薬"
        SkiseiDrug_D(2) = "2,毒薬"
        SkiseiDrug_D(3) = "3,覚醒剤原料"
        SkiseiDrug_D(4) = "5,向精神薬"
    End Sub
End Module
