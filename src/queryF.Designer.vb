<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class queryF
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(queryF))
        Me.historyB = New System.Windows.Forms.Button
        Me.tekiseiGB = New System.Windows.Forms.GroupBox
        Me.tekiseiCH = New System.Windows.Forms.CheckBox
        Me.tekiBelowRB = New System.Windows.Forms.RadioButton
        Me.tekiAboveRB = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.tekiseiT = New System.Windows.Forms.TextBox
        Me.kousinCH = New System.Windows.Forms.CheckBox
        Me.stockCH = New System.Windows.Forms.CheckBox
        Me.lotCH = New System.Windows.Forms.CheckBox
        Me.kigenGB = New System.Windows.Forms.GroupBox
        Me.kigenCH = New System.Windows.Forms.CheckBox
        Me.kigenMonthCO = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.kigenYearCO = New System.Windows.Forms.ComboBox
        Me.kigenAfterRB = New System.Windows.Forms.RadioButton
        Me.kigenBeforeRB = New System.Windows.Forms.RadioButton
        Me.ryouGB = New System.Windows.Forms.GroupBox
        Me.ryouCH = New System.Windows.Forms.CheckBox
        Me.ryouBelowRB = New System.Windows.Forms.RadioButton
        Me.ryouAboveRB = New System.Windows.Forms.RadioButton
        Me.ryouT = New System.Windows.Forms.TextBox
        Me.kaisuuGB = New System.Windows.Forms.GroupBox
        Me.kaisuuCH = New System.Windows.Forms.CheckBox
        Me.kaiBelowRB = New System.Windows.Forms.RadioButton
        Me.kaiAboveRB = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.kaisuuT = New System.Windows.Forms.TextBox
        Me.abcB = New System.Windows.Forms.Button
        Me.queryShowDGV = New System.Windows.Forms.DataGridView
        Me.epiB = New System.Windows.Forms.Button
        Me.outputB = New System.Windows.Forms.Button
        Me.closeB = New System.Windows.Forms.Button
        Me.titleT = New System.Windows.Forms.TextBox
        Me.sqlCH = New System.Windows.Forms.CheckBox
        Me.quSqlCO = New System.Windows.Forms.ComboBox
        Me.adoptCH = New System.Windows.Forms.CheckBox
        Me.tanaCH = New System.Windows.Forms.CheckBox
        Me.quEffectCH = New System.Windows.Forms.CheckBox
        Me.quDrugCH = New System.Windows.Forms.CheckBox
        Me.quDiviCH = New System.Windows.Forms.CheckBox
        Me.quOtherCH = New System.Windows.Forms.CheckBox
        Me.quEffectiveCO = New System.Windows.Forms.ComboBox
        Me.sansyouL = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.quDateBackDTP = New System.Windows.Forms.DateTimePicker
        Me.quDateFrontDTP = New System.Windows.Forms.DateTimePicker
        Me.quDrugCO0 = New System.Windows.Forms.ComboBox
        Me.quDiviCO = New System.Windows.Forms.ComboBox
        Me.quOtherCO0 = New System.Windows.Forms.ComboBox
        Me.practiceB = New System.Windows.Forms.Button
        Me.previewB = New System.Windows.Forms.Button
        Me.printB = New System.Windows.Forms.Button
        Me.cancelB = New System.Windows.Forms.Button
        Me.outB = New System.Windows.Forms.Button
        Me.enterB = New System.Windows.Forms.Button
        Me.stockB = New System.Windows.Forms.Button
        Me.quDrugCO1 = New System.Windows.Forms.ComboBox
        Me.quOtherCO1 = New System.Windows.Forms.ComboBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.drugCH = New System.Windows.Forms.CheckBox
        Me.tekiseiGB.SuspendLayout()
        Me.kigenGB.SuspendLayout()
        Me.ryouGB.SuspendLayout()
        Me.kaisuuGB.SuspendLayout()
        CType(Me.queryShowDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'historyB
        '
        Me.historyB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.historyB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.historyB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.historyB.Location = New System.Drawing.Point(382, 5)
        Me.historyB.Name = "historyB"
        Me.historyB.Size = New System.Drawing.Size(122, 26)
        Me.historyB.TabIndex = 125
        Me.historyB.Text = "医薬品履歴(F5)"
        Me.historyB.UseVisualStyleBackColor = False
        '
        'tekiseiGB
        '
        Me.tekiseiGB.Controls.Add(Me.tekiseiCH)
        Me.tekiseiGB.Controls.Add(Me.tekiBelowRB)
        Me.tekiseiGB.Controls.Add(Me.tekiAboveRB)
        Me.tekiseiGB.Controls.Add(Me.Label5)
        Me.tekiseiGB.Controls.Add(Me.tekiseiT)
        Me.tekiseiGB.ForeColor = System.Drawing.Color.Black
        Me.tekiseiGB.Location = New System.Drawing.Point(456, 63)
        Me.tekiseiGB.Name = "tekiseiGB"
        Me.tekiseiGB.Size = New System.Drawing.Size(98, 72)
        Me.tekiseiGB.TabIndex = 124
        Me.tekiseiGB.TabStop = False
        Me.tekiseiGB.Text = "適正在庫比"
        '
        'tekiseiCH
        '
        Me.tekiseiCH.AutoSize = True
        Me.tekiseiCH.Location = New System.Drawing.Point(80, 10)
        Me.tekiseiCH.Name = "tekiseiCH"
        Me.tekiseiCH.Size = New System.Drawing.Size(15, 14)
        Me.tekiseiCH.TabIndex = 4
        Me.tekiseiCH.UseVisualStyleBackColor = True
        '
        'tekiBelowRB
        '
        Me.tekiBelowRB.AutoSize = True
        Me.tekiBelowRB.Location = New System.Drawing.Point(48, 50)
        Me.tekiBelowRB.Name = "tekiBelowRB"
        Me.tekiBelowRB.Size = New System.Drawing.Size(47, 16)
        Me.tekiBelowRB.TabIndex = 3
        Me.tekiBelowRB.TabStop = True
        Me.tekiBelowRB.Text = "以下"
        Me.tekiBelowRB.UseVisualStyleBackColor = True
        '
        'tekiAboveRB
        '
        Me.tekiAboveRB.AutoSize = True
        Me.tekiAboveRB.Location = New System.Drawing.Point(4, 50)
        Me.tekiAboveRB.Name = "tekiAboveRB"
        Me.tekiAboveRB.Size = New System.Drawing.Size(47, 16)
        Me.tekiAboveRB.TabIndex = 2
        Me.tekiAboveRB.TabStop = True
        Me.tekiAboveRB.Text = "以上"
        Me.tekiAboveRB.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(66, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "％"
        '
        'tekiseiT
        '
        Me.tekiseiT.Location = New System.Drawing.Point(8, 26)
        Me.tekiseiT.Name = "tekiseiT"
        Me.tekiseiT.Size = New System.Drawing.Size(56, 19)
        Me.tekiseiT.TabIndex = 0
        Me.tekiseiT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'kousinCH
        '
        Me.kousinCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.kousinCH.Location = New System.Drawing.Point(892, 118)
        Me.kousinCH.Name = "kousinCH"
        Me.kousinCH.Size = New System.Drawing.Size(112, 18)
        Me.kousinCH.TabIndex = 123
        Me.kousinCH.Text = "最終更新日参照"
        Me.kousinCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'stockCH
        '
        Me.stockCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.stockCH.Location = New System.Drawing.Point(910, 50)
        Me.stockCH.Name = "stockCH"
        Me.stockCH.Size = New System.Drawing.Size(94, 18)
        Me.stockCH.TabIndex = 122
        Me.stockCH.Text = "在庫のある物"
        Me.stockCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lotCH
        '
        Me.lotCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lotCH.Location = New System.Drawing.Point(924, 102)
        Me.lotCH.Name = "lotCH"
        Me.lotCH.Size = New System.Drawing.Size(80, 18)
        Me.lotCH.TabIndex = 121
        Me.lotCH.Text = "lot 別表示"
        Me.lotCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'kigenGB
        '
        Me.kigenGB.Controls.Add(Me.kigenCH)
        Me.kigenGB.Controls.Add(Me.kigenMonthCO)
        Me.kigenGB.Controls.Add(Me.Label4)
        Me.kigenGB.Controls.Add(Me.Label3)
        Me.kigenGB.Controls.Add(Me.kigenYearCO)
        Me.kigenGB.Controls.Add(Me.kigenAfterRB)
        Me.kigenGB.Controls.Add(Me.kigenBeforeRB)
        Me.kigenGB.ForeColor = System.Drawing.Color.Black
        Me.kigenGB.Location = New System.Drawing.Point(760, 63)
        Me.kigenGB.Name = "kigenGB"
        Me.kigenGB.Size = New System.Drawing.Size(132, 72)
        Me.kigenGB.TabIndex = 120
        Me.kigenGB.TabStop = False
        Me.kigenGB.Text = "使用期限"
        '
        'kigenCH
        '
        Me.kigenCH.AutoSize = True
        Me.kigenCH.Location = New System.Drawing.Point(116, 10)
        Me.kigenCH.Name = "kigenCH"
        Me.kigenCH.Size = New System.Drawing.Size(15, 14)
        Me.kigenCH.TabIndex = 8
        Me.kigenCH.UseVisualStyleBackColor = True
        '
        'kigenMonthCO
        '
        Me.kigenMonthCO.FormattingEnabled = True
        Me.kigenMonthCO.Location = New System.Drawing.Point(70, 20)
        Me.kigenMonthCO.Name = "kigenMonthCO"
        Me.kigenMonthCO.Size = New System.Drawing.Size(44, 20)
        Me.kigenMonthCO.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(110, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "月"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(54, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "年"
        '
        'kigenYearCO
        '
        Me.kigenYearCO.FormattingEnabled = True
        Me.kigenYearCO.Location = New System.Drawing.Point(4, 20)
        Me.kigenYearCO.Name = "kigenYearCO"
        Me.kigenYearCO.Size = New System.Drawing.Size(62, 20)
        Me.kigenYearCO.TabIndex = 4
        '
        'kigenAfterRB
        '
        Me.kigenAfterRB.AutoSize = True
        Me.kigenAfterRB.Location = New System.Drawing.Point(68, 52)
        Me.kigenAfterRB.Name = "kigenAfterRB"
        Me.kigenAfterRB.Size = New System.Drawing.Size(47, 16)
        Me.kigenAfterRB.TabIndex = 3
        Me.kigenAfterRB.TabStop = True
        Me.kigenAfterRB.Text = "以降"
        Me.kigenAfterRB.UseVisualStyleBackColor = True
        '
        'kigenBeforeRB
        '
        Me.kigenBeforeRB.AutoSize = True
        Me.kigenBeforeRB.Location = New System.Drawing.Point(12, 52)
        Me.kigenBeforeRB.Name = "kigenBeforeRB"
        Me.kigenBeforeRB.Size = New System.Drawing.Size(47, 16)
        Me.kigenBeforeRB.TabIndex = 2
        Me.kigenBeforeRB.TabStop = True
        Me.kigenBeforeRB.Text = "以前"
        Me.kigenBeforeRB.UseVisualStyleBackColor = True
        '
        'ryouGB
        '
        Me.ryouGB.Controls.Add(Me.ryouCH)
        Me.ryouGB.Controls.Add(Me.ryouBelowRB)
        Me.ryouGB.Controls.Add(Me.ryouAboveRB)
        Me.ryouGB.Controls.Add(Me.ryouT)
        Me.ryouGB.ForeColor = System.Drawing.Color.Black
        Me.ryouGB.Location = New System.Drawing.Point(660, 63)
        Me.ryouGB.Name = "ryouGB"
        Me.ryouGB.Size = New System.Drawing.Size(96, 72)
        Me.ryouGB.TabIndex = 119
        Me.ryouGB.TabStop = False
        Me.ryouGB.Text = "出庫数量"
        '
        'ryouCH
        '
        Me.ryouCH.AutoSize = True
        Me.ryouCH.Location = New System.Drawing.Point(76, 10)
        Me.ryouCH.Name = "ryouCH"
        Me.ryouCH.Size = New System.Drawing.Size(15, 14)
        Me.ryouCH.TabIndex = 5
        Me.ryouCH.UseVisualStyleBackColor = True
        '
        'ryouBelowRB
        '
        Me.ryouBelowRB.AutoSize = True
        Me.ryouBelowRB.Location = New System.Drawing.Point(48, 50)
        Me.ryouBelowRB.Name = "ryouBelowRB"
        Me.ryouBelowRB.Size = New System.Drawing.Size(47, 16)
        Me.ryouBelowRB.TabIndex = 3
        Me.ryouBelowRB.TabStop = True
        Me.ryouBelowRB.Text = "以下"
        Me.ryouBelowRB.UseVisualStyleBackColor = True
        '
        'ryouAboveRB
        '
        Me.ryouAboveRB.AutoSize = True
        Me.ryouAboveRB.Location = New System.Drawing.Point(4, 50)
        Me.ryouAboveRB.Name = "ryouAboveRB"
        Me.ryouAboveRB.Size = New System.Drawing.Size(47, 16)
        Me.ryouAboveRB.TabIndex = 2
        Me.ryouAboveRB.TabStop = True
        Me.ryouAboveRB.Text = "以上"
        Me.ryouAboveRB.UseVisualStyleBackColor = True
        '
        'ryouT
        '
        Me.ryouT.Location = New System.Drawing.Point(4, 26)
        Me.ryouT.Name = "ryouT"
        Me.ryouT.Size = New System.Drawing.Size(76, 19)
        Me.ryouT.TabIndex = 0
        Me.ryouT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'kaisuuGB
        '
        Me.kaisuuGB.Controls.Add(Me.kaisuuCH)
        Me.kaisuuGB.Controls.Add(Me.kaiBelowRB)
        Me.kaisuuGB.Controls.Add(Me.kaiAboveRB)
        Me.kaisuuGB.Controls.Add(Me.Label2)
        Me.kaisuuGB.Controls.Add(Me.kaisuuT)
        Me.kaisuuGB.ForeColor = System.Drawing.Color.Black
        Me.kaisuuGB.Location = New System.Drawing.Point(558, 63)
        Me.kaisuuGB.Name = "kaisuuGB"
        Me.kaisuuGB.Size = New System.Drawing.Size(98, 72)
        Me.kaisuuGB.TabIndex = 118
        Me.kaisuuGB.TabStop = False
        Me.kaisuuGB.Text = "出庫回数"
        '
        'kaisuuCH
        '
        Me.kaisuuCH.AutoSize = True
        Me.kaisuuCH.Location = New System.Drawing.Point(80, 10)
        Me.kaisuuCH.Name = "kaisuuCH"
        Me.kaisuuCH.Size = New System.Drawing.Size(15, 14)
        Me.kaisuuCH.TabIndex = 4
        Me.kaisuuCH.UseVisualStyleBackColor = True
        '
        'kaiBelowRB
        '
        Me.kaiBelowRB.AutoSize = True
        Me.kaiBelowRB.Location = New System.Drawing.Point(48, 50)
        Me.kaiBelowRB.Name = "kaiBelowRB"
        Me.kaiBelowRB.Size = New System.Drawing.Size(47, 16)
        Me.kaiBelowRB.TabIndex = 3
        Me.kaiBelowRB.TabStop = True
        Me.kaiBelowRB.Text = "以下"
        Me.kaiBelowRB.UseVisualStyleBackColor = True
        '
        'kaiAboveRB
        '
        Me.kaiAboveRB.AutoSize = True
        Me.kaiAboveRB.Location = New System.Drawing.Point(4, 50)
        Me.kaiAboveRB.Name = "kaiAboveRB"
        Me.kaiAboveRB.Size = New System.Drawing.Size(47, 16)
        Me.kaiAboveRB.TabIndex = 2
        Me.kaiAboveRB.TabStop = True
        Me.kaiAboveRB.Text = "以上"
        Me.kaiAboveRB.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "回"
        '
        'kaisuuT
        '
        Me.kaisuuT.Location = New System.Drawing.Point(8, 26)
        Me.kaisuuT.Name = "kaisuuT"
        Me.kaisuuT.Size = New System.Drawing.Size(56, 19)
        Me.kaisuuT.TabIndex = 0
        Me.kaisuuT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'abcB
        '
        Me.abcB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.abcB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.abcB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.abcB.Location = New System.Drawing.Point(234, 5)
        Me.abcB.Name = "abcB"
        Me.abcB.Size = New System.Drawing.Size(149, 26)
        Me.abcB.TabIndex = 117
        Me.abcB.Text = "出庫医薬品ABC(F4)"
        Me.abcB.UseVisualStyleBackColor = False
        '
        'queryShowDGV
        '
        Me.queryShowDGV.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.queryShowDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.queryShowDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.queryShowDGV.GridColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.queryShowDGV.Location = New System.Drawing.Point(6, 162)
        Me.queryShowDGV.Margin = New System.Windows.Forms.Padding(1)
        Me.queryShowDGV.Name = "queryShowDGV"
        Me.queryShowDGV.RowTemplate.Height = 21
        Me.queryShowDGV.Size = New System.Drawing.Size(1005, 546)
        Me.queryShowDGV.TabIndex = 116
        '
        'epiB
        '
        Me.epiB.Location = New System.Drawing.Point(958, 139)
        Me.epiB.Name = "epiB"
        Me.epiB.Size = New System.Drawing.Size(42, 20)
        Me.epiB.TabIndex = 115
        Me.epiB.Text = "epi"
        '
        'outputB
        '
        Me.outputB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.outputB.Location = New System.Drawing.Point(846, 5)
        Me.outputB.Name = "outputB"
        Me.outputB.Size = New System.Drawing.Size(72, 26)
        Me.outputB.TabIndex = 114
        Me.outputB.Text = "csv出力"
        '
        'closeB
        '
        Me.closeB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.closeB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.closeB.Location = New System.Drawing.Point(926, 5)
        Me.closeB.Name = "closeB"
        Me.closeB.Size = New System.Drawing.Size(80, 26)
        Me.closeB.TabIndex = 113
        Me.closeB.Text = "終了(F9)"
        '
        'titleT
        '
        Me.titleT.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.titleT.Location = New System.Drawing.Point(6, 139)
        Me.titleT.Name = "titleT"
        Me.titleT.Size = New System.Drawing.Size(945, 20)
        Me.titleT.TabIndex = 112
        Me.titleT.Text = "titleT"
        '
        'sqlCH
        '
        Me.sqlCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.sqlCH.Location = New System.Drawing.Point(14, 113)
        Me.sqlCH.Name = "sqlCH"
        Me.sqlCH.Size = New System.Drawing.Size(56, 23)
        Me.sqlCH.TabIndex = 111
        Me.sqlCH.Text = "クエリ"
        Me.sqlCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'quSqlCO
        '
        Me.quSqlCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.quSqlCO.Location = New System.Drawing.Point(72, 113)
        Me.quSqlCO.Name = "quSqlCO"
        Me.quSqlCO.Size = New System.Drawing.Size(378, 23)
        Me.quSqlCO.TabIndex = 110
        Me.quSqlCO.Text = "quSqlCO"
        '
        'adoptCH
        '
        Me.adoptCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.adoptCH.Location = New System.Drawing.Point(910, 86)
        Me.adoptCH.Name = "adoptCH"
        Me.adoptCH.Size = New System.Drawing.Size(94, 18)
        Me.adoptCH.TabIndex = 109
        Me.adoptCH.Text = "採用医薬品"
        Me.adoptCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tanaCH
        '
        Me.tanaCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tanaCH.Location = New System.Drawing.Point(942, 34)
        Me.tanaCH.Name = "tanaCH"
        Me.tanaCH.Size = New System.Drawing.Size(62, 18)
        Me.tanaCH.TabIndex = 108
        Me.tanaCH.Text = "棚卸用"
        '
        'quEffectCH
        '
        Me.quEffectCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.quEffectCH.Location = New System.Drawing.Point(602, 35)
        Me.quEffectCH.Name = "quEffectCH"
        Me.quEffectCH.Size = New System.Drawing.Size(50, 23)
        Me.quEffectCH.TabIndex = 107
        Me.quEffectCH.Text = "効能"
        Me.quEffectCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'quDrugCH
        '
        Me.quDrugCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.quDrugCH.Location = New System.Drawing.Point(4, 89)
        Me.quDrugCH.Name = "quDrugCH"
        Me.quDrugCH.Size = New System.Drawing.Size(66, 23)
        Me.quDrugCH.TabIndex = 106
        Me.quDrugCH.Text = "医薬品"
        Me.quDrugCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'quDiviCH
        '
        Me.quDiviCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.quDiviCH.Location = New System.Drawing.Point(416, 35)
        Me.quDiviCH.Name = "quDiviCH"
        Me.quDiviCH.Size = New System.Drawing.Size(54, 23)
        Me.quDiviCH.TabIndex = 105
        Me.quDiviCH.Text = "区分"
        Me.quDiviCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'quOtherCH
        '
        Me.quOtherCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.quOtherCH.Location = New System.Drawing.Point(6, 61)
        Me.quOtherCH.Name = "quOtherCH"
        Me.quOtherCH.Size = New System.Drawing.Size(64, 23)
        Me.quOtherCH.TabIndex = 104
        Me.quOtherCH.Text = "相手先"
        Me.quOtherCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'quEffectiveCO
        '
        Me.quEffectiveCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.quEffectiveCO.Location = New System.Drawing.Point(654, 35)
        Me.quEffectiveCO.Name = "quEffectiveCO"
        Me.quEffectiveCO.Size = New System.Drawing.Size(234, 23)
        Me.quEffectiveCO.TabIndex = 103
        Me.quEffectiveCO.Text = "quEffectiveCO"
        '
        'sansyouL
        '
        Me.sansyouL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.sansyouL.Location = New System.Drawing.Point(6, 31)
        Me.sansyouL.Name = "sansyouL"
        Me.sansyouL.Size = New System.Drawing.Size(66, 28)
        Me.sansyouL.TabIndex = 102
        Me.sansyouL.Text = "参照期間"
        Me.sansyouL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.CausesValidation = False
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(230, 37)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 21)
        Me.Label1.TabIndex = 101
        Me.Label1.Text = "～"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'quDateBackDTP
        '
        Me.quDateBackDTP.Checked = False
        Me.quDateBackDTP.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.quDateBackDTP.Location = New System.Drawing.Point(258, 35)
        Me.quDateBackDTP.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.quDateBackDTP.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.quDateBackDTP.Name = "quDateBackDTP"
        Me.quDateBackDTP.ShowCheckBox = True
        Me.quDateBackDTP.Size = New System.Drawing.Size(154, 22)
        Me.quDateBackDTP.TabIndex = 100
        '
        'quDateFrontDTP
        '
        Me.quDateFrontDTP.Checked = False
        Me.quDateFrontDTP.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.quDateFrontDTP.Location = New System.Drawing.Point(72, 35)
        Me.quDateFrontDTP.MaxDate = New Date(2099, 12, 31, 0, 0, 0, 0)
        Me.quDateFrontDTP.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.quDateFrontDTP.Name = "quDateFrontDTP"
        Me.quDateFrontDTP.ShowCheckBox = True
        Me.quDateFrontDTP.Size = New System.Drawing.Size(154, 22)
        Me.quDateFrontDTP.TabIndex = 96
        '
        'quDrugCO0
        '
        Me.quDrugCO0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.quDrugCO0.ForeColor = System.Drawing.Color.Black
        Me.quDrugCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.quDrugCO0.Location = New System.Drawing.Point(72, 87)
        Me.quDrugCO0.Name = "quDrugCO0"
        Me.quDrugCO0.Size = New System.Drawing.Size(378, 23)
        Me.quDrugCO0.TabIndex = 99
        Me.quDrugCO0.Text = "quDrugCO0"
        '
        'quDiviCO
        '
        Me.quDiviCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.quDiviCO.Location = New System.Drawing.Point(472, 35)
        Me.quDiviCO.Name = "quDiviCO"
        Me.quDiviCO.Size = New System.Drawing.Size(118, 23)
        Me.quDiviCO.TabIndex = 98
        Me.quDiviCO.Text = "quDiviCO"
        '
        'quOtherCO0
        '
        Me.quOtherCO0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.quOtherCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.quOtherCO0.Location = New System.Drawing.Point(72, 61)
        Me.quOtherCO0.Name = "quOtherCO0"
        Me.quOtherCO0.Size = New System.Drawing.Size(378, 23)
        Me.quOtherCO0.TabIndex = 97
        Me.quOtherCO0.Text = "quOtherCO0"
        '
        'practiceB
        '
        Me.practiceB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.practiceB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.practiceB.ForeColor = System.Drawing.Color.LimeGreen
        Me.practiceB.Location = New System.Drawing.Point(512, 5)
        Me.practiceB.Name = "practiceB"
        Me.practiceB.Size = New System.Drawing.Size(80, 26)
        Me.practiceB.TabIndex = 95
        Me.practiceB.Text = "実行(F6)"
        Me.practiceB.UseVisualStyleBackColor = False
        '
        'previewB
        '
        Me.previewB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.previewB.Location = New System.Drawing.Point(754, 5)
        Me.previewB.Name = "previewB"
        Me.previewB.Size = New System.Drawing.Size(94, 26)
        Me.previewB.TabIndex = 94
        Me.previewB.Text = "印刷プレビュー"
        '
        'printB
        '
        Me.printB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.printB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.printB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.printB.Location = New System.Drawing.Point(676, 5)
        Me.printB.Name = "printB"
        Me.printB.Size = New System.Drawing.Size(80, 26)
        Me.printB.TabIndex = 93
        Me.printB.Text = "印刷(F8)"
        Me.printB.UseVisualStyleBackColor = False
        '
        'cancelB
        '
        Me.cancelB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cancelB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cancelB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cancelB.Location = New System.Drawing.Point(590, 5)
        Me.cancelB.Name = "cancelB"
        Me.cancelB.Size = New System.Drawing.Size(80, 26)
        Me.cancelB.TabIndex = 92
        Me.cancelB.Text = "取消(F7)"
        Me.cancelB.UseVisualStyleBackColor = False
        '
        'outB
        '
        Me.outB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.outB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.outB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.outB.Location = New System.Drawing.Point(156, 5)
        Me.outB.Name = "outB"
        Me.outB.Size = New System.Drawing.Size(79, 26)
        Me.outB.TabIndex = 91
        Me.outB.Text = "出庫(F3)"
        Me.outB.UseVisualStyleBackColor = False
        '
        'enterB
        '
        Me.enterB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.enterB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.enterB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.enterB.Location = New System.Drawing.Point(78, 5)
        Me.enterB.Name = "enterB"
        Me.enterB.Size = New System.Drawing.Size(79, 26)
        Me.enterB.TabIndex = 90
        Me.enterB.Text = "入庫(F2)"
        Me.enterB.UseVisualStyleBackColor = False
        '
        'stockB
        '
        Me.stockB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.stockB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stockB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.stockB.Location = New System.Drawing.Point(1, 5)
        Me.stockB.Name = "stockB"
        Me.stockB.Size = New System.Drawing.Size(79, 26)
        Me.stockB.TabIndex = 89
        Me.stockB.Text = "在庫(F1)"
        Me.stockB.UseVisualStyleBackColor = False
        '
        'quDrugCO1
        '
        Me.quDrugCO1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.quDrugCO1.Location = New System.Drawing.Point(72, 88)
        Me.quDrugCO1.Name = "quDrugCO1"
        Me.quDrugCO1.Size = New System.Drawing.Size(334, 23)
        Me.quDrugCO1.TabIndex = 126
        Me.quDrugCO1.Text = "quDrugCO1"
        '
        'quOtherCO1
        '
        Me.quOtherCO1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.quOtherCO1.Location = New System.Drawing.Point(72, 62)
        Me.quOtherCO1.Name = "quOtherCO1"
        Me.quOtherCO1.Size = New System.Drawing.Size(334, 23)
        Me.quOtherCO1.TabIndex = 127
        Me.quOtherCO1.Text = "quOtherCO1"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(10, 178)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(892, 54)
        Me.TextBox1.TabIndex = 128
        Me.TextBox1.Visible = False
        '
        'drugCH
        '
        Me.drugCH.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.drugCH.Location = New System.Drawing.Point(910, 68)
        Me.drugCH.Name = "drugCH"
        Me.drugCH.Size = New System.Drawing.Size(94, 18)
        Me.drugCH.TabIndex = 129
        Me.drugCH.Text = "医薬品のみ"
        Me.drugCH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'queryF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 711)
        Me.Controls.Add(Me.drugCH)
        Me.Controls.Add(Me.queryShowDGV)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.quDrugCO0)
        Me.Controls.Add(Me.quOtherCO0)
        Me.Controls.Add(Me.quDrugCO1)
        Me.Controls.Add(Me.quOtherCO1)
        Me.Controls.Add(Me.historyB)
        Me.Controls.Add(Me.tekiseiGB)
        Me.Controls.Add(Me.kousinCH)
        Me.Controls.Add(Me.stockCH)
        Me.Controls.Add(Me.lotCH)
        Me.Controls.Add(Me.kigenGB)
        Me.Controls.Add(Me.ryouGB)
        Me.Controls.Add(Me.kaisuuGB)
        Me.Controls.Add(Me.abcB)
        Me.Controls.Add(Me.epiB)
        Me.Controls.Add(Me.outputB)
        Me.Controls.Add(Me.closeB)
        Me.Controls.Add(Me.titleT)
        Me.Controls.Add(Me.sqlCH)
        Me.Controls.Add(Me.quSqlCO)
        Me.Controls.Add(Me.adoptCH)
        Me.Controls.Add(Me.tanaCH)
        Me.Controls.Add(Me.quEffectCH)
        Me.Controls.Add(Me.quDrugCH)
        Me.Controls.Add(Me.quDiviCH)
        Me.Controls.Add(Me.quOtherCH)
        Me.Controls.Add(Me.quEffectiveCO)
        Me.Controls.Add(Me.sansyouL)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.quDateBackDTP)
        Me.Controls.Add(Me.quDateFrontDTP)
        Me.Controls.Add(Me.quDiviCO)
        Me.Controls.Add(Me.practiceB)
        Me.Controls.Add(Me.previewB)
        Me.Controls.Add(Me.printB)
        Me.Controls.Add(Me.cancelB)
        Me.Controls.Add(Me.outB)
        Me.Controls.Add(Me.enterB)
        Me.Controls.Add(Me.stockB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "queryF"
        Me.Text = "集計処理"
        Me.tekiseiGB.ResumeLayout(False)
        Me.tekiseiGB.PerformLayout()
        Me.kigenGB.ResumeLayout(False)
        Me.kigenGB.PerformLayout()
        Me.ryouGB.ResumeLayout(False)
        Me.ryouGB.PerformLayout()
        Me.kaisuuGB.ResumeLayout(False)
        Me.kaisuuGB.PerformLayout()
        CType(Me.queryShowDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents historyB As System.Windows.Forms.Button
    Friend WithEvents tekiseiGB As System.Windows.Forms.GroupBox
    Friend WithEvents tekiseiCH As System.Windows.Forms.CheckBox
    Friend WithEvents tekiBelowRB As System.Windows.Forms.RadioButton
    Friend WithEvents tekiAboveRB As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tekiseiT As System.Windows.Forms.TextBox
    Friend WithEvents kousinCH As System.Windows.Forms.CheckBox
    Friend WithEvents stockCH As System.Windows.Forms.CheckBox
    Friend WithEvents lotCH As System.Windows.Forms.CheckBox
    Friend WithEvents kigenGB As System.Windows.Forms.GroupBox
    Friend WithEvents kigenCH As System.Windows.Forms.CheckBox
    Friend WithEvents kigenMonthCO As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents kigenYearCO As System.Windows.Forms.ComboBox
    Friend WithEvents kigenAfterRB As System.Windows.Forms.RadioButton
    Friend WithEvents kigenBeforeRB As System.Windows.Forms.RadioButton
    Friend WithEvents ryouGB As System.Windows.Forms.GroupBox
    Friend WithEvents ryouCH As System.Windows.Forms.CheckBox
    Friend WithEvents ryouBelowRB As System.Windows.Forms.RadioButton
    Friend WithEvents ryouAboveRB As System.Windows.Forms.RadioButton
    Friend WithEvents ryouT As System.Windows.Forms.TextBox
    Friend WithEvents kaisuuGB As System.Windows.Forms.GroupBox
    Friend WithEvents kaisuuCH As System.Windows.Forms.CheckBox
    Friend WithEvents kaiBelowRB As System.Windows.Forms.RadioButton
    Friend WithEvents kaiAboveRB As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents kaisuuT As System.Windows.Forms.TextBox
    Friend WithEvents abcB As System.Windows.Forms.Button
    Friend WithEvents queryShowDGV As System.Windows.Forms.DataGridView
    Friend WithEvents epiB As System.Windows.Forms.Button
    Friend WithEvents outputB As System.Windows.Forms.Button
    Friend WithEvents closeB As System.Windows.Forms.Button
    Friend WithEvents titleT As System.Windows.Forms.TextBox
    Friend WithEvents sqlCH As System.Windows.Forms.CheckBox
    Friend WithEvents quSqlCO As System.Windows.Forms.ComboBox
    Friend WithEvents adoptCH As System.Windows.Forms.CheckBox
    Friend WithEvents tanaCH As System.Windows.Forms.CheckBox
    Friend WithEvents quEffectCH As System.Windows.Forms.CheckBox
    Friend WithEvents quDrugCH As System.Windows.Forms.CheckBox
    Friend WithEvents quDiviCH As System.Windows.Forms.CheckBox
    Friend WithEvents quOtherCH As System.Windows.Forms.CheckBox
    Friend WithEvents quEffectiveCO As System.Windows.Forms.ComboBox
    Friend WithEvents sansyouL As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents quDateBackDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents quDateFrontDTP As System.Windows.Forms.DateTimePicker
    Friend WithEvents quDrugCO0 As System.Windows.Forms.ComboBox
    Friend WithEvents quDiviCO As System.Windows.Forms.ComboBox
    Friend WithEvents quOtherCO0 As System.Windows.Forms.ComboBox
    Friend WithEvents practiceB As System.Windows.Forms.Button
    Friend WithEvents previewB As System.Windows.Forms.Button
    Friend WithEvents printB As System.Windows.Forms.Button
    Friend WithEvents cancelB As System.Windows.Forms.Button
    Friend WithEvents outB As System.Windows.Forms.Button
    Friend WithEvents enterB As System.Windows.Forms.Button
    Friend WithEvents stockB As System.Windows.Forms.Button
    Friend WithEvents quDrugCO1 As System.Windows.Forms.ComboBox
    Friend WithEvents quOtherCO1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents drugCH As System.Windows.Forms.CheckBox

End Class
