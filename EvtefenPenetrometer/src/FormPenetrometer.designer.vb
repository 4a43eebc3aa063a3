Partial Class FormPenetrometer
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance547 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim PaintElement1 As Infragistics.UltraChart.Resources.Appearance.PaintElement = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance501 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance502 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPenetrometer))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SetupButton = New System.Windows.Forms.Button()
        Me.InvertLoadCellCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkComportAutoConnect = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxUseDynamicOffsetCalculation = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.lbsRadioButton = New System.Windows.Forms.RadioButton()
        Me.UltraLabel14 = New Infragistics.Win.Misc.UltraLabel()
        Me.kgRadioButton = New System.Windows.Forms.RadioButton()
        Me.lblOffset = New Infragistics.Win.Misc.UltraLabel()
        Me.txtOffset = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel()
        Me.cboComPort = New Infragistics.Win.UltraWinGrid.UltraCombo()
        Me.txtYieldPoint = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnRecalibrate = New Infragistics.Win.Misc.UltraButton()
        Me.lblCalibrationKgs = New Infragistics.Win.Misc.UltraLabel()
        Me.txtCalibrationValue = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblReadingKgs = New Infragistics.Win.Misc.UltraLabel()
        Me.btnCheckCalibration = New Infragistics.Win.Misc.UltraButton()
        Me.lblCalibrationText = New Infragistics.Win.Misc.UltraLabel()
        Me.lblPenReading = New Infragistics.Win.Misc.UltraLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnOpenPenetrometer = New Infragistics.Win.Misc.UltraButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.UltraLabel20 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtCalibrationDate = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel21 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtCalibrationMultiplier = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel22 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel23 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSerialNumber = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtFirmwareVersion = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.UltraFormattedLinkLabel1 = New Infragistics.Win.FormattedLinkLabel.UltraFormattedLinkLabel()
        Me.btnCancel = New Infragistics.Win.Misc.UltraButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtReturnDistance = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtUpSpeed = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtMeasuringSpeed = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtTriggerThreshold = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.btnApplyConfigToDevice = New Infragistics.Win.Misc.UltraButton()
        Me.txtDownSpeed = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel17 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtMeasurementDepth = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.UltraChart1 = New Infragistics.Win.UltraWinChart.UltraChart()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.linkPanel = New System.Windows.Forms.Panel()
        Me.UltraLabel12 = New Infragistics.Win.Misc.UltraLabel()
        Me.zigZagResetButton = New System.Windows.Forms.Button()
        Me.NumericGroupSize = New System.Windows.Forms.NumericUpDown()
        Me.comboOutputFormat = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.lblGroupSize = New Infragistics.Win.Misc.UltraLabel()
        Me.btnLinkEnable = New Infragistics.Win.Misc.UltraButton()
        Me.Reading = New System.Windows.Forms.GroupBox()
        Me.lblReading = New System.Windows.Forms.Label()
        Me.txtCalibratedValue = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblCalibratedData = New Infragistics.Win.Misc.UltraLabel()
        Me.txtRawData = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel9 = New Infragistics.Win.Misc.UltraLabel()
        Me.lblReadingUnit = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtCalibrationOffset = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtConnectionStatus = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.txtTestType = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel()
        Me.txtSampleCount = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.UltraLabel8 = New Infragistics.Win.Misc.UltraLabel()
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LoopButton = New System.Windows.Forms.Button()
        Me.btnPerformTest = New Infragistics.Win.Misc.UltraButton()
        Me.btnUp = New Infragistics.Win.Misc.UltraButton()
        Me.btnDown = New Infragistics.Win.Misc.UltraButton()
        Me.UltraToolTipManager1 = New Infragistics.Win.UltraWinToolTip.UltraToolTipManager(Me.components)
        Me.txtAcutatorTestSpeed = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.ZeroButton = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.cbxUseDynamicOffsetCalculation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboComPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYieldPoint, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.txtCalibrationValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.txtCalibrationDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCalibrationMultiplier, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSerialNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFirmwareVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtReturnDistance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUpSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMeasuringSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTriggerThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDownSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMeasurementDepth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.UltraChart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.linkPanel.SuspendLayout()
        CType(Me.NumericGroupSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.comboOutputFormat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Reading.SuspendLayout()
        CType(Me.txtCalibratedValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRawData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCalibrationOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtConnectionStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTestType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSampleCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.txtAcutatorTestSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(864, 630)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SetupButton)
        Me.TabPage1.Controls.Add(Me.InvertLoadCellCheckBox)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.btnOpenPenetrometer)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(856, 601)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Configuration"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SetupButton
        '
        Me.SetupButton.Location = New System.Drawing.Point(441, 458)
        Me.SetupButton.Name = "SetupButton"
        Me.SetupButton.Size = New System.Drawing.Size(75, 23)
        Me.SetupButton.TabIndex = 23
        Me.SetupButton.Text = "Setup"
        Me.SetupButton.UseVisualStyleBackColor = True
        Me.SetupButton.Visible = False
        '
        'InvertLoadCellCheckBox
        '
        Me.InvertLoadCellCheckBox.AutoSize = True
        Me.InvertLoadCellCheckBox.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InvertLoadCellCheckBox.Location = New System.Drawing.Point(732, 458)
        Me.InvertLoadCellCheckBox.Name = "InvertLoadCellCheckBox"
        Me.InvertLoadCellCheckBox.Size = New System.Drawing.Size(116, 20)
        Me.InvertLoadCellCheckBox.TabIndex = 22
        Me.InvertLoadCellCheckBox.Text = "Invert Load Cell"
        Me.InvertLoadCellCheckBox.UseVisualStyleBackColor = True
        Me.InvertLoadCellCheckBox.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkComportAutoConnect)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.cbxUseDynamicOffsetCalculation)
        Me.GroupBox6.Controls.Add(Me.lbsRadioButton)
        Me.GroupBox6.Controls.Add(Me.UltraLabel14)
        Me.GroupBox6.Controls.Add(Me.kgRadioButton)
        Me.GroupBox6.Controls.Add(Me.lblOffset)
        Me.GroupBox6.Controls.Add(Me.txtOffset)
        Me.GroupBox6.Controls.Add(Me.UltraLabel2)
        Me.GroupBox6.Controls.Add(Me.UltraLabel1)
        Me.GroupBox6.Controls.Add(Me.cboComPort)
        Me.GroupBox6.Controls.Add(Me.txtYieldPoint)
        Me.GroupBox6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(10, 4)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(425, 164)
        Me.GroupBox6.TabIndex = 21
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Software Configuration"
        '
        'chkComportAutoConnect
        '
        Me.chkComportAutoConnect.AutoSize = True
        Me.chkComportAutoConnect.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkComportAutoConnect.Location = New System.Drawing.Point(316, 21)
        Me.chkComportAutoConnect.Name = "chkComportAutoConnect"
        Me.chkComportAutoConnect.Size = New System.Drawing.Size(103, 20)
        Me.chkComportAutoConnect.TabIndex = 18
        Me.chkComportAutoConnect.Text = "Auto Connect"
        Me.chkComportAutoConnect.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(141, 137)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Unit:"
        '
        'cbxUseDynamicOffsetCalculation
        '
        Me.cbxUseDynamicOffsetCalculation.Checked = True
        Me.cbxUseDynamicOffsetCalculation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxUseDynamicOffsetCalculation.Location = New System.Drawing.Point(206, 80)
        Me.cbxUseDynamicOffsetCalculation.Name = "cbxUseDynamicOffsetCalculation"
        Me.cbxUseDynamicOffsetCalculation.Size = New System.Drawing.Size(24, 20)
        Me.cbxUseDynamicOffsetCalculation.TabIndex = 0
        '
        'lbsRadioButton
        '
        Me.lbsRadioButton.AutoSize = True
        Me.lbsRadioButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbsRadioButton.Location = New System.Drawing.Point(233, 135)
        Me.lbsRadioButton.Name = "lbsRadioButton"
        Me.lbsRadioButton.Size = New System.Drawing.Size(42, 20)
        Me.lbsRadioButton.TabIndex = 13
        Me.lbsRadioButton.TabStop = True
        Me.lbsRadioButton.Text = "lbs"
        Me.lbsRadioButton.UseVisualStyleBackColor = True
        '
        'UltraLabel14
        '
        Me.UltraLabel14.AutoSize = True
        Me.UltraLabel14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel14.Location = New System.Drawing.Point(6, 80)
        Me.UltraLabel14.Name = "UltraLabel14"
        Me.UltraLabel14.Size = New System.Drawing.Size(194, 18)
        Me.UltraLabel14.TabIndex = 8
        Me.UltraLabel14.Text = "Use Dynamic Offset Calculation:"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.UltraLabel14, New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Click to have the software automatically determine the zero point (offset) for" & _
        " the penetrometer.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default]))
        '
        'kgRadioButton
        '
        Me.kgRadioButton.AutoSize = True
        Me.kgRadioButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.kgRadioButton.Location = New System.Drawing.Point(188, 135)
        Me.kgRadioButton.Name = "kgRadioButton"
        Me.kgRadioButton.Size = New System.Drawing.Size(39, 20)
        Me.kgRadioButton.TabIndex = 13
        Me.kgRadioButton.TabStop = True
        Me.kgRadioButton.Text = "kg"
        Me.kgRadioButton.UseVisualStyleBackColor = True
        '
        'lblOffset
        '
        Me.lblOffset.AutoSize = True
        Me.lblOffset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffset.Location = New System.Drawing.Point(131, 108)
        Me.lblOffset.Name = "lblOffset"
        Me.lblOffset.Size = New System.Drawing.Size(45, 18)
        Me.lblOffset.TabIndex = 7
        Me.lblOffset.Text = "Offset:"
        '
        'txtOffset
        '
        Me.txtOffset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOffset.Location = New System.Drawing.Point(182, 104)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.Size = New System.Drawing.Size(120, 25)
        Me.txtOffset.TabIndex = 6
        '
        'UltraLabel2
        '
        Me.UltraLabel2.AutoSize = True
        Me.UltraLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel2.Location = New System.Drawing.Point(67, 53)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(109, 18)
        Me.UltraLabel2.TabIndex = 4
        Me.UltraLabel2.Text = "Yield Point (kg-f):"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.AutoSize = True
        Me.UltraLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel1.Location = New System.Drawing.Point(41, 22)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(135, 18)
        Me.UltraLabel1.TabIndex = 3
        Me.UltraLabel1.Text = "Communications Port:"
        '
        'cboComPort
        '
        Me.cboComPort.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.None
        Me.cboComPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.cboComPort.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboComPort.Location = New System.Drawing.Point(182, 17)
        Me.cboComPort.Name = "cboComPort"
        Me.cboComPort.Size = New System.Drawing.Size(120, 26)
        Me.cboComPort.TabIndex = 2
        Me.UltraToolTipManager1.SetUltraToolTip(Me.cboComPort, New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Select the communciations port that the Penetrometer is connected with.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default]))
        '
        'txtYieldPoint
        '
        Me.txtYieldPoint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYieldPoint.Location = New System.Drawing.Point(182, 49)
        Me.txtYieldPoint.Name = "txtYieldPoint"
        Me.txtYieldPoint.Size = New System.Drawing.Size(120, 25)
        Me.txtYieldPoint.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ZeroButton)
        Me.GroupBox5.Controls.Add(Me.btnRecalibrate)
        Me.GroupBox5.Controls.Add(Me.lblCalibrationKgs)
        Me.GroupBox5.Controls.Add(Me.txtCalibrationValue)
        Me.GroupBox5.Controls.Add(Me.lblReadingKgs)
        Me.GroupBox5.Controls.Add(Me.btnCheckCalibration)
        Me.GroupBox5.Controls.Add(Me.lblCalibrationText)
        Me.GroupBox5.Controls.Add(Me.lblPenReading)
        Me.GroupBox5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(441, 222)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(407, 230)
        Me.GroupBox5.TabIndex = 19
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Calibration"
        '
        'btnRecalibrate
        '
        Me.btnRecalibrate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRecalibrate.Location = New System.Drawing.Point(6, 193)
        Me.btnRecalibrate.Name = "btnRecalibrate"
        Me.btnRecalibrate.Size = New System.Drawing.Size(135, 31)
        Me.btnRecalibrate.TabIndex = 18
        Me.btnRecalibrate.Text = "Recalibrate"
        Me.btnRecalibrate.Visible = False
        '
        'lblCalibrationKgs
        '
        Me.lblCalibrationKgs.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalibrationKgs.Location = New System.Drawing.Point(163, 113)
        Me.lblCalibrationKgs.Name = "lblCalibrationKgs"
        Me.lblCalibrationKgs.Size = New System.Drawing.Size(47, 32)
        Me.lblCalibrationKgs.TabIndex = 17
        Me.lblCalibrationKgs.Text = "g"
        Me.lblCalibrationKgs.Visible = False
        '
        'txtCalibrationValue
        '
        Me.txtCalibrationValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalibrationValue.Location = New System.Drawing.Point(6, 120)
        Me.txtCalibrationValue.Name = "txtCalibrationValue"
        Me.txtCalibrationValue.Size = New System.Drawing.Size(151, 25)
        Me.txtCalibrationValue.TabIndex = 16
        Me.txtCalibrationValue.Visible = False
        '
        'lblReadingKgs
        '
        Me.lblReadingKgs.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReadingKgs.Location = New System.Drawing.Point(163, 145)
        Me.lblReadingKgs.Name = "lblReadingKgs"
        Me.lblReadingKgs.Size = New System.Drawing.Size(98, 32)
        Me.lblReadingKgs.TabIndex = 14
        Me.lblReadingKgs.Text = "g"
        Me.lblReadingKgs.Visible = False
        '
        'btnCheckCalibration
        '
        Me.btnCheckCalibration.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckCalibration.Location = New System.Drawing.Point(266, 193)
        Me.btnCheckCalibration.Name = "btnCheckCalibration"
        Me.btnCheckCalibration.Size = New System.Drawing.Size(135, 31)
        Me.btnCheckCalibration.TabIndex = 9
        Me.btnCheckCalibration.Text = "Check Calibration"
        '
        'lblCalibrationText
        '
        Me.lblCalibrationText.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalibrationText.Location = New System.Drawing.Point(6, 21)
        Me.lblCalibrationText.Name = "lblCalibrationText"
        Me.lblCalibrationText.Size = New System.Drawing.Size(395, 105)
        Me.lblCalibrationText.TabIndex = 11
        '
        'lblPenReading
        '
        Appearance501.TextHAlignAsString = "Right"
        Me.lblPenReading.Appearance = Appearance501
        Me.lblPenReading.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPenReading.Location = New System.Drawing.Point(6, 145)
        Me.lblPenReading.Name = "lblPenReading"
        Me.lblPenReading.Size = New System.Drawing.Size(151, 32)
        Me.lblPenReading.TabIndex = 12
        Me.lblPenReading.Text = "0"
        Me.lblPenReading.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(441, 59)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(407, 156)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'btnOpenPenetrometer
        '
        Appearance502.BorderColor = System.Drawing.Color.Black
        Appearance502.BorderColor2 = System.Drawing.Color.Black
        Appearance502.BorderColor3DBase = System.Drawing.Color.Black
        Me.btnOpenPenetrometer.Appearance = Appearance502
        Me.btnOpenPenetrometer.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOpenPenetrometer.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenPenetrometer.Location = New System.Drawing.Point(441, 11)
        Me.btnOpenPenetrometer.Name = "btnOpenPenetrometer"
        Me.btnOpenPenetrometer.Size = New System.Drawing.Size(407, 42)
        Me.btnOpenPenetrometer.TabIndex = 8
        Me.btnOpenPenetrometer.Text = "Connect"
        Me.btnOpenPenetrometer.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.UltraLabel20)
        Me.GroupBox4.Controls.Add(Me.txtCalibrationDate)
        Me.GroupBox4.Controls.Add(Me.UltraLabel21)
        Me.GroupBox4.Controls.Add(Me.txtCalibrationMultiplier)
        Me.GroupBox4.Controls.Add(Me.UltraLabel22)
        Me.GroupBox4.Controls.Add(Me.UltraLabel23)
        Me.GroupBox4.Controls.Add(Me.txtSerialNumber)
        Me.GroupBox4.Controls.Add(Me.txtFirmwareVersion)
        Me.GroupBox4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(9, 394)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(426, 154)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Penetrometer Information"
        '
        'UltraLabel20
        '
        Me.UltraLabel20.AutoSize = True
        Me.UltraLabel20.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel20.Location = New System.Drawing.Point(73, 119)
        Me.UltraLabel20.Name = "UltraLabel20"
        Me.UltraLabel20.Size = New System.Drawing.Size(104, 18)
        Me.UltraLabel20.TabIndex = 9
        Me.UltraLabel20.Text = "Calibration Date:"
        '
        'txtCalibrationDate
        '
        Me.txtCalibrationDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalibrationDate.Location = New System.Drawing.Point(183, 115)
        Me.txtCalibrationDate.Name = "txtCalibrationDate"
        Me.txtCalibrationDate.ReadOnly = True
        Me.txtCalibrationDate.Size = New System.Drawing.Size(120, 25)
        Me.txtCalibrationDate.TabIndex = 8
        '
        'UltraLabel21
        '
        Me.UltraLabel21.AutoSize = True
        Me.UltraLabel21.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel21.Location = New System.Drawing.Point(47, 88)
        Me.UltraLabel21.Name = "UltraLabel21"
        Me.UltraLabel21.Size = New System.Drawing.Size(130, 18)
        Me.UltraLabel21.TabIndex = 7
        Me.UltraLabel21.Text = "Calibration Multiplier:"
        '
        'txtCalibrationMultiplier
        '
        Me.txtCalibrationMultiplier.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalibrationMultiplier.Location = New System.Drawing.Point(183, 84)
        Me.txtCalibrationMultiplier.Name = "txtCalibrationMultiplier"
        Me.txtCalibrationMultiplier.ReadOnly = True
        Me.txtCalibrationMultiplier.Size = New System.Drawing.Size(120, 25)
        Me.txtCalibrationMultiplier.TabIndex = 6
        '
        'UltraLabel22
        '
        Me.UltraLabel22.AutoSize = True
        Me.UltraLabel22.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel22.Location = New System.Drawing.Point(65, 57)
        Me.UltraLabel22.Name = "UltraLabel22"
        Me.UltraLabel22.Size = New System.Drawing.Size(112, 18)
        Me.UltraLabel22.TabIndex = 5
        Me.UltraLabel22.Text = "Firmware Version:"
        '
        'UltraLabel23
        '
        Me.UltraLabel23.AutoSize = True
        Me.UltraLabel23.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel23.Location = New System.Drawing.Point(84, 26)
        Me.UltraLabel23.Name = "UltraLabel23"
        Me.UltraLabel23.Size = New System.Drawing.Size(93, 18)
        Me.UltraLabel23.TabIndex = 4
        Me.UltraLabel23.Text = "Serial Number:"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerialNumber.Location = New System.Drawing.Point(183, 22)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.ReadOnly = True
        Me.txtSerialNumber.Size = New System.Drawing.Size(120, 25)
        Me.txtSerialNumber.TabIndex = 0
        '
        'txtFirmwareVersion
        '
        Me.txtFirmwareVersion.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirmwareVersion.Location = New System.Drawing.Point(183, 53)
        Me.txtFirmwareVersion.Name = "txtFirmwareVersion"
        Me.txtFirmwareVersion.ReadOnly = True
        Me.txtFirmwareVersion.Size = New System.Drawing.Size(120, 25)
        Me.txtFirmwareVersion.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.UltraFormattedLinkLabel1)
        Me.Panel3.Controls.Add(Me.btnCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 553)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(856, 48)
        Me.Panel3.TabIndex = 5
        '
        'UltraFormattedLinkLabel1
        '
        Me.UltraFormattedLinkLabel1.Location = New System.Drawing.Point(688, 17)
        Me.UltraFormattedLinkLabel1.Name = "UltraFormattedLinkLabel1"
        Me.UltraFormattedLinkLabel1.Size = New System.Drawing.Size(106, 22)
        Me.UltraFormattedLinkLabel1.TabIndex = 8
        Me.UltraFormattedLinkLabel1.TabStop = True
        Me.UltraFormattedLinkLabel1.TreatValueAs = Infragistics.Win.FormattedLinkLabel.TreatValueAs.URL
        Me.UltraFormattedLinkLabel1.Value = "http://kestrel.example"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(8, 9)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(127, 31)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Save and Close"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.btnCancel, New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Close the application.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default]))
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtReturnDistance)
        Me.GroupBox1.Controls.Add(Me.txtUpSpeed)
        Me.GroupBox1.Controls.Add(Me.txtMeasuringSpeed)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.UltraLabel3)
        Me.GroupBox1.Controls.Add(Me.txtTriggerThreshold)
        Me.GroupBox1.Controls.Add(Me.btnApplyConfigToDevice)
        Me.GroupBox1.Controls.Add(Me.txtDownSpeed)
        Me.GroupBox1.Controls.Add(Me.UltraLabel17)
        Me.GroupBox1.Controls.Add(Me.txtMeasurementDepth)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(10, 174)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(426, 214)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Penetrometer Configuration"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(251, 30)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 16)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "mm"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(251, 57)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 16)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "g"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(250, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 16)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "mm/sec"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(250, 119)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 16)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "mm/sec"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(250, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 16)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "mm/sec"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(250, 181)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 16)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "mm"
        '
        'txtReturnDistance
        '
        Me.txtReturnDistance.Enabled = False
        Me.txtReturnDistance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReturnDistance.Location = New System.Drawing.Point(182, 177)
        Me.txtReturnDistance.Name = "txtReturnDistance"
        Me.txtReturnDistance.Size = New System.Drawing.Size(63, 25)
        Me.txtReturnDistance.TabIndex = 23
        '
        'txtUpSpeed
        '
        Me.txtUpSpeed.Enabled = False
        Me.txtUpSpeed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUpSpeed.Location = New System.Drawing.Point(182, 146)
        Me.txtUpSpeed.Name = "txtUpSpeed"
        Me.txtUpSpeed.Size = New System.Drawing.Size(63, 25)
        Me.txtUpSpeed.TabIndex = 22
        '
        'txtMeasuringSpeed
        '
        Me.txtMeasuringSpeed.Enabled = False
        Me.txtMeasuringSpeed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMeasuringSpeed.Location = New System.Drawing.Point(182, 115)
        Me.txtMeasuringSpeed.Name = "txtMeasuringSpeed"
        Me.txtMeasuringSpeed.Size = New System.Drawing.Size(63, 25)
        Me.txtMeasuringSpeed.TabIndex = 21
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(72, 181)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Return Distance:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(43, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(131, 16)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Measurement Speed:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(107, 150)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 16)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Up Speed:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(90, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 16)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Down Speed:"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.AutoSize = True
        Me.UltraLabel3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel3.Location = New System.Drawing.Point(61, 57)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(114, 18)
        Me.UltraLabel3.TabIndex = 12
        Me.UltraLabel3.Text = "Trigger Threshold:"
        '
        'txtTriggerThreshold
        '
        Me.txtTriggerThreshold.Enabled = False
        Me.txtTriggerThreshold.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTriggerThreshold.Location = New System.Drawing.Point(182, 53)
        Me.txtTriggerThreshold.Name = "txtTriggerThreshold"
        Me.txtTriggerThreshold.Size = New System.Drawing.Size(62, 25)
        Me.txtTriggerThreshold.TabIndex = 11
        '
        'btnApplyConfigToDevice
        '
        Me.btnApplyConfigToDevice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApplyConfigToDevice.Location = New System.Drawing.Point(308, 16)
        Me.btnApplyConfigToDevice.Name = "btnApplyConfigToDevice"
        Me.btnApplyConfigToDevice.Size = New System.Drawing.Size(111, 25)
        Me.btnApplyConfigToDevice.TabIndex = 10
        Me.btnApplyConfigToDevice.Text = "Apply To Device"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.btnApplyConfigToDevice, New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Save penetrometer settings to the penetrometer.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default]))
        '
        'txtDownSpeed
        '
        Me.txtDownSpeed.Enabled = False
        Me.txtDownSpeed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDownSpeed.Location = New System.Drawing.Point(182, 84)
        Me.txtDownSpeed.Name = "txtDownSpeed"
        Me.txtDownSpeed.Size = New System.Drawing.Size(62, 25)
        Me.txtDownSpeed.TabIndex = 8
        '
        'UltraLabel17
        '
        Me.UltraLabel17.AutoSize = True
        Me.UltraLabel17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel17.Location = New System.Drawing.Point(47, 26)
        Me.UltraLabel17.Name = "UltraLabel17"
        Me.UltraLabel17.Size = New System.Drawing.Size(129, 18)
        Me.UltraLabel17.TabIndex = 7
        Me.UltraLabel17.Text = "Measurement Depth:"
        '
        'txtMeasurementDepth
        '
        Me.txtMeasurementDepth.Enabled = False
        Me.txtMeasurementDepth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMeasurementDepth.Location = New System.Drawing.Point(182, 22)
        Me.txtMeasurementDepth.Name = "txtMeasurementDepth"
        Me.txtMeasurementDepth.Size = New System.Drawing.Size(62, 25)
        Me.txtMeasurementDepth.TabIndex = 6
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(856, 601)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Test"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.UltraChart1)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Controls.Add(Me.Reading)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(856, 601)
        Me.Panel2.TabIndex = 2
        '
        'UltraChart1
        '
        Me.UltraChart1.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.LineChart
        Me.UltraChart1.Axis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        PaintElement1.ElementType = Infragistics.UltraChart.Shared.Styles.PaintElementType.None
        PaintElement1.Fill = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.UltraChart1.Axis.PE = PaintElement1
        Me.UltraChart1.Axis.X.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart1.Axis.X.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.UltraChart1.Axis.X.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.UseCollection
        Me.UltraChart1.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart1.Axis.X.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart1.Axis.X.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart1.Axis.X.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChart1.Axis.X.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.X.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.X.Labels.Visible = False
        Me.UltraChart1.Axis.X.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.X.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChart1.Axis.X.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.X.MajorGridLines.Visible = True
        Me.UltraChart1.Axis.X.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.X.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChart1.Axis.X.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.X.MinorGridLines.Visible = False
        Me.UltraChart1.Axis.X.Visible = True
        Me.UltraChart1.Axis.X2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.UltraChart1.Axis.X2.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.UltraChart1.Axis.X2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChart1.Axis.X2.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart1.Axis.X2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.UltraChart1.Axis.X2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.UltraChart1.Axis.X2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.X2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.X2.Labels.Visible = False
        Me.UltraChart1.Axis.X2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.X2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChart1.Axis.X2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.X2.MajorGridLines.Visible = True
        Me.UltraChart1.Axis.X2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.X2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChart1.Axis.X2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.X2.MinorGridLines.Visible = False
        Me.UltraChart1.Axis.X2.Visible = False
        Me.UltraChart1.Axis.Y.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.UltraChart1.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:0.000>"
        Me.UltraChart1.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart1.Axis.Y.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart1.Axis.Y.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.UltraChart1.Axis.Y.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart1.Axis.Y.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.Y.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.Y.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.Y.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChart1.Axis.Y.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.Y.MajorGridLines.Visible = True
        Me.UltraChart1.Axis.Y.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.Y.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChart1.Axis.Y.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.Y.MinorGridLines.Visible = False
        Me.UltraChart1.Axis.Y.Visible = True
        Me.UltraChart1.Axis.Y2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart1.Axis.Y2.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.UltraChart1.Axis.Y2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart1.Axis.Y2.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart1.Axis.Y2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart1.Axis.Y2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart1.Axis.Y2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.Y2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.Y2.Labels.Visible = False
        Me.UltraChart1.Axis.Y2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.Y2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChart1.Axis.Y2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.Y2.MajorGridLines.Visible = True
        Me.UltraChart1.Axis.Y2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.Y2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChart1.Axis.Y2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.Y2.MinorGridLines.Visible = False
        Me.UltraChart1.Axis.Y2.Visible = False
        Me.UltraChart1.Axis.Z.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart1.Axis.Z.Labels.ItemFormatString = ""
        Me.UltraChart1.Axis.Z.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart1.Axis.Z.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart1.Axis.Z.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart1.Axis.Z.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart1.Axis.Z.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.Z.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.Z.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.Z.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChart1.Axis.Z.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.Z.MajorGridLines.Visible = True
        Me.UltraChart1.Axis.Z.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.Z.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChart1.Axis.Z.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.Z.MinorGridLines.Visible = False
        Me.UltraChart1.Axis.Z.Visible = False
        Me.UltraChart1.Axis.Z2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart1.Axis.Z2.Labels.ItemFormatString = ""
        Me.UltraChart1.Axis.Z2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart1.Axis.Z2.Labels.SeriesLabels.FormatString = ""
        Me.UltraChart1.Axis.Z2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.UltraChart1.Axis.Z2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.UltraChart1.Axis.Z2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.Z2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.UltraChart1.Axis.Z2.Labels.Visible = False
        Me.UltraChart1.Axis.Z2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.Z2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.UltraChart1.Axis.Z2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.Z2.MajorGridLines.Visible = True
        Me.UltraChart1.Axis.Z2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.UltraChart1.Axis.Z2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.UltraChart1.Axis.Z2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Solid
        Me.UltraChart1.Axis.Z2.MinorGridLines.Visible = False
        Me.UltraChart1.Axis.Z2.Visible = False
        Me.UltraChart1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.UltraChart1.ColorModel.AlphaLevel = CType(150, Byte)
        Me.UltraChart1.ColorModel.ModelStyle = Infragistics.UltraChart.Shared.Styles.ColorModels.CustomLinear
        Me.UltraChart1.EmptyChartText = ""
        Me.UltraChart1.Location = New System.Drawing.Point(8, 175)
        Me.UltraChart1.Name = "UltraChart1"
        Me.UltraChart1.Size = New System.Drawing.Size(840, 418)
        Me.UltraChart1.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.linkPanel)
        Me.GroupBox3.Controls.Add(Me.btnLinkEnable)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(699, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(149, 161)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Link"
        '
        'linkPanel
        '
        Me.linkPanel.Controls.Add(Me.UltraLabel12)
        Me.linkPanel.Controls.Add(Me.zigZagResetButton)
        Me.linkPanel.Controls.Add(Me.NumericGroupSize)
        Me.linkPanel.Controls.Add(Me.comboOutputFormat)
        Me.linkPanel.Controls.Add(Me.lblGroupSize)
        Me.linkPanel.Location = New System.Drawing.Point(6, 54)
        Me.linkPanel.Name = "linkPanel"
        Me.linkPanel.Size = New System.Drawing.Size(137, 100)
        Me.linkPanel.TabIndex = 16
        Me.linkPanel.Visible = False
        '
        'UltraLabel12
        '
        Me.UltraLabel12.AutoSize = True
        Me.UltraLabel12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel12.Location = New System.Drawing.Point(3, 3)
        Me.UltraLabel12.Name = "UltraLabel12"
        Me.UltraLabel12.Size = New System.Drawing.Size(78, 15)
        Me.UltraLabel12.TabIndex = 14
        Me.UltraLabel12.Text = "Output Format"
        '
        'zigZagResetButton
        '
        Me.zigZagResetButton.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.zigZagResetButton.Location = New System.Drawing.Point(82, 72)
        Me.zigZagResetButton.Name = "zigZagResetButton"
        Me.zigZagResetButton.Size = New System.Drawing.Size(52, 23)
        Me.zigZagResetButton.TabIndex = 15
        Me.zigZagResetButton.Text = "Reset"
        Me.zigZagResetButton.UseVisualStyleBackColor = True
        '
        'NumericGroupSize
        '
        Me.NumericGroupSize.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericGroupSize.Location = New System.Drawing.Point(3, 72)
        Me.NumericGroupSize.Name = "NumericGroupSize"
        Me.NumericGroupSize.Size = New System.Drawing.Size(73, 23)
        Me.NumericGroupSize.TabIndex = 5
        Me.NumericGroupSize.Visible = False
        '
        'comboOutputFormat
        '
        Me.comboOutputFormat.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.comboOutputFormat.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ValueListItem1.CheckState = System.Windows.Forms.CheckState.Checked
        ValueListItem1.DataValue = "Same Position"
        ValueListItem2.DataValue = "Up"
        ValueListItem3.DataValue = "Down"
        ValueListItem4.DataValue = "Left"
        ValueListItem5.DataValue = "Right"
        ValueListItem6.DataValue = "ZigZag"
        ValueListItem7.DataValue = "Depth vs Pressure"
        Me.comboOutputFormat.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7})
        Me.comboOutputFormat.Location = New System.Drawing.Point(3, 19)
        Me.comboOutputFormat.Name = "comboOutputFormat"
        Me.comboOutputFormat.Size = New System.Drawing.Size(131, 25)
        Me.comboOutputFormat.TabIndex = 4
        '
        'lblGroupSize
        '
        Me.lblGroupSize.AutoSize = True
        Me.lblGroupSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupSize.Location = New System.Drawing.Point(3, 55)
        Me.lblGroupSize.Name = "lblGroupSize"
        Me.lblGroupSize.Size = New System.Drawing.Size(58, 15)
        Me.lblGroupSize.TabIndex = 14
        Me.lblGroupSize.Text = "Group Size"
        '
        'btnLinkEnable
        '
        Appearance547.AlphaLevel = CType(255, Short)
        Me.btnLinkEnable.Appearance = Appearance547
        Me.btnLinkEnable.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLinkEnable.Location = New System.Drawing.Point(6, 24)
        Me.btnLinkEnable.Name = "btnLinkEnable"
        Me.btnLinkEnable.Size = New System.Drawing.Size(137, 24)
        Me.btnLinkEnable.TabIndex = 0
        Me.btnLinkEnable.Text = "Enable"
        '
        'Reading
        '
        Me.Reading.Controls.Add(Me.lblReading)
        Me.Reading.Controls.Add(Me.txtCalibratedValue)
        Me.Reading.Controls.Add(Me.lblCalibratedData)
        Me.Reading.Controls.Add(Me.txtRawData)
        Me.Reading.Controls.Add(Me.UltraLabel9)
        Me.Reading.Controls.Add(Me.lblReadingUnit)
        Me.Reading.Controls.Add(Me.UltraLabel5)
        Me.Reading.Controls.Add(Me.UltraLabel4)
        Me.Reading.Controls.Add(Me.txtCalibrationOffset)
        Me.Reading.Controls.Add(Me.txtConnectionStatus)
        Me.Reading.Controls.Add(Me.txtTestType)
        Me.Reading.Controls.Add(Me.UltraLabel7)
        Me.Reading.Controls.Add(Me.txtSampleCount)
        Me.Reading.Controls.Add(Me.UltraLabel8)
        Me.Reading.Controls.Add(Me.UltraLabel6)
        Me.Reading.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Reading.Location = New System.Drawing.Point(8, 8)
        Me.Reading.Name = "Reading"
        Me.Reading.Size = New System.Drawing.Size(563, 161)
        Me.Reading.TabIndex = 18
        Me.Reading.TabStop = False
        Me.Reading.Text = "Penetrometer Reading"
        '
        'lblReading
        '
        Me.lblReading.AutoSize = True
        Me.lblReading.Font = New System.Drawing.Font("Tahoma", 20.25!)
        Me.lblReading.Location = New System.Drawing.Point(420, 96)
        Me.lblReading.Name = "lblReading"
        Me.lblReading.Size = New System.Drawing.Size(98, 33)
        Me.lblReading.TabIndex = 18
        Me.lblReading.Text = "00.000"
        Me.lblReading.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCalibratedValue
        '
        Me.txtCalibratedValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalibratedValue.Location = New System.Drawing.Point(426, 55)
        Me.txtCalibratedValue.Name = "txtCalibratedValue"
        Me.txtCalibratedValue.ReadOnly = True
        Me.txtCalibratedValue.Size = New System.Drawing.Size(81, 25)
        Me.txtCalibratedValue.TabIndex = 17
        '
        'lblCalibratedData
        '
        Me.lblCalibratedData.AutoSize = True
        Me.lblCalibratedData.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalibratedData.Location = New System.Drawing.Point(286, 61)
        Me.lblCalibratedData.Name = "lblCalibratedData"
        Me.lblCalibratedData.Size = New System.Drawing.Size(129, 18)
        Me.lblCalibratedData.TabIndex = 16
        Me.lblCalibratedData.Text = "Calibrated Data (kg):"
        '
        'txtRawData
        '
        Me.txtRawData.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRawData.Location = New System.Drawing.Point(426, 26)
        Me.txtRawData.Name = "txtRawData"
        Me.txtRawData.ReadOnly = True
        Me.txtRawData.Size = New System.Drawing.Size(80, 25)
        Me.txtRawData.TabIndex = 15
        '
        'UltraLabel9
        '
        Me.UltraLabel9.AutoSize = True
        Me.UltraLabel9.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel9.Location = New System.Drawing.Point(354, 32)
        Me.UltraLabel9.Name = "UltraLabel9"
        Me.UltraLabel9.Size = New System.Drawing.Size(67, 18)
        Me.UltraLabel9.TabIndex = 14
        Me.UltraLabel9.Text = "Raw Data:"
        '
        'lblReadingUnit
        '
        Me.lblReadingUnit.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReadingUnit.Location = New System.Drawing.Point(520, 97)
        Me.lblReadingUnit.Name = "lblReadingUnit"
        Me.lblReadingUnit.Size = New System.Drawing.Size(44, 32)
        Me.lblReadingUnit.TabIndex = 13
        Me.lblReadingUnit.Text = "kg"
        '
        'UltraLabel5
        '
        Me.UltraLabel5.AutoSize = True
        Me.UltraLabel5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel5.Location = New System.Drawing.Point(63, 60)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(68, 18)
        Me.UltraLabel5.TabIndex = 3
        Me.UltraLabel5.Text = "Test Type:"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.AutoSize = True
        Me.UltraLabel4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel4.Location = New System.Drawing.Point(15, 28)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(116, 18)
        Me.UltraLabel4.TabIndex = 1
        Me.UltraLabel4.Text = "Connection Status:"
        '
        'txtCalibrationOffset
        '
        Me.txtCalibrationOffset.AlwaysInEditMode = True
        Me.txtCalibrationOffset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalibrationOffset.Location = New System.Drawing.Point(132, 88)
        Me.txtCalibrationOffset.Name = "txtCalibrationOffset"
        Me.txtCalibrationOffset.ReadOnly = True
        Me.txtCalibrationOffset.Size = New System.Drawing.Size(80, 25)
        Me.txtCalibrationOffset.TabIndex = 12
        '
        'txtConnectionStatus
        '
        Me.txtConnectionStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConnectionStatus.Location = New System.Drawing.Point(132, 24)
        Me.txtConnectionStatus.Name = "txtConnectionStatus"
        Me.txtConnectionStatus.ReadOnly = True
        Me.txtConnectionStatus.Size = New System.Drawing.Size(152, 25)
        Me.txtConnectionStatus.TabIndex = 9
        '
        'txtTestType
        '
        Me.txtTestType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestType.Location = New System.Drawing.Point(132, 56)
        Me.txtTestType.Name = "txtTestType"
        Me.txtTestType.ReadOnly = True
        Me.txtTestType.Size = New System.Drawing.Size(152, 25)
        Me.txtTestType.TabIndex = 11
        '
        'UltraLabel7
        '
        Me.UltraLabel7.AutoSize = True
        Me.UltraLabel7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel7.Location = New System.Drawing.Point(85, 92)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(45, 18)
        Me.UltraLabel7.TabIndex = 5
        Me.UltraLabel7.Text = "Offset:"
        '
        'txtSampleCount
        '
        Me.txtSampleCount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSampleCount.Location = New System.Drawing.Point(132, 120)
        Me.txtSampleCount.Name = "txtSampleCount"
        Me.txtSampleCount.ReadOnly = True
        Me.txtSampleCount.Size = New System.Drawing.Size(80, 25)
        Me.txtSampleCount.TabIndex = 10
        '
        'UltraLabel8
        '
        Me.UltraLabel8.AutoSize = True
        Me.UltraLabel8.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel8.Location = New System.Drawing.Point(39, 124)
        Me.UltraLabel8.Name = "UltraLabel8"
        Me.UltraLabel8.Size = New System.Drawing.Size(92, 18)
        Me.UltraLabel8.TabIndex = 6
        Me.UltraLabel8.Text = "Sample Count:"
        '
        'UltraLabel6
        '
        Me.UltraLabel6.AutoSize = True
        Me.UltraLabel6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UltraLabel6.Location = New System.Drawing.Point(279, 104)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(142, 18)
        Me.UltraLabel6.TabIndex = 4
        Me.UltraLabel6.Text = "Penetrometer Reading:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LoopButton)
        Me.GroupBox2.Controls.Add(Me.btnPerformTest)
        Me.GroupBox2.Controls.Add(Me.btnUp)
        Me.GroupBox2.Controls.Add(Me.btnDown)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(577, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(116, 161)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Control"
        '
        'LoopButton
        '
        Me.LoopButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoopButton.Location = New System.Drawing.Point(6, 114)
        Me.LoopButton.Name = "LoopButton"
        Me.LoopButton.Size = New System.Drawing.Size(104, 23)
        Me.LoopButton.TabIndex = 19
        Me.LoopButton.Text = "Loop"
        Me.LoopButton.UseVisualStyleBackColor = True
        Me.LoopButton.Visible = False
        '
        'btnPerformTest
        '
        Me.btnPerformTest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPerformTest.Location = New System.Drawing.Point(6, 84)
        Me.btnPerformTest.Name = "btnPerformTest"
        Me.btnPerformTest.Size = New System.Drawing.Size(104, 24)
        Me.btnPerformTest.TabIndex = 17
        Me.btnPerformTest.Text = "Test"
        Me.UltraToolTipManager1.SetUltraToolTip(Me.btnPerformTest, New Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Perform an automated penetrometer test.", Infragistics.Win.ToolTipImage.[Default], Nothing, Infragistics.Win.DefaultableBoolean.[Default]))
        '
        'btnUp
        '
        Me.btnUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnUp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.Location = New System.Drawing.Point(6, 24)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(104, 24)
        Me.btnUp.TabIndex = 15
        Me.btnUp.Text = "Up"
        '
        'btnDown
        '
        Me.btnDown.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.Location = New System.Drawing.Point(6, 54)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(104, 24)
        Me.btnDown.TabIndex = 0
        Me.btnDown.Text = "Down"
        '
        'UltraToolTipManager1
        '
        Me.UltraToolTipManager1.ContainingControl = Me
        '
        'txtAcutatorTestSpeed
        '
        Me.txtAcutatorTestSpeed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcutatorTestSpeed.Location = New System.Drawing.Point(182, 84)
        Me.txtAcutatorTestSpeed.Name = "txtAcutatorTestSpeed"
        Me.txtAcutatorTestSpeed.Size = New System.Drawing.Size(62, 25)
        Me.txtAcutatorTestSpeed.TabIndex = 8
        '
        'ZeroButton
        '
        Me.ZeroButton.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZeroButton.Location = New System.Drawing.Point(167, 193)
        Me.ZeroButton.Name = "ZeroButton"
        Me.ZeroButton.Size = New System.Drawing.Size(75, 31)
        Me.ZeroButton.TabIndex = 24
        Me.ZeroButton.Text = "Zero"
        Me.ZeroButton.UseVisualStyleBackColor = True
        Me.ZeroButton.Visible = False
        '
        'FormPenetrometer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(864, 630)
        Me.Controls.Add(Me.TabControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(820, 573)
        Me.Name = "FormPenetrometer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Kestrel Penetrometer Configuration"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.cbxUseDynamicOffsetCalculation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboComPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYieldPoint, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.txtCalibrationValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.txtCalibrationDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCalibrationMultiplier, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSerialNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFirmwareVersion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.txtReturnDistance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUpSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMeasuringSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTriggerThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDownSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMeasurementDepth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.UltraChart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.linkPanel.ResumeLayout(False)
        Me.linkPanel.PerformLayout()
        CType(Me.NumericGroupSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.comboOutputFormat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Reading.ResumeLayout(False)
        Me.Reading.PerformLayout()
        CType(Me.txtCalibratedValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRawData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCalibrationOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtConnectionStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTestType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSampleCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.txtAcutatorTestSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
