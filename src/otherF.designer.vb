<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class otherF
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(otherF))
        Me.otherP = New System.Windows.Forms.Panel
        Me.otherPayCO = New System.Windows.Forms.ComboBox
        Me.otherL10 = New System.Windows.Forms.Label
        Me.otherCO0 = New System.Windows.Forms.ComboBox
        Me.otherRegiT = New System.Windows.Forms.TextBox
        Me.otherMemoT = New System.Windows.Forms.TextBox
        Me.otherMailT = New System.Windows.Forms.TextBox
        Me.otherAddT = New System.Windows.Forms.TextBox
        Me.otherPostalT = New System.Windows.Forms.TextBox
        Me.otherTelT = New System.Windows.Forms.TextBox
        Me.otherDivisionCO = New System.Windows.Forms.ComboBox
        Me.otherFuriganaT = New System.Windows.Forms.TextBox
        Me.otherIdT = New System.Windows.Forms.TextBox
        Me.otherNameT = New System.Windows.Forms.TextBox
        Me.otherL8 = New System.Windows.Forms.Label
        Me.otherL7 = New System.Windows.Forms.Label
        Me.otherL9 = New System.Windows.Forms.Label
        Me.otherL6 = New System.Windows.Forms.Label
        Me.otherL5 = New System.Windows.Forms.Label
        Me.otherL4 = New System.Windows.Forms.Label
        Me.otherL3 = New System.Windows.Forms.Label
        Me.otherL2 = New System.Windows.Forms.Label
        Me.otherL1 = New System.Windows.Forms.Label
        Me.otherL0 = New System.Windows.Forms.Label
        Me.otherCO1 = New System.Windows.Forms.ComboBox
        Me.closeB = New System.Windows.Forms.Button
        Me.cancelB = New System.Windows.Forms.Button
        Me.okB = New System.Windows.Forms.Button
        Me.deleteB = New System.Windows.Forms.Button
        Me.updateB = New System.Windows.Forms.Button
        Me.addB = New System.Windows.Forms.Button
        Me.otherP.SuspendLayout()
        Me.SuspendLayout()
        '
        'otherP
        '
        Me.otherP.Controls.Add(Me.otherPayCO)
        Me.otherP.Controls.Add(Me.otherL10)
        Me.otherP.Controls.Add(Me.otherCO0)
        Me.otherP.Controls.Add(Me.otherRegiT)
        Me.otherP.Controls.Add(Me.otherMemoT)
        Me.otherP.Controls.Add(Me.otherMailT)
        Me.otherP.Controls.Add(Me.otherAddT)
        Me.otherP.Controls.Add(Me.otherPostalT)
        Me.otherP.Controls.Add(Me.otherTelT)
        Me.otherP.Controls.Add(Me.otherDivisionCO)
        Me.otherP.Controls.Add(Me.otherFuriganaT)
        Me.otherP.Controls.Add(Me.otherIdT)
        Me.otherP.Controls.Add(Me.otherNameT)
        Me.otherP.Controls.Add(Me.otherL8)
        Me.otherP.Controls.Add(Me.otherL7)
        Me.otherP.Controls.Add(Me.otherL9)
        Me.otherP.Controls.Add(Me.otherL6)
        Me.otherP.Controls.Add(Me.otherL5)
        Me.otherP.Controls.Add(Me.otherL4)
        Me.otherP.Controls.Add(Me.otherL3)
        Me.otherP.Controls.Add(Me.otherL2)
        Me.otherP.Controls.Add(Me.otherL1)
        Me.otherP.Controls.Add(Me.otherL0)
        Me.otherP.Controls.Add(Me.otherCO1)
        Me.otherP.Location = New System.Drawing.Point(0, 24)
        Me.otherP.Name = "otherP"
        Me.otherP.Size = New System.Drawing.Size(816, 418)
        Me.otherP.TabIndex = 7
        '
        'otherPayCO
        '
        Me.otherPayCO.BackColor = System.Drawing.SystemColors.Window
        Me.otherPayCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherPayCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherPayCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherPayCO.Location = New System.Drawing.Point(104, 378)
        Me.otherPayCO.Name = "otherPayCO"
        Me.otherPayCO.Size = New System.Drawing.Size(103, 23)
        Me.otherPayCO.TabIndex = 52
        Me.otherPayCO.Text = "otherPayCO"
        '
        'otherL10
        '
        Me.otherL10.BackColor = System.Drawing.SystemColors.Control
        Me.otherL10.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL10.Location = New System.Drawing.Point(4, 382)
        Me.otherL10.Name = "otherL10"
        Me.otherL10.Size = New System.Drawing.Size(96, 12)
        Me.otherL10.TabIndex = 51
        Me.otherL10.Text = "支払区分"
        Me.otherL10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherCO0
        '
        Me.otherCO0.BackColor = System.Drawing.Color.White
        Me.otherCO0.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherCO0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.otherCO0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherCO0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.otherCO0.Location = New System.Drawing.Point(414, 26)
        Me.otherCO0.Name = "otherCO0"
        Me.otherCO0.Size = New System.Drawing.Size(395, 350)
        Me.otherCO0.TabIndex = 42
        Me.otherCO0.Text = "otherCO0"
        '
        'otherRegiT
        '
        Me.otherRegiT.AcceptsReturn = True
        Me.otherRegiT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.otherRegiT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.otherRegiT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherRegiT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherRegiT.Location = New System.Drawing.Point(104, 24)
        Me.otherRegiT.MaxLength = 0
        Me.otherRegiT.Name = "otherRegiT"
        Me.otherRegiT.Size = New System.Drawing.Size(123, 20)
        Me.otherRegiT.TabIndex = 49
        Me.otherRegiT.Text = "otherRegiT"
        '
        'otherMemoT
        '
        Me.otherMemoT.AcceptsReturn = True
        Me.otherMemoT.BackColor = System.Drawing.Color.White
        Me.otherMemoT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.otherMemoT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherMemoT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherMemoT.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.otherMemoT.Location = New System.Drawing.Point(104, 298)
        Me.otherMemoT.MaxLength = 0
        Me.otherMemoT.Multiline = True
        Me.otherMemoT.Name = "otherMemoT"
        Me.otherMemoT.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.otherMemoT.Size = New System.Drawing.Size(303, 76)
        Me.otherMemoT.TabIndex = 48
        '
        'otherMailT
        '
        Me.otherMailT.AcceptsReturn = True
        Me.otherMailT.BackColor = System.Drawing.Color.White
        Me.otherMailT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.otherMailT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherMailT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherMailT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.otherMailT.Location = New System.Drawing.Point(104, 274)
        Me.otherMailT.MaxLength = 0
        Me.otherMailT.Name = "otherMailT"
        Me.otherMailT.Size = New System.Drawing.Size(303, 22)
        Me.otherMailT.TabIndex = 47
        Me.otherMailT.Text = "otherMailT"
        '
        'otherAddT
        '
        Me.otherAddT.AcceptsReturn = True
        Me.otherAddT.BackColor = System.Drawing.Color.White
        Me.otherAddT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.otherAddT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherAddT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherAddT.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.otherAddT.Location = New System.Drawing.Point(104, 232)
        Me.otherAddT.MaxLength = 0
        Me.otherAddT.Multiline = True
        Me.otherAddT.Name = "otherAddT"
        Me.otherAddT.Size = New System.Drawing.Size(303, 40)
        Me.otherAddT.TabIndex = 46
        '
        'otherPostalT
        '
        Me.otherPostalT.AcceptsReturn = True
        Me.otherPostalT.BackColor = System.Drawing.Color.White
        Me.otherPostalT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.otherPostalT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherPostalT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherPostalT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.otherPostalT.Location = New System.Drawing.Point(104, 208)
        Me.otherPostalT.MaxLength = 14
        Me.otherPostalT.Name = "otherPostalT"
        Me.otherPostalT.Size = New System.Drawing.Size(103, 22)
        Me.otherPostalT.TabIndex = 45
        Me.otherPostalT.Text = "otherPostalT"
        '
        'otherTelT
        '
        Me.otherTelT.AcceptsReturn = True
        Me.otherTelT.BackColor = System.Drawing.Color.White
        Me.otherTelT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.otherTelT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherTelT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherTelT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.otherTelT.Location = New System.Drawing.Point(104, 184)
        Me.otherTelT.MaxLength = 14
        Me.otherTelT.Name = "otherTelT"
        Me.otherTelT.Size = New System.Drawing.Size(179, 22)
        Me.otherTelT.TabIndex = 44
        Me.otherTelT.Text = "otherTelT"
        '
        'otherDivisionCO
        '
        Me.otherDivisionCO.BackColor = System.Drawing.SystemColors.Window
        Me.otherDivisionCO.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherDivisionCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherDivisionCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherDivisionCO.Location = New System.Drawing.Point(104, 158)
        Me.otherDivisionCO.Name = "otherDivisionCO"
        Me.otherDivisionCO.Size = New System.Drawing.Size(103, 23)
        Me.otherDivisionCO.TabIndex = 43
        Me.otherDivisionCO.Text = "otherDivisionCO"
        '
        'otherFuriganaT
        '
        Me.otherFuriganaT.AcceptsReturn = True
        Me.otherFuriganaT.BackColor = System.Drawing.Color.White
        Me.otherFuriganaT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.otherFuriganaT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherFuriganaT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherFuriganaT.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
        Me.otherFuriganaT.Location = New System.Drawing.Point(104, 124)
        Me.otherFuriganaT.MaxLength = 30
        Me.otherFuriganaT.Multiline = True
        Me.otherFuriganaT.Name = "otherFuriganaT"
        Me.otherFuriganaT.Size = New System.Drawing.Size(303, 32)
        Me.otherFuriganaT.TabIndex = 41
        Me.otherFuriganaT.Text = "otherFuriganaT"
        '
        'otherIdT
        '
        Me.otherIdT.AcceptsReturn = True
        Me.otherIdT.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.otherIdT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.otherIdT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherIdT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherIdT.Location = New System.Drawing.Point(104, 56)
        Me.otherIdT.MaxLength = 0
        Me.otherIdT.Name = "otherIdT"
        Me.otherIdT.Size = New System.Drawing.Size(123, 20)
        Me.otherIdT.TabIndex = 40
        Me.otherIdT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'otherNameT
        '
        Me.otherNameT.AcceptsReturn = True
        Me.otherNameT.BackColor = System.Drawing.Color.White
        Me.otherNameT.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.otherNameT.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherNameT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherNameT.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.otherNameT.Location = New System.Drawing.Point(104, 78)
        Me.otherNameT.MaxLength = 20
        Me.otherNameT.Multiline = True
        Me.otherNameT.Name = "otherNameT"
        Me.otherNameT.Size = New System.Drawing.Size(303, 44)
        Me.otherNameT.TabIndex = 39
        Me.otherNameT.Text = "otherNameT"
        '
        'otherL8
        '
        Me.otherL8.BackColor = System.Drawing.SystemColors.Control
        Me.otherL8.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL8.Location = New System.Drawing.Point(4, 300)
        Me.otherL8.Name = "otherL8"
        Me.otherL8.Size = New System.Drawing.Size(96, 12)
        Me.otherL8.TabIndex = 38
        Me.otherL8.Text = "備考"
        Me.otherL8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherL7
        '
        Me.otherL7.BackColor = System.Drawing.SystemColors.Control
        Me.otherL7.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL7.Location = New System.Drawing.Point(4, 276)
        Me.otherL7.Name = "otherL7"
        Me.otherL7.Size = New System.Drawing.Size(96, 12)
        Me.otherL7.TabIndex = 37
        Me.otherL7.Text = "メールアドレス"
        Me.otherL7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherL9
        '
        Me.otherL9.BackColor = System.Drawing.SystemColors.Control
        Me.otherL9.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL9.Location = New System.Drawing.Point(4, 28)
        Me.otherL9.Name = "otherL9"
        Me.otherL9.Size = New System.Drawing.Size(96, 12)
        Me.otherL9.TabIndex = 36
        Me.otherL9.Text = "登録日"
        Me.otherL9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherL6
        '
        Me.otherL6.BackColor = System.Drawing.SystemColors.Control
        Me.otherL6.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL6.Location = New System.Drawing.Point(4, 236)
        Me.otherL6.Name = "otherL6"
        Me.otherL6.Size = New System.Drawing.Size(96, 12)
        Me.otherL6.TabIndex = 35
        Me.otherL6.Text = "住所"
        Me.otherL6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherL5
        '
        Me.otherL5.BackColor = System.Drawing.SystemColors.Control
        Me.otherL5.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL5.Location = New System.Drawing.Point(4, 212)
        Me.otherL5.Name = "otherL5"
        Me.otherL5.Size = New System.Drawing.Size(96, 12)
        Me.otherL5.TabIndex = 34
        Me.otherL5.Text = "郵便番号"
        Me.otherL5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherL4
        '
        Me.otherL4.BackColor = System.Drawing.SystemColors.Control
        Me.otherL4.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL4.Location = New System.Drawing.Point(4, 188)
        Me.otherL4.Name = "otherL4"
        Me.otherL4.Size = New System.Drawing.Size(96, 12)
        Me.otherL4.TabIndex = 33
        Me.otherL4.Text = "TEL"
        Me.otherL4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherL3
        '
        Me.otherL3.BackColor = System.Drawing.SystemColors.Control
        Me.otherL3.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL3.Location = New System.Drawing.Point(4, 162)
        Me.otherL3.Name = "otherL3"
        Me.otherL3.Size = New System.Drawing.Size(96, 12)
        Me.otherL3.TabIndex = 32
        Me.otherL3.Text = "相手先区分"
        Me.otherL3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherL2
        '
        Me.otherL2.BackColor = System.Drawing.SystemColors.Control
        Me.otherL2.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL2.Location = New System.Drawing.Point(4, 128)
        Me.otherL2.Name = "otherL2"
        Me.otherL2.Size = New System.Drawing.Size(96, 12)
        Me.otherL2.TabIndex = 31
        Me.otherL2.Text = "フリガナ"
        Me.otherL2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherL1
        '
        Me.otherL1.BackColor = System.Drawing.SystemColors.Control
        Me.otherL1.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL1.Location = New System.Drawing.Point(4, 82)
        Me.otherL1.Name = "otherL1"
        Me.otherL1.Size = New System.Drawing.Size(96, 12)
        Me.otherL1.TabIndex = 30
        Me.otherL1.Text = "名前"
        Me.otherL1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherL0
        '
        Me.otherL0.BackColor = System.Drawing.SystemColors.Control
        Me.otherL0.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherL0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.otherL0.Location = New System.Drawing.Point(2, 56)
        Me.otherL0.Name = "otherL0"
        Me.otherL0.Size = New System.Drawing.Size(96, 12)
        Me.otherL0.TabIndex = 29
        Me.otherL0.Text = "相手先マスタＩＤ"
        Me.otherL0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'otherCO1
        '
        Me.otherCO1.BackColor = System.Drawing.Color.White
        Me.otherCO1.Cursor = System.Windows.Forms.Cursors.Default
        Me.otherCO1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.otherCO1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.otherCO1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.otherCO1.Location = New System.Drawing.Point(414, 26)
        Me.otherCO1.Name = "otherCO1"
        Me.otherCO1.Size = New System.Drawing.Size(395, 350)
        Me.otherCO1.TabIndex = 50
        Me.otherCO1.Text = "otherCO1"
        '
        'closeB
        '
        Me.closeB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.closeB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.closeB.Location = New System.Drawing.Point(704, 0)
        Me.closeB.Name = "closeB"
        Me.closeB.Size = New System.Drawing.Size(112, 24)
        Me.closeB.TabIndex = 13
        Me.closeB.Text = "終了(F9)"
        '
        'cancelB
        '
        Me.cancelB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cancelB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cancelB.Location = New System.Drawing.Point(352, 0)
        Me.cancelB.Name = "cancelB"
        Me.cancelB.Size = New System.Drawing.Size(90, 24)
        Me.cancelB.TabIndex = 12
        Me.cancelB.Text = "取消(F5)"
        '
        'okB
        '
        Me.okB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.okB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.okB.Location = New System.Drawing.Point(264, 0)
        Me.okB.Name = "okB"
        Me.okB.Size = New System.Drawing.Size(90, 24)
        Me.okB.TabIndex = 11
        Me.okB.Text = "ＯＫ(F4)"
        '
        'deleteB
        '
        Me.deleteB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.deleteB.ForeColor = System.Drawing.Color.Red
        Me.deleteB.Location = New System.Drawing.Point(176, 0)
        Me.deleteB.Name = "deleteB"
        Me.deleteB.Size = New System.Drawing.Size(90, 24)
        Me.deleteB.TabIndex = 10
        Me.deleteB.Text = "削除(F3)"
        '
        'updateB
        '
        Me.updateB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.updateB.ForeColor = System.Drawing.Color.Blue
        Me.updateB.Location = New System.Drawing.Point(88, 0)
        Me.updateB.Name = "updateB"
        Me.updateB.Size = New System.Drawing.Size(90, 24)
        Me.updateB.TabIndex = 9
        Me.updateB.Text = "修正(F2)"
        '
        'addB
        '
        Me.addB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.addB.ForeColor = System.Drawing.Color.Blue
        Me.addB.Location = New System.Drawing.Point(0, 0)
        Me.addB.Name = "addB"
        Me.addB.Size = New System.Drawing.Size(90, 24)
        Me.addB.TabIndex = 8
        Me.addB.Text = "追加(F1)"
        '
        'otherF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(817, 444)
        Me.Controls.Add(Me.closeB)
        Me.Controls.Add(Me.cancelB)
        Me.Controls.Add(Me.okB)
        Me.Controls.Add(Me.deleteB)
        Me.Controls.Add(Me.updateB)
        Me.Controls.Add(Me.addB)
        Me.Controls.Add(Me.otherP)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "otherF"
        Me.Text = "相手先データの編集"
        Me.otherP.ResumeLayout(False)
        Me.otherP.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents otherP As System.Windows.Forms.Panel
    Public WithEvents otherPayCO As System.Windows.Forms.ComboBox
    Public WithEvents otherL10 As System.Windows.Forms.Label
    Public WithEvents otherCO0 As System.Windows.Forms.ComboBox
    Public WithEvents otherRegiT As System.Windows.Forms.TextBox
    Public WithEvents otherMemoT As System.Windows.Forms.TextBox
    Public WithEvents otherMailT As System.Windows.Forms.TextBox
    Public WithEvents otherAddT As System.Windows.Forms.TextBox
    Public WithEvents otherPostalT As System.Windows.Forms.TextBox
    Public WithEvents otherTelT As System.Windows.Forms.TextBox
    Public WithEvents otherDivisionCO As System.Windows.Forms.ComboBox
    Public WithEvents otherFuriganaT As System.Windows.Forms.TextBox
    Public WithEvents otherIdT As System.Windows.Forms.TextBox
    Public WithEvents otherNameT As System.Windows.Forms.TextBox
    Public WithEvents otherL8 As System.Windows.Forms.Label
    Public WithEvents otherL7 As System.Windows.Forms.Label
    Public WithEvents otherL9 As System.Windows.Forms.Label
    Public WithEvents otherL6 As System.Windows.Forms.Label
    Public WithEvents otherL5 As System.Windows.Forms.Label
    Public WithEvents otherL4 As System.Windows.Forms.Label
    Public WithEvents otherL3 As System.Windows.Forms.Label
    Public WithEvents otherL2 As System.Windows.Forms.Label
    Public WithEvents otherL1 As System.Windows.Forms.Label
    Public WithEvents otherL0 As System.Windows.Forms.Label
    Public WithEvents otherCO1 As System.Windows.Forms.ComboBox
    Friend WithEvents closeB As System.Windows.Forms.Button
    Friend WithEvents cancelB As System.Windows.Forms.Button
    Friend WithEvents okB As System.Windows.Forms.Button
    Friend WithEvents deleteB As System.Windows.Forms.Button
    Friend WithEvents updateB As System.Windows.Forms.Button
    Friend WithEvents addB As System.Windows.Forms.Button
End Class
