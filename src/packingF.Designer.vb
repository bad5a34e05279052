<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class packingF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(packingF))
        Me.addMasterB = New System.Windows.Forms.Button
        Me.closeB = New System.Windows.Forms.Button
        Me.cancelB = New System.Windows.Forms.Button
        Me.okB = New System.Windows.Forms.Button
        Me.deleteB = New System.Windows.Forms.Button
        Me.updateB = New System.Windows.Forms.Button
        Me.addOriginalB = New System.Windows.Forms.Button
        Me.packingP = New System.Windows.Forms.Panel
        Me.drugCO0 = New System.Windows.Forms.ComboBox
        Me.drugCOL = New System.Windows.Forms.Label
        Me.drugCO1 = New System.Windows.Forms.ComboBox
        Me.packSumNumT = New System.Windows.Forms.TextBox
        Me.packComT = New System.Windows.Forms.TextBox
        Me.packCodeT = New System.Windows.Forms.TextBox
        Me.packRegiT = New System.Windows.Forms.TextBox
        Me.packTaniNumT = New System.Windows.Forms.TextBox
        Me.packKeitaiT = New System.Windows.Forms.TextBox
        Me.packIdT = New System.Windows.Forms.TextBox
        Me.packDrugT = New System.Windows.Forms.TextBox
        Me.packtitleL = New System.Windows.Forms.Label
        Me.packL9 = New System.Windows.Forms.Label
        Me.packL7 = New System.Windows.Forms.Label
        Me.packL6 = New System.Windows.Forms.Label
        Me.packL5 = New System.Windows.Forms.Label
        Me.packL4 = New System.Windows.Forms.Label
        Me.packL3 = New System.Windows.Forms.Label
        Me.packL2 = New System.Windows.Forms.Label
        Me.packL0 = New System.Windows.Forms.Label
        Me.packCO0 = New System.Windows.Forms.ComboBox
        Me.packCO1 = New System.Windows.Forms.ComboBox
        Me.paNameP = New System.Windows.Forms.Panel
        Me.masterPaCO = New System.Windows.Forms.ComboBox
        Me.packL = New System.Windows.Forms.Label
        Me.packingP.SuspendLayout()
        Me.paNameP.SuspendLayout()
        Me.SuspendLayout()
        '
        'addMasterB
        '
        Me.addMasterB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.addMasterB.ForeColor = System.Drawing.Color.Blue
        Me.addMasterB.Location = New System.Drawing.Point(90, 0)
        Me.addMasterB.Name = "addMasterB"
        Me.addMasterB.Size = New System.Drawing.Size(228, 24)
        Me.addMasterB.TabIndex = 46
        Me.addMasterB.Text = "パッケージマスタから追加(F2)"
        '
        'closeB
        '
        Me.closeB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.closeB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.closeB.Location = New System.Drawing.Point(704, 0)
        Me.closeB.Name = "closeB"
        Me.closeB.Size = New System.Drawing.Size(112, 24)
        Me.closeB.TabIndex = 43
        Me.closeB.Text = "終了(F9)"
        '
        'cancelB
        '
        Me.cancelB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cancelB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cancelB.Location = New System.Drawing.Point(604, 0)
        Me.cancelB.Name = "cancelB"
        Me.cancelB.Size = New System.Drawing.Size(90, 24)
        Me.cancelB.TabIndex = 42
        Me.cancelB.Text = "取消(F6)"
        '
        'okB
        '
        Me.okB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.okB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.okB.Location = New System.Drawing.Point(514, 0)
        Me.okB.Name = "okB"
        Me.okB.Size = New System.Drawing.Size(90, 24)
        Me.okB.TabIndex = 41
        Me.okB.Text = "ＯＫ(F5)"
        '
        'deleteB
        '
        Me.deleteB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.deleteB.ForeColor = System.Drawing.Color.Red
        Me.deleteB.Location = New System.Drawing.Point(420, 0)
        Me.deleteB.Name = "deleteB"
        Me.deleteB.Size = New System.Drawing.Size(90, 24)
        Me.deleteB.TabIndex = 40
        Me.deleteB.Text = "削除(F4)"
        '
        'updateB
        '
        Me.updateB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.updateB.ForeColor = System.Drawing.Color.Blue
        Me.updateB.Location = New System.Drawing.Point(324, 0)
        Me.updateB.Name = "updateB"
        Me.updateB.Size = New System.Drawing.Size(90, 24)
        Me.updateB.TabIndex = 39
        Me.updateB.Text = "修正(F3)"
        '
        'addOriginalB
        '
        Me.addOriginalB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.addOriginalB.ForeColor = System.Drawing.Color.Blue
        Me.addOriginalB.Location = New System.Drawing.Point(0, 0)
        Me.addOriginalB.Name = "addOriginalB"
        Me.addOriginalB.Size = New System.Drawing.Size(90, 24)
        Me.addOriginalB.TabIndex = 38
        Me.addOriginalB.Text = "追加(F1)"
        '
        'packingP
        '
        Me.packingP.Controls.Add(Me.drugCO0)
        Me.packingP.Controls.Add(Me.drugCOL)
        Me.packingP.Controls.Add(Me.drugCO1)
        Me.packingP.Controls.Add(Me.packSumNumT)
        Me.packingP.Controls.Add(Me.packComT)
        Me.packingP.Controls.Add(Me.packCodeT)
        Me.packingP.Controls.Add(Me.packRegiT)
        Me.packingP.Controls.Add(Me.packTaniNumT)
        Me.packingP.Controls.Add(Me.packKeitaiT)
        Me.packingP.Controls.Add(Me.packIdT)
        Me.packingP.Controls.Add(Me.packDrugT)
        Me.packingP.Controls.Add(Me.packtitleL)
        Me.packingP.Controls.Add(Me.packL9)
        Me.packingP.Controls.Add(Me.packL7)
        Me.packingP.Controls.Add(Me.packL6)
        Me.packingP.Controls.Add(Me.packL5)
        Me.packingP.Controls.Add(Me.packL4)
        Me.packingP.Controls.Add(Me.packL3)
        Me.packingP.Controls.Add(Me.packL2)
        Me.packingP.Controls.Add(Me.packL0)
        Me.packingP.Controls.Add(Me.packCO0)
        Me.packingP.Controls.Add(Me.packCO1)
        Me.packingP.Location = New System.Drawing.Point(2, 24)
        Me.packingP.Name = "packingP"
        Me.packingP.Size = New System.Drawing.Size(818, 472)
        Me.packingP.TabIndex = 44
        '
        'drugCO0
        '
        Me.drugCO0.BackColor = System.Drawing.Color.White
        Me.drugCO0.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugCO0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.drugCO0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugCO0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.drugCO0.Location = New System.Drawing.Point(422, 10)
        Me.drugCO0.Name = "drugCO0"
        Me.drugCO0.Size = New System.Drawing.Size(382, 246)
        Me.drugCO0.TabIndex = 61
        Me.drugCO0.Text = "drugCO0"
        '
        'drugCOL
        '
        Me.drugCOL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.drugCOL.BackColor = System.Drawing.SystemColors.Control
        Me.drugCOL.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugCOL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugCOL.Location = New System.Drawing.Point(346, 12)
        Me.drugCOL.Name = "drugCOL"
        Me.drugCOL.Size = New System.Drawing.Size(75, 21)
        Me.drugCOL.TabIndex = 62
        Me.drugCOL.Text = "登録医薬品"
        Me.drugCOL.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugCO1
        '
        Me.drugCO1.BackColor = System.Drawing.Color.White
        Me.drugCO1.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugCO1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.drugCO1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugCO1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugCO1.Location = New System.Drawing.Point(422, 10)
        Me.drugCO1.Name = "drugCO1"
        Me.drugCO1.Size = New System.Drawing.Size(382, 246)
        Me.drugCO1.TabIndex = 63
        Me.drugCO1.Text = "drugCO1"
        '
        'packSumNumT
        '
        Me.packSumNumT.AcceptsReturn = True
        Me.packSumNumT.BackColor = System.Drawing.Color.White
        Me.packSumNumT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.packSumNumT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packSumNumT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packSumNumT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.packSumNumT.Location = New System.Drawing.Point(107, 222)
        Me.packSumNumT.MaxLength = 0
        Me.packSumNumT.Name = "packSumNumT"
        Me.packSumNumT.Size = New System.Drawing.Size(97, 22)
        Me.packSumNumT.TabIndex = 46
        Me.packSumNumT.Text = "packSumNumT"
        Me.packSumNumT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'packComT
        '
        Me.packComT.AcceptsReturn = True
        Me.packComT.BackColor = System.Drawing.Color.White
        Me.packComT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.packComT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packComT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packComT.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.packComT.Location = New System.Drawing.Point(107, 148)
        Me.packComT.MaxLength = 0
        Me.packComT.Name = "packComT"
        Me.packComT.Size = New System.Drawing.Size(305, 22)
        Me.packComT.TabIndex = 45
        Me.packComT.Text = "packComT"
        '
        'packCodeT
        '
        Me.packCodeT.AcceptsReturn = True
        Me.packCodeT.BackColor = System.Drawing.Color.White
        Me.packCodeT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.packCodeT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packCodeT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packCodeT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.packCodeT.Location = New System.Drawing.Point(107, 122)
        Me.packCodeT.MaxLength = 0
        Me.packCodeT.Name = "packCodeT"
        Me.packCodeT.Size = New System.Drawing.Size(179, 22)
        Me.packCodeT.TabIndex = 43
        Me.packCodeT.Text = "packCodeT"
        '
        'packRegiT
        '
        Me.packRegiT.AcceptsReturn = True
        Me.packRegiT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.packRegiT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.packRegiT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packRegiT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packRegiT.Location = New System.Drawing.Point(108, 20)
        Me.packRegiT.MaxLength = 0
        Me.packRegiT.Name = "packRegiT"
        Me.packRegiT.Size = New System.Drawing.Size(123, 20)
        Me.packRegiT.TabIndex = 41
        Me.packRegiT.Text = "packRegiT"
        '
        'packTaniNumT
        '
        Me.packTaniNumT.AcceptsReturn = True
        Me.packTaniNumT.BackColor = System.Drawing.Color.White
        Me.packTaniNumT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.packTaniNumT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packTaniNumT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packTaniNumT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.packTaniNumT.Location = New System.Drawing.Point(108, 196)
        Me.packTaniNumT.MaxLength = 0
        Me.packTaniNumT.Name = "packTaniNumT"
        Me.packTaniNumT.Size = New System.Drawing.Size(95, 22)
        Me.packTaniNumT.TabIndex = 40
        Me.packTaniNumT.Text = "packTaniNumT"
        Me.packTaniNumT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'packKeitaiT
        '
        Me.packKeitaiT.AcceptsReturn = True
        Me.packKeitaiT.BackColor = System.Drawing.Color.White
        Me.packKeitaiT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.packKeitaiT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packKeitaiT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packKeitaiT.ImeMode = System.Windows.Forms.ImeMode.AlphaFull
        Me.packKeitaiT.Location = New System.Drawing.Point(108, 172)
        Me.packKeitaiT.MaxLength = 14
        Me.packKeitaiT.Name = "packKeitaiT"
        Me.packKeitaiT.Size = New System.Drawing.Size(139, 22)
        Me.packKeitaiT.TabIndex = 39
        Me.packKeitaiT.Text = "packKeitaiT"
        '
        'packIdT
        '
        Me.packIdT.AcceptsReturn = True
        Me.packIdT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.packIdT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.packIdT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packIdT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packIdT.Location = New System.Drawing.Point(108, 44)
        Me.packIdT.MaxLength = 0
        Me.packIdT.Name = "packIdT"
        Me.packIdT.Size = New System.Drawing.Size(123, 20)
        Me.packIdT.TabIndex = 30
        Me.packIdT.Text = "packIdT"
        Me.packIdT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'packDrugT
        '
        Me.packDrugT.AcceptsReturn = True
        Me.packDrugT.BackColor = System.Drawing.Color.White
        Me.packDrugT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.packDrugT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packDrugT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packDrugT.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.packDrugT.Location = New System.Drawing.Point(108, 74)
        Me.packDrugT.MaxLength = 20
        Me.packDrugT.Multiline = True
        Me.packDrugT.Name = "packDrugT"
        Me.packDrugT.Size = New System.Drawing.Size(303, 44)
        Me.packDrugT.TabIndex = 29
        '
        'packtitleL
        '
        Me.packtitleL.BackColor = System.Drawing.SystemColors.Control
        Me.packtitleL.Cursor = System.Windows.Forms.Cursors.Default
        Me.packtitleL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packtitleL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packtitleL.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.packtitleL.Location = New System.Drawing.Point(6, 260)
        Me.packtitleL.Name = "packtitleL"
        Me.packtitleL.Size = New System.Drawing.Size(804, 14)
        Me.packtitleL.TabIndex = 44
        Me.packtitleL.Text = "登録パッケージ"
        Me.packtitleL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'packL9
        '
        Me.packL9.BackColor = System.Drawing.SystemColors.Control
        Me.packL9.Cursor = System.Windows.Forms.Cursors.Default
        Me.packL9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packL9.Location = New System.Drawing.Point(45, 22)
        Me.packL9.Name = "packL9"
        Me.packL9.Size = New System.Drawing.Size(61, 21)
        Me.packL9.TabIndex = 42
        Me.packL9.Text = "登録日"
        Me.packL9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'packL7
        '
        Me.packL7.BackColor = System.Drawing.SystemColors.Control
        Me.packL7.Cursor = System.Windows.Forms.Cursors.Default
        Me.packL7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packL7.Location = New System.Drawing.Point(4, 226)
        Me.packL7.Name = "packL7"
        Me.packL7.Size = New System.Drawing.Size(102, 21)
        Me.packL7.TabIndex = 38
        Me.packL7.Text = "梱包単位の総数量"
        Me.packL7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'packL6
        '
        Me.packL6.BackColor = System.Drawing.SystemColors.Control
        Me.packL6.Cursor = System.Windows.Forms.Cursors.Default
        Me.packL6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packL6.Location = New System.Drawing.Point(13, 200)
        Me.packL6.Name = "packL6"
        Me.packL6.Size = New System.Drawing.Size(93, 21)
        Me.packL6.TabIndex = 37
        Me.packL6.Text = "包装単位の数量"
        Me.packL6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'packL5
        '
        Me.packL5.BackColor = System.Drawing.SystemColors.Control
        Me.packL5.Cursor = System.Windows.Forms.Cursors.Default
        Me.packL5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packL5.Location = New System.Drawing.Point(13, 176)
        Me.packL5.Name = "packL5"
        Me.packL5.Size = New System.Drawing.Size(93, 21)
        Me.packL5.TabIndex = 36
        Me.packL5.Text = "包装形態"
        Me.packL5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'packL4
        '
        Me.packL4.BackColor = System.Drawing.SystemColors.Control
        Me.packL4.Cursor = System.Windows.Forms.Cursors.Default
        Me.packL4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packL4.Location = New System.Drawing.Point(11, 152)
        Me.packL4.Name = "packL4"
        Me.packL4.Size = New System.Drawing.Size(93, 21)
        Me.packL4.TabIndex = 35
        Me.packL4.Text = "販売会社"
        Me.packL4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'packL3
        '
        Me.packL3.BackColor = System.Drawing.SystemColors.Control
        Me.packL3.Cursor = System.Windows.Forms.Cursors.Default
        Me.packL3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packL3.Location = New System.Drawing.Point(11, 126)
        Me.packL3.Name = "packL3"
        Me.packL3.Size = New System.Drawing.Size(93, 21)
        Me.packL3.TabIndex = 34
        Me.packL3.Text = "JANコード"
        Me.packL3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'packL2
        '
        Me.packL2.BackColor = System.Drawing.SystemColors.Control
        Me.packL2.Cursor = System.Windows.Forms.Cursors.Default
        Me.packL2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packL2.Location = New System.Drawing.Point(11, 76)
        Me.packL2.Name = "packL2"
        Me.packL2.Size = New System.Drawing.Size(93, 21)
        Me.packL2.TabIndex = 33
        Me.packL2.Text = "医薬品名"
        Me.packL2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'packL0
        '
        Me.packL0.BackColor = System.Drawing.SystemColors.Control
        Me.packL0.Cursor = System.Windows.Forms.Cursors.Default
        Me.packL0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packL0.Location = New System.Drawing.Point(13, 46)
        Me.packL0.Name = "packL0"
        Me.packL0.Size = New System.Drawing.Size(93, 21)
        Me.packL0.TabIndex = 32
        Me.packL0.Text = "登録パッケージＩＤ"
        Me.packL0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'packCO0
        '
        Me.packCO0.BackColor = System.Drawing.Color.White
        Me.packCO0.Cursor = System.Windows.Forms.Cursors.Default
        Me.packCO0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.packCO0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packCO0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.packCO0.Location = New System.Drawing.Point(6, 276)
        Me.packCO0.Name = "packCO0"
        Me.packCO0.Size = New System.Drawing.Size(806, 194)
        Me.packCO0.TabIndex = 31
        Me.packCO0.Text = "packCO0"
        '
        'packCO1
        '
        Me.packCO1.BackColor = System.Drawing.Color.White
        Me.packCO1.Cursor = System.Windows.Forms.Cursors.Default
        Me.packCO1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.packCO1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packCO1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.packCO1.Location = New System.Drawing.Point(6, 276)
        Me.packCO1.Name = "packCO1"
        Me.packCO1.Size = New System.Drawing.Size(806, 194)
        Me.packCO1.TabIndex = 47
        Me.packCO1.Text = "packCO1"
        '
        'paNameP
        '
        Me.paNameP.Controls.Add(Me.masterPaCO)
        Me.paNameP.Controls.Add(Me.packL)
        Me.paNameP.Location = New System.Drawing.Point(2, 94)
        Me.paNameP.Name = "paNameP"
        Me.paNameP.Size = New System.Drawing.Size(812, 52)
        Me.paNameP.TabIndex = 45
        '
        'masterPaCO
        '
        Me.masterPaCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.masterPaCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.masterPaCO.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.masterPaCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.masterPaCO.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.masterPaCO.Location = New System.Drawing.Point(4, 24)
        Me.masterPaCO.Name = "masterPaCO"
        Me.masterPaCO.Size = New System.Drawing.Size(801, 21)
        Me.masterPaCO.TabIndex = 27
        Me.masterPaCO.Text = "masterPaCO"
        '
        'packL
        '
        Me.packL.BackColor = System.Drawing.SystemColors.Control
        Me.packL.Cursor = System.Windows.Forms.Cursors.Default
        Me.packL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.packL.Location = New System.Drawing.Point(4, 8)
        Me.packL.Name = "packL"
        Me.packL.Size = New System.Drawing.Size(146, 15)
        Me.packL.TabIndex = 28
        Me.packL.Text = "パッケージマスタ"
        Me.packL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'packingF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(818, 499)
        Me.Controls.Add(Me.packingP)
        Me.Controls.Add(Me.addMasterB)
        Me.Controls.Add(Me.closeB)
        Me.Controls.Add(Me.cancelB)
        Me.Controls.Add(Me.okB)
        Me.Controls.Add(Me.deleteB)
        Me.Controls.Add(Me.updateB)
        Me.Controls.Add(Me.addOriginalB)
        Me.Controls.Add(Me.paNameP)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "packingF"
        Me.Text = "パッケージデータ編集"
        Me.packingP.ResumeLayout(False)
        Me.packingP.PerformLayout()
        Me.paNameP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents addMasterB As System.Windows.Forms.Button
    Friend WithEvents closeB As System.Windows.Forms.Button
    Friend WithEvents cancelB As System.Windows.Forms.Button
    Friend WithEvents okB As System.Windows.Forms.Button
    Friend WithEvents deleteB As System.Windows.Forms.Button
    Friend WithEvents updateB As System.Windows.Forms.Button
    Friend WithEvents addOriginalB As System.Windows.Forms.Button
    Friend WithEvents packingP As System.Windows.Forms.Panel
    Public WithEvents drugCO0 As System.Windows.Forms.ComboBox
    Public WithEvents drugCOL As System.Windows.Forms.Label
    Public WithEvents drugCO1 As System.Windows.Forms.ComboBox
    Public WithEvents packSumNumT As System.Windows.Forms.TextBox
    Public WithEvents packComT As System.Windows.Forms.TextBox
    Public WithEvents packCodeT As System.Windows.Forms.TextBox
    Public WithEvents packRegiT As System.Windows.Forms.TextBox
    Public WithEvents packTaniNumT As System.Windows.Forms.TextBox
    Public WithEvents packKeitaiT As System.Windows.Forms.TextBox
    Public WithEvents packIdT As System.Windows.Forms.TextBox
    Public WithEvents packDrugT As System.Windows.Forms.TextBox
    Public WithEvents packtitleL As System.Windows.Forms.Label
    Public WithEvents packL9 As System.Windows.Forms.Label
    Public WithEvents packL7 As System.Windows.Forms.Label
    Public WithEvents packL6 As System.Windows.Forms.Label
    Public WithEvents packL5 As System.Windows.Forms.Label
    Public WithEvents packL4 As System.Windows.Forms.Label
    Public WithEvents packL3 As System.Windows.Forms.Label
    Public WithEvents packL2 As System.Windows.Forms.Label
    Public WithEvents packL0 As System.Windows.Forms.Label
    Public WithEvents packCO0 As System.Windows.Forms.ComboBox
    Public WithEvents packCO1 As System.Windows.Forms.ComboBox
    Friend WithEvents paNameP As System.Windows.Forms.Panel
    Public WithEvents masterPaCO As System.Windows.Forms.ComboBox
    Public WithEvents packL As System.Windows.Forms.Label
End Class
