<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class drugF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(drugF))
        Me.drugP = New System.Windows.Forms.Panel
        Me.drugL15 = New System.Windows.Forms.Label
        Me.drugFlugT = New System.Windows.Forms.TextBox
        Me.drugAdoptCH = New System.Windows.Forms.CheckBox
        Me.drugStandardT = New System.Windows.Forms.TextBox
        Me.drugL14 = New System.Windows.Forms.Label
        Me.drugUnitCO = New System.Windows.Forms.ComboBox
        Me.drugCodeT = New System.Windows.Forms.TextBox
        Me.drugDataT = New System.Windows.Forms.TextBox
        Me.drugKouhatuCO = New System.Windows.Forms.ComboBox
        Me.drugRegulationCO = New System.Windows.Forms.ComboBox
        Me.drugZaiCO = New System.Windows.Forms.ComboBox
        Me.drugRegiT = New System.Windows.Forms.TextBox
        Me.drugKeikaT = New System.Windows.Forms.TextBox
        Me.drugYakkaT = New System.Windows.Forms.TextBox
        Me.drugCO0 = New System.Windows.Forms.ComboBox
        Me.drugFuriganaT = New System.Windows.Forms.TextBox
        Me.drugIdT = New System.Windows.Forms.TextBox
        Me.drugNameT = New System.Windows.Forms.TextBox
        Me.drugL13 = New System.Windows.Forms.Label
        Me.drugL11 = New System.Windows.Forms.Label
        Me.drugL10 = New System.Windows.Forms.Label
        Me.drugL9 = New System.Windows.Forms.Label
        Me.drugL8 = New System.Windows.Forms.Label
        Me.drugL7 = New System.Windows.Forms.Label
        Me.drugL6 = New System.Windows.Forms.Label
        Me.drugL5 = New System.Windows.Forms.Label
        Me.drugL4 = New System.Windows.Forms.Label
        Me.drugL3 = New System.Windows.Forms.Label
        Me.drugL2 = New System.Windows.Forms.Label
        Me.drugL1 = New System.Windows.Forms.Label
        Me.drugL0 = New System.Windows.Forms.Label
        Me.drugCO1 = New System.Windows.Forms.ComboBox
        Me.drNameP = New System.Windows.Forms.Panel
        Me.masterCO = New System.Windows.Forms.ComboBox
        Me.drugL12 = New System.Windows.Forms.Label
        Me.addMasterB = New System.Windows.Forms.Button
        Me.closeB = New System.Windows.Forms.Button
        Me.cancelB = New System.Windows.Forms.Button
        Me.okB = New System.Windows.Forms.Button
        Me.deleteB = New System.Windows.Forms.Button
        Me.updateB = New System.Windows.Forms.Button
        Me.addOriginalB = New System.Windows.Forms.Button
        Me.drugP.SuspendLayout()
        Me.drNameP.SuspendLayout()
        Me.SuspendLayout()
        '
        'drugP
        '
        Me.drugP.Controls.Add(Me.drugL15)
        Me.drugP.Controls.Add(Me.drugFlugT)
        Me.drugP.Controls.Add(Me.drugAdoptCH)
        Me.drugP.Controls.Add(Me.drugStandardT)
        Me.drugP.Controls.Add(Me.drugL14)
        Me.drugP.Controls.Add(Me.drugUnitCO)
        Me.drugP.Controls.Add(Me.drugCodeT)
        Me.drugP.Controls.Add(Me.drugDataT)
        Me.drugP.Controls.Add(Me.drugKouhatuCO)
        Me.drugP.Controls.Add(Me.drugRegulationCO)
        Me.drugP.Controls.Add(Me.drugZaiCO)
        Me.drugP.Controls.Add(Me.drugRegiT)
        Me.drugP.Controls.Add(Me.drugKeikaT)
        Me.drugP.Controls.Add(Me.drugYakkaT)
        Me.drugP.Controls.Add(Me.drugCO0)
        Me.drugP.Controls.Add(Me.drugFuriganaT)
        Me.drugP.Controls.Add(Me.drugIdT)
        Me.drugP.Controls.Add(Me.drugNameT)
        Me.drugP.Controls.Add(Me.drugL13)
        Me.drugP.Controls.Add(Me.drugL11)
        Me.drugP.Controls.Add(Me.drugL10)
        Me.drugP.Controls.Add(Me.drugL9)
        Me.drugP.Controls.Add(Me.drugL8)
        Me.drugP.Controls.Add(Me.drugL7)
        Me.drugP.Controls.Add(Me.drugL6)
        Me.drugP.Controls.Add(Me.drugL5)
        Me.drugP.Controls.Add(Me.drugL4)
        Me.drugP.Controls.Add(Me.drugL3)
        Me.drugP.Controls.Add(Me.drugL2)
        Me.drugP.Controls.Add(Me.drugL1)
        Me.drugP.Controls.Add(Me.drugL0)
        Me.drugP.Controls.Add(Me.drugCO1)
        Me.drugP.Location = New System.Drawing.Point(0, 24)
        Me.drugP.Name = "drugP"
        Me.drugP.Size = New System.Drawing.Size(818, 394)
        Me.drugP.TabIndex = 13
        '
        'drugL15
        '
        Me.drugL15.BackColor = System.Drawing.SystemColors.Control
        Me.drugL15.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL15.Location = New System.Drawing.Point(302, 188)
        Me.drugL15.Name = "drugL15"
        Me.drugL15.Size = New System.Drawing.Size(41, 21)
        Me.drugL15.TabIndex = 65
        Me.drugL15.Text = "フラグ"
        Me.drugL15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugFlugT
        '
        Me.drugFlugT.BackColor = System.Drawing.Color.White
        Me.drugFlugT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugFlugT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugFlugT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugFlugT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.drugFlugT.Location = New System.Drawing.Point(346, 186)
        Me.drugFlugT.MaxLength = 0
        Me.drugFlugT.Name = "drugFlugT"
        Me.drugFlugT.Size = New System.Drawing.Size(62, 22)
        Me.drugFlugT.TabIndex = 64
        Me.drugFlugT.Text = "drugFlugT"
        Me.drugFlugT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'drugAdoptCH
        '
        Me.drugAdoptCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.drugAdoptCH.Location = New System.Drawing.Point(294, 162)
        Me.drugAdoptCH.Name = "drugAdoptCH"
        Me.drugAdoptCH.Size = New System.Drawing.Size(66, 20)
        Me.drugAdoptCH.TabIndex = 63
        Me.drugAdoptCH.Text = "採用品"
        Me.drugAdoptCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'drugStandardT
        '
        Me.drugStandardT.AcceptsReturn = True
        Me.drugStandardT.BackColor = System.Drawing.Color.White
        Me.drugStandardT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugStandardT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugStandardT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugStandardT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.drugStandardT.Location = New System.Drawing.Point(106, 356)
        Me.drugStandardT.MaxLength = 0
        Me.drugStandardT.Name = "drugStandardT"
        Me.drugStandardT.Size = New System.Drawing.Size(179, 22)
        Me.drugStandardT.TabIndex = 62
        Me.drugStandardT.Text = "drugStandardT"
        '
        'drugL14
        '
        Me.drugL14.BackColor = System.Drawing.SystemColors.Control
        Me.drugL14.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL14.Location = New System.Drawing.Point(10, 360)
        Me.drugL14.Name = "drugL14"
        Me.drugL14.Size = New System.Drawing.Size(93, 21)
        Me.drugL14.TabIndex = 61
        Me.drugL14.Text = "基準コード"
        Me.drugL14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugUnitCO
        '
        Me.drugUnitCO.BackColor = System.Drawing.SystemColors.Window
        Me.drugUnitCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugUnitCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugUnitCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugUnitCO.Location = New System.Drawing.Point(105, 187)
        Me.drugUnitCO.Name = "drugUnitCO"
        Me.drugUnitCO.Size = New System.Drawing.Size(183, 23)
        Me.drugUnitCO.TabIndex = 58
        Me.drugUnitCO.Text = "drugUnitCO"
        '
        'drugCodeT
        '
        Me.drugCodeT.AcceptsReturn = True
        Me.drugCodeT.BackColor = System.Drawing.Color.White
        Me.drugCodeT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugCodeT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugCodeT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugCodeT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.drugCodeT.Location = New System.Drawing.Point(105, 161)
        Me.drugCodeT.MaxLength = 0
        Me.drugCodeT.Name = "drugCodeT"
        Me.drugCodeT.Size = New System.Drawing.Size(179, 22)
        Me.drugCodeT.TabIndex = 55
        Me.drugCodeT.Text = "drugCodeT"
        '
        'drugDataT
        '
        Me.drugDataT.AcceptsReturn = True
        Me.drugDataT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.drugDataT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugDataT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugDataT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugDataT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.drugDataT.Location = New System.Drawing.Point(106, 334)
        Me.drugDataT.MaxLength = 0
        Me.drugDataT.Name = "drugDataT"
        Me.drugDataT.Size = New System.Drawing.Size(183, 19)
        Me.drugDataT.TabIndex = 54
        Me.drugDataT.Text = "drugDataT"
        '
        'drugKouhatuCO
        '
        Me.drugKouhatuCO.BackColor = System.Drawing.SystemColors.Window
        Me.drugKouhatuCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugKouhatuCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugKouhatuCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugKouhatuCO.Location = New System.Drawing.Point(107, 309)
        Me.drugKouhatuCO.Name = "drugKouhatuCO"
        Me.drugKouhatuCO.Size = New System.Drawing.Size(183, 23)
        Me.drugKouhatuCO.TabIndex = 53
        Me.drugKouhatuCO.Text = "drugKouhatuCO"
        '
        'drugRegulationCO
        '
        Me.drugRegulationCO.BackColor = System.Drawing.SystemColors.Window
        Me.drugRegulationCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugRegulationCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugRegulationCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugRegulationCO.Location = New System.Drawing.Point(107, 285)
        Me.drugRegulationCO.Name = "drugRegulationCO"
        Me.drugRegulationCO.Size = New System.Drawing.Size(183, 23)
        Me.drugRegulationCO.TabIndex = 52
        Me.drugRegulationCO.Text = "drugRegulationCO"
        '
        'drugZaiCO
        '
        Me.drugZaiCO.BackColor = System.Drawing.SystemColors.Window
        Me.drugZaiCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugZaiCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugZaiCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugZaiCO.Location = New System.Drawing.Point(107, 261)
        Me.drugZaiCO.Name = "drugZaiCO"
        Me.drugZaiCO.Size = New System.Drawing.Size(183, 23)
        Me.drugZaiCO.TabIndex = 51
        Me.drugZaiCO.Text = "drugZaiCO"
        '
        'drugRegiT
        '
        Me.drugRegiT.AcceptsReturn = True
        Me.drugRegiT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.drugRegiT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugRegiT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugRegiT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugRegiT.Location = New System.Drawing.Point(106, 16)
        Me.drugRegiT.MaxLength = 0
        Me.drugRegiT.Name = "drugRegiT"
        Me.drugRegiT.Size = New System.Drawing.Size(123, 20)
        Me.drugRegiT.TabIndex = 49
        Me.drugRegiT.Text = "drugRegiT"
        '
        'drugKeikaT
        '
        Me.drugKeikaT.AcceptsReturn = True
        Me.drugKeikaT.BackColor = System.Drawing.Color.White
        Me.drugKeikaT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugKeikaT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugKeikaT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugKeikaT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.drugKeikaT.Location = New System.Drawing.Point(106, 235)
        Me.drugKeikaT.MaxLength = 0
        Me.drugKeikaT.Name = "drugKeikaT"
        Me.drugKeikaT.Size = New System.Drawing.Size(141, 22)
        Me.drugKeikaT.TabIndex = 48
        Me.drugKeikaT.Text = "drugKeikaT"
        '
        'drugYakkaT
        '
        Me.drugYakkaT.AcceptsReturn = True
        Me.drugYakkaT.BackColor = System.Drawing.Color.White
        Me.drugYakkaT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugYakkaT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugYakkaT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugYakkaT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.drugYakkaT.Location = New System.Drawing.Point(106, 211)
        Me.drugYakkaT.MaxLength = 14
        Me.drugYakkaT.Name = "drugYakkaT"
        Me.drugYakkaT.Size = New System.Drawing.Size(103, 22)
        Me.drugYakkaT.TabIndex = 47
        Me.drugYakkaT.Text = "drugYakkaT"
        Me.drugYakkaT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'drugCO0
        '
        Me.drugCO0.BackColor = System.Drawing.Color.White
        Me.drugCO0.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugCO0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.drugCO0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugCO0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.drugCO0.Location = New System.Drawing.Point(416, 18)
        Me.drugCO0.Name = "drugCO0"
        Me.drugCO0.Size = New System.Drawing.Size(391, 364)
        Me.drugCO0.TabIndex = 37
        Me.drugCO0.Text = "drugCO0"
        '
        'drugFuriganaT
        '
        Me.drugFuriganaT.AcceptsReturn = True
        Me.drugFuriganaT.BackColor = System.Drawing.Color.White
        Me.drugFuriganaT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugFuriganaT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugFuriganaT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugFuriganaT.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.drugFuriganaT.Location = New System.Drawing.Point(106, 127)
        Me.drugFuriganaT.MaxLength = 30
        Me.drugFuriganaT.Multiline = True
        Me.drugFuriganaT.Name = "drugFuriganaT"
        Me.drugFuriganaT.Size = New System.Drawing.Size(303, 32)
        Me.drugFuriganaT.TabIndex = 36
        '
        'drugIdT
        '
        Me.drugIdT.AcceptsReturn = True
        Me.drugIdT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.drugIdT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugIdT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugIdT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugIdT.Location = New System.Drawing.Point(106, 38)
        Me.drugIdT.MaxLength = 0
        Me.drugIdT.Name = "drugIdT"
        Me.drugIdT.Size = New System.Drawing.Size(123, 20)
        Me.drugIdT.TabIndex = 35
        Me.drugIdT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'drugNameT
        '
        Me.drugNameT.AcceptsReturn = True
        Me.drugNameT.BackColor = System.Drawing.Color.White
        Me.drugNameT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.drugNameT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugNameT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugNameT.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.drugNameT.Location = New System.Drawing.Point(106, 81)
        Me.drugNameT.MaxLength = 20
        Me.drugNameT.Multiline = True
        Me.drugNameT.Name = "drugNameT"
        Me.drugNameT.Size = New System.Drawing.Size(303, 44)
        Me.drugNameT.TabIndex = 34
        '
        'drugL13
        '
        Me.drugL13.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.drugL13.BackColor = System.Drawing.SystemColors.Control
        Me.drugL13.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL13.Location = New System.Drawing.Point(336, 20)
        Me.drugL13.Name = "drugL13"
        Me.drugL13.Size = New System.Drawing.Size(75, 21)
        Me.drugL13.TabIndex = 59
        Me.drugL13.Text = "登録医薬品"
        Me.drugL13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL11
        '
        Me.drugL11.BackColor = System.Drawing.SystemColors.Control
        Me.drugL11.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL11.Location = New System.Drawing.Point(10, 336)
        Me.drugL11.Name = "drugL11"
        Me.drugL11.Size = New System.Drawing.Size(93, 21)
        Me.drugL11.TabIndex = 57
        Me.drugL11.Text = "データ"
        Me.drugL11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL10
        '
        Me.drugL10.BackColor = System.Drawing.SystemColors.Control
        Me.drugL10.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL10.Location = New System.Drawing.Point(11, 313)
        Me.drugL10.Name = "drugL10"
        Me.drugL10.Size = New System.Drawing.Size(93, 21)
        Me.drugL10.TabIndex = 56
        Me.drugL10.Text = "後発医薬品"
        Me.drugL10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL9
        '
        Me.drugL9.BackColor = System.Drawing.SystemColors.Control
        Me.drugL9.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL9.Location = New System.Drawing.Point(43, 18)
        Me.drugL9.Name = "drugL9"
        Me.drugL9.Size = New System.Drawing.Size(61, 17)
        Me.drugL9.TabIndex = 50
        Me.drugL9.Text = "登録日"
        Me.drugL9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL8
        '
        Me.drugL8.BackColor = System.Drawing.SystemColors.Control
        Me.drugL8.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL8.Location = New System.Drawing.Point(11, 289)
        Me.drugL8.Name = "drugL8"
        Me.drugL8.Size = New System.Drawing.Size(93, 21)
        Me.drugL8.TabIndex = 46
        Me.drugL8.Text = "規制"
        Me.drugL8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL7
        '
        Me.drugL7.BackColor = System.Drawing.SystemColors.Control
        Me.drugL7.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL7.Location = New System.Drawing.Point(11, 265)
        Me.drugL7.Name = "drugL7"
        Me.drugL7.Size = New System.Drawing.Size(93, 21)
        Me.drugL7.TabIndex = 45
        Me.drugL7.Text = "剤型"
        Me.drugL7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL6
        '
        Me.drugL6.BackColor = System.Drawing.SystemColors.Control
        Me.drugL6.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL6.Location = New System.Drawing.Point(11, 239)
        Me.drugL6.Name = "drugL6"
        Me.drugL6.Size = New System.Drawing.Size(93, 21)
        Me.drugL6.TabIndex = 44
        Me.drugL6.Text = "経過措置年月日"
        Me.drugL6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL5
        '
        Me.drugL5.BackColor = System.Drawing.SystemColors.Control
        Me.drugL5.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL5.Location = New System.Drawing.Point(11, 215)
        Me.drugL5.Name = "drugL5"
        Me.drugL5.Size = New System.Drawing.Size(93, 21)
        Me.drugL5.TabIndex = 43
        Me.drugL5.Text = "薬価"
        Me.drugL5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL4
        '
        Me.drugL4.BackColor = System.Drawing.SystemColors.Control
        Me.drugL4.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL4.Location = New System.Drawing.Point(9, 191)
        Me.drugL4.Name = "drugL4"
        Me.drugL4.Size = New System.Drawing.Size(93, 21)
        Me.drugL4.TabIndex = 42
        Me.drugL4.Text = "単位"
        Me.drugL4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL3
        '
        Me.drugL3.BackColor = System.Drawing.SystemColors.Control
        Me.drugL3.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL3.Location = New System.Drawing.Point(9, 165)
        Me.drugL3.Name = "drugL3"
        Me.drugL3.Size = New System.Drawing.Size(93, 21)
        Me.drugL3.TabIndex = 41
        Me.drugL3.Text = "請求コード"
        Me.drugL3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL2
        '
        Me.drugL2.BackColor = System.Drawing.SystemColors.Control
        Me.drugL2.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL2.Location = New System.Drawing.Point(9, 131)
        Me.drugL2.Name = "drugL2"
        Me.drugL2.Size = New System.Drawing.Size(93, 21)
        Me.drugL2.TabIndex = 40
        Me.drugL2.Text = "フリガナ"
        Me.drugL2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL1
        '
        Me.drugL1.BackColor = System.Drawing.SystemColors.Control
        Me.drugL1.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL1.Location = New System.Drawing.Point(9, 85)
        Me.drugL1.Name = "drugL1"
        Me.drugL1.Size = New System.Drawing.Size(93, 21)
        Me.drugL1.TabIndex = 39
        Me.drugL1.Text = "医薬品名"
        Me.drugL1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugL0
        '
        Me.drugL0.BackColor = System.Drawing.SystemColors.Control
        Me.drugL0.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL0.Location = New System.Drawing.Point(11, 40)
        Me.drugL0.Name = "drugL0"
        Me.drugL0.Size = New System.Drawing.Size(93, 21)
        Me.drugL0.TabIndex = 38
        Me.drugL0.Text = "登録医薬品ＩＤ"
        Me.drugL0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'drugCO1
        '
        Me.drugCO1.BackColor = System.Drawing.Color.White
        Me.drugCO1.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugCO1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.drugCO1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.drugCO1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.drugCO1.Location = New System.Drawing.Point(416, 18)
        Me.drugCO1.Name = "drugCO1"
        Me.drugCO1.Size = New System.Drawing.Size(391, 364)
        Me.drugCO1.TabIndex = 60
        Me.drugCO1.Text = "drugCO1"
        '
        'drNameP
        '
        Me.drNameP.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.drNameP.Controls.Add(Me.masterCO)
        Me.drNameP.Controls.Add(Me.drugL12)
        Me.drNameP.Cursor = System.Windows.Forms.Cursors.Default
        Me.drNameP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.drNameP.Location = New System.Drawing.Point(12, 102)
        Me.drNameP.Name = "drNameP"
        Me.drNameP.Size = New System.Drawing.Size(399, 46)
        Me.drNameP.TabIndex = 36
        Me.drNameP.TabStop = True
        '
        'masterCO
        '
        Me.masterCO.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.masterCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.masterCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.masterCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.masterCO.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.masterCO.Location = New System.Drawing.Point(0, 22)
        Me.masterCO.Name = "masterCO"
        Me.masterCO.Size = New System.Drawing.Size(393, 23)
        Me.masterCO.TabIndex = 35
        Me.masterCO.Text = "masterCO"
        '
        'drugL12
        '
        Me.drugL12.BackColor = System.Drawing.SystemColors.Control
        Me.drugL12.Cursor = System.Windows.Forms.Cursors.Default
        Me.drugL12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.drugL12.Location = New System.Drawing.Point(-2, 6)
        Me.drugL12.Name = "drugL12"
        Me.drugL12.Size = New System.Drawing.Size(76, 15)
        Me.drugL12.TabIndex = 36
        Me.drugL12.Text = "医薬品マスタ"
        Me.drugL12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'addMasterB
        '
        Me.addMasterB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.addMasterB.ForeColor = System.Drawing.Color.Blue
        Me.addMasterB.Location = New System.Drawing.Point(90, 0)
        Me.addMasterB.Name = "addMasterB"
        Me.addMasterB.Size = New System.Drawing.Size(200, 24)
        Me.addMasterB.TabIndex = 43
        Me.addMasterB.Text = "医薬品マスタから追加(F2)"
        '
        'closeB
        '
        Me.closeB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.closeB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.closeB.Location = New System.Drawing.Point(702, 0)
        Me.closeB.Name = "closeB"
        Me.closeB.Size = New System.Drawing.Size(112, 24)
        Me.closeB.TabIndex = 42
        Me.closeB.Text = "終了(F9)"
        '
        'cancelB
        '
        Me.cancelB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cancelB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cancelB.Location = New System.Drawing.Point(582, 0)
        Me.cancelB.Name = "cancelB"
        Me.cancelB.Size = New System.Drawing.Size(90, 24)
        Me.cancelB.TabIndex = 41
        Me.cancelB.Text = "取消(F6)"
        '
        'okB
        '
        Me.okB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.okB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.okB.Location = New System.Drawing.Point(494, 0)
        Me.okB.Name = "okB"
        Me.okB.Size = New System.Drawing.Size(90, 24)
        Me.okB.TabIndex = 40
        Me.okB.Text = "ＯＫ(F5)"
        '
        'deleteB
        '
        Me.deleteB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.deleteB.ForeColor = System.Drawing.Color.Red
        Me.deleteB.Location = New System.Drawing.Point(394, 0)
        Me.deleteB.Name = "deleteB"
        Me.deleteB.Size = New System.Drawing.Size(90, 24)
        Me.deleteB.TabIndex = 39
        Me.deleteB.Text = "削除(F4)"
        '
        'updateB
        '
        Me.updateB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.updateB.ForeColor = System.Drawing.Color.Blue
        Me.updateB.Location = New System.Drawing.Point(298, 0)
        Me.updateB.Name = "updateB"
        Me.updateB.Size = New System.Drawing.Size(90, 24)
        Me.updateB.TabIndex = 38
        Me.updateB.Text = "修正(F3)"
        '
        'addOriginalB
        '
        Me.addOriginalB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.addOriginalB.ForeColor = System.Drawing.Color.Blue
        Me.addOriginalB.Location = New System.Drawing.Point(0, 0)
        Me.addOriginalB.Name = "addOriginalB"
        Me.addOriginalB.Size = New System.Drawing.Size(90, 24)
        Me.addOriginalB.TabIndex = 37
        Me.addOriginalB.Text = "追加(F1)"
        '
        'drugF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(820, 417)
        Me.Controls.Add(Me.drugP)
        Me.Controls.Add(Me.addMasterB)
        Me.Controls.Add(Me.closeB)
        Me.Controls.Add(Me.cancelB)
        Me.Controls.Add(Me.okB)
        Me.Controls.Add(Me.deleteB)
        Me.Controls.Add(Me.updateB)
        Me.Controls.Add(Me.addOriginalB)
        Me.Controls.Add(Me.drNameP)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "drugF"
        Me.Text = "医薬品データ編集"
        Me.drugP.ResumeLayout(False)
        Me.drugP.PerformLayout()
        Me.drNameP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents drugP As System.Windows.Forms.Panel
    Public WithEvents drugL15 As System.Windows.Forms.Label
    Public WithEvents drugFlugT As System.Windows.Forms.TextBox
    Friend WithEvents drugAdoptCH As System.Windows.Forms.CheckBox
    Public WithEvents drugStandardT As System.Windows.Forms.TextBox
    Public WithEvents drugL14 As System.Windows.Forms.Label
    Public WithEvents drugUnitCO As System.Windows.Forms.ComboBox
    Public WithEvents drugCodeT As System.Windows.Forms.TextBox
    Public WithEvents drugDataT As System.Windows.Forms.TextBox
    Public WithEvents drugKouhatuCO As System.Windows.Forms.ComboBox
    Public WithEvents drugRegulationCO As System.Windows.Forms.ComboBox
    Public WithEvents drugZaiCO As System.Windows.Forms.ComboBox
    Public WithEvents drugRegiT As System.Windows.Forms.TextBox
    Public WithEvents drugKeikaT As System.Windows.Forms.TextBox
    Public WithEvents drugYakkaT As System.Windows.Forms.TextBox
    Public WithEvents drugCO0 As System.Windows.Forms.ComboBox
    Public WithEvents drugFuriganaT As System.Windows.Forms.TextBox
    Public WithEvents drugIdT As System.Windows.Forms.TextBox
    Public WithEvents drugNameT As System.Windows.Forms.TextBox
    Public WithEvents drugL13 As System.Windows.Forms.Label
    Public WithEvents drugL11 As System.Windows.Forms.Label
    Public WithEvents drugL10 As System.Windows.Forms.Label
    Public WithEvents drugL9 As System.Windows.Forms.Label
    Public WithEvents drugL8 As System.Windows.Forms.Label
    Public WithEvents drugL7 As System.Windows.Forms.Label
    Public WithEvents drugL6 As System.Windows.Forms.Label
    Public WithEvents drugL5 As System.Windows.Forms.Label
    Public WithEvents drugL4 As System.Windows.Forms.Label
    Public WithEvents drugL3 As System.Windows.Forms.Label
    Public WithEvents drugL2 As System.Windows.Forms.Label
    Public WithEvents drugL1 As System.Windows.Forms.Label
    Public WithEvents drugL0 As System.Windows.Forms.Label
    Public WithEvents drugCO1 As System.Windows.Forms.ComboBox
    Public WithEvents drNameP As System.Windows.Forms.Panel
    Public WithEvents masterCO As System.Windows.Forms.ComboBox
    Public WithEvents drugL12 As System.Windows.Forms.Label
    Friend WithEvents addMasterB As System.Windows.Forms.Button
    Friend WithEvents closeB As System.Windows.Forms.Button
    Friend WithEvents cancelB As System.Windows.Forms.Button
    Friend WithEvents okB As System.Windows.Forms.Button
    Friend WithEvents deleteB As System.Windows.Forms.Button
    Friend WithEvents updateB As System.Windows.Forms.Button
    Friend WithEvents addOriginalB As System.Windows.Forms.Button
End Class
