<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class establishAddF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(establishAddF))
        Me.syuryouB = New System.Windows.Forms.Button
        Me.tyouGB = New System.Windows.Forms.GroupBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.st_addressT = New System.Windows.Forms.TextBox
        Me.st_openCH = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.hanbaiT = New System.Windows.Forms.TextBox
        Me.hanbaiCH = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.nsipsCB = New System.Windows.Forms.CheckBox
        Me.connectNsipsGB = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.nsipsLumpGB = New System.Windows.Forms.GroupBox
        Me.LumpSubtractRB = New System.Windows.Forms.RadioButton
        Me.LumpAddRB = New System.Windows.Forms.RadioButton
        Me.LumpNoRB = New System.Windows.Forms.RadioButton
        Me.nsipsReGB = New System.Windows.Forms.GroupBox
        Me.reSubtractRB = New System.Windows.Forms.RadioButton
        Me.reAddRB = New System.Windows.Forms.RadioButton
        Me.reNoRB = New System.Windows.Forms.RadioButton
        Me.nsipsUpdateGB = New System.Windows.Forms.GroupBox
        Me.updateSubtractRB = New System.Windows.Forms.RadioButton
        Me.updateAddRB = New System.Windows.Forms.RadioButton
        Me.updateNoRB = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.nsipsFolderT = New System.Windows.Forms.TextBox
        Me.connectManualGB = New System.Windows.Forms.GroupBox
        Me.analysisB = New System.Windows.Forms.Button
        Me.fileOutT = New System.Windows.Forms.TextBox
        Me.fileOutCH = New System.Windows.Forms.CheckBox
        Me.connectArrangeGB = New System.Windows.Forms.GroupBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.connYomiRyou5T = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.connYomiRyou4T = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.connYomiRyou3T = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.connYomiRyou2T = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.connYomiRyou1T = New System.Windows.Forms.TextBox
        Me.connYomiSuuT = New System.Windows.Forms.TextBox
        Me.connYomiDrugT = New System.Windows.Forms.TextBox
        Me.connYomiSikiT = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.connectDrugGB = New System.Windows.Forms.GroupBox
        Me.connectDyjRB = New System.Windows.Forms.RadioButton
        Me.connectDreseRB = New System.Windows.Forms.RadioButton
        Me.connectKugiriGB = New System.Windows.Forms.GroupBox
        Me.connectKtabRB = New System.Windows.Forms.RadioButton
        Me.connectKcsvRB = New System.Windows.Forms.RadioButton
        Me.Label24 = New System.Windows.Forms.Label
        Me.connectFileT = New System.Windows.Forms.TextBox
        Me.serialL = New System.Windows.Forms.Label
        Me.auto_readCH = New System.Windows.Forms.CheckBox
        Me.fileKillCH = New System.Windows.Forms.CheckBox
        Me.shareB = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tyouDataT = New System.Windows.Forms.TextBox
        Me.updateUpdateRB = New System.Windows.Forms.RadioButton
        Me.tyouGB.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.connectNsipsGB.SuspendLayout()
        Me.nsipsLumpGB.SuspendLayout()
        Me.nsipsReGB.SuspendLayout()
        Me.nsipsUpdateGB.SuspendLayout()
        Me.connectManualGB.SuspendLayout()
        Me.connectArrangeGB.SuspendLayout()
        Me.connectDrugGB.SuspendLayout()
        Me.connectKugiriGB.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'syuryouB
        '
        Me.syuryouB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.syuryouB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.syuryouB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.syuryouB.Location = New System.Drawing.Point(494, 576)
        Me.syuryouB.Name = "syuryouB"
        Me.syuryouB.Size = New System.Drawing.Size(86, 26)
        Me.syuryouB.TabIndex = 36
        Me.syuryouB.Text = "設定終了"
        Me.syuryouB.UseVisualStyleBackColor = False
        '
        'tyouGB
        '
        Me.tyouGB.Controls.Add(Me.Label41)
        Me.tyouGB.Controls.Add(Me.st_addressT)
        Me.tyouGB.Controls.Add(Me.st_openCH)
        Me.tyouGB.ForeColor = System.Drawing.Color.Yellow
        Me.tyouGB.Location = New System.Drawing.Point(6, 474)
        Me.tyouGB.Name = "tyouGB"
        Me.tyouGB.Size = New System.Drawing.Size(580, 40)
        Me.tyouGB.TabIndex = 39
        Me.tyouGB.TabStop = False
        Me.tyouGB.Text = "在庫データベースファイル"
        '
        'Label41
        '
        Me.Label41.ForeColor = System.Drawing.Color.Aqua
        Me.Label41.Location = New System.Drawing.Point(120, 14)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(44, 18)
        Me.Label41.TabIndex = 33
        Me.Label41.Text = "アドレス"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'st_addressT
        '
        Me.st_addressT.Location = New System.Drawing.Point(164, 14)
        Me.st_addressT.Name = "st_addressT"
        Me.st_addressT.Size = New System.Drawing.Size(382, 19)
        Me.st_addressT.TabIndex = 32
        '
        'st_openCH
        '
        Me.st_openCH.AutoSize = True
        Me.st_openCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.st_openCH.ForeColor = System.Drawing.Color.Cyan
        Me.st_openCH.Location = New System.Drawing.Point(12, 16)
        Me.st_openCH.Name = "st_openCH"
        Me.st_openCH.Size = New System.Drawing.Size(106, 16)
        Me.st_openCH.TabIndex = 31
        Me.st_openCH.Text = "起動時にオープン"
        Me.st_openCH.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.hanbaiT)
        Me.GroupBox5.Controls.Add(Me.hanbaiCH)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox5.Location = New System.Drawing.Point(6, 428)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(580, 40)
        Me.GroupBox5.TabIndex = 38
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "販売支援と連動"
        '
        'Label40
        '
        Me.Label40.ForeColor = System.Drawing.Color.Aqua
        Me.Label40.Location = New System.Drawing.Point(66, 14)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(98, 18)
        Me.Label40.TabIndex = 33
        Me.Label40.Text = "データベースファイル"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'hanbaiT
        '
        Me.hanbaiT.Location = New System.Drawing.Point(164, 14)
        Me.hanbaiT.Name = "hanbaiT"
        Me.hanbaiT.Size = New System.Drawing.Size(382, 19)
        Me.hanbaiT.TabIndex = 32
        '
        'hanbaiCH
        '
        Me.hanbaiCH.AutoSize = True
        Me.hanbaiCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.hanbaiCH.ForeColor = System.Drawing.Color.Cyan
        Me.hanbaiCH.Location = New System.Drawing.Point(12, 16)
        Me.hanbaiCH.Name = "hanbaiCH"
        Me.hanbaiCH.Size = New System.Drawing.Size(48, 16)
        Me.hanbaiCH.TabIndex = 31
        Me.hanbaiCH.Text = "連動"
        Me.hanbaiCH.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.nsipsCB)
        Me.GroupBox4.Controls.Add(Me.connectNsipsGB)
        Me.GroupBox4.Controls.Add(Me.connectManualGB)
        Me.GroupBox4.Controls.Add(Me.serialL)
        Me.GroupBox4.Controls.Add(Me.auto_readCH)
        Me.GroupBox4.Controls.Add(Me.fileKillCH)
        Me.GroupBox4.Controls.Add(Me.shareB)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox4.Location = New System.Drawing.Point(6, 14)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(580, 408)
        Me.GroupBox4.TabIndex = 37
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "出庫に関する連動用ファイルの読み込み (「調剤支援」をご使用の場合、「調剤支援」側で設定してください。)" & _
            ""
        '
        'nsipsCB
        '
        Me.nsipsCB.AutoSize = True
        Me.nsipsCB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.nsipsCB.ForeColor = System.Drawing.Color.Lime
        Me.nsipsCB.Location = New System.Drawing.Point(16, 45)
        Me.nsipsCB.Name = "nsipsCB"
        Me.nsipsCB.Size = New System.Drawing.Size(77, 16)
        Me.nsipsCB.TabIndex = 33
        Me.nsipsCB.Text = "Nsips使用"
        Me.nsipsCB.UseVisualStyleBackColor = True
        '
        'connectNsipsGB
        '
        Me.connectNsipsGB.Controls.Add(Me.Label3)
        Me.connectNsipsGB.Controls.Add(Me.nsipsLumpGB)
        Me.connectNsipsGB.Controls.Add(Me.nsipsReGB)
        Me.connectNsipsGB.Controls.Add(Me.nsipsUpdateGB)
        Me.connectNsipsGB.Controls.Add(Me.Label2)
        Me.connectNsipsGB.Controls.Add(Me.nsipsFolderT)
        Me.connectNsipsGB.ForeColor = System.Drawing.Color.Lime
        Me.connectNsipsGB.Location = New System.Drawing.Point(10, 72)
        Me.connectNsipsGB.Name = "connectNsipsGB"
        Me.connectNsipsGB.Size = New System.Drawing.Size(562, 138)
        Me.connectNsipsGB.TabIndex = 32
        Me.connectNsipsGB.TabStop = False
        Me.connectNsipsGB.Text = "NSIPS設定"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Aqua
        Me.Label3.Location = New System.Drawing.Point(6, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 78)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "新規・削除以外の更新区分のファイルを読み込んだ時の処理"
        '
        'nsipsLumpGB
        '
        Me.nsipsLumpGB.Controls.Add(Me.LumpSubtractRB)
        Me.nsipsLumpGB.Controls.Add(Me.LumpAddRB)
        Me.nsipsLumpGB.Controls.Add(Me.LumpNoRB)
        Me.nsipsLumpGB.ForeColor = System.Drawing.Color.Cyan
        Me.nsipsLumpGB.Location = New System.Drawing.Point(444, 43)
        Me.nsipsLumpGB.Name = "nsipsLumpGB"
        Me.nsipsLumpGB.Size = New System.Drawing.Size(97, 89)
        Me.nsipsLumpGB.TabIndex = 37
        Me.nsipsLumpGB.TabStop = False
        Me.nsipsLumpGB.Text = "一括送信"
        '
        'LumpSubtractRB
        '
        Me.LumpSubtractRB.AutoSize = True
        Me.LumpSubtractRB.Location = New System.Drawing.Point(14, 64)
        Me.LumpSubtractRB.Name = "LumpSubtractRB"
        Me.LumpSubtractRB.Size = New System.Drawing.Size(71, 16)
        Me.LumpSubtractRB.TabIndex = 2
        Me.LumpSubtractRB.TabStop = True
        Me.LumpSubtractRB.Text = "在庫減少"
        Me.LumpSubtractRB.UseVisualStyleBackColor = True
        '
        'LumpAddRB
        '
        Me.LumpAddRB.AutoSize = True
        Me.LumpAddRB.Location = New System.Drawing.Point(14, 42)
        Me.LumpAddRB.Name = "LumpAddRB"
        Me.LumpAddRB.Size = New System.Drawing.Size(71, 16)
        Me.LumpAddRB.TabIndex = 1
        Me.LumpAddRB.TabStop = True
        Me.LumpAddRB.Text = "在庫追加"
        Me.LumpAddRB.UseVisualStyleBackColor = True
        '
        'LumpNoRB
        '
        Me.LumpNoRB.AutoSize = True
        Me.LumpNoRB.Location = New System.Drawing.Point(14, 21)
        Me.LumpNoRB.Name = "LumpNoRB"
        Me.LumpNoRB.Size = New System.Drawing.Size(73, 16)
        Me.LumpNoRB.TabIndex = 0
        Me.LumpNoRB.TabStop = True
        Me.LumpNoRB.Text = "何もしない"
        Me.LumpNoRB.UseVisualStyleBackColor = True
        '
        'nsipsReGB
        '
        Me.nsipsReGB.Controls.Add(Me.reSubtractRB)
        Me.nsipsReGB.Controls.Add(Me.reAddRB)
        Me.nsipsReGB.Controls.Add(Me.reNoRB)
        Me.nsipsReGB.ForeColor = System.Drawing.Color.Cyan
        Me.nsipsReGB.Location = New System.Drawing.Point(330, 43)
        Me.nsipsReGB.Name = "nsipsReGB"
        Me.nsipsReGB.Size = New System.Drawing.Size(97, 89)
        Me.nsipsReGB.TabIndex = 37
        Me.nsipsReGB.TabStop = False
        Me.nsipsReGB.Text = "再送信"
        '
        'reSubtractRB
        '
        Me.reSubtractRB.AutoSize = True
        Me.reSubtractRB.Location = New System.Drawing.Point(14, 64)
        Me.reSubtractRB.Name = "reSubtractRB"
        Me.reSubtractRB.Size = New System.Drawing.Size(71, 16)
        Me.reSubtractRB.TabIndex = 2
        Me.reSubtractRB.TabStop = True
        Me.reSubtractRB.Text = "在庫減少"
        Me.reSubtractRB.UseVisualStyleBackColor = True
        '
        'reAddRB
        '
        Me.reAddRB.AutoSize = True
        Me.reAddRB.Location = New System.Drawing.Point(14, 42)
        Me.reAddRB.Name = "reAddRB"
        Me.reAddRB.Size = New System.Drawing.Size(71, 16)
        Me.reAddRB.TabIndex = 1
        Me.reAddRB.TabStop = True
        Me.reAddRB.Text = "在庫追加"
        Me.reAddRB.UseVisualStyleBackColor = True
        '
        'reNoRB
        '
        Me.reNoRB.AutoSize = True
        Me.reNoRB.Location = New System.Drawing.Point(14, 21)
        Me.reNoRB.Name = "reNoRB"
        Me.reNoRB.Size = New System.Drawing.Size(73, 16)
        Me.reNoRB.TabIndex = 0
        Me.reNoRB.TabStop = True
        Me.reNoRB.Text = "何もしない"
        Me.reNoRB.UseVisualStyleBackColor = True
        '
        'nsipsUpdateGB
        '
        Me.nsipsUpdateGB.Controls.Add(Me.updateUpdateRB)
        Me.nsipsUpdateGB.Controls.Add(Me.updateSubtractRB)
        Me.nsipsUpdateGB.Controls.Add(Me.updateAddRB)
        Me.nsipsUpdateGB.Controls.Add(Me.updateNoRB)
        Me.nsipsUpdateGB.ForeColor = System.Drawing.Color.Cyan
        Me.nsipsUpdateGB.Location = New System.Drawing.Point(112, 43)
        Me.nsipsUpdateGB.Name = "nsipsUpdateGB"
        Me.nsipsUpdateGB.Size = New System.Drawing.Size(212, 89)
        Me.nsipsUpdateGB.TabIndex = 36
        Me.nsipsUpdateGB.TabStop = False
        Me.nsipsUpdateGB.Text = "更新"
        '
        'updateSubtractRB
        '
        Me.updateSubtractRB.AutoSize = True
        Me.updateSubtractRB.Location = New System.Drawing.Point(14, 52)
        Me.updateSubtractRB.Name = "updateSubtractRB"
        Me.updateSubtractRB.Size = New System.Drawing.Size(71, 16)
        Me.updateSubtractRB.TabIndex = 2
        Me.updateSubtractRB.TabStop = True
        Me.updateSubtractRB.Text = "在庫減少"
        Me.updateSubtractRB.UseVisualStyleBackColor = True
        '
        'updateAddRB
        '
        Me.updateAddRB.AutoSize = True
        Me.updateAddRB.Location = New System.Drawing.Point(14, 33)
        Me.updateAddRB.Name = "updateAddRB"
        Me.updateAddRB.Size = New System.Drawing.Size(71, 16)
        Me.updateAddRB.TabIndex = 1
        Me.updateAddRB.TabStop = True
        Me.updateAddRB.Text = "在庫追加"
        Me.updateAddRB.UseVisualStyleBackColor = True
        '
        'updateNoRB
        '
        Me.updateNoRB.AutoSize = True
        Me.updateNoRB.Location = New System.Drawing.Point(14, 14)
        Me.updateNoRB.Name = "updateNoRB"
        Me.updateNoRB.Size = New System.Drawing.Size(73, 16)
        Me.updateNoRB.TabIndex = 0
        Me.updateNoRB.TabStop = True
        Me.updateNoRB.Text = "何もしない"
        Me.updateNoRB.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Aqua
        Me.Label2.Location = New System.Drawing.Point(6, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 18)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "共有フォルダ(SIPS*)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nsipsFolderT
        '
        Me.nsipsFolderT.Location = New System.Drawing.Point(112, 18)
        Me.nsipsFolderT.Name = "nsipsFolderT"
        Me.nsipsFolderT.Size = New System.Drawing.Size(432, 19)
        Me.nsipsFolderT.TabIndex = 34
        '
        'connectManualGB
        '
        Me.connectManualGB.Controls.Add(Me.analysisB)
        Me.connectManualGB.Controls.Add(Me.fileOutT)
        Me.connectManualGB.Controls.Add(Me.fileOutCH)
        Me.connectManualGB.Controls.Add(Me.connectArrangeGB)
        Me.connectManualGB.Controls.Add(Me.connectDrugGB)
        Me.connectManualGB.Controls.Add(Me.connectKugiriGB)
        Me.connectManualGB.Controls.Add(Me.Label24)
        Me.connectManualGB.Controls.Add(Me.connectFileT)
        Me.connectManualGB.ForeColor = System.Drawing.Color.Lime
        Me.connectManualGB.Location = New System.Drawing.Point(10, 216)
        Me.connectManualGB.Name = "connectManualGB"
        Me.connectManualGB.Size = New System.Drawing.Size(562, 179)
        Me.connectManualGB.TabIndex = 31
        Me.connectManualGB.TabStop = False
        Me.connectManualGB.Text = "マニュアル設定"
        '
        'analysisB
        '
        Me.analysisB.BackColor = System.Drawing.Color.Cyan
        Me.analysisB.ForeColor = System.Drawing.Color.Black
        Me.analysisB.Location = New System.Drawing.Point(4, 121)
        Me.analysisB.Name = "analysisB"
        Me.analysisB.Size = New System.Drawing.Size(196, 24)
        Me.analysisB.TabIndex = 33
        Me.analysisB.Text = "連動用ファイルの解析"
        Me.analysisB.UseVisualStyleBackColor = False
        '
        'fileOutT
        '
        Me.fileOutT.Location = New System.Drawing.Point(118, 152)
        Me.fileOutT.Name = "fileOutT"
        Me.fileOutT.Size = New System.Drawing.Size(426, 19)
        Me.fileOutT.TabIndex = 32
        '
        'fileOutCH
        '
        Me.fileOutCH.AutoSize = True
        Me.fileOutCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.fileOutCH.ForeColor = System.Drawing.Color.Cyan
        Me.fileOutCH.Location = New System.Drawing.Point(6, 154)
        Me.fileOutCH.Name = "fileOutCH"
        Me.fileOutCH.Size = New System.Drawing.Size(104, 16)
        Me.fileOutCH.TabIndex = 31
        Me.fileOutCH.Text = "別フォルダに出力"
        Me.fileOutCH.UseVisualStyleBackColor = True
        '
        'connectArrangeGB
        '
        Me.connectArrangeGB.Controls.Add(Me.Label34)
        Me.connectArrangeGB.Controls.Add(Me.connYomiRyou5T)
        Me.connectArrangeGB.Controls.Add(Me.Label33)
        Me.connectArrangeGB.Controls.Add(Me.connYomiRyou4T)
        Me.connectArrangeGB.Controls.Add(Me.Label32)
        Me.connectArrangeGB.Controls.Add(Me.connYomiRyou3T)
        Me.connectArrangeGB.Controls.Add(Me.Label31)
        Me.connectArrangeGB.Controls.Add(Me.connYomiRyou2T)
        Me.connectArrangeGB.Controls.Add(Me.Label30)
        Me.connectArrangeGB.Controls.Add(Me.connYomiRyou1T)
        Me.connectArrangeGB.Controls.Add(Me.connYomiSuuT)
        Me.connectArrangeGB.Controls.Add(Me.connYomiDrugT)
        Me.connectArrangeGB.Controls.Add(Me.connYomiSikiT)
        Me.connectArrangeGB.Controls.Add(Me.Label29)
        Me.connectArrangeGB.Controls.Add(Me.Label27)
        Me.connectArrangeGB.Controls.Add(Me.Label26)
        Me.connectArrangeGB.Controls.Add(Me.Label25)
        Me.connectArrangeGB.ForeColor = System.Drawing.Color.Cyan
        Me.connectArrangeGB.Location = New System.Drawing.Point(206, 49)
        Me.connectArrangeGB.Name = "connectArrangeGB"
        Me.connectArrangeGB.Size = New System.Drawing.Size(338, 96)
        Me.connectArrangeGB.TabIndex = 29
        Me.connectArrangeGB.TabStop = False
        Me.connectArrangeGB.Text = "データ読込位置"
        '
        'Label34
        '
        Me.Label34.ForeColor = System.Drawing.Color.Aqua
        Me.Label34.Location = New System.Drawing.Point(275, 68)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(20, 18)
        Me.Label34.TabIndex = 38
        Me.Label34.Text = "⑤"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'connYomiRyou5T
        '
        Me.connYomiRyou5T.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.connYomiRyou5T.Location = New System.Drawing.Point(297, 67)
        Me.connYomiRyou5T.Name = "connYomiRyou5T"
        Me.connYomiRyou5T.Size = New System.Drawing.Size(26, 19)
        Me.connYomiRyou5T.TabIndex = 37
        Me.connYomiRyou5T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label33
        '
        Me.Label33.ForeColor = System.Drawing.Color.Aqua
        Me.Label33.Location = New System.Drawing.Point(225, 68)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(20, 18)
        Me.Label33.TabIndex = 36
        Me.Label33.Text = "④"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'connYomiRyou4T
        '
        Me.connYomiRyou4T.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.connYomiRyou4T.Location = New System.Drawing.Point(247, 67)
        Me.connYomiRyou4T.Name = "connYomiRyou4T"
        Me.connYomiRyou4T.Size = New System.Drawing.Size(26, 19)
        Me.connYomiRyou4T.TabIndex = 35
        Me.connYomiRyou4T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label32
        '
        Me.Label32.ForeColor = System.Drawing.Color.Aqua
        Me.Label32.Location = New System.Drawing.Point(175, 68)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(20, 18)
        Me.Label32.TabIndex = 34
        Me.Label32.Text = "③"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'connYomiRyou3T
        '
        Me.connYomiRyou3T.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.connYomiRyou3T.Location = New System.Drawing.Point(197, 67)
        Me.connYomiRyou3T.Name = "connYomiRyou3T"
        Me.connYomiRyou3T.Size = New System.Drawing.Size(26, 19)
        Me.connYomiRyou3T.TabIndex = 33
        Me.connYomiRyou3T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.ForeColor = System.Drawing.Color.Aqua
        Me.Label31.Location = New System.Drawing.Point(125, 68)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(20, 18)
        Me.Label31.TabIndex = 32
        Me.Label31.Text = "②"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'connYomiRyou2T
        '
        Me.connYomiRyou2T.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.connYomiRyou2T.Location = New System.Drawing.Point(147, 67)
        Me.connYomiRyou2T.Name = "connYomiRyou2T"
        Me.connYomiRyou2T.Size = New System.Drawing.Size(26, 19)
        Me.connYomiRyou2T.TabIndex = 31
        Me.connYomiRyou2T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.ForeColor = System.Drawing.Color.Aqua
        Me.Label30.Location = New System.Drawing.Point(75, 68)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(20, 18)
        Me.Label30.TabIndex = 30
        Me.Label30.Text = "①"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'connYomiRyou1T
        '
        Me.connYomiRyou1T.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.connYomiRyou1T.Location = New System.Drawing.Point(97, 67)
        Me.connYomiRyou1T.Name = "connYomiRyou1T"
        Me.connYomiRyou1T.Size = New System.Drawing.Size(26, 19)
        Me.connYomiRyou1T.TabIndex = 29
        Me.connYomiRyou1T.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'connYomiSuuT
        '
        Me.connYomiSuuT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.connYomiSuuT.Location = New System.Drawing.Point(41, 67)
        Me.connYomiSuuT.Name = "connYomiSuuT"
        Me.connYomiSuuT.Size = New System.Drawing.Size(32, 19)
        Me.connYomiSuuT.TabIndex = 28
        Me.connYomiSuuT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'connYomiDrugT
        '
        Me.connYomiDrugT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.connYomiDrugT.Location = New System.Drawing.Point(182, 22)
        Me.connYomiDrugT.Name = "connYomiDrugT"
        Me.connYomiDrugT.Size = New System.Drawing.Size(32, 19)
        Me.connYomiDrugT.TabIndex = 27
        Me.connYomiDrugT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'connYomiSikiT
        '
        Me.connYomiSikiT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.connYomiSikiT.Location = New System.Drawing.Point(64, 20)
        Me.connYomiSikiT.Name = "connYomiSikiT"
        Me.connYomiSikiT.Size = New System.Drawing.Size(32, 19)
        Me.connYomiSikiT.TabIndex = 26
        '
        'Label29
        '
        Me.Label29.ForeColor = System.Drawing.Color.Aqua
        Me.Label29.Location = New System.Drawing.Point(6, 22)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(57, 16)
        Me.Label29.TabIndex = 25
        Me.Label29.Text = "識別文字"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.ForeColor = System.Drawing.Color.Aqua
        Me.Label27.Location = New System.Drawing.Point(8, 70)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(31, 16)
        Me.Label27.TabIndex = 23
        Me.Label27.Text = "数量"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.ForeColor = System.Drawing.Color.Aqua
        Me.Label26.Location = New System.Drawing.Point(4, 44)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(204, 20)
        Me.Label26.TabIndex = 22
        Me.Label26.Text = "使用量=数量×用量(①+②+③+④+⑤)"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.ForeColor = System.Drawing.Color.Aqua
        Me.Label25.Location = New System.Drawing.Point(106, 22)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 16)
        Me.Label25.TabIndex = 21
        Me.Label25.Text = "医薬品コード"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'connectDrugGB
        '
        Me.connectDrugGB.Controls.Add(Me.connectDyjRB)
        Me.connectDrugGB.Controls.Add(Me.connectDreseRB)
        Me.connectDrugGB.ForeColor = System.Drawing.Color.Cyan
        Me.connectDrugGB.Location = New System.Drawing.Point(92, 49)
        Me.connectDrugGB.Name = "connectDrugGB"
        Me.connectDrugGB.Size = New System.Drawing.Size(108, 70)
        Me.connectDrugGB.TabIndex = 28
        Me.connectDrugGB.TabStop = False
        Me.connectDrugGB.Text = "医薬品コード"
        '
        'connectDyjRB
        '
        Me.connectDyjRB.AutoSize = True
        Me.connectDyjRB.Location = New System.Drawing.Point(12, 45)
        Me.connectDyjRB.Name = "connectDyjRB"
        Me.connectDyjRB.Size = New System.Drawing.Size(64, 16)
        Me.connectDyjRB.TabIndex = 3
        Me.connectDyjRB.TabStop = True
        Me.connectDyjRB.Text = "YJコード"
        Me.connectDyjRB.UseVisualStyleBackColor = True
        '
        'connectDreseRB
        '
        Me.connectDreseRB.AutoSize = True
        Me.connectDreseRB.Location = New System.Drawing.Point(12, 24)
        Me.connectDreseRB.Name = "connectDreseRB"
        Me.connectDreseRB.Size = New System.Drawing.Size(74, 16)
        Me.connectDreseRB.TabIndex = 1
        Me.connectDreseRB.TabStop = True
        Me.connectDreseRB.Text = "請求コード"
        Me.connectDreseRB.UseVisualStyleBackColor = True
        '
        'connectKugiriGB
        '
        Me.connectKugiriGB.Controls.Add(Me.connectKtabRB)
        Me.connectKugiriGB.Controls.Add(Me.connectKcsvRB)
        Me.connectKugiriGB.ForeColor = System.Drawing.Color.Cyan
        Me.connectKugiriGB.Location = New System.Drawing.Point(4, 49)
        Me.connectKugiriGB.Name = "connectKugiriGB"
        Me.connectKugiriGB.Size = New System.Drawing.Size(82, 70)
        Me.connectKugiriGB.TabIndex = 27
        Me.connectKugiriGB.TabStop = False
        Me.connectKugiriGB.Text = "区切り文字"
        '
        'connectKtabRB
        '
        Me.connectKtabRB.AutoSize = True
        Me.connectKtabRB.Location = New System.Drawing.Point(14, 44)
        Me.connectKtabRB.Name = "connectKtabRB"
        Me.connectKtabRB.Size = New System.Drawing.Size(40, 16)
        Me.connectKtabRB.TabIndex = 1
        Me.connectKtabRB.TabStop = True
        Me.connectKtabRB.Text = "タブ"
        Me.connectKtabRB.UseVisualStyleBackColor = True
        '
        'connectKcsvRB
        '
        Me.connectKcsvRB.AutoSize = True
        Me.connectKcsvRB.Location = New System.Drawing.Point(14, 23)
        Me.connectKcsvRB.Name = "connectKcsvRB"
        Me.connectKcsvRB.Size = New System.Drawing.Size(46, 16)
        Me.connectKcsvRB.TabIndex = 0
        Me.connectKcsvRB.TabStop = True
        Me.connectKcsvRB.Text = "CSV"
        Me.connectKcsvRB.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.ForeColor = System.Drawing.Color.Aqua
        Me.Label24.Location = New System.Drawing.Point(14, 22)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 16)
        Me.Label24.TabIndex = 26
        Me.Label24.Text = "連動用ファイル名"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'connectFileT
        '
        Me.connectFileT.Location = New System.Drawing.Point(106, 20)
        Me.connectFileT.Name = "connectFileT"
        Me.connectFileT.Size = New System.Drawing.Size(438, 19)
        Me.connectFileT.TabIndex = 25
        '
        'serialL
        '
        Me.serialL.AutoSize = True
        Me.serialL.Location = New System.Drawing.Point(18, 22)
        Me.serialL.Name = "serialL"
        Me.serialL.Size = New System.Drawing.Size(55, 12)
        Me.serialL.TabIndex = 27
        Me.serialL.Text = "シリアルNo"
        '
        'auto_readCH
        '
        Me.auto_readCH.AutoSize = True
        Me.auto_readCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.auto_readCH.ForeColor = System.Drawing.Color.Cyan
        Me.auto_readCH.Location = New System.Drawing.Point(275, 45)
        Me.auto_readCH.Name = "auto_readCH"
        Me.auto_readCH.Size = New System.Drawing.Size(94, 16)
        Me.auto_readCH.TabIndex = 26
        Me.auto_readCH.Text = "自動読み込み"
        Me.auto_readCH.UseVisualStyleBackColor = True
        '
        'fileKillCH
        '
        Me.fileKillCH.AutoSize = True
        Me.fileKillCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.fileKillCH.ForeColor = System.Drawing.Color.Cyan
        Me.fileKillCH.Location = New System.Drawing.Point(377, 45)
        Me.fileKillCH.Name = "fileKillCH"
        Me.fileKillCH.Size = New System.Drawing.Size(190, 16)
        Me.fileKillCH.TabIndex = 25
        Me.fileKillCH.Text = "読込後、連動用ファイルを削除する"
        Me.fileKillCH.UseVisualStyleBackColor = True
        '
        'shareB
        '
        Me.shareB.BackColor = System.Drawing.Color.Yellow
        Me.shareB.ForeColor = System.Drawing.Color.Black
        Me.shareB.Location = New System.Drawing.Point(194, 16)
        Me.shareB.Name = "shareB"
        Me.shareB.Size = New System.Drawing.Size(88, 24)
        Me.shareB.TabIndex = 23
        Me.shareB.Text = "連動に関して"
        Me.shareB.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.tyouDataT)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Yellow
        Me.GroupBox1.Location = New System.Drawing.Point(6, 528)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(580, 40)
        Me.GroupBox1.TabIndex = 40
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "調剤支援TaDataフォルダ"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Aqua
        Me.Label1.Location = New System.Drawing.Point(18, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 18)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "調剤支援TaDataフォルダ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tyouDataT
        '
        Me.tyouDataT.Location = New System.Drawing.Point(164, 14)
        Me.tyouDataT.Name = "tyouDataT"
        Me.tyouDataT.Size = New System.Drawing.Size(382, 19)
        Me.tyouDataT.TabIndex = 32
        '
        'updateUpdateRB
        '
        Me.updateUpdateRB.AutoSize = True
        Me.updateUpdateRB.Location = New System.Drawing.Point(14, 71)
        Me.updateUpdateRB.Name = "updateUpdateRB"
        Me.updateUpdateRB.Size = New System.Drawing.Size(175, 16)
        Me.updateUpdateRB.TabIndex = 3
        Me.updateUpdateRB.TabStop = True
        Me.updateUpdateRB.Text = "更新前のデータを削除後に追加"
        Me.updateUpdateRB.UseVisualStyleBackColor = True
        '
        'establishAddF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Navy
        Me.ClientSize = New System.Drawing.Size(592, 614)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.tyouGB)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.syuryouB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "establishAddF"
        Me.Text = "establishAddF"
        Me.tyouGB.ResumeLayout(False)
        Me.tyouGB.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.connectNsipsGB.ResumeLayout(False)
        Me.connectNsipsGB.PerformLayout()
        Me.nsipsLumpGB.ResumeLayout(False)
        Me.nsipsLumpGB.PerformLayout()
        Me.nsipsReGB.ResumeLayout(False)
        Me.nsipsReGB.PerformLayout()
        Me.nsipsUpdateGB.ResumeLayout(False)
        Me.nsipsUpdateGB.PerformLayout()
        Me.connectManualGB.ResumeLayout(False)
        Me.connectManualGB.PerformLayout()
        Me.connectArrangeGB.ResumeLayout(False)
        Me.connectArrangeGB.PerformLayout()
        Me.connectDrugGB.ResumeLayout(False)
        Me.connectDrugGB.PerformLayout()
        Me.connectKugiriGB.ResumeLayout(False)
        Me.connectKugiriGB.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents syuryouB As System.Windows.Forms.Button
    Friend WithEvents tyouGB As System.Windows.Forms.GroupBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents st_addressT As System.Windows.Forms.TextBox
    Friend WithEvents st_openCH As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents hanbaiT As System.Windows.Forms.TextBox
    Friend WithEvents hanbaiCH As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents serialL As System.Windows.Forms.Label
    Friend WithEvents auto_readCH As System.Windows.Forms.CheckBox
    Friend WithEvents fileKillCH As System.Windows.Forms.CheckBox
    Friend WithEvents shareB As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tyouDataT As System.Windows.Forms.TextBox
    Friend WithEvents connectManualGB As System.Windows.Forms.GroupBox
    Friend WithEvents analysisB As System.Windows.Forms.Button
    Friend WithEvents fileOutT As System.Windows.Forms.TextBox
    Friend WithEvents fileOutCH As System.Windows.Forms.CheckBox
    Friend WithEvents connectArrangeGB As System.Windows.Forms.GroupBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents connYomiRyou5T As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents connYomiRyou4T As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents connYomiRyou3T As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents connYomiRyou2T As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents connYomiRyou1T As System.Windows.Forms.TextBox
    Friend WithEvents connYomiSuuT As System.Windows.Forms.TextBox
    Friend WithEvents connYomiDrugT As System.Windows.Forms.TextBox
    Friend WithEvents connYomiSikiT As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents connectDrugGB As System.Windows.Forms.GroupBox
    Friend WithEvents connectDyjRB As System.Windows.Forms.RadioButton
    Friend WithEvents connectDreseRB As System.Windows.Forms.RadioButton
    Friend WithEvents connectKugiriGB As System.Windows.Forms.GroupBox
    Friend WithEvents connectKtabRB As System.Windows.Forms.RadioButton
    Friend WithEvents connectKcsvRB As System.Windows.Forms.RadioButton
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents connectFileT As System.Windows.Forms.TextBox
    Friend WithEvents connectNsipsGB As System.Windows.Forms.GroupBox
    Friend WithEvents nsipsCB As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nsipsFolderT As System.Windows.Forms.TextBox
    Friend WithEvents nsipsUpdateGB As System.Windows.Forms.GroupBox
    Friend WithEvents updateSubtractRB As System.Windows.Forms.RadioButton
    Friend WithEvents updateAddRB As System.Windows.Forms.RadioButton
    Friend WithEvents updateNoRB As System.Windows.Forms.RadioButton
    Friend WithEvents nsipsLumpGB As System.Windows.Forms.GroupBox
    Friend WithEvents LumpSubtractRB As System.Windows.Forms.RadioButton
    Friend WithEvents LumpAddRB As System.Windows.Forms.RadioButton
    Friend WithEvents LumpNoRB As System.Windows.Forms.RadioButton
    Friend WithEvents nsipsReGB As System.Windows.Forms.GroupBox
    Friend WithEvents reSubtractRB As System.Windows.Forms.RadioButton
    Friend WithEvents reAddRB As System.Windows.Forms.RadioButton
    Friend WithEvents reNoRB As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents updateUpdateRB As System.Windows.Forms.RadioButton
End Class
