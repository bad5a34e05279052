<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class synchroF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(synchroF))
        Me.viewPA = New System.Windows.Forms.Panel
        Me.viewT = New System.Windows.Forms.TextBox
        Me.synchroPA = New System.Windows.Forms.Panel
        Me.invisibleB = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.continueB = New System.Windows.Forms.Button
        Me.synchroLI = New System.Windows.Forms.ListBox
        Me.synchroT = New System.Windows.Forms.TextBox
        Me.commentL = New System.Windows.Forms.Label
        Me.viewPA.SuspendLayout()
        Me.synchroPA.SuspendLayout()
        Me.SuspendLayout()
        '
        'viewPA
        '
        Me.viewPA.Controls.Add(Me.viewT)
        Me.viewPA.Location = New System.Drawing.Point(0, 0)
        Me.viewPA.Name = "viewPA"
        Me.viewPA.Size = New System.Drawing.Size(841, 416)
        Me.viewPA.TabIndex = 20
        '
        'viewT
        '
        Me.viewT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.viewT.Location = New System.Drawing.Point(5, 6)
        Me.viewT.MaxLength = 0
        Me.viewT.Multiline = True
        Me.viewT.Name = "viewT"
        Me.viewT.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.viewT.Size = New System.Drawing.Size(830, 405)
        Me.viewT.TabIndex = 18
        '
        'synchroPA
        '
        Me.synchroPA.Controls.Add(Me.invisibleB)
        Me.synchroPA.Controls.Add(Me.Label6)
        Me.synchroPA.Controls.Add(Me.Label5)
        Me.synchroPA.Controls.Add(Me.Label4)
        Me.synchroPA.Controls.Add(Me.Label3)
        Me.synchroPA.Controls.Add(Me.Label2)
        Me.synchroPA.Controls.Add(Me.continueB)
        Me.synchroPA.Controls.Add(Me.synchroLI)
        Me.synchroPA.Controls.Add(Me.synchroT)
        Me.synchroPA.Controls.Add(Me.commentL)
        Me.synchroPA.Location = New System.Drawing.Point(0, 2)
        Me.synchroPA.Name = "synchroPA"
        Me.synchroPA.Size = New System.Drawing.Size(842, 414)
        Me.synchroPA.TabIndex = 21
        '
        'invisibleB
        '
        Me.invisibleB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.invisibleB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.invisibleB.ForeColor = System.Drawing.Color.Red
        Me.invisibleB.Location = New System.Drawing.Point(198, 1)
        Me.invisibleB.Name = "invisibleB"
        Me.invisibleB.Size = New System.Drawing.Size(296, 26)
        Me.invisibleB.TabIndex = 26
        Me.invisibleB.Text = "同期時や入力時に表示しない"
        Me.invisibleB.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(724, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 14)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "経過措置"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(618, 36)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 14)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "薬価基準コード"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(538, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "ID"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(446, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 14)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "薬価"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(17, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 14)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "医薬品名"
        '
        'continueB
        '
        Me.continueB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.continueB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.continueB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.continueB.Location = New System.Drawing.Point(1, 1)
        Me.continueB.Name = "continueB"
        Me.continueB.Size = New System.Drawing.Size(200, 26)
        Me.continueB.TabIndex = 20
        Me.continueB.Text = "継続"
        Me.continueB.UseVisualStyleBackColor = False
        '
        'synchroLI
        '
        Me.synchroLI.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.synchroLI.Location = New System.Drawing.Point(11, 158)
        Me.synchroLI.Name = "synchroLI"
        Me.synchroLI.Size = New System.Drawing.Size(816, 251)
        Me.synchroLI.TabIndex = 19
        '
        'synchroT
        '
        Me.synchroT.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.synchroT.Location = New System.Drawing.Point(14, 51)
        Me.synchroT.Name = "synchroT"
        Me.synchroT.Size = New System.Drawing.Size(815, 20)
        Me.synchroT.TabIndex = 18
        Me.synchroT.Text = "synchroT"
        '
        'commentL
        '
        Me.commentL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.commentL.Location = New System.Drawing.Point(12, 74)
        Me.commentL.Name = "commentL"
        Me.commentL.Size = New System.Drawing.Size(819, 82)
        Me.commentL.TabIndex = 17
        Me.commentL.Text = "上記、在庫医薬品に関する情報が、基本医薬品マスタに存在しませんでした。下記のリス" & _
            "トから該当品を選択するか、継続ボタンで、在庫医薬品のデータをそのまま使ってくださ" & _
            "い。"
        '
        'synchroF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(837, 415)
        Me.Controls.Add(Me.synchroPA)
        Me.Controls.Add(Me.viewPA)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "synchroF"
        Me.Text = "医薬品データベース同期"
        Me.viewPA.ResumeLayout(False)
        Me.viewPA.PerformLayout()
        Me.synchroPA.ResumeLayout(False)
        Me.synchroPA.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents viewPA As System.Windows.Forms.Panel
    Friend WithEvents viewT As System.Windows.Forms.TextBox
    Friend WithEvents synchroPA As System.Windows.Forms.Panel
    Friend WithEvents invisibleB As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents continueB As System.Windows.Forms.Button
    Friend WithEvents synchroLI As System.Windows.Forms.ListBox
    Friend WithEvents synchroT As System.Windows.Forms.TextBox
    Friend WithEvents commentL As System.Windows.Forms.Label
End Class
