<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class establishF
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(establishF))
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.discountColor5T = New System.Windows.Forms.TextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.discountColor4T = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.discountColor3T = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.discountColor2T = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.discountColor1T = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.haiCH = New System.Windows.Forms.CheckBox
        Me.bunCH = New System.Windows.Forms.CheckBox
        Me.henCH = New System.Windows.Forms.CheckBox
        Me.nouCH = New System.Windows.Forms.CheckBox
        Me.ryoCH = New System.Windows.Forms.CheckBox
        Me.tyuCH = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.haiT = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.henT = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.bunT = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.nouT = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.tyuT = New System.Windows.Forms.TextBox
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.PasizeRB1 = New System.Windows.Forms.RadioButton
        Me.PasizeRB2 = New System.Windows.Forms.RadioButton
        Me.Label17 = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.deadRetioT = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.retioColorT3 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.retioColorT2 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.retioColorT1 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.taxT = New System.Windows.Forms.TextBox
        Me.taxRB1 = New System.Windows.Forms.RadioButton
        Me.taxRB2 = New System.Windows.Forms.RadioButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.valueRB1 = New System.Windows.Forms.RadioButton
        Me.valueRB2 = New System.Windows.Forms.RadioButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.otherSeekRB1 = New System.Windows.Forms.RadioButton
        Me.otherSeekRB2 = New System.Windows.Forms.RadioButton
        Me.Label9 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.drugSeekRB1 = New System.Windows.Forms.RadioButton
        Me.drugSeekRB2 = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.drugInputRB1 = New System.Windows.Forms.RadioButton
        Me.drugInputRB2 = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chargeT8 = New System.Windows.Forms.TextBox
        Me.chargeT7 = New System.Windows.Forms.TextBox
        Me.chargeT6 = New System.Windows.Forms.TextBox
        Me.chargeT5 = New System.Windows.Forms.TextBox
        Me.chargeT4 = New System.Windows.Forms.TextBox
        Me.chargeT3 = New System.Windows.Forms.TextBox
        Me.chargeT2 = New System.Windows.Forms.TextBox
        Me.chargeT1 = New System.Windows.Forms.TextBox
        Me.mailT = New System.Windows.Forms.TextBox
        Me.addrT = New System.Windows.Forms.TextBox
        Me.telT = New System.Windows.Forms.TextBox
        Me.postalT = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.nameT = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.syuryouB = New System.Windows.Forms.Button
        Me.conectGB = New System.Windows.Forms.GroupBox
        Me.connect2_RB = New System.Windows.Forms.RadioButton
        Me.connect1_RB = New System.Windows.Forms.RadioButton
        Me.Label24 = New System.Windows.Forms.Label
        Me.bunriT = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.bunnoT = New System.Windows.Forms.TextBox
        Me.bunriCH = New System.Windows.Forms.CheckBox
        Me.bunnoCH = New System.Windows.Forms.CheckBox
        Me.Panel9.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.conectGB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.discountColor5T)
        Me.Panel9.Controls.Add(Me.Label39)
        Me.Panel9.Controls.Add(Me.discountColor4T)
        Me.Panel9.Controls.Add(Me.Label38)
        Me.Panel9.Controls.Add(Me.discountColor3T)
        Me.Panel9.Controls.Add(Me.Label28)
        Me.Panel9.Controls.Add(Me.discountColor2T)
        Me.Panel9.Controls.Add(Me.Label35)
        Me.Panel9.Controls.Add(Me.discountColor1T)
        Me.Panel9.Controls.Add(Me.Label36)
        Me.Panel9.Controls.Add(Me.Label37)
        Me.Panel9.Location = New System.Drawing.Point(10, 296)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(562, 22)
        Me.Panel9.TabIndex = 33
        '
        'discountColor5T
        '
        Me.discountColor5T.Location = New System.Drawing.Point(520, -1)
        Me.discountColor5T.Name = "discountColor5T"
        Me.discountColor5T.Size = New System.Drawing.Size(32, 19)
        Me.discountColor5T.TabIndex = 10
        Me.discountColor5T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label39.Location = New System.Drawing.Point(498, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(20, 16)
        Me.Label39.TabIndex = 9
        '
        'discountColor4T
        '
        Me.discountColor4T.Location = New System.Drawing.Point(460, -1)
        Me.discountColor4T.Name = "discountColor4T"
        Me.discountColor4T.Size = New System.Drawing.Size(32, 19)
        Me.discountColor4T.TabIndex = 8
        Me.discountColor4T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label38.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label38.Location = New System.Drawing.Point(438, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(20, 16)
        Me.Label38.TabIndex = 7
        '
        'discountColor3T
        '
        Me.discountColor3T.Location = New System.Drawing.Point(400, -1)
        Me.discountColor3T.Name = "discountColor3T"
        Me.discountColor3T.Size = New System.Drawing.Size(32, 19)
        Me.discountColor3T.TabIndex = 6
        Me.discountColor3T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Yellow
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label28.Location = New System.Drawing.Point(378, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(20, 16)
        Me.Label28.TabIndex = 5
        '
        'discountColor2T
        '
        Me.discountColor2T.Location = New System.Drawing.Point(340, -1)
        Me.discountColor2T.Name = "discountColor2T"
        Me.discountColor2T.Size = New System.Drawing.Size(32, 19)
        Me.discountColor2T.TabIndex = 4
        Me.discountColor2T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label35.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label35.Location = New System.Drawing.Point(318, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(20, 16)
        Me.Label35.TabIndex = 3
        '
        'discountColor1T
        '
        Me.discountColor1T.Location = New System.Drawing.Point(280, -1)
        Me.discountColor1T.Name = "discountColor1T"
        Me.discountColor1T.Size = New System.Drawing.Size(32, 19)
        Me.discountColor1T.TabIndex = 2
        Me.discountColor1T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Red
        Me.Label36.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label36.Location = New System.Drawing.Point(258, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(20, 16)
        Me.Label36.TabIndex = 1
        '
        'Label37
        '
        Me.Label37.ForeColor = System.Drawing.Color.Yellow
        Me.Label37.Location = New System.Drawing.Point(4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(222, 16)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "納入価の薬価からの割引率と色 (%)"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.bunnoCH)
        Me.GroupBox3.Controls.Add(Me.bunriCH)
        Me.GroupBox3.Controls.Add(Me.haiCH)
        Me.GroupBox3.Controls.Add(Me.bunCH)
        Me.GroupBox3.Controls.Add(Me.henCH)
        Me.GroupBox3.Controls.Add(Me.nouCH)
        Me.GroupBox3.Controls.Add(Me.ryoCH)
        Me.GroupBox3.Controls.Add(Me.tyuCH)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox3.Location = New System.Drawing.Point(12, 399)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(562, 68)
        Me.GroupBox3.TabIndex = 31
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "用紙の向きを横にする"
        '
        'haiCH
        '
        Me.haiCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.haiCH.ForeColor = System.Drawing.Color.Aqua
        Me.haiCH.Location = New System.Drawing.Point(452, 16)
        Me.haiCH.Name = "haiCH"
        Me.haiCH.Size = New System.Drawing.Size(88, 20)
        Me.haiCH.TabIndex = 5
        Me.haiCH.Text = "廃棄処分票"
        Me.haiCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bunCH
        '
        Me.bunCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bunCH.ForeColor = System.Drawing.Color.Aqua
        Me.bunCH.Location = New System.Drawing.Point(364, 16)
        Me.bunCH.Name = "bunCH"
        Me.bunCH.Size = New System.Drawing.Size(88, 20)
        Me.bunCH.TabIndex = 4
        Me.bunCH.Text = "分割付票"
        Me.bunCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'henCH
        '
        Me.henCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.henCH.ForeColor = System.Drawing.Color.Aqua
        Me.henCH.Location = New System.Drawing.Point(276, 16)
        Me.henCH.Name = "henCH"
        Me.henCH.Size = New System.Drawing.Size(88, 20)
        Me.henCH.TabIndex = 3
        Me.henCH.Text = "返品伝票"
        Me.henCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nouCH
        '
        Me.nouCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.nouCH.ForeColor = System.Drawing.Color.Aqua
        Me.nouCH.Location = New System.Drawing.Point(188, 16)
        Me.nouCH.Name = "nouCH"
        Me.nouCH.Size = New System.Drawing.Size(88, 20)
        Me.nouCH.TabIndex = 2
        Me.nouCH.Text = "納品書"
        Me.nouCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ryoCH
        '
        Me.ryoCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ryoCH.ForeColor = System.Drawing.Color.Aqua
        Me.ryoCH.Location = New System.Drawing.Point(100, 16)
        Me.ryoCH.Name = "ryoCH"
        Me.ryoCH.Size = New System.Drawing.Size(88, 20)
        Me.ryoCH.TabIndex = 1
        Me.ryoCH.Text = "領収書"
        Me.ryoCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tyuCH
        '
        Me.tyuCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tyuCH.ForeColor = System.Drawing.Color.Aqua
        Me.tyuCH.Location = New System.Drawing.Point(12, 16)
        Me.tyuCH.Name = "tyuCH"
        Me.tyuCH.Size = New System.Drawing.Size(88, 20)
        Me.tyuCH.TabIndex = 0
        Me.tyuCH.Text = "注文書"
        Me.tyuCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.bunnoT)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.bunriT)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.haiT)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.henT)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.bunT)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.nouT)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.tyuT)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox2.Location = New System.Drawing.Point(12, 320)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(560, 73)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "印刷長(mm)"
        '
        'Label23
        '
        Me.Label23.ForeColor = System.Drawing.Color.Aqua
        Me.Label23.Location = New System.Drawing.Point(430, 20)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(68, 16)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "廃棄処分票"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'haiT
        '
        Me.haiT.Location = New System.Drawing.Point(498, 20)
        Me.haiT.Name = "haiT"
        Me.haiT.Size = New System.Drawing.Size(42, 19)
        Me.haiT.TabIndex = 23
        Me.haiT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.ForeColor = System.Drawing.Color.Aqua
        Me.Label22.Location = New System.Drawing.Point(225, 20)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(62, 16)
        Me.Label22.TabIndex = 22
        Me.Label22.Text = "返品伝票"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'henT
        '
        Me.henT.Location = New System.Drawing.Point(287, 20)
        Me.henT.Name = "henT"
        Me.henT.Size = New System.Drawing.Size(42, 19)
        Me.henT.TabIndex = 21
        Me.henT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.Aqua
        Me.Label21.Location = New System.Drawing.Point(326, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(62, 16)
        Me.Label21.TabIndex = 20
        Me.Label21.Text = "分割付票"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bunT
        '
        Me.bunT.Location = New System.Drawing.Point(388, 20)
        Me.bunT.Name = "bunT"
        Me.bunT.Size = New System.Drawing.Size(42, 19)
        Me.bunT.TabIndex = 19
        Me.bunT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.Color.Aqua
        Me.Label20.Location = New System.Drawing.Point(118, 20)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(62, 16)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "納品書"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nouT
        '
        Me.nouT.Location = New System.Drawing.Point(180, 20)
        Me.nouT.Name = "nouT"
        Me.nouT.Size = New System.Drawing.Size(42, 19)
        Me.nouT.TabIndex = 17
        Me.nouT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.ForeColor = System.Drawing.Color.Aqua
        Me.Label19.Location = New System.Drawing.Point(14, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(62, 16)
        Me.Label19.TabIndex = 16
        Me.Label19.Text = "注文書"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tyuT
        '
        Me.tyuT.Location = New System.Drawing.Point(76, 20)
        Me.tyuT.Name = "tyuT"
        Me.tyuT.Size = New System.Drawing.Size(42, 19)
        Me.tyuT.TabIndex = 15
        Me.tyuT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.PasizeRB1)
        Me.Panel8.Controls.Add(Me.PasizeRB2)
        Me.Panel8.Controls.Add(Me.Label17)
        Me.Panel8.Location = New System.Drawing.Point(10, 228)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(466, 20)
        Me.Panel8.TabIndex = 29
        '
        'PasizeRB1
        '
        Me.PasizeRB1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PasizeRB1.ForeColor = System.Drawing.Color.Lime
        Me.PasizeRB1.Location = New System.Drawing.Point(258, 0)
        Me.PasizeRB1.Name = "PasizeRB1"
        Me.PasizeRB1.Size = New System.Drawing.Size(86, 17)
        Me.PasizeRB1.TabIndex = 13
        Me.PasizeRB1.Text = "A4"
        '
        'PasizeRB2
        '
        Me.PasizeRB2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.PasizeRB2.ForeColor = System.Drawing.Color.Lime
        Me.PasizeRB2.Location = New System.Drawing.Point(372, -1)
        Me.PasizeRB2.Name = "PasizeRB2"
        Me.PasizeRB2.Size = New System.Drawing.Size(82, 18)
        Me.PasizeRB2.TabIndex = 5
        Me.PasizeRB2.Text = "B5"
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.Yellow
        Me.Label17.Location = New System.Drawing.Point(8, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(218, 16)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "用紙サイズ"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.deadRetioT)
        Me.Panel7.Controls.Add(Me.Label13)
        Me.Panel7.Location = New System.Drawing.Point(10, 274)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(466, 20)
        Me.Panel7.TabIndex = 28
        '
        'deadRetioT
        '
        Me.deadRetioT.Location = New System.Drawing.Point(280, -1)
        Me.deadRetioT.Name = "deadRetioT"
        Me.deadRetioT.Size = New System.Drawing.Size(32, 19)
        Me.deadRetioT.TabIndex = 7
        Me.deadRetioT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.Color.Yellow
        Me.Label13.Location = New System.Drawing.Point(8, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(218, 16)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "発注医薬品を適正在庫の何%とするか"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.retioColorT3)
        Me.Panel6.Controls.Add(Me.Label16)
        Me.Panel6.Controls.Add(Me.retioColorT2)
        Me.Panel6.Controls.Add(Me.Label15)
        Me.Panel6.Controls.Add(Me.retioColorT1)
        Me.Panel6.Controls.Add(Me.Label14)
        Me.Panel6.Controls.Add(Me.Label12)
        Me.Panel6.Location = New System.Drawing.Point(10, 250)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(466, 22)
        Me.Panel6.TabIndex = 27
        '
        'retioColorT3
        '
        Me.retioColorT3.Location = New System.Drawing.Point(422, -1)
        Me.retioColorT3.Name = "retioColorT3"
        Me.retioColorT3.Size = New System.Drawing.Size(32, 19)
        Me.retioColorT3.TabIndex = 6
        Me.retioColorT3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label16.Location = New System.Drawing.Point(400, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 16)
        Me.Label16.TabIndex = 5
        '
        'retioColorT2
        '
        Me.retioColorT2.Location = New System.Drawing.Point(352, -1)
        Me.retioColorT2.Name = "retioColorT2"
        Me.retioColorT2.Size = New System.Drawing.Size(32, 19)
        Me.retioColorT2.TabIndex = 4
        Me.retioColorT2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Yellow
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Location = New System.Drawing.Point(330, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 16)
        Me.Label15.TabIndex = 3
        '
        'retioColorT1
        '
        Me.retioColorT1.Location = New System.Drawing.Point(280, -1)
        Me.retioColorT1.Name = "retioColorT1"
        Me.retioColorT1.Size = New System.Drawing.Size(32, 19)
        Me.retioColorT1.TabIndex = 2
        Me.retioColorT1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Red
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label14.Location = New System.Drawing.Point(258, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(20, 16)
        Me.Label14.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.ForeColor = System.Drawing.Color.Yellow
        Me.Label12.Location = New System.Drawing.Point(8, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(218, 16)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "適正在庫数に対する割合と色"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label18)
        Me.Panel5.Controls.Add(Me.taxT)
        Me.Panel5.Controls.Add(Me.taxRB1)
        Me.Panel5.Controls.Add(Me.taxRB2)
        Me.Panel5.Controls.Add(Me.Label11)
        Me.Panel5.Location = New System.Drawing.Point(10, 206)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(560, 20)
        Me.Panel5.TabIndex = 26
        '
        'Label18
        '
        Me.Label18.ForeColor = System.Drawing.Color.Yellow
        Me.Label18.Location = New System.Drawing.Point(526, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 16)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "%"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'taxT
        '
        Me.taxT.Location = New System.Drawing.Point(480, -1)
        Me.taxT.Name = "taxT"
        Me.taxT.Size = New System.Drawing.Size(42, 19)
        Me.taxT.TabIndex = 14
        Me.taxT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'taxRB1
        '
        Me.taxRB1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.taxRB1.ForeColor = System.Drawing.Color.Lime
        Me.taxRB1.Location = New System.Drawing.Point(258, 0)
        Me.taxRB1.Name = "taxRB1"
        Me.taxRB1.Size = New System.Drawing.Size(86, 17)
        Me.taxRB1.TabIndex = 13
        Me.taxRB1.Text = "含める"
        '
        'taxRB2
        '
        Me.taxRB2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.taxRB2.ForeColor = System.Drawing.Color.Lime
        Me.taxRB2.Location = New System.Drawing.Point(372, -1)
        Me.taxRB2.Name = "taxRB2"
        Me.taxRB2.Size = New System.Drawing.Size(82, 18)
        Me.taxRB2.TabIndex = 5
        Me.taxRB2.Text = "含めない"
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.Color.Yellow
        Me.Label11.Location = New System.Drawing.Point(8, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(218, 16)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "零売に関する消費税"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.valueRB1)
        Me.Panel4.Controls.Add(Me.valueRB2)
        Me.Panel4.Controls.Add(Me.Label10)
        Me.Panel4.Location = New System.Drawing.Point(10, 184)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(466, 20)
        Me.Panel4.TabIndex = 25
        '
        'valueRB1
        '
        Me.valueRB1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.valueRB1.ForeColor = System.Drawing.Color.Lime
        Me.valueRB1.Location = New System.Drawing.Point(262, -1)
        Me.valueRB1.Name = "valueRB1"
        Me.valueRB1.Size = New System.Drawing.Size(82, 18)
        Me.valueRB1.TabIndex = 11
        Me.valueRB1.Text = "薬価"
        '
        'valueRB2
        '
        Me.valueRB2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.valueRB2.ForeColor = System.Drawing.Color.Lime
        Me.valueRB2.Location = New System.Drawing.Point(372, -1)
        Me.valueRB2.Name = "valueRB2"
        Me.valueRB2.Size = New System.Drawing.Size(82, 18)
        Me.valueRB2.TabIndex = 5
        Me.valueRB2.Text = "仕入価格"
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.Yellow
        Me.Label10.Location = New System.Drawing.Point(8, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(218, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "零売に関する価格設定"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.otherSeekRB1)
        Me.Panel3.Controls.Add(Me.otherSeekRB2)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Location = New System.Drawing.Point(10, 162)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(466, 20)
        Me.Panel3.TabIndex = 24
        '
        'otherSeekRB1
        '
        Me.otherSeekRB1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.otherSeekRB1.ForeColor = System.Drawing.Color.Lime
        Me.otherSeekRB1.Location = New System.Drawing.Point(254, -1)
        Me.otherSeekRB1.Name = "otherSeekRB1"
        Me.otherSeekRB1.Size = New System.Drawing.Size(90, 18)
        Me.otherSeekRB1.TabIndex = 6
        Me.otherSeekRB1.Text = "先頭の文字"
        '
        'otherSeekRB2
        '
        Me.otherSeekRB2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.otherSeekRB2.ForeColor = System.Drawing.Color.Lime
        Me.otherSeekRB2.Location = New System.Drawing.Point(364, -1)
        Me.otherSeekRB2.Name = "otherSeekRB2"
        Me.otherSeekRB2.Size = New System.Drawing.Size(90, 18)
        Me.otherSeekRB2.TabIndex = 5
        Me.otherSeekRB2.Text = "すべての文字"
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.Yellow
        Me.Label9.Location = New System.Drawing.Point(8, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(218, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "相手先検索方法"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.drugSeekRB1)
        Me.Panel2.Controls.Add(Me.drugSeekRB2)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Location = New System.Drawing.Point(10, 140)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(466, 20)
        Me.Panel2.TabIndex = 23
        '
        'drugSeekRB1
        '
        Me.drugSeekRB1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.drugSeekRB1.ForeColor = System.Drawing.Color.Lime
        Me.drugSeekRB1.Location = New System.Drawing.Point(262, -1)
        Me.drugSeekRB1.Name = "drugSeekRB1"
        Me.drugSeekRB1.Size = New System.Drawing.Size(82, 18)
        Me.drugSeekRB1.TabIndex = 7
        Me.drugSeekRB1.Text = "先頭文字"
        '
        'drugSeekRB2
        '
        Me.drugSeekRB2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.drugSeekRB2.ForeColor = System.Drawing.Color.Lime
        Me.drugSeekRB2.Location = New System.Drawing.Point(362, -1)
        Me.drugSeekRB2.Name = "drugSeekRB2"
        Me.drugSeekRB2.Size = New System.Drawing.Size(92, 18)
        Me.drugSeekRB2.TabIndex = 5
        Me.drugSeekRB2.Text = "すべての文字"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.Yellow
        Me.Label8.Location = New System.Drawing.Point(8, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(218, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "医薬品検索方法"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.drugInputRB1)
        Me.Panel1.Controls.Add(Me.drugInputRB2)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Location = New System.Drawing.Point(10, 118)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(466, 20)
        Me.Panel1.TabIndex = 22
        '
        'drugInputRB1
        '
        Me.drugInputRB1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.drugInputRB1.ForeColor = System.Drawing.Color.Lime
        Me.drugInputRB1.Location = New System.Drawing.Point(262, -1)
        Me.drugInputRB1.Name = "drugInputRB1"
        Me.drugInputRB1.Size = New System.Drawing.Size(82, 18)
        Me.drugInputRB1.TabIndex = 6
        Me.drugInputRB1.Text = "医薬品名"
        '
        'drugInputRB2
        '
        Me.drugInputRB2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.drugInputRB2.ForeColor = System.Drawing.Color.Lime
        Me.drugInputRB2.Location = New System.Drawing.Point(352, -1)
        Me.drugInputRB2.Name = "drugInputRB2"
        Me.drugInputRB2.Size = New System.Drawing.Size(102, 18)
        Me.drugInputRB2.TabIndex = 5
        Me.drugInputRB2.Text = "JAN・GS1コード"
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Yellow
        Me.Label7.Location = New System.Drawing.Point(8, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(218, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "医薬品入力方法"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chargeT8)
        Me.GroupBox1.Controls.Add(Me.chargeT7)
        Me.GroupBox1.Controls.Add(Me.chargeT6)
        Me.GroupBox1.Controls.Add(Me.chargeT5)
        Me.GroupBox1.Controls.Add(Me.chargeT4)
        Me.GroupBox1.Controls.Add(Me.chargeT3)
        Me.GroupBox1.Controls.Add(Me.chargeT2)
        Me.GroupBox1.Controls.Add(Me.chargeT1)
        Me.GroupBox1.Controls.Add(Me.mailT)
        Me.GroupBox1.Controls.Add(Me.addrT)
        Me.GroupBox1.Controls.Add(Me.telT)
        Me.GroupBox1.Controls.Add(Me.postalT)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.nameT)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox1.Location = New System.Drawing.Point(10, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(564, 110)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "基本情報"
        '
        'chargeT8
        '
        Me.chargeT8.Location = New System.Drawing.Point(472, 82)
        Me.chargeT8.Name = "chargeT8"
        Me.chargeT8.Size = New System.Drawing.Size(86, 19)
        Me.chargeT8.TabIndex = 19
        '
        'chargeT7
        '
        Me.chargeT7.Location = New System.Drawing.Point(472, 60)
        Me.chargeT7.Name = "chargeT7"
        Me.chargeT7.Size = New System.Drawing.Size(86, 19)
        Me.chargeT7.TabIndex = 18
        '
        'chargeT6
        '
        Me.chargeT6.Location = New System.Drawing.Point(472, 38)
        Me.chargeT6.Name = "chargeT6"
        Me.chargeT6.Size = New System.Drawing.Size(86, 19)
        Me.chargeT6.TabIndex = 17
        '
        'chargeT5
        '
        Me.chargeT5.Location = New System.Drawing.Point(472, 16)
        Me.chargeT5.Name = "chargeT5"
        Me.chargeT5.Size = New System.Drawing.Size(86, 19)
        Me.chargeT5.TabIndex = 16
        '
        'chargeT4
        '
        Me.chargeT4.Location = New System.Drawing.Point(372, 82)
        Me.chargeT4.Name = "chargeT4"
        Me.chargeT4.Size = New System.Drawing.Size(86, 19)
        Me.chargeT4.TabIndex = 15
        '
        'chargeT3
        '
        Me.chargeT3.Location = New System.Drawing.Point(372, 60)
        Me.chargeT3.Name = "chargeT3"
        Me.chargeT3.Size = New System.Drawing.Size(86, 19)
        Me.chargeT3.TabIndex = 14
        '
        'chargeT2
        '
        Me.chargeT2.Location = New System.Drawing.Point(372, 38)
        Me.chargeT2.Name = "chargeT2"
        Me.chargeT2.Size = New System.Drawing.Size(86, 19)
        Me.chargeT2.TabIndex = 13
        '
        'chargeT1
        '
        Me.chargeT1.Location = New System.Drawing.Point(372, 16)
        Me.chargeT1.Name = "chargeT1"
        Me.chargeT1.Size = New System.Drawing.Size(86, 19)
        Me.chargeT1.TabIndex = 12
        '
        'mailT
        '
        Me.mailT.Location = New System.Drawing.Point(74, 82)
        Me.mailT.Name = "mailT"
        Me.mailT.Size = New System.Drawing.Size(232, 19)
        Me.mailT.TabIndex = 11
        '
        'addrT
        '
        Me.addrT.Location = New System.Drawing.Point(74, 60)
        Me.addrT.Name = "addrT"
        Me.addrT.Size = New System.Drawing.Size(280, 19)
        Me.addrT.TabIndex = 10
        '
        'telT
        '
        Me.telT.Location = New System.Drawing.Point(190, 38)
        Me.telT.Name = "telT"
        Me.telT.Size = New System.Drawing.Size(164, 19)
        Me.telT.TabIndex = 9
        '
        'postalT
        '
        Me.postalT.Location = New System.Drawing.Point(74, 38)
        Me.postalT.Name = "postalT"
        Me.postalT.Size = New System.Drawing.Size(79, 19)
        Me.postalT.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Aqua
        Me.Label6.Location = New System.Drawing.Point(316, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 16)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "担当者"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nameT
        '
        Me.nameT.Location = New System.Drawing.Point(74, 16)
        Me.nameT.Name = "nameT"
        Me.nameT.Size = New System.Drawing.Size(232, 19)
        Me.nameT.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Aqua
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(4, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 18)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "メールアドレス"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Aqua
        Me.Label4.Location = New System.Drawing.Point(12, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "住所"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Aqua
        Me.Label3.Location = New System.Drawing.Point(46, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "〒"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Aqua
        Me.Label2.Location = New System.Drawing.Point(160, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Tel"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Aqua
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "店名"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'syuryouB
        '
        Me.syuryouB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.syuryouB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.syuryouB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.syuryouB.Location = New System.Drawing.Point(488, 124)
        Me.syuryouB.Name = "syuryouB"
        Me.syuryouB.Size = New System.Drawing.Size(86, 26)
        Me.syuryouB.TabIndex = 35
        Me.syuryouB.Text = "設定終了"
        Me.syuryouB.UseVisualStyleBackColor = False
        '
        'conectGB
        '
        Me.conectGB.Controls.Add(Me.connect2_RB)
        Me.conectGB.Controls.Add(Me.connect1_RB)
        Me.conectGB.ForeColor = System.Drawing.Color.Yellow
        Me.conectGB.Location = New System.Drawing.Point(12, 473)
        Me.conectGB.Name = "conectGB"
        Me.conectGB.Size = New System.Drawing.Size(214, 40)
        Me.conectGB.TabIndex = 208
        Me.conectGB.TabStop = False
        Me.conectGB.Text = "データベースとの接続法"
        '
        'connect2_RB
        '
        Me.connect2_RB.AutoSize = True
        Me.connect2_RB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.connect2_RB.Location = New System.Drawing.Point(106, 16)
        Me.connect2_RB.Name = "connect2_RB"
        Me.connect2_RB.Size = New System.Drawing.Size(83, 16)
        Me.connect2_RB.TabIndex = 1
        Me.connect2_RB.TabStop = True
        Me.connect2_RB.Tag = "2"
        Me.connect2_RB.Text = "ACE (64bit)"
        Me.connect2_RB.UseVisualStyleBackColor = True
        '
        'connect1_RB
        '
        Me.connect1_RB.AutoSize = True
        Me.connect1_RB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.connect1_RB.Location = New System.Drawing.Point(8, 16)
        Me.connect1_RB.Name = "connect1_RB"
        Me.connect1_RB.Size = New System.Drawing.Size(81, 16)
        Me.connect1_RB.TabIndex = 0
        Me.connect1_RB.TabStop = True
        Me.connect1_RB.Tag = "1"
        Me.connect1_RB.Text = "JET (32bit)"
        Me.connect1_RB.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.ForeColor = System.Drawing.Color.Aqua
        Me.Label24.Location = New System.Drawing.Point(76, 46)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(102, 16)
        Me.Label24.TabIndex = 26
        Me.Label24.Text = "分割付票兼領収書"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bunriT
        '
        Me.bunriT.Location = New System.Drawing.Point(180, 44)
        Me.bunriT.Name = "bunriT"
        Me.bunriT.Size = New System.Drawing.Size(42, 19)
        Me.bunriT.TabIndex = 25
        Me.bunriT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.ForeColor = System.Drawing.Color.Aqua
        Me.Label25.Location = New System.Drawing.Point(225, 45)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(68, 16)
        Me.Label25.TabIndex = 28
        Me.Label25.Text = "分割受領書"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bunnoT
        '
        Me.bunnoT.Location = New System.Drawing.Point(296, 45)
        Me.bunnoT.Name = "bunnoT"
        Me.bunnoT.Size = New System.Drawing.Size(42, 19)
        Me.bunnoT.TabIndex = 27
        Me.bunnoT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bunriCH
        '
        Me.bunriCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bunriCH.ForeColor = System.Drawing.Color.Aqua
        Me.bunriCH.Location = New System.Drawing.Point(68, 42)
        Me.bunriCH.Name = "bunriCH"
        Me.bunriCH.Size = New System.Drawing.Size(120, 20)
        Me.bunriCH.TabIndex = 6
        Me.bunriCH.Text = "分割付票兼領収書"
        Me.bunriCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bunnoCH
        '
        Me.bunnoCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bunnoCH.ForeColor = System.Drawing.Color.Aqua
        Me.bunnoCH.Location = New System.Drawing.Point(188, 42)
        Me.bunnoCH.Name = "bunnoCH"
        Me.bunnoCH.Size = New System.Drawing.Size(88, 20)
        Me.bunnoCH.TabIndex = 7
        Me.bunnoCH.Text = "分割受領書"
        Me.bunnoCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'establishF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Navy
        Me.ClientSize = New System.Drawing.Size(585, 537)
        Me.Controls.Add(Me.conectGB)
        Me.Controls.Add(Me.syuryouB)
        Me.Controls.Add(Me.Panel9)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "establishF"
        Me.Text = "設定"
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.conectGB.ResumeLayout(False)
        Me.conectGB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents discountColor5T As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents discountColor4T As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents discountColor3T As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents discountColor2T As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents discountColor1T As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents haiCH As System.Windows.Forms.CheckBox
    Friend WithEvents bunCH As System.Windows.Forms.CheckBox
    Friend WithEvents henCH As System.Windows.Forms.CheckBox
    Friend WithEvents nouCH As System.Windows.Forms.CheckBox
    Friend WithEvents ryoCH As System.Windows.Forms.CheckBox
    Friend WithEvents tyuCH As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents haiT As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents henT As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents bunT As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents nouT As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents tyuT As System.Windows.Forms.TextBox
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents PasizeRB1 As System.Windows.Forms.RadioButton
    Friend WithEvents PasizeRB2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents deadRetioT As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents retioColorT3 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents retioColorT2 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents retioColorT1 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents taxT As System.Windows.Forms.TextBox
    Friend WithEvents taxRB1 As System.Windows.Forms.RadioButton
    Friend WithEvents taxRB2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents valueRB1 As System.Windows.Forms.RadioButton
    Friend WithEvents valueRB2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents otherSeekRB1 As System.Windows.Forms.RadioButton
    Friend WithEvents otherSeekRB2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents drugSeekRB1 As System.Windows.Forms.RadioButton
    Friend WithEvents drugSeekRB2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents drugInputRB1 As System.Windows.Forms.RadioButton
    Friend WithEvents drugInputRB2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chargeT8 As System.Windows.Forms.TextBox
    Friend WithEvents chargeT7 As System.Windows.Forms.TextBox
    Friend WithEvents chargeT6 As System.Windows.Forms.TextBox
    Friend WithEvents chargeT5 As System.Windows.Forms.TextBox
    Friend WithEvents chargeT4 As System.Windows.Forms.TextBox
    Friend WithEvents chargeT3 As System.Windows.Forms.TextBox
    Friend WithEvents chargeT2 As System.Windows.Forms.TextBox
    Friend WithEvents chargeT1 As System.Windows.Forms.TextBox
    Friend WithEvents mailT As System.Windows.Forms.TextBox
    Friend WithEvents addrT As System.Windows.Forms.TextBox
    Friend WithEvents telT As System.Windows.Forms.TextBox
    Friend WithEvents postalT As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nameT As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents syuryouB As System.Windows.Forms.Button
    Friend WithEvents conectGB As System.Windows.Forms.GroupBox
    Friend WithEvents connect2_RB As System.Windows.Forms.RadioButton
    Friend WithEvents connect1_RB As System.Windows.Forms.RadioButton
    Friend WithEvents bunnoCH As System.Windows.Forms.CheckBox
    Friend WithEvents bunriCH As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents bunnoT As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents bunriT As System.Windows.Forms.TextBox
End Class
