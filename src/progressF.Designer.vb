<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class progressF
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナにより生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。 
        InitializeComponent()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Windows フォーム デザイナで必要です。 
    Private components As System.ComponentModel.IContainer
    Public WithEvents baseP As System.Windows.Forms.Panel
    Public WithEvents indicateP As System.Windows.Forms.PictureBox
    Public WithEvents memoL As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。 
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.baseP = New System.Windows.Forms.Panel
        Me.indicateP = New System.Windows.Forms.PictureBox
        Me.memoL = New System.Windows.Forms.Label
        Me.baseP.SuspendLayout()
        CType(Me.indicateP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseP
        '
        Me.baseP.BackColor = System.Drawing.SystemColors.Control
        Me.baseP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.baseP.Controls.Add(Me.indicateP)
        Me.baseP.Cursor = System.Windows.Forms.Cursors.Default
        Me.baseP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.baseP.Location = New System.Drawing.Point(4, 6)
        Me.baseP.Name = "baseP"
        Me.baseP.Size = New System.Drawing.Size(542, 17)
        Me.baseP.TabIndex = 4
        Me.baseP.TabStop = True
        '
        'indicateP
        '
        Me.indicateP.BackColor = System.Drawing.Color.Green
        Me.indicateP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.indicateP.Cursor = System.Windows.Forms.Cursors.Default
        Me.indicateP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.indicateP.Location = New System.Drawing.Point(-298, 0)
        Me.indicateP.Name = "indicateP"
        Me.indicateP.Size = New System.Drawing.Size(430, 17)
        Me.indicateP.TabIndex = 1
        Me.indicateP.TabStop = False
        '
        'memoL
        '
        Me.memoL.BackColor = System.Drawing.Color.Transparent
        Me.memoL.Cursor = System.Windows.Forms.Cursors.Default
        Me.memoL.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.memoL.ForeColor = System.Drawing.Color.Cyan
        Me.memoL.Location = New System.Drawing.Point(4, 28)
        Me.memoL.Name = "memoL"
        Me.memoL.Size = New System.Drawing.Size(538, 24)
        Me.memoL.TabIndex = 5
        '
        'progressF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Maroon
        Me.ClientSize = New System.Drawing.Size(553, 58)
        Me.ControlBox = False
        Me.Controls.Add(Me.baseP)
        Me.Controls.Add(Me.memoL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "progressF"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.baseP.ResumeLayout(False)
        CType(Me.indicateP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
