' Drives the data-entry row of a stock and inspection screen. A code typed or scanned into the JAN
' box is split by BarcodeChange and looked up first as a packing, then as hot and drug data, then
' in the rese source. The results fill the drug, price, stock and packing-combo controls. Picking
' a packing-combo entry then fills lot, expiry and unit price from that entry's pipe-separated
' text. Shared fields (SHmode, SHdivi, SHcontinue and the values the ...InOut loaders set) choose
' every branch, so the loaders must run before the display helpers read them.
Option Strict Off
Option Explicit On

Imports System.Security
Imports System.Data
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class mainF
    Inherits System.Windows.Forms.Form

    '---------------------------------------------------------------------------梱包コンボボックス
    Private Sub aa_ClickMainPackCO(ByRef stockCON As OleDbConnection, ByRef medisCON As OleDbConnection,
                                   ByRef objCO As ComboBox)
        ' Any failing step here stops the handler and shows the error message.
        On Error GoTo PackCOErr
        ' Only in divisions 2 to 4, while continuing and in mode 3, is the selected entry read as
        ' one of the pipe-separated items built in mainJanT_KeyPress. Going by how those items are
        ' built, field 1 is the pack ID, 2 the lot, 3 the expiry and 5 the price. A pack ID of 0
        ' or blank skips reloading the packing but still fills lot and expiry below.
        If (SHdivi = 2 Or SHdivi = 3 Or SHdivi = 4) And SHcontinue > 0 And SHmode = 3 Then
            '２－入庫（在庫）／剤　３－帳合返品（在庫）／剤　４－納品／在庫×
            If Val(SeekStrRight(objCO.SelectedItem, "|", 1)) > 0 Then
                'DBに保存されている梱包の場合
                Pack_ClearInOut()
                '組合せデータ読込・表示
                If PackData1InOut(stockCON, SeekStrRight(objCO.SelectedItem, "|", 1), False, True) = 1 Then
                    ' The packing is shown only when PackData1InOut reports 1, a packed item
                    ' loaded; any other result leaves the cleared packing state as it is.
                    aa_PackMainHyouzi(False)
                End If
            End If
            '検品リストの新規登録の場合　在庫入力から入庫入力
            Senter_drID = objCO.SelectedItem
            ' The whole selected entry is kept in Senter_drID before the lot and expiry fields are
            ' copied out of it.
            mainLotT.Text = SeekStrRight(objCO.SelectedItem, "|", 2)
            mainPeriodT.Text = SeekStrRight(objCO.SelectedItem, "|", 3)
            'ロットのインジケータ物品

            If SHdivi = 2 Then
                '在庫入力 = 2　単価表示 　在庫入力でパッケージの単価表示単価
                If InitialB.SHvalueFlug = 1 Then
                    '異動単価が　０　ならば登録単価　登録時　＊
                    mainPriceT.Text = Format(SIdrug_yakka, "")
                Else
                    ' Turns the entry's pack price into a per-unit price, e.g. a price field of
                    ' 1200 with SIpack_sum_suu 12 gives 100.00; when the sum is 0 the drug's own
                    ' price is used, so there is no division by zero.
                    If SIpack_sum_suu > 0 Then
                        mainPriceT.Text = Format(Val(SeekStrRight(objCO.SelectedItem, "|", 5)) / SIpack_sum_suu, "######.00")
                    Else
                        mainPriceT.Text = Format(SIdrug_yakka, "")
                    End If
                End If
                ' In division 2 the unit label always comes from the drug's unit, whichever price
                ' branch ran.
                taniL.Text = InvTaniFunc(Sdrug_unit)
            Else
                ' Val reads the leading number of the state text, so "1-梱包品" gives 1; a packed
                ' item keeps the entry's whole pack price, and the unit is shown as a piece.
                If CShort(Val(mainStateCO.Text)) = 1 Then
                    mainPriceT.Text = SeekStrRight(objCO.SelectedItem, "|", 5)
                    taniL.Text = "個"
                Else
                    mainPriceT.Text = Format(SIdrug_yakka, "")
                    taniL.Text = InvTaniFunc(Sdrug_unit)
                End If
            End If
            ' Focus goes to the quantity box only if it is enabled; Focus on a disabled control
            ' would do nothing.
            If mainNumberT.Enabled = True Then mainNumberT.Focus()
        Else
            ' Both hot and packing data are cleared first, so values from the previously chosen
            ' item do not stay on screen when the new lookup finds nothing.
            Hot_ClearInOut()
            Pack_ClearInOut()
            'パッケージコンボボックスクリックでパッケージが読込されない場合
            If BdrugRese = True Then
                'ホット　データ　相互印ならば
                If HotDataInOut(medisCON, SeekStrLeft(objCO.SelectedItem, "|", 1), 1, True) = 1 Then aa_PackMainHotHyouzi(False)
            Else
                ' The key here is the text before the first separator. The stock database packing
                ' is tried first and hot data is only the fallback, unless BdrugRese sends the
                ' lookup straight to hot data.
                If PackData1InOut(stockCON, SeekStrLeft(objCO.SelectedItem, "|", 1), True, True) = 1 Then
                    '組合せデータ読込・フラグ　表示
                    aa_PackMainHyouzi(False)
                Else
                    If HotDataInOut(medisCON, SeekStrLeft(objCO.SelectedItem, "|", 1), 1, True) = 1 Then aa_PackMainHotHyouzi(False)
                End If
            End If

            ' Mode 2 with no regular price sends the user to the regular price box first;
            ' otherwise mode 1 goes to quantity and other modes to lot.
            If CShort(Val(mainRegulaT.Text)) > 0 Or SHmode <> 2 Then
                If SHmode = 1 Then
                    If mainNumberT.Enabled = True Then mainNumberT.Focus()
                Else
                    If mainLotT.Enabled = True Then mainLotT.Focus()
                End If
            Else
                If mainRegulaT.Enabled = True Then mainRegulaT.Focus()
            End If
        End If
        Exit Sub
' Errors end here with a message box and the Sub returns normally, so the caller still reaches its
' connection-closing lines.
PackCOErr:
        MsgBox(Err.Description)
    End Sub

    Private Sub mainPackCO_KeyDown(sender As Object, e As KeyEventArgs) Handles mainPackCO.KeyDown
    End Sub

    Private Sub mainPackCO_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles mainPackCO.SelectionChangeCommitted
        ' A fresh pair of connections is opened for each committed selection and closed right
        ' after aa_ClickMainPackCO returns.
        Dim stockCON As New OleDbConnection
        Dim medisCON As OleDbConnection
        stockCON = OpenNewStockCON()
        medisCON = New OleDbConnection
        medisCON = OpenNewMedisCON()

        ' The combo itself is passed, so aa_ClickMainPackCO reads the just-committed SelectedItem.
        aa_ClickMainPackCO(stockCON, medisCON, mainPackCO)
        CloseNewMedisCON(medisCON)
        CloseNewStockCON(stockCON)
    End Sub

    '------------------------------------------------------------------------------------日付
    Private Sub mainDateT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mainDateT.KeyPress
        ' The key char is converted to its code so Enter can be detected as 13.
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        Try
            If KeyAscii = 13 Then
                KeyAscii = 0
                e.Handled = True
                ' On Enter the typed text is reparsed with CDate and rewritten in the
                ' year-month-day kanji form; text CDate cannot parse raises and shows the prompt
                ' below, leaving the text unchanged.
                mainDateT.Text = Format(CDate(mainDateT.Text), "yyyy年M月d日")
            End If
        Catch ex As Exception
            MsgBox("日付を入力してください。")
        End Try


    End Sub


    '-----------------------------------------------------------------------------------------------------------------------------区分コンボボックスｚ
    Private Sub mainDiviCO_Enter(sender As Object, e As EventArgs) Handles mainDiviCO.Enter
        SelCtlCo(mainDiviCO)
    End Sub

    ''' <summary>
    ''' Enter with text is consumed and, unless no mode is set, the typed number is replaced by the
    ''' text ListText returns for it. Tab moves on to mainOtherCO0.
    ''' </summary>
    Private Sub mainDiviCO_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mainDiviCO.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        If KeyAscii = 13 And mainDiviCO.Text <> "" Then
            KeyAscii = 0
            e.Handled = True
            ' Mode 0 means no input mode is active, so Enter is swallowed without changing the
            ' division text.
            If SHmode = 0 Then Exit Sub

            mainDiviCO.Text = ListText(mainDiviCO, Val(mainDiviCO.Text))

        ElseIf KeyAscii = 9 Then
            KeyAscii = 0
            e.Handled = True
            If mainOtherCO0.Enabled = True Then mainOtherCO0.Focus()
        End If

    End Sub

    Private Sub mainDiviCO_TextChanged(sender As Object, e As EventArgs) Handles mainDiviCO.TextChanged
        ' SHdivi always follows the leading number of the division text; empty or non-numeric text
        ' gives 0, which matches none of the division branches elsewhere.
        SHdivi = Val(mainDiviCO.Text)
    End Sub
    '---------------------------------------------------------------------------------在庫状態コンボボックス
    Private Sub aa_ChangeStateCO(ByRef stockCON As OleDbConnection)
        Dim indiRea As OleDbDataReader = Nothing
        ' Nothing changes in mode 0, when not continuing, or while no division is chosen.
        If SHmode = 0 Or SHcontinue < 1 Or Len(mainDiviCO.Text) = 0 Then Exit Sub '20180905
        SHdivi = Val(mainDiviCO.Text)
        ' Below mode 3 only division 1 counts as packed; from mode 3 up only division 3 does, and
        ' every other division is marked unpacked.
        If SHmode < 3 Then
            '入力モードが３以下
            If SHdivi = 1 Then
                mainStateCO.Text = "1-梱包品"
            Else
                mainStateCO.Text = "2-非梱包品"
            End If
        Else
            If SHdivi = 3 Then
                mainStateCO.Text = "1-梱包品"
            Else
                mainStateCO.Text = "2-非梱包品"
            End If

            ' With a counterpart chosen (Lother_ID above 0), the drug combo is reloaded. Division
            ' 3 passes Lother_ID to DrugSQLSetIndi, while other divisions pass 0. The follow-up
            ' click handler then runs on the refreshed list.
            If Lother_ID > 0 Then
                If SHdivi = 3 Then '帳合返品
                    DrugSQLSetIndi(stockCON, mainDrugCO0, False, False, False, 1, "", 2, 1, 1, Now, 1, indiRea, 3, Lother_ID)
                Else
                    DrugSQLSetIndi(stockCON, mainDrugCO0, False, False, False, 1, "", 2, 1, 1, Now, 1, indiRea, 1, 0)
                End If
                aa_ClickFollowOtherCO()
            End If
        End If

    End Sub

    '------------------------------------------------------------------------------------事業所登録
    Private Sub estabM_Click(sender As Object, e As EventArgs) Handles estabM.Click
        ' Each menu item opens its dialog modally, so the main form waits until it is closed.
        Dim New_estabF As New establishF
        New_estabF.ShowDialog()
    End Sub
    '------------------------------------------------------------------------------------事業所登録
    Private Sub addM_Click(sender As Object, e As EventArgs) Handles addM.Click
        Dim New_estabaddF As New establishAddF
        New_estabaddF.ShowDialog()
    End Sub
    '------------------------------------------------------------------------------------SQL文入力
    Private Sub sqlM_Click_1(sender As Object, e As EventArgs) Handles sqlM.Click
        Dim New_SQLF As New sqlF
        New_SQLF.ShowDialog()

    End Sub
    '-----------------------------------レギュラー価格イベント

    Private Sub mainRegulaT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mainRegulaT.KeyPress
        'レギュラー価格テキストボックス
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        ' Enter with an empty regular price is neither consumed nor acted on.
        If KeyAscii = 13 And mainRegulaT.Text <> "" Then
            KeyAscii = 0
            e.Handled = True
            If SHmode = 0 Then Exit Sub
            ' A packed item under drug-input flag 1 whose packing text is under 10 characters is
            ' treated as having no packing entry chosen yet, so focus goes to the packing combo
            ' first.
            If CShort(Val(mainStateCO.Text)) = 1 And SHdrugInputFlug = 1 And Len(mainPackCO.Text) < 10 Then
                If mainPackCO.Enabled = True Then mainPackCO.Focus()

                'ロットと使用期限がすでにある場合
            ElseIf Len(mainLotT.Text) > 0 And Len(mainPeriodT.Text) > 0 Then
                ' With lot and expiry already filled, for example from a barcode, entry skips
                ' ahead to the price.
                If mainPriceT.Enabled = True Then mainPriceT.Focus()
            Else
                ' Mode 1 goes straight to quantity; other modes ask for the lot first.
                If SHmode = 1 Then
                    If mainNumberT.Enabled = True Then mainNumberT.Focus()
                Else
                    If mainLotT.Enabled = True Then mainLotT.Focus()
                End If
            End If
        ElseIf KeyAscii = 9 Then
            KeyAscii = 0
            e.Handled = True
            ' Tab steps to the state combo instead of moving to the next control.
            If mainStateCO.Enabled = True Then mainStateCO.Focus()
        End If

    End Sub

    Private Sub mainJanT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mainJanT.KeyPress
        Dim rea As OleDbDataReader
        Dim drID As Integer
        Dim packReaID As Integer
        Dim T_result As Integer
        Dim l, j As Integer
        Dim howmany As Short

        Dim KeyAscii As Integer = Asc(e.KeyChar)
        ' The selection dialog is created up front and shown whenever a search returns more than
        ' one candidate to choose from.
        Dim SynchroF_F As New synchroF
        Dim barSTR(3) As String
        Dim seekDrugNam As String
        Dim table As DataTable = Nothing
        rea = Nothing

        If KeyAscii = 13 And mainJanT.Text <> "" Then
            KeyAscii = 0
            e.Handled = True
            If SHmode = 0 Then Exit Sub

            Dim stockCON As New OleDbConnection
            Dim medisCON As New OleDbConnection

            Try
                Dim temStr As String
                Dim cmd As OleDbCommand
                Dim commit As OleDbTransaction
                temStr = Trim(mainJanT.Text)
                ' BarcodeChange splits the scanned text into parts. Going by their use below, part
                ' 1 is the code for lookups, part 2 the expiry digits and part 3 the lot. A False
                ' result ends handling before any connection is opened.
                If BarcodeChange(temStr, barSTR(0), barSTR(1), barSTR(2), barSTR(3), False) = False Then
                    Exit Sub
                End If

                stockCON = OpenNewStockCON()
                medisCON = OpenNewMedisCON()

                cmd = New OleDbCommand
                commit = Nothing
                cmd.Connection = stockCON

                ' Once a continuing run has started, the division is locked so later scans stay in
                ' the same division.
                If SHcontinue > 0 Then mainDiviCO.Enabled = False 'SHcontinue 方上がり ＝１ＯＫ　＝ ０ＮＧ

                ' Under drug-input flag 2 the previous item's regular price and stock count are
                ' blanked before the new lookup.
                If SHdrugInputFlug = 2 Then
                    mainRegulaT.Text = ""
                    mainStockDrL.Text = ""
                End If
                ' The packing combo is emptied so entries from the previous scan cannot be chosen
                ' for this one.
                mainPackCO.Items.Clear()
                mainPackCO.Text = ""
                '--------２０２０３１０
                mainJanT.Text = barSTR(1)
                ' The JAN box is shown holding just the extracted code, and DoEvents repaints it
                ' before the slower database lookups.
                System.Windows.Forms.Application.DoEvents()
                '--------２０２０３１０

                T_result = PackData1InOut(stockCON, barSTR(1), True, False)
                '  組合せデータ読込・・medisDBは離れたサーバーからのアドレス
                '  RetNum = 0(データ不能）、RetNum = 1(梱包品で読込完了）、RetNum = 2(非梱包品　　          ）
                If T_result = 0 And SHmode < 3 Then
                    '検品なら
                    If HotDataInOut(medisCON, barSTR(1), 1, False) = 1 Then
                        '医薬品データ読込・ホット・・・（仮）
                        aa_PackMainHotHyouzi(True)
                        ' Hot data was found, so the drug is looked up with the hot code in mode
                        ' 3; failure falls into the name and standard searches below.
                        If DrugData1InOut(stockCON, medisCON, commit, Shot_drug_code1, 3, True, False) = 1 Then
                            aa_DrugMainHyouzi()
                        Else
                            '個別ソフトコードが登録されていない場合
                            drID = 0
                            ' A search name is derived from the hot name by KanaChoice.
                            seekDrugNam = KanaChoice(Shot_rese_name)
                            '個別ソフトコード登録済みか？　剤名から検索
                            If Len(seekDrugNam) > 4 And Len(seekDrugNam) > Len(Shot_rese_name) * 0.4 Then
                                ' A candidate must contain the search name and share the first 9
                                ' characters of its standard with the hot standard; only rows with
                                ' DR_flug below 10 count.
                                cmd.CommandText = "SELECT * FROM drugs WHERE DR_flug<10 AND Instr(DR_name,?) AND Left(DR_standard,9)=Left(?, 9)"
                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@name", If(seekDrugNam, ""))
                                cmd.Parameters.AddWithValue("@standard", If(Shot_kizyun, ""))
                                rea = cmd.ExecuteReader
                                ' Rows are counted and the last DR_ID is kept, so exactly one
                                ' match is taken without asking.
                                howmany = 0
                                While rea.Read = True
                                    howmany = howmany + 1
                                    drID = rea.Item("DR_ID")
                                End While
                                If rea.IsClosed = False Then rea.Close()
                                ' For several matches, the query is rerun in furigana order and
                                ' the open reader is handed to synchroF through synchroREA with
                                ' IsynchroFlug 2. The dialog returns its choice in SsynchroID, and
                                ' an empty choice means none (0).
                                If howmany > 1 Then
                                    cmd.CommandText = "SELECT * FROM drugs WHERE DR_flug<10 AND Instr(DR_name,?) AND Left(DR_standard,9)=Left(?, 9) ORDER BY DR_furigana"
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@name", If(seekDrugNam, ""))
                                    cmd.Parameters.AddWithValue("@standard", If(Shot_kizyun, ""))
                                    rea = cmd.ExecuteReader()
                                    synchroREA = rea
                                    IsynchroFlug = 2
                                    SsynchroID = ""
                                    SynchroF_F.ShowDialog()
                                    If rea.IsClosed = False Then rea.Close()
                                    If synchroREA.IsClosed = False Then synchroREA.Close()  '看護師さんが呼び出しても追加・改正処理
                                    If Len(SsynchroID) > 0 Then
                                        drID = CInt(SsynchroID)
                                    Else
                                        drID = 0
                                    End If
                                End If
                            End If
                            ' With no match by name, the search falls back to the standard prefix
                            ' alone.
                            If drID = 0 Then
                                cmd.CommandText = "SELECT * FROM drugs WHERE DR_flug<10 AND Left(DR_standard,9)=Left(?, 9)"
                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@standard", If(Shot_kizyun, ""))
                                rea = cmd.ExecuteReader
                                howmany = 0
                                While rea.Read = True
                                    howmany = howmany + 1
                                    drID = rea.Item("DR_ID")
                                End While
                                If rea.IsClosed = False Then rea.Close()
                                ' Unlike the name search, here even a single match goes through
                                ' the dialog, so the user confirms it.
                                If howmany > 0 Then
                                    cmd.CommandText = "SELECT * FROM drugs WHERE DR_flug<10 AND Left(DR_standard,9)=Left(?, 9) ORDER BY DR_furigana"
                                    cmd.Parameters.Clear()
                                    cmd.Parameters.AddWithValue("@standard", If(Shot_kizyun, ""))
                                    rea = cmd.ExecuteReader()
                                    synchroREA = rea
                                    IsynchroFlug = 2
                                    SsynchroID = ""
                                    SynchroF_F.ShowDialog()
                                    If rea.IsClosed = False Then rea.Close()
                                    If synchroREA.IsClosed = False Then synchroREA.Close()  '看護師さんが呼び出しても追加・改正処理
                                    If Len(SsynchroID) > 0 Then
                                        drID = CInt(SsynchroID)
                                    Else
                                        drID = 0
                                    End If
                                End If
                            End If
                            ' With still no drug, the drug is fetched from the rese database by
                            ' the hot code over a connection opened and closed just for this.
                            If drID = 0 Then
                                'RESEデータベースから新たに獲得
                                Dim reseCON As New OleDbConnection
                                reseCON = OpenNewReseCON() '20180730

                                If ReseDataInOut(reseCON, Shot_drug_code1, False, False) = 1 Then
                                    aa_DrugMainReseHyouzi()
                                End If

                                CloseNewReseCON(reseCON)

                            Else
                                '２０２１０２２２　再スタート
                                cmd.CommandText = "UPDATE drugs SET DR_name=?,DR_resecode=?,DR_standard=? WHERE DR_ID=" & drID
                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@name", If(Shot_rese_name, ""))
                                cmd.Parameters.AddWithValue("@resecode", If(Shot_drug_code1, ""))
                                cmd.Parameters.AddWithValue("@standard", If(Shot_kizyun, ""))
                                j = cmd.ExecuteNonQuery()

                                If DrugData1InOut(stockCON, medisCON, commit, Format(drID, ""), 2, True, False) = 1 Then
                                    aa_DrugMainHyouzi()
                                End If
                                ' Stock for Ldrug_ID, set by the drug load, supplies the regular
                                ' price and the current stock count shown.
                                If StocData1InOut(stockCON, commit, Format(Ldrug_ID, ""), 2, "", 1, "", Now, Now, 1, 1, 1, False, "", "", "", table) = 1 Then
                                    mainRegulaT.Text = Format(DEst_regula, "")
                                    mainStockDrL.Text = "現在庫数　" & Format(DEst_num, "")
                                End If
                            End If
                        End If
                    End If
                ElseIf T_result = 1 Then
                    '梱包品なら
                    '医薬品データ読込・確定

                    If DrugData1InOut(stockCON, medisCON, commit, Format(Lpack_drID, ""), 2, True, False) = 1 Then '2020110
                        ' For a packed item, the drug is loaded by the packing's drug ID, then its
                        ' stock is read the same way as above.
                        aa_DrugMainHyouzi()
                    End If

                    If StocData1InOut(stockCON, commit, Format(Ldrug_ID, ""), 2, "", 1, "", Now, Now, 1, 1, 1, False, "", "", "", table) = 1 Then
                        mainRegulaT.Text = Format(DEst_regula, "")
                        mainStockDrL.Text = "現在庫数　" & Format(DEst_num, "")
                    End If
                    ' In mode 3 the scanned item must already be in stock before packings are
                    ' listed.
                    If SHmode = 3 Then
                        '入力モードが３以上の場合
                        If CShort(Val(mainDiviCO.Text)) = 3 Then
                            '入庫（在庫）の時、在庫してある帳合返品はヒットしないようにする
                            DrugSQLSetIndi(stockCON, mainDrugCO0, False, True, False, 2, Format(Ldrug_ID, ""), 2, 0, 1, Now, 2, rea, 3, Lother_ID)
                            ' In division 3 a drug with no row from the counterpart-filtered query
                            ' is refused. Its reader and stock connection are closed before
                            ' leaving, and the Finally block closes them again.
                            If rea.Read = False Then
                                '  帳合返品以外の入力で在庫のない医薬品  ２０１８
                                MsgBox("在庫していないか、他の卸から入荷した医薬品です。")
                                mainJanT.Text = ""
                                mainJanT.Focus()
                                rea.Close()
                                CloseNewStockCON(stockCON)
                                Exit Sub
                            End If
                            rea.Close()
                        Else
                            ' In other divisions, a stock count of zero or less from
                            ' StocData1InOut refuses the item.
                            If DEst_num <= 0 Then
                                '帳合返品以外の入力で在庫のない医薬品  ２０１８
                                MsgBox("在庫のない医薬品です。")
                                mainJanT.Text = ""
                                mainJanT.Focus()
                                Exit Sub
                            End If
                        End If
                        '梱包コンボボックスにデータを記入・梱包品の時のみ
                        mainPackCO.Items.Clear()

                        ' Packed items list their stored entries, filtered in division 3 by the
                        ' counterpart name. Each combo item is laid out as
                        ' ID|PackID|Lot|Expiry|Quantity|Price|LotStock, the layout
                        ' aa_ClickMainPackCO reads back.
                        If CShort(Val(mainStateCO.Text)) = 1 Then
                            If SHdivi = 3 Then
                                packReaID = EnterData1InOut(stockCON, Sother_name, 2, Format(1, ""), 4, Sdrug_name, 3, Now, Now, 3, 3, 2, False, "", "", table, 0, 0)
                            Else
                                packReaID = EnterData1InOut(stockCON, "", 1, "", 1, Sdrug_name, 3, Now, Now, 3, 3, 2, False, "", "", table, 0, 0)
                            End If

                            If table.Rows.Count > 0 Then
                                mainPackCO.BeginUpdate()
                                For l = 0 To table.Rows.Count - 1
                                    ' When the entry's packing row exists its PA_sum_number fills
                                    ' the quantity column, otherwise the entry's own END_number is
                                    ' used.
                                    cmd.CommandText = "SELECT * FROM packings WHERE PA_ID=" & Format(table.Rows(l).Item("END_pa_ID"), "")
                                    rea = cmd.ExecuteReader
                                    If rea.HasRows Then
                                        rea.Read()
                                        mainPackCO.Items.Add(StrBL(Format(ValCheck(table.Rows(l).Item("END_ID")), ""), 10) & "|" & StrBL(Format(StrCheck(table.Rows(l).Item("END_pa_ID")), ""), 8) & "|" & StrBL(Format(StrCheck(table.Rows(l).Item("END_lot")), ""), 14) & "|" &
                                             StrBL(StrCheck(table.Rows(l).Item("END_period")), 8) & "|" & StrBR(Format(ValCheck(rea.Item("PA_sum_number")), ""), 7) & "|" &
                                             StrBR(Format(ValCheck(table.Rows(l).Item("END_price")), ""), 8) & "|" & StrBR(Format(ValCheck(table.Rows(l).Item("END_gross")), ""), 6))
                                    Else
                                        mainPackCO.Items.Add(StrBL(Format(ValCheck(table.Rows(l).Item("END_ID")), ""), 10) & "|" & StrBL(Format(StrCheck(table.Rows(l).Item("END_pa_ID")), ""), 8) & "|" & StrBL(Format(StrCheck(table.Rows(l).Item("END_lot")), ""), 14) & "|" &
                                             StrBL(StrCheck(table.Rows(l).Item("END_period")), 8) & "|" & StrBR(Format(ValCheck(table.Rows(l).Item("END_number")), ""), 7) & "|" &
                                             StrBR(Format(ValCheck(table.Rows(l).Item("END_price")), ""), 8) & "|" & StrBR(Format(ValCheck(table.Rows(l).Item("END_gross")), ""), 6))
                                    End If
                                    ' Each reader is closed before the next ExecuteReader on the
                                    ' same command, since the connection is reused in the loop.
                                    If rea.IsClosed = False Then rea.Close()
                                Next l
                                '入力モードmainB.SHmode = 2で複数の梱包がある場合の処理
                                packL.Text = " ID      　PackID       Lot          使用期限 　数量　　単価　lot在庫"
                                mainPackCO.EndUpdate()

                                ' A single entry is chosen and applied at once with the same open
                                ' connections. With several, the list is dropped open via
                                ' CB_SHOWDROPDOWN, and Bcommbo_open records that it is open.
                                If mainPackCO.Items.Count = 1 Then
                                    '２買い３弁なら
                                    mainPackCO.Text = mainPackCO.Items(0).ToString
                                    aa_ClickMainPackCO(stockCON, medisCON, mainPackCO)
                                ElseIf mainPackCO.Items.Count > 1 Then
                                    '買い余り２
                                    mainPackCO.Text = ""
                                    If mainPackCO.Enabled = True Then
                                        mainPackCO.Focus()
                                        'コンボボックスをオープンする
                                        SendMessage(mainPackCO.Handle.ToInt32, FUNCTIONB.CB_SHOWDROPDOWN, 1, 0)
                                        Bcommbo_open = True
                                        Windows.Forms.Cursor.Current = Cursors.Default
                                    End If
                                End If

                            End If
                        Else
                            '在庫があれば処理
                            aa_EnterStockExistence(stockCON, Ldrug_ID, Lpack_ID)
                        End If
                    Else
                        ' Outside mode 3 a packed item goes straight to the packing display, with
                        ' no stock check and no entry list.
                        aa_PackMainHyouzi(True)
                    End If
                Else
                    ' Result 0 in mode 3 or above means the code is unknown and the box is
                    ' cleared. Any other result reaching here, such as 2, shows the
                    ' multiple-registration message and keeps the text.
                    If T_result = 0 Then
                        MsgBox("JANコードが登録されていません。")
                        mainJanT.Text = ""
                    Else
                        MsgBox("JANコードが複数登録されています。")
                    End If
                    mainJanT.Focus()
                    Exit Sub
                End If
                '----------------------商品管理バーコードにロットと使用期限を含んでいれば
                If SHmode = 2 AndAlso Len(barSTR(2)) > 0 Then
                    '入力モードが検品の場合
                    mainLotT.Text = barSTR(3)
                    ' The first two and next two expiry characters are joined with a slash; an
                    ' expiry shorter than four characters makes Substring throw, which the Catch
                    ' below reports.
                    mainPeriodT.Text = barSTR(2).Substring(0, 2) & "/" & barSTR(2).Substring(2, 2)
                    ' A synthetic Enter on the expiry box continues the entry chain from there,
                    ' and the handler returns before aa_ChoiceFoucs.
                    Call Me.mainPeriodT_KeyPress(mainPeriodT, New KeyPressEventArgs(ChrW(13)))
                    Exit Sub
                End If
                '-----------------------------------------------
                aa_ChoiceFoucs()

            Catch ex As Exception
                ' Any exception is shown as a message; Finally then closes both connections on
                ' every path out of the Try, including the early Exit Subs.
                MessageBox.Show(ex.Message)
            Finally
                CloseNewMedisCON(medisCON)
                CloseNewStockCON(stockCON)
            End Try
        ElseIf KeyAscii = 9 Then
            ' Tab is swallowed here without moving focus.
            KeyAscii = 0
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Enter and Tab both lead from lot to expiry, the next field in the entry order.
    ''' </summary>
    Private Sub mainLotT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles mainLotT.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            KeyAscii = 0
            e.Handled = True
            If mainPeriodT.Enabled = True Then mainPeriodT.Focus()
        ElseIf KeyAscii = 9 Then
            KeyAscii = 0
            e.Handled = True
            If mainPeriodT.Enabled = True Then mainPeriodT.Focus()
        End If
    End Sub
End Class
