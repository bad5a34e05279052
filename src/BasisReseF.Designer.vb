<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BasisReseF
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
        Me.commentL = New System.Windows.Forms.Label()
        Me.readB = New System.Windows.Forms.Button()
        Me.owariB = New System.Windows.Forms.Button()
        Me.reseOFD = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'commentL
        '
        Me.commentL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.commentL.Location = New System.Drawing.Point(12, 12)
        Me.commentL.Name = "commentL"
        Me.commentL.Size = New System.Drawing.Size(456, 62)
        Me.commentL.TabIndex = 2
        Me.commentL.Text = "厚生労働省の医薬品マスタファイル（csv）を読み込み、基本医薬品マスタ（Rese.mdb）の" & _
            "データを置き換えます。"
        '
        'readB
        '
        Me.readB.BackColor = System.Drawing.SystemColors.Control
        Me.readB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.readB.ForeColor = System.Drawing.Color.Blue
        Me.readB.Location = New System.Drawing.Point(236, 80)
        Me.readB.Name = "readB"
        Me.readB.Size = New System.Drawing.Size(154, 30)
        Me.readB.TabIndex = 0
        Me.readB.Text = "マスタ読込"
        Me.readB.UseVisualStyleBackColor = False
        '
        'owariB
        '
        Me.owariB.BackColor = System.Drawing.SystemColors.Control
        Me.owariB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.owariB.Location = New System.Drawing.Point(396, 82)
        Me.owariB.Name = "owariB"
        Me.owariB.Size = New System.Drawing.Size(72, 25)
        Me.owariB.TabIndex = 1
        Me.owariB.Text = "終了"
        Me.owariB.UseVisualStyleBackColor = False
        '
        'reseOFD
        '
        Me.reseOFD.Filter = "csvファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
        Me.reseOFD.Title = "厚労省医薬品マスタファイルを開く"
        '
        'BasisReseF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 118)
        Me.Controls.Add(Me.commentL)
        Me.Controls.Add(Me.readB)
        Me.Controls.Add(Me.owariB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "BasisReseF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IxteNo8_2 厚労省医薬品マスタ"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents commentL As System.Windows.Forms.Label
    Friend WithEvents readB As System.Windows.Forms.Button
    Friend WithEvents owariB As System.Windows.Forms.Button
    Friend WithEvents reseOFD As System.Windows.Forms.OpenFileDialog
End Class
