' A dialog that matches one drug record against a list of candidates, in one of two modes chosen
' by the shared flag IsynchroFlug. On load it shows the record in synchroT and fills synchroLI
' from the already-open reader synchroREA, using the same fixed-width, pipe-separated column
' layout so the rows line up. The choice goes back through the shared SsynchroID: a value taken
' from a confirmed list row, an empty string, or "invisible". The caller must set the flag, the
' shared fields and the reader before showing the form.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic

Public Class synchroF

    ''' <summary>
    ''' Set to the loaded form; nothing in this class clears it on close.
    ''' </summary>
    Public Shared FormInstance As synchroF

    Private Sub synchroF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        FormInstance = Me

        If IsynchroFlug = 1 Then
            Me.Text = "IxteNo8_2 シンクロ [ 基本医薬品マスタ未登録医薬品 ]"
            invisibleB.Visible = True
            continueB.Text = "継続"
            commentL.Text = "上記、在庫医薬品に関する情報が、基本医薬品マスタに存在しませんでした。" & vbCrLf & vbCrLf & "下記のリストから該当品を選択し、在庫医薬品のデータを選択した基本医薬品マスタのデータに置き換えるか、" & vbCrLf & "「継続」ボタンで、上記在庫医薬品のデータをそのまま使うか、" & vbCrLf & "「同期時や入力時に表示しない」ボタンで、上記在庫医薬品のデータを入力時に表示しないようにするか、" & vbCrLf & "を選択してください。"
            ' A non-empty log takes the place of the candidate list, and the reader is not read.
            If Len(SsynchroLOG) > 0 Then
                viewPA.BringToFront()
                viewT.Text = SsynchroLOG
            Else
                synchroPA.BringToFront()
                ' Column widths 60, 10 (right-aligned), 12, 15 and 12 match the list rows below.
                synchroT.Text = StrBL(Sdrug_name, 60) & "|" & StrBR(CStr(SIdrug_yakka), 10) & "|" & StrBL(Sdrug_code, 12) & "|" & StrBL(Sdrug_standard, 15) & "|" & StrBL(Sdrug_keika, 12)
                synchroLI.BeginUpdate()
                synchroLI.Items.Clear()
                ' Reads the reader to its end, so the list can be filled only once per reader.
                Do While synchroREA.Read
                    synchroLI.Items.Add(StrBL(StrCheck(synchroREA("R_name")), 60) & "|" & StrBR(CStr(ValCheck(synchroREA("R_yakka"))), 10) & "|" & StrBL(StrCheck(synchroREA("R_ID")), 12) & "|" & StrBL(StrCheck(synchroREA("R_kizyunCode")), 15) & "|" & StrBL(StrCheck(synchroREA("R_keikaDate")), 12))
                Loop
                synchroLI.EndUpdate()
            End If

        ElseIf IsynchroFlug = 2 Then
            Me.Text = "IxteNo8_2 シンクロ [ 在庫医薬品マスタ未登録医薬品 ]"
            invisibleB.Visible = False
            ' The button is relabelled but still returns an empty SsynchroID, the same as
            ' "continue".
            continueB.Text = "未登録医薬品"
            commentL.Text = "上記、医薬品に関するIDが、在庫医薬品マスタに存在しませんでした。" & vbCrLf & vbCrLf & "下記のリストから該当する在庫医薬品を選択し、選択した在庫医薬品のデータを上記医薬品のデータに更新するか、" & vbCrLf & "リストに存在しない場合「未登録医薬品」ボタンで、上記医薬品のデータを新たに登録するか、" & vbCrLf & "を選択してください。"
            synchroPA.BringToFront()
            synchroT.Text = StrBL(Shot_rese_name, 60) & "|" & StrBR("", 10) & "|" & StrBL(Shot_drug_code1, 12) & "|" & StrBL(Shot_kizyun, 15) & "|" & StrBL("", 12)
            synchroLI.BeginUpdate()
            synchroLI.Items.Clear()
            Do While synchroREA.Read
                synchroLI.Items.Add(StrBL(StrCheck(synchroREA("DR_name")), 60) & "|" & StrBR(CStr(ValCheck(synchroREA("DR_yakka"))), 10) & "|" & StrBL(StrCheck(synchroREA("DR_ID")), 12) & "|" & StrBL(StrCheck(synchroREA("DR_standard")), 15) & "|" & StrBL(StrCheck(synchroREA("DR_keikaDate")), 12))
            Loop
            synchroLI.EndUpdate()
        End If

    End Sub

    Private Sub synchroLI_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles synchroLI.SelectedIndexChanged

        ' Any flag other than 1 takes the second prompt.
        If IsynchroFlug = 1 Then
            If MsgBox("選択された医薬品データに置き換えますか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SsynchroID = SeekStrRight(CStr(synchroLI.SelectedItem), "|", 2)
            Else
                SsynchroID = ""
                ' Declining keeps the dialog open so another row can be chosen.
                Exit Sub
            End If
        Else
            If MsgBox("処理する医薬品は、選択した医薬品データで宜しいですか?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SsynchroID = SeekStrRight(CStr(synchroLI.SelectedItem), "|", 2)
            Else
                SsynchroID = ""
                Exit Sub
            End If
        End If

        Me.Close()

    End Sub

    Private Sub continueB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles continueB.Click

        SsynchroID = ""
        Me.Close()

    End Sub

    Private Sub invisibleB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles invisibleB.Click

        ' A marker value that the caller tests for, in place of a drug ID.
        SsynchroID = "invisible"
        Me.Close()

    End Sub

End Class
