<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class stockEditF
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
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(stockEditF))
        Me.enterDGV = New System.Windows.Forms.DataGridView
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.stockDGV = New System.Windows.Forms.DataGridView
        Me.stockCheckB = New System.Windows.Forms.Button
        Me.sumL = New System.Windows.Forms.Label
        Me.searchT = New System.Windows.Forms.TextBox
        Me.stEffectiveCO = New System.Windows.Forms.ComboBox
        Me.searchB = New System.Windows.Forms.Button
        CType(Me.enterDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stockDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'enterDGV
        '
        Me.enterDGV.AllowUserToDeleteRows = False
        Me.enterDGV.AllowUserToResizeColumns = False
        Me.enterDGV.AllowUserToResizeRows = False
        Me.enterDGV.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Teal
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Red
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.enterDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.enterDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.enterDGV.GridColor = System.Drawing.SystemColors.Control
        Me.enterDGV.Location = New System.Drawing.Point(480, 52)
        Me.enterDGV.Name = "enterDGV"
        Me.enterDGV.RowHeadersVisible = False
        Me.enterDGV.RowTemplate.Height = 21
        Me.enterDGV.Size = New System.Drawing.Size(470, 525)
        Me.enterDGV.TabIndex = 80
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(483, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 15)
        Me.Label2.TabIndex = 79
        Me.Label2.Text = "在庫詳細"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(6, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 15)
        Me.Label1.TabIndex = 78
        Me.Label1.Text = "在庫"
        '
        'stockDGV
        '
        Me.stockDGV.AllowUserToDeleteRows = False
        Me.stockDGV.AllowUserToResizeColumns = False
        Me.stockDGV.AllowUserToResizeRows = False
        Me.stockDGV.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Teal
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Red
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.stockDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.stockDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.stockDGV.GridColor = System.Drawing.SystemColors.Control
        Me.stockDGV.Location = New System.Drawing.Point(4, 52)
        Me.stockDGV.Name = "stockDGV"
        Me.stockDGV.RowHeadersVisible = False
        Me.stockDGV.RowTemplate.Height = 21
        Me.stockDGV.Size = New System.Drawing.Size(470, 525)
        Me.stockDGV.TabIndex = 77
        '
        'stockCheckB
        '
        Me.stockCheckB.Location = New System.Drawing.Point(836, 9)
        Me.stockCheckB.Name = "stockCheckB"
        Me.stockCheckB.Size = New System.Drawing.Size(112, 24)
        Me.stockCheckB.TabIndex = 76
        Me.stockCheckB.Text = "在庫間のチェック"
        '
        'sumL
        '
        Me.sumL.BackColor = System.Drawing.Color.White
        Me.sumL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.sumL.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sumL.ForeColor = System.Drawing.Color.MediumBlue
        Me.sumL.Location = New System.Drawing.Point(386, 9)
        Me.sumL.Name = "sumL"
        Me.sumL.Size = New System.Drawing.Size(88, 20)
        Me.sumL.TabIndex = 75
        Me.sumL.Text = "sumL"
        Me.sumL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'searchT
        '
        Me.searchT.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.searchT.Location = New System.Drawing.Point(4, 9)
        Me.searchT.Name = "searchT"
        Me.searchT.Size = New System.Drawing.Size(110, 20)
        Me.searchT.TabIndex = 74
        Me.searchT.Text = "searchT"
        '
        'stEffectiveCO
        '
        Me.stEffectiveCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stEffectiveCO.Location = New System.Drawing.Point(172, 7)
        Me.stEffectiveCO.Name = "stEffectiveCO"
        Me.stEffectiveCO.Size = New System.Drawing.Size(208, 23)
        Me.stEffectiveCO.TabIndex = 73
        Me.stEffectiveCO.Text = "stEffectiveCO"
        '
        'searchB
        '
        Me.searchB.Location = New System.Drawing.Point(114, 9)
        Me.searchB.Name = "searchB"
        Me.searchB.Size = New System.Drawing.Size(50, 22)
        Me.searchB.TabIndex = 72
        Me.searchB.Text = "検索"
        '
        'stockEditF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(953, 582)
        Me.Controls.Add(Me.enterDGV)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.stockDGV)
        Me.Controls.Add(Me.stockCheckB)
        Me.Controls.Add(Me.sumL)
        Me.Controls.Add(Me.searchT)
        Me.Controls.Add(Me.stEffectiveCO)
        Me.Controls.Add(Me.searchB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "stockEditF"
        Me.Text = "在庫メンテナンス"
        CType(Me.enterDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stockDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents enterDGV As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents stockDGV As System.Windows.Forms.DataGridView
    Friend WithEvents stockCheckB As System.Windows.Forms.Button
    Friend WithEvents sumL As System.Windows.Forms.Label
    Friend WithEvents searchT As System.Windows.Forms.TextBox
    Friend WithEvents stEffectiveCO As System.Windows.Forms.ComboBox
    Friend WithEvents searchB As System.Windows.Forms.Button
End Class
