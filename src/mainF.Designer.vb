Partial Class mainF
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mainF))
        Me.controlP = New System.Windows.Forms.Panel
        Me.PayMethodCO = New System.Windows.Forms.ComboBox
        Me.PayMethodL = New System.Windows.Forms.Label
        Me.mainShowDGV = New System.Windows.Forms.DataGridView
        Me.csvoutB = New System.Windows.Forms.Button
        Me.adoptCB = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.synchroPB = New System.Windows.Forms.ProgressBar
        Me.Label13 = New System.Windows.Forms.Label
        Me.mainSumL = New System.Windows.Forms.Label
        Me.mainKindCO = New System.Windows.Forms.ComboBox
        Me.mainChargeCO = New System.Windows.Forms.ComboBox
        Me.printGB = New System.Windows.Forms.GroupBox
        Me.tableRBbuno = New System.Windows.Forms.RadioButton
        Me.tableRBburi = New System.Windows.Forms.RadioButton
        Me.tableRBha = New System.Windows.Forms.RadioButton
        Me.tableRBbu = New System.Windows.Forms.RadioButton
        Me.tableRBhe = New System.Windows.Forms.RadioButton
        Me.tableRBno = New System.Windows.Forms.RadioButton
        Me.tableRBri = New System.Windows.Forms.RadioButton
        Me.tableRBti = New System.Windows.Forms.RadioButton
        Me.packL = New System.Windows.Forms.Label
        Me.taxCB = New System.Windows.Forms.CheckBox
        Me.taniL = New System.Windows.Forms.Label
        Me.historyB = New System.Windows.Forms.Button
        Me.anotherDrugB = New System.Windows.Forms.Button
        Me.anotherPackB = New System.Windows.Forms.Button
        Me.mainStockDrL = New System.Windows.Forms.Label
        Me.mainKouhatuL = New System.Windows.Forms.Label
        Me.mainReguL = New System.Windows.Forms.Label
        Me.mainYakkaL = New System.Windows.Forms.Label
        Me.mainUnitL = New System.Windows.Forms.Label
        Me.mainZaiL = New System.Windows.Forms.Label
        Me.mainMemoL = New System.Windows.Forms.Label
        Me.mainTelL = New System.Windows.Forms.Label
        Me.mainAddressL = New System.Windows.Forms.Label
        Me.mainPostalL = New System.Windows.Forms.Label
        Me.mainNumberT = New System.Windows.Forms.TextBox
        Me.mainPriceT = New System.Windows.Forms.TextBox
        Me.mainPeriodT = New System.Windows.Forms.TextBox
        Me.mainLotT = New System.Windows.Forms.TextBox
        Me.mainPackCO = New System.Windows.Forms.ComboBox
        Me.mainJanT = New System.Windows.Forms.TextBox
        Me.mainRegulaT = New System.Windows.Forms.TextBox
        Me.mainStateCO = New System.Windows.Forms.ComboBox
        Me.mainDiviCO = New System.Windows.Forms.ComboBox
        Me.mainDateT = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.mainDrugCO0 = New System.Windows.Forms.ComboBox
        Me.mainDrugCO1 = New System.Windows.Forms.ComboBox
        Me.mainOtherCO0 = New System.Windows.Forms.ComboBox
        Me.mainOtherCO1 = New System.Windows.Forms.ComboBox
        Me.dataP = New System.Windows.Forms.Panel
        Me.indicateDGV = New System.Windows.Forms.DataGridView
        Me.unshakableB = New System.Windows.Forms.Button
        Me.shortageB = New System.Windows.Forms.Button
        Me.indi_taxCB = New System.Windows.Forms.CheckBox
        Me.decisionB = New System.Windows.Forms.Button
        Me.importB = New System.Windows.Forms.Button
        Me.startB = New System.Windows.Forms.Button
        Me.previewB = New System.Windows.Forms.Button
        Me.printB = New System.Windows.Forms.Button
        Me.cancelB = New System.Windows.Forms.Button
        Me.delB = New System.Windows.Forms.Button
        Me.changeB = New System.Windows.Forms.Button
        Me.syuryouB = New System.Windows.Forms.Button
        Me.outB = New System.Windows.Forms.Button
        Me.enterB = New System.Windows.Forms.Button
        Me.orderB = New System.Windows.Forms.Button
        Me.folderFBD = New System.Windows.Forms.FolderBrowserDialog
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.connectTI = New System.Windows.Forms.Timer(Me.components)
        Me.mainSFD = New System.Windows.Forms.SaveFileDialog
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.stockM = New System.Windows.Forms.MenuItem
        Me.stockMantM = New System.Windows.Forms.MenuItem
        Me.stockQueryM = New System.Windows.Forms.MenuItem
        Me.DataM = New System.Windows.Forms.MenuItem
        Me.DataOtherM = New System.Windows.Forms.MenuItem
        Me.DataDrugM = New System.Windows.Forms.MenuItem
        Me.DataPackM = New System.Windows.Forms.MenuItem
        Me.basisM = New System.Windows.Forms.MenuItem
        Me.BasisReseM = New System.Windows.Forms.MenuItem
        Me.BasisMedisM = New System.Windows.Forms.MenuItem
        Me.synchronizeM = New System.Windows.Forms.MenuItem
        Me.establishM = New System.Windows.Forms.MenuItem
        Me.estabM = New System.Windows.Forms.MenuItem
        Me.addM = New System.Windows.Forms.MenuItem
        Me.sqlM = New System.Windows.Forms.MenuItem
        Me.controlP.SuspendLayout()
        CType(Me.mainShowDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.printGB.SuspendLayout()
        Me.dataP.SuspendLayout()
        CType(Me.indicateDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'controlP
        '
        Me.controlP.Controls.Add(Me.PayMethodCO)
        Me.controlP.Controls.Add(Me.PayMethodL)
        Me.controlP.Controls.Add(Me.mainShowDGV)
        Me.controlP.Controls.Add(Me.csvoutB)
        Me.controlP.Controls.Add(Me.adoptCB)
        Me.controlP.Controls.Add(Me.Label14)
        Me.controlP.Controls.Add(Me.synchroPB)
        Me.controlP.Controls.Add(Me.Label13)
        Me.controlP.Controls.Add(Me.mainSumL)
        Me.controlP.Controls.Add(Me.mainKindCO)
        Me.controlP.Controls.Add(Me.mainChargeCO)
        Me.controlP.Controls.Add(Me.printGB)
        Me.controlP.Controls.Add(Me.packL)
        Me.controlP.Controls.Add(Me.taxCB)
        Me.controlP.Controls.Add(Me.taniL)
        Me.controlP.Controls.Add(Me.historyB)
        Me.controlP.Controls.Add(Me.anotherDrugB)
        Me.controlP.Controls.Add(Me.anotherPackB)
        Me.controlP.Controls.Add(Me.mainStockDrL)
        Me.controlP.Controls.Add(Me.mainKouhatuL)
        Me.controlP.Controls.Add(Me.mainReguL)
        Me.controlP.Controls.Add(Me.mainYakkaL)
        Me.controlP.Controls.Add(Me.mainUnitL)
        Me.controlP.Controls.Add(Me.mainZaiL)
        Me.controlP.Controls.Add(Me.mainMemoL)
        Me.controlP.Controls.Add(Me.mainTelL)
        Me.controlP.Controls.Add(Me.mainAddressL)
        Me.controlP.Controls.Add(Me.mainPostalL)
        Me.controlP.Controls.Add(Me.mainNumberT)
        Me.controlP.Controls.Add(Me.mainPriceT)
        Me.controlP.Controls.Add(Me.mainPeriodT)
        Me.controlP.Controls.Add(Me.mainLotT)
        Me.controlP.Controls.Add(Me.mainPackCO)
        Me.controlP.Controls.Add(Me.mainJanT)
        Me.controlP.Controls.Add(Me.mainRegulaT)
        Me.controlP.Controls.Add(Me.mainStateCO)
        Me.controlP.Controls.Add(Me.mainDiviCO)
        Me.controlP.Controls.Add(Me.mainDateT)
        Me.controlP.Controls.Add(Me.Label12)
        Me.controlP.Controls.Add(Me.Label11)
        Me.controlP.Controls.Add(Me.Label9)
        Me.controlP.Controls.Add(Me.Label8)
        Me.controlP.Controls.Add(Me.Label10)
        Me.controlP.Controls.Add(Me.Label7)
        Me.controlP.Controls.Add(Me.Label6)
        Me.controlP.Controls.Add(Me.Label5)
        Me.controlP.Controls.Add(Me.Label4)
        Me.controlP.Controls.Add(Me.Label3)
        Me.controlP.Controls.Add(Me.Label2)
        Me.controlP.Controls.Add(Me.Label1)
        Me.controlP.Controls.Add(Me.mainDrugCO0)
        Me.controlP.Controls.Add(Me.mainDrugCO1)
        Me.controlP.Controls.Add(Me.mainOtherCO0)
        Me.controlP.Controls.Add(Me.mainOtherCO1)
        Me.controlP.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.controlP.ForeColor = System.Drawing.Color.Green
        Me.controlP.Location = New System.Drawing.Point(0, 28)
        Me.controlP.Name = "controlP"
        Me.controlP.Size = New System.Drawing.Size(1012, 668)
        Me.controlP.TabIndex = 4
        '
        'PayMethodCO
        '
        Me.PayMethodCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PayMethodCO.Location = New System.Drawing.Point(296, 92)
        Me.PayMethodCO.Name = "PayMethodCO"
        Me.PayMethodCO.Size = New System.Drawing.Size(118, 23)
        Me.PayMethodCO.TabIndex = 81
        Me.PayMethodCO.Text = "PayMethodCO"
        '
        'PayMethodL
        '
        Me.PayMethodL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PayMethodL.Location = New System.Drawing.Point(224, 96)
        Me.PayMethodL.Name = "PayMethodL"
        Me.PayMethodL.Size = New System.Drawing.Size(72, 18)
        Me.PayMethodL.TabIndex = 80
        Me.PayMethodL.Text = "支払方法"
        Me.PayMethodL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mainShowDGV
        '
        Me.mainShowDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.mainShowDGV.Location = New System.Drawing.Point(6, 254)
        Me.mainShowDGV.Name = "mainShowDGV"
        Me.mainShowDGV.RowTemplate.Height = 21
        Me.mainShowDGV.Size = New System.Drawing.Size(1000, 404)
        Me.mainShowDGV.TabIndex = 79
        '
        'csvoutB
        '
        Me.csvoutB.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.csvoutB.Location = New System.Drawing.Point(928, 228)
        Me.csvoutB.Name = "csvoutB"
        Me.csvoutB.Size = New System.Drawing.Size(78, 24)
        Me.csvoutB.TabIndex = 78
        Me.csvoutB.Text = "csv出力"
        '
        'adoptCB
        '
        Me.adoptCB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.adoptCB.Checked = True
        Me.adoptCB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.adoptCB.Location = New System.Drawing.Point(386, 226)
        Me.adoptCB.Name = "adoptCB"
        Me.adoptCB.Size = New System.Drawing.Size(64, 18)
        Me.adoptCB.TabIndex = 58
        Me.adoptCB.Text = "採用品"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 236)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 16)
        Me.Label14.TabIndex = 57
        Me.Label14.Text = "データ表"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'synchroPB
        '
        Me.synchroPB.ForeColor = System.Drawing.Color.DodgerBlue
        Me.synchroPB.Location = New System.Drawing.Point(6, 2)
        Me.synchroPB.Name = "synchroPB"
        Me.synchroPB.Size = New System.Drawing.Size(1002, 10)
        Me.synchroPB.TabIndex = 56
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(658, 228)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 14)
        Me.Label13.TabIndex = 55
        Me.Label13.Text = "総計"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mainSumL
        '
        Me.mainSumL.BackColor = System.Drawing.Color.White
        Me.mainSumL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.mainSumL.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainSumL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mainSumL.Location = New System.Drawing.Point(742, 222)
        Me.mainSumL.Name = "mainSumL"
        Me.mainSumL.Size = New System.Drawing.Size(120, 22)
        Me.mainSumL.TabIndex = 54
        Me.mainSumL.Text = "mainSumL"
        Me.mainSumL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mainKindCO
        '
        Me.mainKindCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainKindCO.Location = New System.Drawing.Point(884, 160)
        Me.mainKindCO.Name = "mainKindCO"
        Me.mainKindCO.Size = New System.Drawing.Size(118, 23)
        Me.mainKindCO.TabIndex = 53
        Me.mainKindCO.Text = "mainKindCO"
        '
        'mainChargeCO
        '
        Me.mainChargeCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainChargeCO.Location = New System.Drawing.Point(884, 184)
        Me.mainChargeCO.Name = "mainChargeCO"
        Me.mainChargeCO.Size = New System.Drawing.Size(118, 23)
        Me.mainChargeCO.TabIndex = 52
        Me.mainChargeCO.Text = "mainChargeCO"
        '
        'printGB
        '
        Me.printGB.Controls.Add(Me.tableRBbuno)
        Me.printGB.Controls.Add(Me.tableRBburi)
        Me.printGB.Controls.Add(Me.tableRBha)
        Me.printGB.Controls.Add(Me.tableRBbu)
        Me.printGB.Controls.Add(Me.tableRBhe)
        Me.printGB.Controls.Add(Me.tableRBno)
        Me.printGB.Controls.Add(Me.tableRBri)
        Me.printGB.Controls.Add(Me.tableRBti)
        Me.printGB.Location = New System.Drawing.Point(708, 12)
        Me.printGB.Name = "printGB"
        Me.printGB.Size = New System.Drawing.Size(286, 70)
        Me.printGB.TabIndex = 51
        Me.printGB.TabStop = False
        Me.printGB.Text = "帳票"
        '
        'tableRBbuno
        '
        Me.tableRBbuno.ForeColor = System.Drawing.Color.BlueViolet
        Me.tableRBbuno.Location = New System.Drawing.Point(170, 53)
        Me.tableRBbuno.Name = "tableRBbuno"
        Me.tableRBbuno.Size = New System.Drawing.Size(90, 18)
        Me.tableRBbuno.TabIndex = 7
        Me.tableRBbuno.Text = "分割受領書"
        '
        'tableRBburi
        '
        Me.tableRBburi.ForeColor = System.Drawing.Color.BlueViolet
        Me.tableRBburi.Location = New System.Drawing.Point(10, 53)
        Me.tableRBburi.Name = "tableRBburi"
        Me.tableRBburi.Size = New System.Drawing.Size(125, 18)
        Me.tableRBburi.TabIndex = 6
        Me.tableRBburi.Text = "分割付票兼領収書"
        '
        'tableRBha
        '
        Me.tableRBha.ForeColor = System.Drawing.Color.BlueViolet
        Me.tableRBha.Location = New System.Drawing.Point(170, 34)
        Me.tableRBha.Name = "tableRBha"
        Me.tableRBha.Size = New System.Drawing.Size(90, 18)
        Me.tableRBha.TabIndex = 5
        Me.tableRBha.Text = "廃棄処分票"
        '
        'tableRBbu
        '
        Me.tableRBbu.ForeColor = System.Drawing.Color.BlueViolet
        Me.tableRBbu.Location = New System.Drawing.Point(90, 34)
        Me.tableRBbu.Name = "tableRBbu"
        Me.tableRBbu.Size = New System.Drawing.Size(90, 18)
        Me.tableRBbu.TabIndex = 4
        Me.tableRBbu.Text = "分割付票"
        '
        'tableRBhe
        '
        Me.tableRBhe.ForeColor = System.Drawing.Color.BlueViolet
        Me.tableRBhe.Location = New System.Drawing.Point(10, 34)
        Me.tableRBhe.Name = "tableRBhe"
        Me.tableRBhe.Size = New System.Drawing.Size(90, 18)
        Me.tableRBhe.TabIndex = 3
        Me.tableRBhe.Text = "返品伝票"
        '
        'tableRBno
        '
        Me.tableRBno.ForeColor = System.Drawing.Color.BlueViolet
        Me.tableRBno.Location = New System.Drawing.Point(170, 14)
        Me.tableRBno.Name = "tableRBno"
        Me.tableRBno.Size = New System.Drawing.Size(110, 18)
        Me.tableRBno.TabIndex = 2
        Me.tableRBno.Text = "受領書・納品書"
        '
        'tableRBri
        '
        Me.tableRBri.ForeColor = System.Drawing.Color.BlueViolet
        Me.tableRBri.Location = New System.Drawing.Point(90, 14)
        Me.tableRBri.Name = "tableRBri"
        Me.tableRBri.Size = New System.Drawing.Size(90, 18)
        Me.tableRBri.TabIndex = 1
        Me.tableRBri.Text = "領収書"
        '
        'tableRBti
        '
        Me.tableRBti.ForeColor = System.Drawing.Color.Purple
        Me.tableRBti.Location = New System.Drawing.Point(10, 14)
        Me.tableRBti.Name = "tableRBti"
        Me.tableRBti.Size = New System.Drawing.Size(90, 18)
        Me.tableRBti.TabIndex = 0
        Me.tableRBti.Text = "注文書"
        '
        'packL
        '
        Me.packL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.packL.ForeColor = System.Drawing.Color.Green
        Me.packL.Location = New System.Drawing.Point(516, 72)
        Me.packL.Name = "packL"
        Me.packL.Size = New System.Drawing.Size(490, 16)
        Me.packL.TabIndex = 50
        Me.packL.Text = "packL"
        '
        'taxCB
        '
        Me.taxCB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.taxCB.Checked = True
        Me.taxCB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.taxCB.Location = New System.Drawing.Point(470, 226)
        Me.taxCB.Name = "taxCB"
        Me.taxCB.Size = New System.Drawing.Size(64, 18)
        Me.taxCB.TabIndex = 49
        Me.taxCB.Text = "消費税"
        '
        'taniL
        '
        Me.taniL.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.taniL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.taniL.Location = New System.Drawing.Point(644, 198)
        Me.taniL.Name = "taniL"
        Me.taniL.Size = New System.Drawing.Size(80, 14)
        Me.taniL.TabIndex = 48
        Me.taniL.Text = "taniL"
        Me.taniL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'historyB
        '
        Me.historyB.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.historyB.Location = New System.Drawing.Point(328, 66)
        Me.historyB.Name = "historyB"
        Me.historyB.Size = New System.Drawing.Size(86, 20)
        Me.historyB.TabIndex = 47
        Me.historyB.Text = "履歴参照"
        '
        'anotherDrugB
        '
        Me.anotherDrugB.Location = New System.Drawing.Point(354, 184)
        Me.anotherDrugB.Name = "anotherDrugB"
        Me.anotherDrugB.Size = New System.Drawing.Size(60, 20)
        Me.anotherDrugB.TabIndex = 45
        Me.anotherDrugB.Text = "別医薬品"
        '
        'anotherPackB
        '
        Me.anotherPackB.Location = New System.Drawing.Point(934, 110)
        Me.anotherPackB.Name = "anotherPackB"
        Me.anotherPackB.Size = New System.Drawing.Size(66, 20)
        Me.anotherPackB.TabIndex = 44
        Me.anotherPackB.Text = "別パック"
        '
        'mainStockDrL
        '
        Me.mainStockDrL.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainStockDrL.ForeColor = System.Drawing.Color.Blue
        Me.mainStockDrL.Location = New System.Drawing.Point(208, 190)
        Me.mainStockDrL.Name = "mainStockDrL"
        Me.mainStockDrL.Size = New System.Drawing.Size(128, 20)
        Me.mainStockDrL.TabIndex = 42
        Me.mainStockDrL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mainKouhatuL
        '
        Me.mainKouhatuL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainKouhatuL.ForeColor = System.Drawing.Color.Maroon
        Me.mainKouhatuL.Location = New System.Drawing.Point(306, 232)
        Me.mainKouhatuL.Name = "mainKouhatuL"
        Me.mainKouhatuL.Size = New System.Drawing.Size(80, 14)
        Me.mainKouhatuL.TabIndex = 38
        Me.mainKouhatuL.Text = "mainKouhatuL"
        '
        'mainReguL
        '
        Me.mainReguL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainReguL.ForeColor = System.Drawing.Color.Maroon
        Me.mainReguL.Location = New System.Drawing.Point(200, 232)
        Me.mainReguL.Name = "mainReguL"
        Me.mainReguL.Size = New System.Drawing.Size(96, 14)
        Me.mainReguL.TabIndex = 37
        Me.mainReguL.Text = "mainReguL"
        '
        'mainYakkaL
        '
        Me.mainYakkaL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainYakkaL.ForeColor = System.Drawing.Color.Maroon
        Me.mainYakkaL.Location = New System.Drawing.Point(66, 232)
        Me.mainYakkaL.Name = "mainYakkaL"
        Me.mainYakkaL.Size = New System.Drawing.Size(128, 14)
        Me.mainYakkaL.TabIndex = 36
        Me.mainYakkaL.Text = "mainYakkaL"
        Me.mainYakkaL.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mainUnitL
        '
        Me.mainUnitL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainUnitL.ForeColor = System.Drawing.Color.Maroon
        Me.mainUnitL.Location = New System.Drawing.Point(200, 212)
        Me.mainUnitL.Name = "mainUnitL"
        Me.mainUnitL.Size = New System.Drawing.Size(96, 14)
        Me.mainUnitL.TabIndex = 35
        Me.mainUnitL.Text = "mainUnitL"
        '
        'mainZaiL
        '
        Me.mainZaiL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainZaiL.ForeColor = System.Drawing.Color.Maroon
        Me.mainZaiL.Location = New System.Drawing.Point(82, 212)
        Me.mainZaiL.Name = "mainZaiL"
        Me.mainZaiL.Size = New System.Drawing.Size(96, 14)
        Me.mainZaiL.TabIndex = 34
        Me.mainZaiL.Text = "mainZaiL"
        '
        'mainMemoL
        '
        Me.mainMemoL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainMemoL.ForeColor = System.Drawing.Color.Maroon
        Me.mainMemoL.Location = New System.Drawing.Point(16, 136)
        Me.mainMemoL.Name = "mainMemoL"
        Me.mainMemoL.Size = New System.Drawing.Size(396, 16)
        Me.mainMemoL.TabIndex = 33
        Me.mainMemoL.Text = "mainMemoL"
        '
        'mainTelL
        '
        Me.mainTelL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainTelL.ForeColor = System.Drawing.Color.Maroon
        Me.mainTelL.Location = New System.Drawing.Point(16, 102)
        Me.mainTelL.Name = "mainTelL"
        Me.mainTelL.Size = New System.Drawing.Size(162, 16)
        Me.mainTelL.TabIndex = 32
        Me.mainTelL.Text = "mainTelL"
        '
        'mainAddressL
        '
        Me.mainAddressL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainAddressL.ForeColor = System.Drawing.Color.Maroon
        Me.mainAddressL.Location = New System.Drawing.Point(16, 120)
        Me.mainAddressL.Name = "mainAddressL"
        Me.mainAddressL.Size = New System.Drawing.Size(396, 14)
        Me.mainAddressL.TabIndex = 31
        Me.mainAddressL.Text = "mainAddressL"
        '
        'mainPostalL
        '
        Me.mainPostalL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainPostalL.ForeColor = System.Drawing.Color.Maroon
        Me.mainPostalL.Location = New System.Drawing.Point(16, 84)
        Me.mainPostalL.Name = "mainPostalL"
        Me.mainPostalL.Size = New System.Drawing.Size(162, 16)
        Me.mainPostalL.TabIndex = 30
        Me.mainPostalL.Text = "mainPostalL"
        '
        'mainNumberT
        '
        Me.mainNumberT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainNumberT.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mainNumberT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.mainNumberT.Location = New System.Drawing.Point(514, 192)
        Me.mainNumberT.Name = "mainNumberT"
        Me.mainNumberT.Size = New System.Drawing.Size(128, 22)
        Me.mainNumberT.TabIndex = 29
        Me.mainNumberT.Text = "mainNumberT"
        Me.mainNumberT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mainPriceT
        '
        Me.mainPriceT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainPriceT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.mainPriceT.Location = New System.Drawing.Point(514, 166)
        Me.mainPriceT.Name = "mainPriceT"
        Me.mainPriceT.Size = New System.Drawing.Size(130, 22)
        Me.mainPriceT.TabIndex = 28
        Me.mainPriceT.Text = "mainPriceT"
        Me.mainPriceT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mainPeriodT
        '
        Me.mainPeriodT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainPeriodT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.mainPeriodT.Location = New System.Drawing.Point(514, 140)
        Me.mainPeriodT.Name = "mainPeriodT"
        Me.mainPeriodT.Size = New System.Drawing.Size(166, 22)
        Me.mainPeriodT.TabIndex = 27
        Me.mainPeriodT.Text = "mainPeriodT"
        '
        'mainLotT
        '
        Me.mainLotT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainLotT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.mainLotT.Location = New System.Drawing.Point(514, 114)
        Me.mainLotT.Name = "mainLotT"
        Me.mainLotT.Size = New System.Drawing.Size(182, 22)
        Me.mainLotT.TabIndex = 26
        Me.mainLotT.Text = "mainLotT"
        '
        'mainPackCO
        '
        Me.mainPackCO.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainPackCO.Location = New System.Drawing.Point(514, 88)
        Me.mainPackCO.Name = "mainPackCO"
        Me.mainPackCO.Size = New System.Drawing.Size(492, 21)
        Me.mainPackCO.TabIndex = 25
        Me.mainPackCO.Text = "mainPackCO"
        '
        'mainJanT
        '
        Me.mainJanT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainJanT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.mainJanT.Location = New System.Drawing.Point(514, 44)
        Me.mainJanT.Name = "mainJanT"
        Me.mainJanT.Size = New System.Drawing.Size(156, 22)
        Me.mainJanT.TabIndex = 24
        Me.mainJanT.Text = "mainJanT"
        '
        'mainRegulaT
        '
        Me.mainRegulaT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainRegulaT.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.mainRegulaT.Location = New System.Drawing.Point(82, 188)
        Me.mainRegulaT.Name = "mainRegulaT"
        Me.mainRegulaT.Size = New System.Drawing.Size(114, 22)
        Me.mainRegulaT.TabIndex = 23
        Me.mainRegulaT.Text = "mainRegulaT"
        Me.mainRegulaT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'mainStateCO
        '
        Me.mainStateCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainStateCO.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mainStateCO.Location = New System.Drawing.Point(514, 16)
        Me.mainStateCO.Name = "mainStateCO"
        Me.mainStateCO.Size = New System.Drawing.Size(156, 23)
        Me.mainStateCO.TabIndex = 22
        Me.mainStateCO.Text = "mainStateCO"
        '
        'mainDiviCO
        '
        Me.mainDiviCO.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainDiviCO.Location = New System.Drawing.Point(296, 18)
        Me.mainDiviCO.Name = "mainDiviCO"
        Me.mainDiviCO.Size = New System.Drawing.Size(118, 23)
        Me.mainDiviCO.TabIndex = 20
        Me.mainDiviCO.Text = "mainDiviCO"
        '
        'mainDateT
        '
        Me.mainDateT.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainDateT.Location = New System.Drawing.Point(82, 18)
        Me.mainDateT.Name = "mainDateT"
        Me.mainDateT.Size = New System.Drawing.Size(130, 22)
        Me.mainDateT.TabIndex = 18
        Me.mainDateT.Text = "mainDateT"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(4, 190)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 18)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "適正在庫数"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(432, 194)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 18)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "数量"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(432, 142)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 18)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "使用期限"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(432, 116)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 18)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Lot"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(432, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 18)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "単価"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(432, 92)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 18)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "パッケージ"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(432, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 18)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "JANコード"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(432, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 18)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "状態"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(4, 162)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 18)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "医薬品名"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(236, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 18)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "区分"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 18)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "相手先"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "年月日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mainDrugCO0
        '
        Me.mainDrugCO0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainDrugCO0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mainDrugCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.mainDrugCO0.Location = New System.Drawing.Point(82, 160)
        Me.mainDrugCO0.Name = "mainDrugCO0"
        Me.mainDrugCO0.Size = New System.Drawing.Size(332, 23)
        Me.mainDrugCO0.TabIndex = 21
        Me.mainDrugCO0.Text = "mainDrugCO0"
        '
        'mainDrugCO1
        '
        Me.mainDrugCO1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainDrugCO1.Location = New System.Drawing.Point(82, 160)
        Me.mainDrugCO1.Name = "mainDrugCO1"
        Me.mainDrugCO1.Size = New System.Drawing.Size(332, 23)
        Me.mainDrugCO1.TabIndex = 40
        Me.mainDrugCO1.Text = "mainDrugCO1"
        '
        'mainOtherCO0
        '
        Me.mainOtherCO0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainOtherCO0.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.mainOtherCO0.Location = New System.Drawing.Point(82, 44)
        Me.mainOtherCO0.Name = "mainOtherCO0"
        Me.mainOtherCO0.Size = New System.Drawing.Size(332, 23)
        Me.mainOtherCO0.TabIndex = 19
        Me.mainOtherCO0.Text = "mainOtherCO0"
        '
        'mainOtherCO1
        '
        Me.mainOtherCO1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mainOtherCO1.Location = New System.Drawing.Point(82, 44)
        Me.mainOtherCO1.Name = "mainOtherCO1"
        Me.mainOtherCO1.Size = New System.Drawing.Size(332, 23)
        Me.mainOtherCO1.TabIndex = 41
        Me.mainOtherCO1.Text = "mainOtherCO1"
        '
        'dataP
        '
        Me.dataP.Controls.Add(Me.indicateDGV)
        Me.dataP.Controls.Add(Me.unshakableB)
        Me.dataP.Controls.Add(Me.shortageB)
        Me.dataP.Controls.Add(Me.indi_taxCB)
        Me.dataP.Controls.Add(Me.decisionB)
        Me.dataP.Location = New System.Drawing.Point(0, 26)
        Me.dataP.Name = "dataP"
        Me.dataP.Size = New System.Drawing.Size(1012, 668)
        Me.dataP.TabIndex = 8
        '
        'indicateDGV
        '
        Me.indicateDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.indicateDGV.Location = New System.Drawing.Point(8, 34)
        Me.indicateDGV.Name = "indicateDGV"
        Me.indicateDGV.RowTemplate.Height = 21
        Me.indicateDGV.Size = New System.Drawing.Size(996, 624)
        Me.indicateDGV.TabIndex = 53
        '
        'unshakableB
        '
        Me.unshakableB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.unshakableB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.unshakableB.Location = New System.Drawing.Point(234, 10)
        Me.unshakableB.Name = "unshakableB"
        Me.unshakableB.Size = New System.Drawing.Size(88, 24)
        Me.unshakableB.TabIndex = 52
        Me.unshakableB.Text = "不動品"
        '
        'shortageB
        '
        Me.shortageB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.shortageB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.shortageB.Location = New System.Drawing.Point(144, 10)
        Me.shortageB.Name = "shortageB"
        Me.shortageB.Size = New System.Drawing.Size(88, 24)
        Me.shortageB.TabIndex = 51
        Me.shortageB.Text = "不足品"
        '
        'indi_taxCB
        '
        Me.indi_taxCB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.indi_taxCB.Checked = True
        Me.indi_taxCB.CheckState = System.Windows.Forms.CheckState.Checked
        Me.indi_taxCB.Location = New System.Drawing.Point(856, 14)
        Me.indi_taxCB.Name = "indi_taxCB"
        Me.indi_taxCB.Size = New System.Drawing.Size(64, 18)
        Me.indi_taxCB.TabIndex = 50
        Me.indi_taxCB.Text = "消費税"
        '
        'decisionB
        '
        Me.decisionB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.decisionB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.decisionB.Location = New System.Drawing.Point(10, 8)
        Me.decisionB.Name = "decisionB"
        Me.decisionB.Size = New System.Drawing.Size(60, 26)
        Me.decisionB.TabIndex = 19
        Me.decisionB.Text = "決定"
        '
        'importB
        '
        Me.importB.Location = New System.Drawing.Point(260, 4)
        Me.importB.Name = "importB"
        Me.importB.Size = New System.Drawing.Size(54, 20)
        Me.importB.TabIndex = 24
        Me.importB.Text = "読込"
        Me.importB.UseVisualStyleBackColor = True
        '
        'startB
        '
        Me.startB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.startB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.startB.ForeColor = System.Drawing.Color.LimeGreen
        Me.startB.Location = New System.Drawing.Point(322, 0)
        Me.startB.Name = "startB"
        Me.startB.Size = New System.Drawing.Size(88, 26)
        Me.startB.TabIndex = 23
        Me.startB.Text = "開始(F4)"
        Me.startB.UseVisualStyleBackColor = False
        '
        'previewB
        '
        Me.previewB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.previewB.Location = New System.Drawing.Point(782, 0)
        Me.previewB.Name = "previewB"
        Me.previewB.Size = New System.Drawing.Size(90, 26)
        Me.previewB.TabIndex = 22
        Me.previewB.Text = "プレビュー"
        '
        'printB
        '
        Me.printB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.printB.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.printB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.printB.Location = New System.Drawing.Point(696, 0)
        Me.printB.Name = "printB"
        Me.printB.Size = New System.Drawing.Size(88, 26)
        Me.printB.TabIndex = 21
        Me.printB.Text = "印刷(F8)"
        Me.printB.UseVisualStyleBackColor = False
        '
        'cancelB
        '
        Me.cancelB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cancelB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cancelB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cancelB.Location = New System.Drawing.Point(594, 0)
        Me.cancelB.Name = "cancelB"
        Me.cancelB.Size = New System.Drawing.Size(88, 26)
        Me.cancelB.TabIndex = 20
        Me.cancelB.Text = "取消(F7)"
        Me.cancelB.UseVisualStyleBackColor = False
        '
        'delB
        '
        Me.delB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.delB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.delB.ForeColor = System.Drawing.Color.Red
        Me.delB.Location = New System.Drawing.Point(508, 0)
        Me.delB.Name = "delB"
        Me.delB.Size = New System.Drawing.Size(88, 26)
        Me.delB.TabIndex = 19
        Me.delB.Text = "削除(F6)"
        Me.delB.UseVisualStyleBackColor = False
        '
        'changeB
        '
        Me.changeB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.changeB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.changeB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.changeB.Location = New System.Drawing.Point(888, 0)
        Me.changeB.Name = "changeB"
        Me.changeB.Size = New System.Drawing.Size(124, 26)
        Me.changeB.TabIndex = 18
        Me.changeB.Text = "View(F10)"
        Me.changeB.UseVisualStyleBackColor = False
        '
        'syuryouB
        '
        Me.syuryouB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.syuryouB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.syuryouB.ForeColor = System.Drawing.Color.Red
        Me.syuryouB.Location = New System.Drawing.Point(408, 0)
        Me.syuryouB.Name = "syuryouB"
        Me.syuryouB.Size = New System.Drawing.Size(88, 26)
        Me.syuryouB.TabIndex = 17
        Me.syuryouB.Text = "終了(F5)"
        Me.syuryouB.UseVisualStyleBackColor = False
        '
        'outB
        '
        Me.outB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.outB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.outB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.outB.Location = New System.Drawing.Point(172, 0)
        Me.outB.Name = "outB"
        Me.outB.Size = New System.Drawing.Size(88, 26)
        Me.outB.TabIndex = 16
        Me.outB.Text = "出庫(F3)"
        Me.outB.UseVisualStyleBackColor = False
        '
        'enterB
        '
        Me.enterB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.enterB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.enterB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.enterB.Location = New System.Drawing.Point(86, 0)
        Me.enterB.Name = "enterB"
        Me.enterB.Size = New System.Drawing.Size(88, 26)
        Me.enterB.TabIndex = 15
        Me.enterB.Text = "入庫(F2)"
        Me.enterB.UseVisualStyleBackColor = False
        '
        'orderB
        '
        Me.orderB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.orderB.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.orderB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.orderB.Location = New System.Drawing.Point(0, 0)
        Me.orderB.Name = "orderB"
        Me.orderB.Size = New System.Drawing.Size(88, 26)
        Me.orderB.TabIndex = 14
        Me.orderB.Text = "発注(F1)"
        Me.orderB.UseVisualStyleBackColor = False
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'connectTI
        '
        Me.connectTI.Interval = 2000
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.stockM, Me.DataM, Me.basisM, Me.establishM})
        '
        'stockM
        '
        Me.stockM.Index = 0
        Me.stockM.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.stockMantM, Me.stockQueryM})
        Me.stockM.Text = "在庫処理"
        '
        'stockMantM
        '
        Me.stockMantM.Index = 0
        Me.stockMantM.Text = "在庫メンテナンス"
        '
        'stockQueryM
        '
        Me.stockQueryM.Index = 1
        Me.stockQueryM.Text = "集計処理"
        '
        'DataM
        '
        Me.DataM.Index = 1
        Me.DataM.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.DataOtherM, Me.DataDrugM, Me.DataPackM})
        Me.DataM.Text = "データメンテナンス"
        '
        'DataOtherM
        '
        Me.DataOtherM.Index = 0
        Me.DataOtherM.Text = "相手先"
        '
        'DataDrugM
        '
        Me.DataDrugM.Index = 1
        Me.DataDrugM.Text = "医薬品"
        '
        'DataPackM
        '
        Me.DataPackM.Index = 2
        Me.DataPackM.Text = "パッケージ"
        '
        'basisM
        '
        Me.basisM.Index = 2
        Me.basisM.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.BasisReseM, Me.BasisMedisM, Me.synchronizeM})
        Me.basisM.Text = "基本医薬品マスタメンテナンス"
        '
        'BasisReseM
        '
        Me.BasisReseM.Index = 0
        Me.BasisReseM.Text = "厚労省医薬品マスタ"
        '
        'BasisMedisM
        '
        Me.BasisMedisM.Index = 1
        Me.BasisMedisM.Text = "MEDIS医薬品マスタ"
        '
        'synchronizeM
        '
        Me.synchronizeM.Index = 2
        Me.synchronizeM.Text = "在庫データベースとの同期"
        '
        'establishM
        '
        Me.establishM.Index = 3
        Me.establishM.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.estabM, Me.addM, Me.sqlM})
        Me.establishM.Text = "設定"
        '
        'estabM
        '
        Me.estabM.Index = 0
        Me.estabM.Text = "設定"
        '
        'addM
        '
        Me.addM.Index = 1
        Me.addM.Text = "接続設定"
        '
        'sqlM
        '
        Me.sqlM.Index = 2
        Me.sqlM.Text = "クエリ設定"
        '
        'mainF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 706)
        Me.Controls.Add(Me.importB)
        Me.Controls.Add(Me.startB)
        Me.Controls.Add(Me.previewB)
        Me.Controls.Add(Me.printB)
        Me.Controls.Add(Me.cancelB)
        Me.Controls.Add(Me.delB)
        Me.Controls.Add(Me.changeB)
        Me.Controls.Add(Me.syuryouB)
        Me.Controls.Add(Me.outB)
        Me.Controls.Add(Me.enterB)
        Me.Controls.Add(Me.orderB)
        Me.Controls.Add(Me.controlP)
        Me.Controls.Add(Me.dataP)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "mainF"
        Me.Text = "IxteNo"
        Me.controlP.ResumeLayout(False)
        Me.controlP.PerformLayout()
        CType(Me.mainShowDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.printGB.ResumeLayout(False)
        Me.dataP.ResumeLayout(False)
        CType(Me.indicateDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
