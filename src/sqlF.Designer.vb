<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class sqlF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(sqlF))
        Me.Label6 = New System.Windows.Forms.Label()
        Me.fileNameT = New System.Windows.Forms.TextBox()
        Me.closeB = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.fildeLI = New System.Windows.Forms.ListBox()
        Me.titleCO = New System.Windows.Forms.ComboBox()
        Me.fgTitleT = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.sql2T = New System.Windows.Forms.TextBox()
        Me.sql1T = New System.Windows.Forms.TextBox()
        Me.cancelB = New System.Windows.Forms.Button()
        Me.okB = New System.Windows.Forms.Button()
        Me.deleteB = New System.Windows.Forms.Button()
        Me.updateB = New System.Windows.Forms.Button()
        Me.addB = New System.Windows.Forms.Button()
        Me.outB = New System.Windows.Forms.Button()
        Me.enterB = New System.Windows.Forms.Button()
        Me.stockB = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(21, 436)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 14)
        Me.Label6.TabIndex = 57
        Me.Label6.Text = "出力ファイル名"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'fileNameT
        '
        Me.fileNameT.Location = New System.Drawing.Point(109, 434)
        Me.fileNameT.Name = "fileNameT"
        Me.fileNameT.Size = New System.Drawing.Size(194, 19)
        Me.fileNameT.TabIndex = 56
        Me.fileNameT.Text = "fileNameT"
        '
        'closeB
        '
        Me.closeB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.closeB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.closeB.Location = New System.Drawing.Point(777, 2)
        Me.closeB.Name = "closeB"
        Me.closeB.Size = New System.Drawing.Size(72, 24)
        Me.closeB.TabIndex = 55
        Me.closeB.Text = "終了"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(641, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 14)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "ツール"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 348)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 14)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "出力列"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 262)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(270, 14)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "データベースからの取得行に関するクエリ"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(426, 14)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "データベースからの取得列に関するクエリ (又は、SQL文)"
        '
        'fildeLI
        '
        Me.fildeLI.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.fildeLI.Location = New System.Drawing.Point(639, 46)
        Me.fildeLI.Name = "fildeLI"
        Me.fildeLI.Size = New System.Drawing.Size(204, 407)
        Me.fildeLI.TabIndex = 50
        '
        'titleCO
        '
        Me.titleCO.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.titleCO.Location = New System.Drawing.Point(67, 38)
        Me.titleCO.Name = "titleCO"
        Me.titleCO.Size = New System.Drawing.Size(560, 21)
        Me.titleCO.TabIndex = 49
        Me.titleCO.Text = "titleCO"
        '
        'fgTitleT
        '
        Me.fgTitleT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.fgTitleT.Location = New System.Drawing.Point(13, 362)
        Me.fgTitleT.Multiline = True
        Me.fgTitleT.Name = "fgTitleT"
        Me.fgTitleT.Size = New System.Drawing.Size(618, 64)
        Me.fgTitleT.TabIndex = 48
        Me.fgTitleT.Text = "fgTitleT"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(21, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 14)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "クエリ名"
        '
        'sql2T
        '
        Me.sql2T.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sql2T.Location = New System.Drawing.Point(13, 276)
        Me.sql2T.Multiline = True
        Me.sql2T.Name = "sql2T"
        Me.sql2T.Size = New System.Drawing.Size(618, 64)
        Me.sql2T.TabIndex = 46
        Me.sql2T.Text = "sql2T"
        '
        'sql1T
        '
        Me.sql1T.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sql1T.Location = New System.Drawing.Point(13, 84)
        Me.sql1T.Multiline = True
        Me.sql1T.Name = "sql1T"
        Me.sql1T.Size = New System.Drawing.Size(618, 170)
        Me.sql1T.TabIndex = 45
        Me.sql1T.Text = "sql1T"
        '
        'cancelB
        '
        Me.cancelB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cancelB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cancelB.Location = New System.Drawing.Point(519, 2)
        Me.cancelB.Name = "cancelB"
        Me.cancelB.Size = New System.Drawing.Size(64, 24)
        Me.cancelB.TabIndex = 44
        Me.cancelB.Text = "取消"
        '
        'okB
        '
        Me.okB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.okB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.okB.Location = New System.Drawing.Point(457, 2)
        Me.okB.Name = "okB"
        Me.okB.Size = New System.Drawing.Size(64, 24)
        Me.okB.TabIndex = 43
        Me.okB.Text = "ＯＫ"
        '
        'deleteB
        '
        Me.deleteB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.deleteB.ForeColor = System.Drawing.Color.Red
        Me.deleteB.Location = New System.Drawing.Point(347, 2)
        Me.deleteB.Name = "deleteB"
        Me.deleteB.Size = New System.Drawing.Size(64, 24)
        Me.deleteB.TabIndex = 42
        Me.deleteB.Text = "削除"
        '
        'updateB
        '
        Me.updateB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.updateB.ForeColor = System.Drawing.Color.Blue
        Me.updateB.Location = New System.Drawing.Point(285, 2)
        Me.updateB.Name = "updateB"
        Me.updateB.Size = New System.Drawing.Size(64, 24)
        Me.updateB.TabIndex = 41
        Me.updateB.Text = "修正"
        '
        'addB
        '
        Me.addB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.addB.ForeColor = System.Drawing.Color.Blue
        Me.addB.Location = New System.Drawing.Point(223, 2)
        Me.addB.Name = "addB"
        Me.addB.Size = New System.Drawing.Size(64, 24)
        Me.addB.TabIndex = 40
        Me.addB.Text = "追加"
        '
        'outB
        '
        Me.outB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.outB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.outB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.outB.Location = New System.Drawing.Point(125, 2)
        Me.outB.Name = "outB"
        Me.outB.Size = New System.Drawing.Size(64, 24)
        Me.outB.TabIndex = 39
        Me.outB.Text = "出庫"
        Me.outB.UseVisualStyleBackColor = False
        '
        'enterB
        '
        Me.enterB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.enterB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.enterB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.enterB.Location = New System.Drawing.Point(63, 2)
        Me.enterB.Name = "enterB"
        Me.enterB.Size = New System.Drawing.Size(64, 24)
        Me.enterB.TabIndex = 38
        Me.enterB.Text = "入庫"
        Me.enterB.UseVisualStyleBackColor = False
        '
        'stockB
        '
        Me.stockB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.stockB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stockB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.stockB.Location = New System.Drawing.Point(1, 2)
        Me.stockB.Name = "stockB"
        Me.stockB.Size = New System.Drawing.Size(64, 24)
        Me.stockB.TabIndex = 37
        Me.stockB.Text = "在庫"
        Me.stockB.UseVisualStyleBackColor = False
        '
        'sqlF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(850, 457)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.fileNameT)
        Me.Controls.Add(Me.closeB)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.fildeLI)
        Me.Controls.Add(Me.titleCO)
        Me.Controls.Add(Me.fgTitleT)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.sql2T)
        Me.Controls.Add(Me.sql1T)
        Me.Controls.Add(Me.cancelB)
        Me.Controls.Add(Me.okB)
        Me.Controls.Add(Me.deleteB)
        Me.Controls.Add(Me.updateB)
        Me.Controls.Add(Me.addB)
        Me.Controls.Add(Me.outB)
        Me.Controls.Add(Me.enterB)
        Me.Controls.Add(Me.stockB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "sqlF"
        Me.Text = "クエリ作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents fileNameT As System.Windows.Forms.TextBox
    Friend WithEvents closeB As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents fildeLI As System.Windows.Forms.ListBox
    Friend WithEvents titleCO As System.Windows.Forms.ComboBox
    Friend WithEvents fgTitleT As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents sql2T As System.Windows.Forms.TextBox
    Friend WithEvents sql1T As System.Windows.Forms.TextBox
    Friend WithEvents cancelB As System.Windows.Forms.Button
    Friend WithEvents okB As System.Windows.Forms.Button
    Friend WithEvents deleteB As System.Windows.Forms.Button
    Friend WithEvents updateB As System.Windows.Forms.Button
    Friend WithEvents addB As System.Windows.Forms.Button
    Friend WithEvents outB As System.Windows.Forms.Button
    Friend WithEvents enterB As System.Windows.Forms.Button
    Friend WithEvents stockB As System.Windows.Forms.Button
End Class
