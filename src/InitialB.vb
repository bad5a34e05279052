''' <summary>
''' Holds the application's global settings in module-level fields and moves them to and from two
''' Shift-JIS text files under MainB.SinfoDir\AtData. Ini.dat is handled by WriteIni, ReadIni and
''' ResetIni, and IniAdd.dat by WriteIniAdd, ReadIniAdd and ResetIniAdd. Each file is a set of CRLF
''' lines, each a two-letter tag followed by comma-separated values, and each reader picks values by
''' position, so a writer and its reader must keep the same field order. When a read throws, the
''' matching Reset routine refills the fields with defaults and the Write routine overwrites the
''' file with them. ReadDbArray fills SdbArray with table and column metadata, FolderAccess widens
''' permissions below the startup folder, and AcquTyouVD checks the tag lines of VDini.dat under
''' StyouFolder.
''' </summary>
Module InitialB
    ''' <summary>
    ''' Stored on the CN line of Ini.dat; ResetIni sets it to 1 in a 32-bit process and 2 in a
    ''' 64-bit one.
    ''' </summary>
    Public I_db_connect As Integer
    'Dbの読込・書込
    Public B_db_error As Boolean = False
    'Trueの時Dbが開けない場合自動で初期化を行います
    Public BalwaysOpen As Boolean = False
    'Trueの時毎回DBが開かれる

    Public SdbArray(7, 2, 11) As String
    'DBアクセス用、構造配列
    'ＤＢ名、項目名、項目サイズの順に付与

    'Ini.datのデータ用変数
    Public SstoreName As String
    ''' <summary>
    ''' The store fields from SstoreName through SstoreMail travel together, in this order, as
    ''' positions 1 to 5 of the IK line.
    ''' </summary>
    Public SstorePostal As String
    Public SstoreTel As String
    Public SstoreAddress As String
    Public SstoreMail As String
    ''' <summary>
    ''' Eight slots, 0 to 7, matching the loops for the IC line; ResetIni sets only slot 0, so after
    ''' a reset slots 1 to 7 keep whatever they held before.
    ''' </summary>
    Public SchargeName(7) As String
    Public SHdrugInputFlug As Short
    Public SHdrugSeekFlug As Short
    Public SHotherSeekFlug As Short
    Public SHvalueFlug As Short
    Public SHtaxFlug As Short
    Public SHpaperFlug As Short
    ''' <summary>
    ''' These three Shorts, then SHdeadRetio, then the five Singles of SIdiscountColor make up the
    ''' IB line in that order, so a complete line carries nine values.
    ''' </summary>
    Public SHretioColor(2) As Short
    Public SHdeadRetio As Short
    ''' <summary>
    ''' Single, so the default -3 and fractional values fit; ReadIni fills it with the defaults -3,
    ''' 0, 2, 3, 4 when an IB line carries only four values.
    ''' </summary>
    Public SIdiscountColor(4) As Single
    ''' <summary>
    ''' ResetIni sets 0.08; it is written with Format and read back by implicit string-to-Single
    ''' conversion, both of which follow the current culture.
    ''' </summary>
    Public SItax As Single
    Public SIlenTyu As Single
    Public SIlenNou As Single
    Public SIlenHen As Single
    Public SIlenBun As Single
    Public SIlenHai As Single
    Public SIlenBunri As Single
    Public SIlenBunno As Single
    ''' <summary>
    ''' The eight Byoko flags go to the IY line as the text True or False and come back by implicit
    ''' string-to-Boolean conversion; any other text throws and sends ReadIni into its reset path.
    ''' </summary>
    Public ByokoTyu As Boolean
    Public ByokoRyo As Boolean
    Public ByokoNou As Boolean
    Public ByokoHen As Boolean
    Public ByokoBun As Boolean
    Public ByokoHai As Boolean
    Public ByokoBunri As Boolean
    Public ByokoBunno As Boolean
    ''' <summary>
    ''' SconnectName through SconnectOutFolder form the 15 values of the IR line in IniAdd.dat, in
    ''' declaration order.
    ''' </summary>
    Public SconnectName As String
    Public BconnectAuto As Boolean
    Public BconnectDelete As Boolean
    Public SHconnectDivide As Short
    Public SHconnectCode As Short
    Public SconnectSign As String
    Public SHconnectCodeIti As Short
    Public SHconnectSuuIti As Short
    Public SHconnectRyou1Iti As Short
    Public SHconnectRyou2Iti As Short
    Public SHconnectRyou3Iti As Short
    Public SHconnectRyou4Iti As Short
    Public SHconnectRyou5Iti As Short
    Public BconnectOut As Boolean
    Public SconnectOutFolder As String
    Public Bhanbai As Boolean
    Public ShanbaiName As String
    ''' <summary>
    ''' Written on the SA line after BalwaysOpen; ResetIniAdd does not assign it directly but calls
    ''' MainB.FolderStockMain at that point of its sequence.
    ''' </summary>
    Public SstockDB_De As String
    ''' <summary>
    ''' Saved alone on the TA line; AcquTyouVD builds the VDini.dat path from this folder.
    ''' </summary>
    Public StyouFolder As String
    ''' <summary>
    ''' BconnectNsips, SnsipsFolder and the three Insips integers are positions 1 to 5 of the NS
    ''' line.
    ''' </summary>
    Public BconnectNsips As Boolean
    Public SnsipsFolder As String
    Public InsipsUpdate As Integer
    Public InsipsRe As Integer
    Public InsipsLump As Integer
    Public SmedisDB_De As String
    Public SreseDB_De As String

    Public I_li_fontsize As Short
    Public I_co_fontsize As Short
    Public I_gr_fontsize As Short
    Public Bmsgbox As Boolean

    ''' <summary>
    ''' Adds one Allow rule granting Modify to the Everyone group on the ACL of the application's
    ''' startup folder and writes the ACL back. ContainerInherit together with InheritOnly makes the
    ''' rule reach subfolders only; the startup folder itself and files are not covered, since
    ''' ObjectInherit is not set.
    ''' </summary>
    Public Sub FolderAccess()
        '子フォルダへのＭｙDocumentから読書き制限を解除
        '親フォルダ名のオブジェクト変数を作成
        Dim dir_win As IO.DirectoryInfo = New IO.DirectoryInfo(Application.StartupPath)
        ' Reading or writing the ACL can throw, for example without the right to change
        ' permissions on the folder; the exception is only shown in a message box and the method
        ' returns normally.
        Try
            'DirectorySecurityオブジェクトを作成
            Dim ds As System.Security.AccessControl.DirectorySecurity = dir_win.GetAccessControl()

            'FileSystemAccessRuleオブジェクトを作成
            Dim fsar As System.Security.AccessControl.FileSystemAccessRule = _
                    New System.Security.AccessControl.FileSystemAccessRule( _
                            "Everyone", _
                            System.Security.AccessControl.FileSystemRights.Modify, _
                            System.Security.AccessControl.InheritanceFlags.ContainerInherit, _
                            System.Security.AccessControl.PropagationFlags.InheritOnly, _
                            System.Security.AccessControl.AccessControlType.Allow)

            'ルールを追加
            'この場合は既存のルールを消さずに、新しいルールを付け足す形となッテル
            ds.AddAccessRule(fsar)

            'ディレクトリに新しいセキュリティ設定を適用する
            dir_win.SetAccessControl(ds)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the whole of Ini.dat from the current field values as seven lines tagged IK, IC,
    ''' IS, IB, ID, IY and CN. Every value is followed by a comma, so each line ends in a trailing
    ''' comma. ReadIni's position indexes depend on the value order inside each line, so a new value
    ''' has to be appended here and read at the next index there.
    ''' </summary>
    Public Sub WriteIni()
        'Ini書込み

        Dim file As String
        Dim SbufferAll As String = ""
        Dim SbufferIK As String
        Dim SbufferIC As String
        Dim SbufferIS As String
        Dim SbufferIB As String
        Dim SbufferID As String
        Dim SbufferIY As String
        Dim SbufferCN As String
        Dim I_li_info As Integer

        ' The store strings go in unescaped, so a comma inside one of them adds a field and shifts
        ' every later index ReadIni uses for this line.
        SbufferIK = "IK,"
        SbufferIK += SstoreName & ","
        SbufferIK += SstorePostal & ","
        SbufferIK += SstoreTel & ","
        SbufferIK += SstoreAddress & ","
        SbufferIK += SstoreMail & ","

        SbufferIC = "IC,"
        For I_li_info = 0 To 7
            ' Format with an empty format string gives the value's general text, and an unset slot
            ' becomes an empty field, so the line still has eight positions.
            SbufferIC += Format(SchargeName(I_li_info), "") & ","
        Next

        SbufferIS = "IS,"
        SbufferIS += Format(SHdrugInputFlug, "") & ","
        SbufferIS += Format(SHdrugSeekFlug, "") & ","
        SbufferIS += Format(SHotherSeekFlug, "") & ","
        SbufferIS += Format(SHvalueFlug, "") & ","
        SbufferIS += Format(SHtaxFlug, "") & ","
        SbufferIS += Format(SHpaperFlug, "") & ","

        SbufferIB = "IB,"
        For I_li_info = 0 To 2
            SbufferIB += Format(SHretioColor(I_li_info), "") & ","
        Next
        ' SHdeadRetio sits at position 4, between the three ratio colours and the five discount
        ' colours that ReadIni expects at positions 5 to 9.
        SbufferIB += Format(SHdeadRetio, "") & ","
        For I_li_info = 0 To 4
            SbufferIB += Format(SIdiscountColor(I_li_info), "") & ","
        Next

        SbufferID = "ID,"
        SbufferID += Format(SItax, "") & ","
        SbufferID += Format(SIlenTyu, "") & ","
        SbufferID += Format(SIlenNou, "") & ","
        SbufferID += Format(SIlenHen, "") & ","
        SbufferID += Format(SIlenBun, "") & ","
        SbufferID += Format(SIlenHai, "") & ","
        SbufferID += Format(SIlenBunri, "") & ","
        SbufferID += Format(SIlenBunno, "") & ","

        SbufferIY = "IY,"
        ' Concatenating a Boolean with & gives True or False, the text ReadIni converts back
        ' implicitly.
        SbufferIY += ByokoTyu & ","
        SbufferIY += ByokoRyo & ","
        SbufferIY += ByokoNou & ","
        SbufferIY += ByokoHen & ","
        SbufferIY += ByokoBun & ","
        SbufferIY += ByokoHai & ","
        SbufferIY += ByokoBunri & ","
        SbufferIY += ByokoBunno & ","

        SbufferCN = "CN,"
        ' I_db_connect is an Integer, but ReadIni parses it with CShort, so a value outside the
        ' Short range would fail on the next read and cause a reset.
        SbufferCN += Format(I_db_connect, "") & ","

        ' Each line ends in CRLF, so ReadAllLines in ReadIni returns exactly these seven lines.
        SbufferAll += SbufferIK & vbCrLf
        SbufferAll += SbufferIC & vbCrLf
        SbufferAll += SbufferIS & vbCrLf
        SbufferAll += SbufferIB & vbCrLf
        SbufferAll += SbufferID & vbCrLf
        SbufferAll += SbufferIY & vbCrLf
        SbufferAll += SbufferCN & vbCrLf

        file = MainB.SinfoDir & "\AtData\Ini.dat"
        ' Append is False, so the file is replaced rather than extended, and Shift-JIS matches the
        ' readers; exceptions here are not caught in this method.
        My.Computer.FileSystem.WriteAllText(file, SbufferAll, False, System.Text.Encoding.GetEncoding("shift_jis"))
    End Sub

    ''' <summary>
    ''' Reads Ini.dat line by line and dispatches on the first two characters. Unknown tags are
    ''' skipped, and a repeated tag overwrites the values set by the earlier line. Values are
    ''' assigned by implicit conversion from the strings SeekStrRight returns, so a field that does
    ''' not convert to the target type throws.
    ''' </summary>
    Public Sub ReadIni()
        'Ini読込み
        'ファイル読み込み中にエラーが出た場合すべてを再設定して、続行してから
        'Iniファイルを初期化した後、上書きしてから継続とする
        Dim Sbuffer As String = ""
        Dim Slibfur As String = ""
        Try
            ' Returning here skips the reset, so a missing file leaves every field as it was;
            ' defaults are written only when the file exists but fails to read.
            If My.Computer.FileSystem.FileExists(MainB.SinfoDir & "\AtData\Ini.dat") = False Then
                Exit Sub
            End If
            Dim data As String()
            ' ReadAllLines drops the line terminators, so each Sbuffer is one tagged line without
            ' its CRLF.
            data = IO.File.ReadAllLines(MainB.SinfoDir & "\AtData\Ini.dat", System.Text.Encoding.GetEncoding("shift_jis"))
            For Each Sbuffer In data
                ' Left returns the whole string when it is shorter than two characters, so an
                ' empty line gives an empty tag that matches no Case.
                Slibfur = Left(Sbuffer, 2)
                Select Case Slibfur
                    Case "IK"
                        '初期確認用
                        SstoreName = SeekStrRight(Sbuffer, ",", 1)
                        SstorePostal = SeekStrRight(Sbuffer, ",", 2)
                        SstoreTel = SeekStrRight(Sbuffer, ",", 3)
                        SstoreAddress = SeekStrRight(Sbuffer, ",", 4)
                        SstoreMail = SeekStrRight(Sbuffer, ",", 5)
                    Case "IC"
                        '担当者
                        Dim I_li_info As Integer
                        For I_li_info = 0 To 7
                            ' I_li_info + 1 maps slot 0 to position 1 and slot 7 to position 8.
                            SchargeName(I_li_info) = SeekStrRight(Sbuffer, ",", I_li_info + 1)
                        Next
                    Case "IS"
                        '初期Startup
                        SHdrugInputFlug = SeekStrRight(Sbuffer, ",", 1)
                        SHdrugSeekFlug = SeekStrRight(Sbuffer, ",", 2)
                        SHotherSeekFlug = SeekStrRight(Sbuffer, ",", 3)
                        SHvalueFlug = SeekStrRight(Sbuffer, ",", 4)
                        SHtaxFlug = SeekStrRight(Sbuffer, ",", 5)
                        SHpaperFlug = SeekStrRight(Sbuffer, ",", 6)
                    ' A line whose fifth value is empty is the shorter four-value form with no
                    ' discount colours: it keeps the three ratio colours and SHdeadRetio and fills
                    ' SIdiscountColor with the same defaults ResetIni uses. For example,
                    ' IB,0,50,100,50, has nothing at position 5, so the first branch runs; a full
                    ' nine-value line takes the Else branch.
                    Case "IB"
                        '表示Button
                        If SeekStrRight(Sbuffer, ",", 5) = "" Then
                            Dim I_li_info As Integer
                            For I_li_info = 0 To 2
                                SHretioColor(I_li_info) = SeekStrRight(Sbuffer, ",", I_li_info + 1)
                            Next
                            SHdeadRetio = SeekStrRight(Sbuffer, ",", 4)
                            SIdiscountColor(0) = -3
                            SIdiscountColor(1) = 0
                            SIdiscountColor(2) = 2
                            SIdiscountColor(3) = 3
                            SIdiscountColor(4) = 4
                        Else
                            Dim I_li_info As Integer
                            For I_li_info = 0 To 2
                                SHretioColor(I_li_info) = SeekStrRight(Sbuffer, ",", I_li_info + 1)
                            Next
                            SHdeadRetio = SeekStrRight(Sbuffer, ",", 4)
                            For I_li_info = 0 To 4
                                ' The offset I_li_info + 5 puts discount colour 0 at position 5
                                ' and colour 4 at position 9, right after SHdeadRetio.
                                SIdiscountColor(I_li_info) = SeekStrRight(Sbuffer, ",", I_li_info + 5)
                            Next
                        End If

                    Case "ID"
                        '初期コード
                        SItax = SeekStrRight(Sbuffer, ",", 1)
                        SIlenTyu = SeekStrRight(Sbuffer, ",", 2)
                        SIlenNou = SeekStrRight(Sbuffer, ",", 3)
                        SIlenHen = SeekStrRight(Sbuffer, ",", 4)
                        SIlenBun = SeekStrRight(Sbuffer, ",", 5)
                        SIlenHai = SeekStrRight(Sbuffer, ",", 6)
                        SIlenBunri = SeekStrRight(Sbuffer, ",", 7)
                        SIlenBunno = SeekStrRight(Sbuffer, ",", 8)

                    Case "IY"
                        '表示有無
                        ByokoTyu = SeekStrRight(Sbuffer, ",", 1)
                        ByokoRyo = SeekStrRight(Sbuffer, ",", 2)
                        ByokoNou = SeekStrRight(Sbuffer, ",", 3)
                        ByokoHen = SeekStrRight(Sbuffer, ",", 4)
                        ByokoBun = SeekStrRight(Sbuffer, ",", 5)
                        ByokoHai = SeekStrRight(Sbuffer, ",", 6)
                        ByokoBunri = SeekStrRight(Sbuffer, ",", 7)
                        ByokoBunno = SeekStrRight(Sbuffer, ",", 8)
                    ' CShort throws on an empty value or on text that is not a number in the Short
                    ' range, so a bad CN line leads to a full reset.
                    Case "CN"
                        'Connect
                        I_db_connect = CShort(SeekStrRight(Sbuffer, ",", 1))
                End Select
            Next
        Catch ex As Exception
            ' Values already read from the file are discarded: ResetIni overwrites the fields it
            ' covers, then WriteIni saves those defaults over the file that failed.
            ResetIni()
            WriteIni()
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Sets the defaults for the Ini.dat fields, except SchargeName slots 1 to 7, which keep their
    ''' values. It does not save anything; ReadIni pairs it with WriteIni. I_db_connect depends on
    ''' the bitness of the running process: IntPtr.Size is 4 in a 32-bit process and 8 in a 64-bit
    ''' one, giving 1 or 2, and any other size would leave it unchanged.
    ''' </summary>
    Public Sub ResetIni()
        '初期化本体
        SstoreName = "○○薬局"
        SstorePostal = "999-9999"
        SstoreTel = "0000-11-2222"
        SstoreAddress = "○○県○○市○○町1-1-10"
        SstoreMail = "*****@mail.example"
        SchargeName(0) = "見本タロウ"
        SHdrugInputFlug = 1
        SHdrugSeekFlug = 1
        SHotherSeekFlug = 1
        SHvalueFlug = 1
        SHtaxFlug = 1
        SHpaperFlug = 1
        SHretioColor(0) = 0
        SHretioColor(1) = 50
        SHretioColor(2) = 100
        SHdeadRetio = 50
        SIdiscountColor(0) = -3
        SIdiscountColor(1) = 0
        SIdiscountColor(2) = 2
        SIdiscountColor(3) = 3
        SIdiscountColor(4) = 4
        SItax = 0.08
        SIlenTyu = 190
        SIlenNou = 120
        SIlenHen = 120
        SIlenBun = 120
        SIlenHai = 190
        SIlenBunri = 120
        SIlenBunno = 120
        ByokoTyu = False
        ByokoRyo = False
        ByokoNou = True
        ByokoHen = True
        ByokoBun = True
        ByokoHai = False
        ByokoBunri = True
        ByokoBunno = True
        If IntPtr.Size = 4 Then
            I_db_connect = 1
        ElseIf IntPtr.Size = 8 Then
            I_db_connect = 2
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds IniAdd.dat as five lines tagged IR, HA, SA, TA and NS, each value followed by a
    ''' comma. ReadIniAdd reads the same positions, so the order of values here fixes the file
    ''' format. Like WriteIni, it replaces the file and uses Shift-JIS.
    ''' </summary>
    Public Sub WriteIniAdd()
        '実行当時日付情報データ書き込み
        '20171005新規作成時　在庫データのベースファイル場所を変更したので、系統を追加する必用あり

        Dim SbufferAll As String = ""
        Dim SbufferIR As String
        Dim SbufferHA As String
        Dim SbufferSA As String
        Dim SbufferTA As String
        Dim SbufferNS As String

        Dim file As String

        SbufferIR = "IR,"
        SbufferIR += SconnectName & ","
        SbufferIR += BconnectAuto & ","
        SbufferIR += BconnectDelete & ","
        SbufferIR += Format(SHconnectDivide, "") & ","
        SbufferIR += Format(SHconnectCode, "") & ","
        SbufferIR += SconnectSign & ","
        SbufferIR += Format(SHconnectCodeIti, "") & ","
        SbufferIR += Format(SHconnectSuuIti, "") & ","
        SbufferIR += Format(SHconnectRyou1Iti, "") & ","
        SbufferIR += Format(SHconnectRyou2Iti, "") & ","
        SbufferIR += Format(SHconnectRyou3Iti, "") & ","
        SbufferIR += Format(SHconnectRyou4Iti, "") & ","
        SbufferIR += Format(SHconnectRyou5Iti, "") & ","
        SbufferIR += BconnectOut & ","
        ' Folder paths are written unescaped, so a comma in SconnectOutFolder, SstockDB_De,
        ' StyouFolder or SnsipsFolder would shift the values ReadIniAdd reads after it.
        SbufferIR += SconnectOutFolder & ","

        SbufferHA = "HA,"
        SbufferHA += Bhanbai & ","
        SbufferHA += ShanbaiName & ","

        SbufferSA = "SA,"
        ' BalwaysOpen is saved here, at position 1 of the SA line, ahead of the stock path.
        SbufferSA += BalwaysOpen & ","
        SbufferSA += SstockDB_De & ","

        SbufferTA = "TA,"
        SbufferTA += StyouFolder & ","

        SbufferNS = "NS,"
        SbufferNS += BconnectNsips & ","
        SbufferNS += SnsipsFolder & ","
        SbufferNS += Format(InsipsUpdate, "") & ","
        SbufferNS += Format(InsipsRe, "") & ","
        SbufferNS += Format(InsipsLump, "") & ","

        SbufferAll += SbufferIR & vbCrLf
        SbufferAll += SbufferHA & vbCrLf
        SbufferAll += SbufferSA & vbCrLf
        SbufferAll += SbufferTA & vbCrLf
        SbufferAll += SbufferNS & vbCrLf

        file = MainB.SinfoDir & "\AtData\IniAdd.dat"
        My.Computer.FileSystem.WriteAllText(file, SbufferAll, False, System.Text.Encoding.GetEncoding("shift_jis"))

    End Sub

    ''' <summary>
    ''' Uses the same scheme as ReadIni, over IniAdd.dat: lines are keyed by their first two
    ''' characters, values are taken by position, unknown tags are ignored and a later duplicate
    ''' line wins. A missing file leaves all fields unchanged; any failure leads to ResetIniAdd
    ''' followed by WriteIniAdd.
    ''' </summary>
    Public Sub ReadIniAdd()       'viewChouBPS変更なし
        '実行当時日付情報データ読込み消した場合は再設定
        Dim Sbuffer As String = ""
        Dim Slibfur As String = ""

        Try
            If My.Computer.FileSystem.FileExists(MainB.SinfoDir & "\AtData\IniAdd.dat") = False Then
                Exit Sub
            End If
            Dim data As String()
            data = IO.File.ReadAllLines(MainB.SinfoDir & "\AtData\IniAdd.dat", System.Text.Encoding.GetEncoding("shift_jis"))
            For Each Sbuffer In data
                Slibfur = Left(Sbuffer, 2)
                Select Case Slibfur
                    Case "IR"
                        'Initialより外部委託
                        SconnectName = SeekStrRight(Sbuffer, ",", 1)
                        ' String-to-Boolean conversion accepts the True and False that WriteIniAdd
                        ' writes; other text throws and reaches the reset in the Catch block.
                        BconnectAuto = SeekStrRight(Sbuffer, ",", 2)
                        BconnectDelete = SeekStrRight(Sbuffer, ",", 3)
                        SHconnectDivide = SeekStrRight(Sbuffer, ",", 4)
                        SHconnectCode = SeekStrRight(Sbuffer, ",", 5)
                        SconnectSign = SeekStrRight(Sbuffer, ",", 6)
                        SHconnectCodeIti = SeekStrRight(Sbuffer, ",", 7)
                        SHconnectSuuIti = SeekStrRight(Sbuffer, ",", 8)
                        SHconnectRyou1Iti = SeekStrRight(Sbuffer, ",", 9)
                        SHconnectRyou2Iti = SeekStrRight(Sbuffer, ",", 10)
                        SHconnectRyou3Iti = SeekStrRight(Sbuffer, ",", 11)
                        SHconnectRyou4Iti = SeekStrRight(Sbuffer, ",", 12)
                        SHconnectRyou5Iti = SeekStrRight(Sbuffer, ",", 13)
                        BconnectOut = SeekStrRight(Sbuffer, ",", 14)
                        SconnectOutFolder = SeekStrRight(Sbuffer, ",", 15)
                    Case "HA"
                        Bhanbai = SeekStrRight(Sbuffer, ",", 1)
                        ShanbaiName = SeekStrRight(Sbuffer, ",", 2)
                    Case "SA"
                        'ストックパテジョン
                        BalwaysOpen = SeekStrRight(Sbuffer, ",", 1)
                        SstockDB_De = SeekStrRight(Sbuffer, ",", 2)
                    Case "TA"
                        'トライアルフォルダー
                        StyouFolder = SeekStrRight(Sbuffer, ",", 1)
                    Case "NS"
                        'Nsipsフォルダー
                        BconnectNsips = SeekStrRight(Sbuffer, ",", 1)
                        SnsipsFolder = SeekStrRight(Sbuffer, ",", 2)
                        ' The three NS integers come from implicit string conversion, so an empty
                        ' or non-numeric field throws.
                        InsipsUpdate = SeekStrRight(Sbuffer, ",", 3)
                        InsipsRe = SeekStrRight(Sbuffer, ",", 4)
                        InsipsLump = SeekStrRight(Sbuffer, ",", 5)
                End Select
            Next
        Catch ex As Exception
            ' Values already read are overwritten by the defaults, and then the file is rewritten
            ' with them.
            ResetIniAdd()
            WriteIniAdd()
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Sets the defaults for the IniAdd.dat fields without saving them. SstockDB_De is not assigned
    ''' here; MainB.FolderStockMain is called instead, after BalwaysOpen is cleared and before
    ''' StyouFolder is.
    ''' </summary>
    Public Sub ResetIniAdd()
        '初期化本体
        SconnectName = ""
        BconnectAuto = False
        BconnectDelete = True
        SHconnectDivide = 2
        SHconnectCode = 3
        SconnectSign = "DR"
        SHconnectCodeIti = 1
        SHconnectSuuIti = 5
        SHconnectRyou1Iti = 2
        SHconnectRyou2Iti = 0
        SHconnectRyou3Iti = 0
        SHconnectRyou4Iti = 0
        SHconnectRyou5Iti = 0
        BconnectOut = False
        SconnectOutFolder = ""
        Bhanbai = False
        ShanbaiName = ""
        BalwaysOpen = False
        MainB.FolderStockMain()
        StyouFolder = ""
        BconnectNsips = True
        SnsipsFolder = ""
        InsipsUpdate = 4
        InsipsRe = 1
        InsipsLump = 1
    End Sub

    ''' <summary>
    ''' Fills SdbArray(table, kind, column) with fixed metadata for eight tables, 0 to 7. Kind 0
    ''' holds the identifier, kind 1 the Japanese label and kind 2 a size stored as digit text.
    ''' Column 0 holds the table's own identifier and label, and its size slot stays Nothing. The
    ''' routine only assigns values, so calling it again gives the same contents.
    ''' </summary>
    Public Sub ReadDbArray()
        '読込み用はメインフォームload

        'others
        'others データベース
        SdbArray(0, 0, 0) = "others"    '=(0,0,0)、
        SdbArray(0, 1, 0) = "相手先テーブル"    '=(0,1,0)、
        'otherのデータを入れていく
        SdbArray(0, 0, 1) = "OT_name"    '=(0,0,1)、
        SdbArray(0, 1, 1) = "相手先名"    '=(0,1,1)、
        SdbArray(0, 2, 1) = "18"    '=(0,2,1)、
        SdbArray(0, 0, 2) = "OT_furigana"    '=(0,0,2)、
        SdbArray(0, 1, 2) = "相手先カナ"    '=(0,1,2)、
        SdbArray(0, 2, 2) = "15"    '=(0,2,2)、
        SdbArray(0, 0, 3) = "OT_division"    '=(0,0,3)、
        SdbArray(0, 1, 3) = "相手先区分"    '=(0,1,3)、
        SdbArray(0, 2, 3) = "3"    '=(0,2,3)、
        SdbArray(0, 0, 4) = "OT_tel"    '=(0,0,4)、
        SdbArray(0, 1, 4) = "TEL"    '=(0,1,4)、
        SdbArray(0, 2, 4) = "10"    '=(0,2,4)、
        SdbArray(0, 0, 5) = "OT_postal"    '=(0,0,5)、
        SdbArray(0, 1, 5) = "郵便番号"    '=(0,1,5)、
        SdbArray(0, 2, 5) = "7"    '=(0,2,5)、
        SdbArray(0, 0, 6) = "OT_address"    '=(0,0,6)、
        SdbArray(0, 1, 6) = "住所"    '=(0,1,6)、
        SdbArray(0, 2, 6) = "22"    '=(0,2,6)、
        SdbArray(0, 0, 7) = "OT_mail"    '=(0,0,7)、
        SdbArray(0, 1, 7) = "メールアドレス"    '=(0,1,7)、
        SdbArray(0, 2, 7) = "12"    '=(0,2,7)、
        SdbArray(0, 0, 8) = "OT_memo"    '=(0,0,8)、
        SdbArray(0, 1, 8) = "備考"    '=(0,1,8)、
        SdbArray(0, 2, 8) = "8"    '=(0,2,8)、
        SdbArray(0, 0, 9) = "OT_registration"    '=(0,0,9)、
        SdbArray(0, 1, 9) = "相手先登録日"    '=(0,1,9)、
        SdbArray(0, 2, 9) = "8"    '=(0,2,9)、
        SdbArray(0, 0, 10) = "OT_ID"    '=(0,0,10)、
        SdbArray(0, 1, 10) = "相手先ＩＤ"    '=(0,1,10)、
        ' others ends at column 10, so column 11 stays Nothing; every table leaves the columns
        ' after its last one as Nothing.
        SdbArray(0, 2, 10) = "1"    '=(0,2,10)、

        'drugs
        'drugs テーブル
        SdbArray(1, 0, 0) = "drugs"
        SdbArray(1, 1, 0) = "医薬品テーブル"
        'drugのデータを入れていく
        SdbArray(1, 0, 1) = "DR_name"
        SdbArray(1, 1, 1) = "医薬品名"
        SdbArray(1, 2, 1) = "18"
        SdbArray(1, 0, 2) = "DR_furigana"
        SdbArray(1, 1, 2) = "医薬品カナ"
        SdbArray(1, 2, 2) = "14"
        SdbArray(1, 0, 3) = "DR_resecode"
        SdbArray(1, 1, 3) = "セレ電コード"
        SdbArray(1, 2, 3) = "7"
        SdbArray(1, 0, 4) = "DR_unit"
        SdbArray(1, 1, 4) = "単位"
        SdbArray(1, 2, 4) = "5"
        SdbArray(1, 0, 5) = "DR_yakka"
        SdbArray(1, 1, 5) = "薬価"
        SdbArray(1, 2, 5) = "5"
        SdbArray(1, 0, 6) = "DR_keikaDate"
        SdbArray(1, 1, 6) = "経過処置"
        SdbArray(1, 2, 6) = "6"
        SdbArray(1, 0, 7) = "DR_data"
        SdbArray(1, 1, 7) = "医薬品データ"
        SdbArray(1, 2, 7) = "8"
        SdbArray(1, 0, 8) = "DR_registration"
        SdbArray(1, 1, 8) = "医薬品登録日"
        SdbArray(1, 2, 8) = "8"
        SdbArray(1, 0, 9) = "DR_standard"
        SdbArray(1, 1, 9) = "基準コード"
        SdbArray(1, 2, 9) = "9"
        SdbArray(1, 0, 10) = "DR_ID"
        SdbArray(1, 1, 10) = "医薬品ＩＤ"
        SdbArray(1, 2, 10) = "1"

        'packings
        'packings テーブル
        SdbArray(2, 0, 0) = "packings"
        SdbArray(2, 1, 0) = "パッケージテーブル"
        'packdata入れる
        SdbArray(2, 0, 1) = "PA_jan"
        SdbArray(2, 1, 1) = "JANコード"
        SdbArray(2, 2, 1) = "9"
        SdbArray(2, 0, 2) = "PA_company"
        SdbArray(2, 1, 2) = "販売会社"
        SdbArray(2, 2, 2) = "15"
        SdbArray(2, 0, 3) = "PA_keitai"
        SdbArray(2, 1, 3) = "包装形態"
        SdbArray(2, 2, 3) = "6"
        SdbArray(2, 0, 4) = "PA_tani_number"
        SdbArray(2, 1, 4) = "包装数量"
        SdbArray(2, 2, 4) = "4"
        SdbArray(2, 0, 5) = "PA_sum_number"
        SdbArray(2, 1, 5) = "総数量"
        SdbArray(2, 2, 5) = "5"
        SdbArray(2, 0, 6) = "PA_registration"
        SdbArray(2, 1, 6) = "包装登録日"
        SdbArray(2, 2, 6) = "8"
        SdbArray(2, 0, 7) = "PA_ID"
        SdbArray(2, 1, 7) = "パッケージＩＤ"
        SdbArray(2, 2, 7) = "1"
        SdbArray(2, 0, 8) = "PA_dr_ID"
        SdbArray(2, 1, 8) = "パッケージ_薬品ＩＤ"
        SdbArray(2, 2, 8) = "1"

        'enters
        SdbArray(3, 0, 0) = "enters"
        SdbArray(3, 1, 0) = "入庫テーブル"
        SdbArray(3, 0, 1) = "EN_date"
        SdbArray(3, 1, 1) = "入庫年月日"
        SdbArray(3, 2, 1) = "8"
        SdbArray(3, 0, 2) = "EN_division"
        SdbArray(3, 1, 2) = "入庫区分"
        SdbArray(3, 2, 2) = "4"
        SdbArray(3, 0, 3) = "EN_ID"
        SdbArray(3, 1, 3) = "入庫ＩＤ"
        SdbArray(3, 2, 3) = "1"
        SdbArray(3, 0, 4) = "EN_co_ID"
        SdbArray(3, 1, 4) = "入庫_相手ＩＤ"
        SdbArray(3, 2, 4) = "1"

        'enterDrs
        SdbArray(4, 0, 0) = "enterDrs"
        SdbArray(4, 1, 0) = "入庫薬品テーブル"
        'enterdata入れる
        SdbArray(4, 0, 1) = "END_state"
        SdbArray(4, 1, 1) = "入庫状態"
        SdbArray(4, 2, 1) = "4"
        SdbArray(4, 0, 2) = "END_lot"
        SdbArray(4, 1, 2) = "ロット"
        SdbArray(4, 2, 2) = "10"
        SdbArray(4, 0, 3) = "END_period"
        SdbArray(4, 1, 3) = "使用期限"
        SdbArray(4, 2, 3) = "7"
        SdbArray(4, 0, 4) = "END_price"
        SdbArray(4, 1, 4) = "単価"
        SdbArray(4, 2, 4) = "5"
        SdbArray(4, 0, 5) = "END_number"
        SdbArray(4, 1, 5) = "個数"
        SdbArray(4, 2, 5) = "4"
        SdbArray(4, 0, 6) = "END_amount"
        SdbArray(4, 1, 6) = "金額"
        SdbArray(4, 2, 6) = "6"
        SdbArray(4, 0, 7) = "END_gross"
        SdbArray(4, 1, 7) = "入庫在庫"
        SdbArray(4, 2, 7) = "5"
        SdbArray(4, 0, 8) = "END_ID"
        SdbArray(4, 1, 8) = "入庫医薬品ＩＤ"
        SdbArray(4, 2, 8) = "1"
        SdbArray(4, 0, 9) = "END_en_ID"
        SdbArray(4, 1, 9) = "入庫医薬品_入ＩＤ"
        SdbArray(4, 2, 9) = "1"
        SdbArray(4, 0, 10) = "END_dr_ID"
        SdbArray(4, 1, 10) = "入庫医薬品_薬品ＩＤ"
        SdbArray(4, 2, 10) = "1"
        ' Column 11 is the highest index the array's last dimension allows, and only enterDrs
        ' reaches it.
        SdbArray(4, 0, 11) = "END_pa_ID"
        SdbArray(4, 1, 11) = "入庫医薬品_パックＩＤ"
        SdbArray(4, 2, 11) = "1"

        'outs
        SdbArray(5, 0, 0) = "outs"
        SdbArray(5, 1, 0) = "出庫テーブル"
        SdbArray(5, 0, 1) = "OU_date"
        SdbArray(5, 1, 1) = "出庫年月日"
        SdbArray(5, 2, 1) = "8"
        SdbArray(5, 0, 2) = "OU_division"
        SdbArray(5, 1, 2) = "出庫区分"
        SdbArray(5, 2, 2) = "4"
        SdbArray(5, 0, 3) = "OU_ID"
        SdbArray(5, 1, 3) = "出庫ＩＤ"
        SdbArray(5, 2, 3) = "1"
        SdbArray(5, 0, 4) = "OU_co_ID"
        SdbArray(5, 1, 4) = "出庫_相手ＩＤ"
        SdbArray(5, 2, 4) = "1"

        'outDrs
        SdbArray(6, 0, 0) = "outDrs"
        SdbArray(6, 1, 0) = "出庫薬品テーブル"
        SdbArray(6, 0, 1) = "OUD_state"
        SdbArray(6, 1, 1) = "出庫状態"
        SdbArray(6, 2, 1) = "4"
        SdbArray(6, 0, 2) = "OUD_period"
        SdbArray(6, 1, 2) = "使用期限"
        SdbArray(6, 2, 2) = "7"
        SdbArray(6, 0, 3) = "OUD_lot"
        SdbArray(6, 1, 3) = "ロット"
        SdbArray(6, 2, 3) = "10"
        SdbArray(6, 0, 4) = "OUD_price"
        SdbArray(6, 1, 4) = "単価"
        SdbArray(6, 2, 4) = "5"
        SdbArray(6, 0, 5) = "OUD_number"
        SdbArray(6, 1, 5) = "個数"
        SdbArray(6, 2, 5) = "4"
        SdbArray(6, 0, 6) = "OUD_amount"
        SdbArray(6, 1, 6) = "金額"
        SdbArray(6, 2, 6) = "6"
        SdbArray(6, 0, 7) = "OUD_ID"
        SdbArray(6, 1, 7) = "出庫医薬品ＩＤ"
        SdbArray(6, 2, 7) = "1"
        SdbArray(6, 0, 8) = "OUD_ou_ID"
        SdbArray(6, 1, 8) = "出庫医薬品_出ＩＤ"
        SdbArray(6, 2, 8) = "1"
        SdbArray(6, 0, 9) = "OUD_dr_ID"
        SdbArray(6, 1, 9) = "出庫医薬品_薬品ＩＤ"
        SdbArray(6, 2, 9) = "1"
        SdbArray(6, 0, 10) = "OUD_pa_ID"
        SdbArray(6, 1, 10) = "出庫医薬品_パックＩＤ"
        SdbArray(6, 2, 10) = "1"

        '専用パテジョンの場合、パテージョンと価格は出力しない
        'stocks
        SdbArray(7, 0, 0) = "stocks"
        SdbArray(7, 1, 0) = "在庫テーブル"
        SdbArray(7, 0, 1) = "ST_regulations"
        SdbArray(7, 1, 1) = "適正数"
        SdbArray(7, 2, 1) = "4"
        SdbArray(7, 0, 2) = "ST_number"
        SdbArray(7, 1, 2) = "在庫数"
        SdbArray(7, 2, 2) = "5"
        SdbArray(7, 0, 3) = "ST_date"
        SdbArray(7, 1, 3) = "更新年月日"
        SdbArray(7, 2, 3) = "8"
        ' stocks skips columns 4 and 5, which stay Nothing between ST_date and ST_ID.
        SdbArray(7, 0, 6) = "ST_ID"
        SdbArray(7, 1, 6) = "在庫ＩＤ"
        SdbArray(7, 2, 6) = "1"
        SdbArray(7, 0, 7) = "ST_dr_ID"
        SdbArray(7, 1, 7) = "在庫_薬品ＩＤ"
        SdbArray(7, 2, 7) = "1"
    End Sub

    ''' <summary>
    ''' Returns True only when VDini.dat under StyouFolder\Initial has exactly five lines whose
    ''' first two characters are LA, FO, PS, AP or EX. The count does not check that each tag
    ''' appears once, so a file with LA twice and no EX also totals five. A missing file or a failed
    ''' read returns False, the Function's default value, because those paths end without a Return.
    ''' </summary>
    Public Function AcquTyouVD() As Boolean
        '取得済 Trueの場合はベースファイルチェック
        '書きかけは偽
        Dim data As String()
        Dim Sbuffer As String = ""
        Dim Slibfur As String = ""

        Dim I_li_info As Integer

        Try
            ' With StyouFolder empty, the path starts with a backslash and is resolved from the
            ' root of the current drive.
            If My.Computer.FileSystem.FileExists(StyouFolder & "\Initial\VDini.dat") = False Then
                Exit Function
            End If
            data = IO.File.ReadAllLines(StyouFolder & "\Initial\VDini.dat", System.Text.Encoding.GetEncoding("shift_jis"))
            I_li_info = 0
            For Each Sbuffer In data
                Slibfur = Left(Sbuffer, 2)
                Select Case Slibfur
                    Case "LA"
                        I_li_info += 1
                    Case "FO"
                        I_li_info += 1
                    Case "PS"
                        I_li_info += 1
                    Case "AP"
                        I_li_info += 1
                    Case "EX"
                        I_li_info += 1
                End Select
            Next
            ' For example, lines tagged LA, FO, PS, AP and EX give 5 and True; a second AP line
            ' makes the count 6 and gives False.
            If I_li_info = 5 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception

        Finally

        End Try
    End Function

End Module
