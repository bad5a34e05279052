<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class importF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(importF))
        Me.dbupdateB = New System.Windows.Forms.Button()
        Me.writeB = New System.Windows.Forms.Button()
        Me.owariB = New System.Windows.Forms.Button()
        Me.dataRT = New System.Windows.Forms.RichTextBox()
        Me.fileSaveSFD = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'dbupdateB
        '
        Me.dbupdateB.BackColor = System.Drawing.SystemColors.Control
        Me.dbupdateB.Cursor = System.Windows.Forms.Cursors.Default
        Me.dbupdateB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dbupdateB.ForeColor = System.Drawing.Color.Blue
        Me.dbupdateB.Location = New System.Drawing.Point(238, 2)
        Me.dbupdateB.Name = "dbupdateB"
        Me.dbupdateB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.dbupdateB.Size = New System.Drawing.Size(154, 30)
        Me.dbupdateB.TabIndex = 19
        Me.dbupdateB.Text = "在庫データの更新"
        Me.dbupdateB.UseVisualStyleBackColor = False
        '
        'writeB
        '
        Me.writeB.BackColor = System.Drawing.SystemColors.Control
        Me.writeB.Cursor = System.Windows.Forms.Cursors.Default
        Me.writeB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.writeB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.writeB.Location = New System.Drawing.Point(390, 2)
        Me.writeB.Name = "writeB"
        Me.writeB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.writeB.Size = New System.Drawing.Size(108, 25)
        Me.writeB.TabIndex = 18
        Me.writeB.Text = "出庫内容の保存"
        Me.writeB.UseVisualStyleBackColor = False
        '
        'owariB
        '
        Me.owariB.BackColor = System.Drawing.SystemColors.Control
        Me.owariB.Cursor = System.Windows.Forms.Cursors.Default
        Me.owariB.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.owariB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.owariB.Location = New System.Drawing.Point(496, 2)
        Me.owariB.Name = "owariB"
        Me.owariB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.owariB.Size = New System.Drawing.Size(72, 25)
        Me.owariB.TabIndex = 17
        Me.owariB.Text = "終了"
        Me.owariB.UseVisualStyleBackColor = False
        '
        'dataRT
        '
        Me.dataRT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dataRT.Location = New System.Drawing.Point(6, 32)
        Me.dataRT.Name = "dataRT"
        Me.dataRT.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.dataRT.Size = New System.Drawing.Size(560, 568)
        Me.dataRT.TabIndex = 16
        Me.dataRT.Text = ""
        '
        'importF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(576, 605)
        Me.Controls.Add(Me.dbupdateB)
        Me.Controls.Add(Me.writeB)
        Me.Controls.Add(Me.owariB)
        Me.Controls.Add(Me.dataRT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "importF"
        Me.Text = "出庫医薬品"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents dbupdateB As System.Windows.Forms.Button
    Public WithEvents writeB As System.Windows.Forms.Button
    Public WithEvents owariB As System.Windows.Forms.Button
    Public WithEvents dataRT As System.Windows.Forms.RichTextBox
    Friend WithEvents fileSaveSFD As System.Windows.Forms.SaveFileDialog
End Class
