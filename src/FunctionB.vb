' Converts values between stored codes and display text. Single flag characters inside a
' fixed-position code string are read out as labels or written back from labels. Numeric category
' codes map to fixed labels, and comma-separated tables (SkiseiDrug_D, Szaigata_D, Stani) are
' searched in both directions through LeftStr and RightStr. Other functions query OLE DB tables
' (drugs, and adds by postal code), search a two-dimensional string array, and insert text at a
' position kept in the module fields ItextStart and ItextSel.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports ADOX

Module FunctionB
    'コンボボックスのリストを開くメッセージ
    Public Const CB_SHOWDROPDOWN As Integer = &H14F
	
    '漢字コード変換　後発品の設定
	Public Function InvKouhatuFunc(ByRef Sdata As String, ByRef Sfuzui As String) As String
		
		Dim Ssyuturyoku As String
        Dim Str1 As String

        ' Any runtime error is skipped, so the function returns whatever Ssyuturyoku held at that
        ' point.
        On Error Resume Next
        Ssyuturyoku = ""
		' A numeric Sdata is the code itself: only a 6th character of 1 yields the label. Any
		' other text is a label, written back into character 6 of Sfuzui; for example, Sfuzui
		' "1234567" with "後発品" gives "12345"&"1"&"7" = "1234517".
		If IsNumeric(Sdata) = True Then
			'漢字変換
			Str1 = Mid(Sdata, 6, 1)
			If Val(Str1) = 1 Then
				Ssyuturyoku = "後発品"
			Else
				Ssyuturyoku = ""
			End If
		Else
            ' With an empty Sfuzui there is nothing to rebuild, so the result is "".
            If Len(Sfuzui) > 0 Then
                If Trim(Sdata) = "後発品" Then
                    Str1 = "1"
                Else
                    Str1 = "0"
                End If
                Ssyuturyoku = Left(Sfuzui, 5) & Str1 & Mid(Sfuzui, 7)
            End If
		End If
		
		InvKouhatuFunc = Ssyuturyoku
	End Function
	
    '漢字コード変換　基礎医薬品の規制薬品の設定
	Public Function InvKiseiDrugFunc(ByRef Sdata As String, ByRef Sfuzui As String) As String
		
		Dim Ssyuturyoku As String
		Dim Str1 As String
        Dim ii As Integer
		Dim Str2 As String
		
		On Error Resume Next
		Ssyuturyoku = ""
		If IsNumeric(Sdata) = True Then
			'漢字変換
			Str1 = Mid(Sdata, 3, 1)
            ' The 3rd character of the code is compared with the key side of each entry. The first
            ' match returns its label, and no match returns "".
            For ii = 0 To UBound(SkiseiDrug_D)
				If Str1 = LeftStr(SkiseiDrug_D(ii), ",") Then
					Ssyuturyoku = RightStr(SkiseiDrug_D(ii), ",")
					InvKiseiDrugFunc = Ssyuturyoku
					Exit Function
				End If
			Next 
			
			InvKiseiDrugFunc = Ssyuturyoku
			Exit Function
		Else
			'漢字再付番
			If Len(Sfuzui) > 0 Then
                ' Reverse direction: the label is matched exactly and its key is taken. Str2 stays
                ' Nothing when no entry matches.
                For ii = 0 To UBound(SkiseiDrug_D)
					If Sdata = RightStr(SkiseiDrug_D(ii), ",") Then
						Str2 = LeftStr(SkiseiDrug_D(ii), ",")
						Exit For
					End If
				Next 
				' 一致する名前がなければ3文字目は元のまま
				If IsNothing(Str2) Then Str2 = Mid(Sfuzui, 3, 1)
				' Only character 3 is replaced: Sfuzui "ABCDE" with key "9" gives "AB9DE".
				Ssyuturyoku = Left(Sfuzui, 2) & Str2 & Mid(Sfuzui, 4)
			End If
		End If
		
		InvKiseiDrugFunc = Ssyuturyoku
		
	End Function
	
    '漢字コード変換　在宅対象患者の設定
    Public Function InvZaigataFunc(ByVal Sdata As String, ByVal Sfuzui As String) As String
		
		Dim Ssyuturyoku As String
		Dim Str1 As String
        Dim ii As Integer
		Dim Str2 As String
		
		On Error Resume Next
		Ssyuturyoku = ""
		If IsNumeric(Sdata) = True Then
			Str1 = Mid(Sdata, 14, 1)
            ' Same table lookup as InvKiseiDrugFunc, but on the 14th character of the code.
            For ii = 0 To UBound(Szaigata_D)
				If Str1 = LeftStr(Szaigata_D(ii), ",") Then
					Ssyuturyoku = RightStr(Szaigata_D(ii), ",")
					InvZaigataFunc = Ssyuturyoku
					Exit Function
				End If
			Next 
			
			Ssyuturyoku = ""
			InvZaigataFunc = Ssyuturyoku
			Exit Function
		Else
			If Len(Sfuzui) > 0 Then
                For ii = 0 To UBound(Szaigata_D)
					If Sdata = RightStr(Szaigata_D(ii), ",") Then
						Str2 = LeftStr(Szaigata_D(ii), ",")
						Exit For
					End If
				Next 
				' Everything after character 13 is dropped and replaced by the key. If no label
				' matches, Str2 is Nothing and only the first 13 characters remain.
				Ssyuturyoku = Left(Sfuzui, 13) & Str2
			End If
		End If
		
		InvZaigataFunc = Ssyuturyoku
	End Function
	
    '医薬品管理マスターからの引き当て
	'Iflug=1:DR_name.Text='Sdata'
	'Iflug=2:DR_ID.Text=Val('Sdata')
	'Iflug=3:DR_resecode.Text='Sdata'
    '  Iflug=4:DR_standard.Text='Sdata' '規格フォーマット完全一致しなくてはなりません。
    '  Iflug=5: Shot_kizyun ・・・漢字コードマスターは先に読み込んでおく事　
	Public Function InvDrugFunc(ByRef st_idfCON As OleDb.OleDbConnection, ByVal Sdata As String, ByVal Iflug As Short, ByVal Iflug2 As Short) As String
		
        Dim cmd As New OleDbCommand
		Dim Reader As OleDb.OleDbDataReader
		Dim Ssyuturyoku As String
        Dim ii As Integer
		
		cmd.Connection = st_idfCON
		Ssyuturyoku = ""
		
		' Iflug selects the search column. Case 2 puts Val(Sdata) into the SQL text, so
		' non-numeric input searches DR_ID = 0.
		Select Case Iflug
			Case 1
				cmd.CommandText = "SELECT * FROM drugs WHERE DR_name =?"
				cmd.Parameters.AddWithValue("@DR_name", If(Sdata, ""))
			Case 2
				cmd.CommandText = "SELECT * FROM drugs WHERE DR_ID =" & Val(Sdata)
			Case 3
				cmd.CommandText = "SELECT * FROM drugs WHERE DR_resecode =?"
				cmd.Parameters.AddWithValue("@DR_resecode", If(Sdata, ""))
			Case 4
				cmd.CommandText = "SELECT * FROM drugs WHERE DR_standard =?"
				cmd.Parameters.AddWithValue("@DR_standard", If(Sdata, ""))
			Case 5
                ' The standard searched is Shot_kizyun, read after HotDataInOut has run on its own
                ' short-lived connection. AddWithValue takes the value before Hot_ClearInOut runs.
                Dim st_idfCON2 As New OleDb.OleDbConnection
                st_idfCON2 = OpenNewMedisCON()
                ii = HotDataInOut(st_idfCON2, Sdata, 4, False)
                Call CloseNewMedisCON(st_idfCON2)
                cmd.CommandText = "SELECT * FROM drugs WHERE DR_standard =?"
                cmd.Parameters.AddWithValue("@DR_standard", If(Shot_kizyun, ""))
                Call Hot_ClearInOut()
		End Select
		
		' st_idfCON must already be open; this function never opens or closes it.
		Reader = cmd.ExecuteReader
		With Reader
			' Every matching row is read and each overwrites the result, so the last row wins. An
			' Iflug2 other than 1 to 3 returns "".
			Do While .Read
				Select Case Iflug2
					Case 1
						Ssyuturyoku = StrCheck(.Item("DR_name"))
					Case 2
						Ssyuturyoku = Format(ValCheck(.Item("DR_ID")), "")
					Case 3
						Ssyuturyoku = StrCheck(.Item("DR_resecode"))
				End Select
			Loop 
		End With
		
		If Not Reader.IsClosed Then Reader.Close()
		
		InvDrugFunc = Ssyuturyoku
		
	End Function
	
    '処理区分フォント変換
	Public Function InvDiviFunc(ByVal Sdata As String, ByVal Iflug As Short) As String
		
		Dim Ssyuturyoku As String
		
		Ssyuturyoku = ""
		' Iflug 3 selects the second label set and any other value the first. Codes outside each
		' set, and non-numeric text where Val gives 0, return "".
		If Iflug = 3 Then
			Select Case Val(Sdata)
				Case 1
                    Ssyuturyoku = "調剤"
				Case 2
                    Ssyuturyoku = "零売"
                Case 3
                    Ssyuturyoku = "返品"
                Case 4
                    Ssyuturyoku = "廃棄"
                Case 5
                    Ssyuturyoku = "その他"
            End Select
		Else
			Select Case Val(Sdata)
				Case 1
                    Ssyuturyoku = "仕入"
                Case 2

                    Ssyuturyoku = "零売"
                Case 3

                    Ssyuturyoku = "その他"
            End Select
		End If
		
		InvDiviFunc = Ssyuturyoku
	End Function
	
	'状態フォント変換
	Public Function InvStateFunc(ByVal Sdata As String) As String
		Dim Ssyuturyoku As String
		
		Ssyuturyoku = ""
		' Codes 1 to 3 map to labels; anything else gives "".
		Select Case Val(Sdata)
			Case 1
                Ssyuturyoku = "梱包"
			Case 2
                Ssyuturyoku = "非梱包"
            Case 3
                Ssyuturyoku = "その他"

        End Select
		
		InvStateFunc = Ssyuturyoku
	End Function
	
    '単位等をコードから漢字へ、また漢字からコードへ
	'Sdata=漢字なら１２文字以内で入って来る。
	Public Function InvTaniFunc(ByVal Sdata As String) As String
		On Error Resume Next
		Dim Ssyuturyoku As String
		Dim ii As Integer
		
		Ssyuturyoku = ""
		' Numeric input is compared by value, so "01" matches a key of "1". Label input must match
		' the label side exactly.
		If IsNumeric(Sdata) = True Then
            For ii = 0 To UBound(Stani)
				If Val(Sdata) = Val(LeftStr(Stani(ii), ",")) Then
					Ssyuturyoku = RightStr(Stani(ii), ",")
					InvTaniFunc = Ssyuturyoku
					Exit Function
				End If
			Next 
			InvTaniFunc = Ssyuturyoku
		Else
            For ii = 0 To UBound(Stani)
				If Sdata = RightStr(Stani(ii), ",") Then
					Ssyuturyoku = LeftStr(Stani(ii), ",")
					Exit For
				End If
			Next 
			InvTaniFunc = Ssyuturyoku
		End If
	End Function
	
    '郵便番号から住所を検索する
	Public Function InvAddYubinFunc(ByVal Sdb_file As String, ByVal Sdata As String) As String
		
		'郵便番号から該当する住所を取り出す
		Dim Ssyuturyoku, Str1 As String
		Dim cnt As OleDb.OleDbConnection
		Dim cmd As New OleDbCommand
		Dim Reader As OleDb.OleDbDataReader
		On Error Resume Next
		
		Ssyuturyoku = ""
		' A missing database file shows a message and returns "" without opening anything.
		If Dir(Sdb_file, FileAttribute.Normal) <> "" Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			cnt = New OleDbConnection
			cnt.ConnectionString = ReadConnectDbMain(Sdb_file, "")
			cmd.Connection = cnt
			' Sdata passes through ChrCndA and StrPartCrea with "-" before it is used as the yubin
			' value.
			Str1 = StrPartCrea(ChrCndA(Sdata), "-")
			cmd.CommandText = "SELECT * FROM adds WHERE yubin=?"
			cmd.Parameters.AddWithValue("@yubin", If(Str1, ""))
			
            If Not (cnt Is Nothing) Then
                If (cnt.State <> ConnectionState.Open) Then
                    cnt.Open()
                End If
            End If
			Reader = cmd.ExecuteReader
			If Reader.HasRows Then
				' With several rows for one code, the last row's ken, si and tyou text is
				' returned.
				Do While Reader.Read
                    Ssyuturyoku = CStr(Reader.Item("ken")) & CStr(Reader.Item("si")) & CStr(Reader.Item("tyou"))
				Loop 
			Else
                MsgBox("郵便番号　" & Str1 & "に該当する住所がありません。")
			End If
			
			Reader.Close()
            ' The connection is opened and closed inside this call, unlike InvDrugFunc.
            If Not (cnt Is Nothing) Then
                If (cnt.State = ConnectionState.Open) Then
                    cnt.Close()
                End If
            End If
		Else
            MsgBox("住所データベース　" & Sdb_file & "　が見当たりません。")
		End If
		
		InvAddYubinFunc = Ssyuturyoku
	End Function
	
    ' 二分探索
    ' https://ja.wikipedia.org/wiki/%E4%BA%8C%E5%88%86%E6%8E%A2%E7%B4%A2

    '二次元配列　sArrayと検索文字列Sdataを先頭から最後尾までの間で二分探索する
    'I_id:比較の対象列	Sdata:検索の対象文字列 Lstart:先頭行　Lend:最後尾行
    '検索文字列に一致するデータが見つかった場合、行番号を返す
    '見つからない場合－１をかえす
    Public Function ARRAY_SEL(ByVal Sarray As String(,), ByVal I_id As Short, ByVal Sdata As String, ByVal Lstart As Short, ByVal Lend As Short) As Long
        Dim mp As Integer         ' 配列の中央位置を収める
        Dim inid As Integer
        Dim insus As Integer      ' 進み具合
        Dim Surn As Long

        Surn = -1
        inid = Lstart
        insus = Lend
        ' 範囲は mp を除いて狭めるので、最初と最後の行も比べ、範囲が空になれば見つからない
        Do While inid <= insus
            ' The rows from Lstart to Lend must be sorted ascending by column I_id under string
            ' comparison. For example, Lstart 0 and Lend 9 probe row 4 first.
            mp = (insus + inid) \ 2         ' 配列を半分にするポイントを計算
            If Sarray(I_id, mp) = Sdata Then
                Surn = mp
                Exit Do
            ElseIf Sarray(I_id, mp) > Sdata Then
                insus = mp - 1
            Else
                inid = mp + 1
            End If
        Loop
        Return Surn
    End Function
    '二次元配列　sArrayと検索文字列Sdataを先頭から最後尾までの間で二分探索し、一致する行がある場合、その列のデータを返す
    '見つからない場合空白を返す
    Public Function ARRAY_MatrixData(ByVal Sarray As String(,), ByVal I_id As Short, ByVal Sdata As String, ByVal I_data As Short, ByVal Lstart As Short, ByVal Lend As Short) As String
        Dim I As Integer
        Dim SReturn As String

        SReturn = ""
        ' This is a linear scan, so row order does not matter; the first row whose I_id column
        ' equals Sdata supplies column I_data.
        For I = Lstart To Lend
            If Sarray(I_id, I) = Sdata Then
                SReturn = Sarray(I_data, I)
                Exit For
            End If
        Next I
        ARRAY_MatrixData = SReturn
    End Function

    ''' <summary>
    ''' The insertion position and selection length kept between InsertString calls.
    ''' </summary>
    Public ItextStart As Integer
    Public ItextSel As Integer
    Public Sub InsertString(ByRef OBtext As TextBox, ByVal Sdata As String)
        '文字列を挿入する
        If Not TypeOf OBtext Is TextBox Then Exit Sub
        ' The stored selection length is clamped to the box's current selection length.
        If OBtext.SelectionLength < ItextSel Then ItextSel = OBtext.SelectionLength
        Dim S1 As String
        S1 = OBtext.Text
        ' If start plus selection runs past the text, start is pulled back. For example, with
        ' "abc", start 3 and sel 2, start becomes 1, giving "a" & Sdata with nothing after it.
        If Len(S1) < (ItextSel + ItextStart) Then
            ItextStart = ItextStart - ItextSel
            If Len(S1) < (ItextSel + ItextStart) Then ItextStart = Len(S1) - ItextSel
        End If
        OBtext.Text = Left(S1, ItextStart) & Sdata & Right(S1, Len(S1) - ItextSel - ItextStart)
        ' Start moves past the inserted text and the selection is cleared, so repeated calls
        ' insert one after another.
        ItextStart = ItextStart + Len(Sdata)
        ItextSel = 0
    End Sub

End Module
