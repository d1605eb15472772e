Partial Class frmConfiguracion
    Inherits System.Windows.Forms.Form
#Region "Código generado por el Diseñador de Windows Forms "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguracion))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtMaxLength = New System.Windows.Forms.TextBox
        Me.cmdCalibrate = New System.Windows.Forms.Button
        Me.txtPositionPctFilter = New System.Windows.Forms.TextBox
        Me.txtSpeedPctFilter = New System.Windows.Forms.TextBox
        Me.txtFilter = New System.Windows.Forms.TextBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.pestaña = New System.Windows.Forms.TabControl
        Me.tab_Machine = New System.Windows.Forms.TabPage
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.txtCellHazard = New System.Windows.Forms.TextBox
        Me.txtCellWarning = New System.Windows.Forms.TextBox
        Me.label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.chkInvert = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.optClosedLoop = New System.Windows.Forms.RadioButton
        Me.optOpenLoop = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdSet = New System.Windows.Forms.Button
        Me.txtMeasStroke = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtBDC = New System.Windows.Forms.TextBox
        Me.txtMiddle = New System.Windows.Forms.TextBox
        Me.txtTDC = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkStopAtBDC = New System.Windows.Forms.CheckBox
        Me.txtPulses = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtStroke = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cmdTestMin = New System.Windows.Forms.Button
        Me.cmdTestMax = New System.Windows.Forms.Button
        Me.txtMinPWM = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtMaxRPM = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me._frame_0 = New System.Windows.Forms.GroupBox
        Me.txtDyno = New System.Windows.Forms.TextBox
        Me._lblEtiqueta_10 = New System.Windows.Forms.Label
        Me._lblEtiqueta_0 = New System.Windows.Forms.Label
        Me._lblEtiqueta_1 = New System.Windows.Forms.Label
        Me._frame_2 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblSensorLength = New System.Windows.Forms.Label
        Me.txtSensorLength = New System.Windows.Forms.TextBox
        Me._frame_TC = New System.Windows.Forms.GroupBox
        Me.txtTemp = New System.Windows.Forms.TextBox
        Me.cmbIRCOM = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtTCcold = New System.Windows.Forms.TextBox
        Me.lblLabel10 = New System.Windows.Forms.Label
        Me.txtTChazard = New System.Windows.Forms.TextBox
        Me.txtTCwarning = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cmbOffset = New System.Windows.Forms.ComboBox
        Me.tab_Options = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.chkWaitStableSpeed = New System.Windows.Forms.CheckBox
        Me.chkChangeDir = New System.Windows.Forms.CheckBox
        Me.chkShowCirclesPFV = New System.Windows.Forms.CheckBox
        Me.chkShowZeroFPV = New System.Windows.Forms.CheckBox
        Me.txtPeakThreshold = New System.Windows.Forms.TextBox
        Me.lblPeakThreshold = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtLoadCellDelay = New System.Windows.Forms.TextBox
        Me.lblLoadCellDelay = New System.Windows.Forms.Label
        Me.lblFilter = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.optEvery = New System.Windows.Forms.RadioButton
        Me.optMaximum = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.cmbReportSecondGraph = New System.Windows.Forms.ComboBox
        Me.chkInterpolation = New System.Windows.Forms.CheckBox
        Me.optDetailed = New System.Windows.Forms.RadioButton
        Me.optScreenshot = New System.Windows.Forms.RadioButton
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.chkEnableBackup = New System.Windows.Forms.CheckBox
        Me.chk230Kbaud = New System.Windows.Forms.CheckBox
        Me.chkAutoSave = New System.Windows.Forms.CheckBox
        Me.cmbCOM = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmbIdioma = New System.Windows.Forms.ComboBox
        Me._frame_6 = New System.Windows.Forms.GroupBox
        Me.chkTemperature = New System.Windows.Forms.CheckBox
        Me.chkApaisado = New System.Windows.Forms.CheckBox
        Me.chkprint_colors = New System.Windows.Forms.CheckBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.cmbTemp = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.cmbVel = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmbForce = New System.Windows.Forms.ComboBox
        Me.tab_Colours = New System.Windows.Forms.TabPage
        Me.txtTempColor_ = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.chkMultiSpeedColour = New System.Windows.Forms.CheckBox
        Me.txtDotLinesColour = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtBackground = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtThickness = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.grd = New System.Windows.Forms.DataGridView
        Me.tab_speed = New System.Windows.Forms.TabPage
        Me.chkEnableSpeedCal = New System.Windows.Forms.CheckBox
        Me.pic = New System.Windows.Forms.PictureBox
        Me.grdSpeed = New System.Windows.Forms.DataGridView
        Me.colPwm = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colSpeed = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMms = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblSpeedConf = New System.Windows.Forms.Label
        Me.txtSpeedConf = New System.Windows.Forms.TextBox
        Me.cmdAceptar = New System.Windows.Forms.Button
        Me.lblRPMConf = New System.Windows.Forms.Label
        Me.txtRPMConf = New System.Windows.Forms.TextBox
        Me.Frame1.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pestaña.SuspendLayout()
        Me.tab_Machine.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me._frame_0.SuspendLayout()
        Me._frame_2.SuspendLayout()
        Me._frame_TC.SuspendLayout()
        Me.tab_Options.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me._frame_6.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.tab_Colours.SuspendLayout()
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_speed.SuspendLayout()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtMaxLength
        '
        Me.txtMaxLength.AcceptsReturn = True
        Me.txtMaxLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxLength.Location = New System.Drawing.Point(102, 50)
        Me.txtMaxLength.MaxLength = 0
        Me.txtMaxLength.Name = "txtMaxLength"
        Me.txtMaxLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxLength.Size = New System.Drawing.Size(43, 20)
        Me.txtMaxLength.TabIndex = 1
        Me.txtMaxLength.Text = "0"
        Me.txtMaxLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtMaxLength, "Maximo tiempo en segundos")
        '
        'cmdCalibrate
        '
        Me.cmdCalibrate.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdCalibrate.BackColor = System.Drawing.Color.Red
        Me.cmdCalibrate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCalibrate.ForeColor = System.Drawing.Color.White
        Me.cmdCalibrate.Location = New System.Drawing.Point(28, 326)
        Me.cmdCalibrate.Name = "cmdCalibrate"
        Me.cmdCalibrate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCalibrate.Size = New System.Drawing.Size(87, 25)
        Me.cmdCalibrate.TabIndex = 44
        Me.cmdCalibrate.Tag = "135"
        Me.cmdCalibrate.Text = "Calibrate"
        Me.ToolTip1.SetToolTip(Me.cmdCalibrate, "Performs a Speed Calibration at Max Speed")
        Me.cmdCalibrate.UseVisualStyleBackColor = False
        '
        'txtPositionPctFilter
        '
        Me.txtPositionPctFilter.AcceptsReturn = True
        Me.txtPositionPctFilter.BackColor = System.Drawing.SystemColors.Window
        Me.txtPositionPctFilter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPositionPctFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPositionPctFilter.Location = New System.Drawing.Point(111, 65)
        Me.txtPositionPctFilter.MaxLength = 0
        Me.txtPositionPctFilter.Name = "txtPositionPctFilter"
        Me.txtPositionPctFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPositionPctFilter.Size = New System.Drawing.Size(56, 20)
        Me.txtPositionPctFilter.TabIndex = 2
        Me.txtPositionPctFilter.Text = "0"
        Me.txtPositionPctFilter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtPositionPctFilter, "This percentage defines the amount of filtering necessary for the position at the " & _
                "current speed (filter = period in ms * percentage)")
        '
        'txtSpeedPctFilter
        '
        Me.txtSpeedPctFilter.AcceptsReturn = True
        Me.txtSpeedPctFilter.BackColor = System.Drawing.SystemColors.Window
        Me.txtSpeedPctFilter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSpeedPctFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSpeedPctFilter.Location = New System.Drawing.Point(111, 88)
        Me.txtSpeedPctFilter.MaxLength = 0
        Me.txtSpeedPctFilter.Name = "txtSpeedPctFilter"
        Me.txtSpeedPctFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSpeedPctFilter.Size = New System.Drawing.Size(56, 20)
        Me.txtSpeedPctFilter.TabIndex = 5
        Me.txtSpeedPctFilter.Text = "0"
        Me.txtSpeedPctFilter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtSpeedPctFilter, "This percentage defines the amount of filtering necessary for the velocity graphs " & _
                "at the current speed (filter = period in ms * percentage)")
        '
        'txtFilter
        '
        Me.txtFilter.AcceptsReturn = True
        Me.txtFilter.BackColor = System.Drawing.SystemColors.Window
        Me.txtFilter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFilter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFilter.Location = New System.Drawing.Point(111, 16)
        Me.txtFilter.MaxLength = 0
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFilter.Size = New System.Drawing.Size(56, 20)
        Me.txtFilter.TabIndex = 1
        Me.txtFilter.Text = "0"
        Me.txtFilter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtFilter, "This is the minimum filter to be applied to the position graph. The variable filt" & _
                "ers may increase it for lower speeds (higher period)")
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Image1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(14, 3)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(605, 92)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "SHOCK ANALYZER V2.1"
        '
        'Image1
        '
        Me.Image1.BackColor = System.Drawing.Color.Black
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(10, 20)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(585, 66)
        Me.Image1.TabIndex = 0
        Me.Image1.TabStop = False
        '
        'pestaña
        '
        Me.pestaña.Controls.Add(Me.tab_Machine)
        Me.pestaña.Controls.Add(Me.tab_Options)
        Me.pestaña.Controls.Add(Me.tab_Colours)
        Me.pestaña.Controls.Add(Me.tab_speed)
        Me.pestaña.ItemSize = New System.Drawing.Size(42, 18)
        Me.pestaña.Location = New System.Drawing.Point(8, 101)
        Me.pestaña.Name = "pestaña"
        Me.pestaña.SelectedIndex = 1
        Me.pestaña.Size = New System.Drawing.Size(617, 389)
        Me.pestaña.TabIndex = 1
        '
        'tab_Machine
        '
        Me.tab_Machine.Controls.Add(Me.GroupBox8)
        Me.tab_Machine.Controls.Add(Me.GroupBox4)
        Me.tab_Machine.Controls.Add(Me.GroupBox1)
        Me.tab_Machine.Controls.Add(Me.GroupBox2)
        Me.tab_Machine.Controls.Add(Me._frame_0)
        Me.tab_Machine.Controls.Add(Me._frame_2)
        Me.tab_Machine.Controls.Add(Me._frame_TC)
        Me.tab_Machine.Location = New System.Drawing.Point(4, 22)
        Me.tab_Machine.Name = "tab_Machine"
        Me.tab_Machine.Size = New System.Drawing.Size(609, 363)
        Me.tab_Machine.TabIndex = 0
        Me.tab_Machine.Text = "Machine"
        Me.tab_Machine.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox8.Controls.Add(Me.txtCellHazard)
        Me.GroupBox8.Controls.Add(Me.txtCellWarning)
        Me.GroupBox8.Controls.Add(Me.label31)
        Me.GroupBox8.Controls.Add(Me.Label30)
        Me.GroupBox8.Controls.Add(Me.chkInvert)
        Me.GroupBox8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox8.Location = New System.Drawing.Point(304, 7)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox8.Size = New System.Drawing.Size(290, 90)
        Me.GroupBox8.TabIndex = 40
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Tag = "*"
        Me.GroupBox8.Text = "Load Cell"
        '
        'txtCellHazard
        '
        Me.txtCellHazard.AcceptsReturn = True
        Me.txtCellHazard.BackColor = System.Drawing.SystemColors.Window
        Me.txtCellHazard.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCellHazard.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCellHazard.Location = New System.Drawing.Point(135, 41)
        Me.txtCellHazard.MaxLength = 0
        Me.txtCellHazard.Name = "txtCellHazard"
        Me.txtCellHazard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCellHazard.Size = New System.Drawing.Size(43, 20)
        Me.txtCellHazard.TabIndex = 40
        Me.txtCellHazard.Text = "0"
        Me.txtCellHazard.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCellWarning
        '
        Me.txtCellWarning.AcceptsReturn = True
        Me.txtCellWarning.BackColor = System.Drawing.SystemColors.Window
        Me.txtCellWarning.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCellWarning.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCellWarning.Location = New System.Drawing.Point(135, 20)
        Me.txtCellWarning.MaxLength = 0
        Me.txtCellWarning.Name = "txtCellWarning"
        Me.txtCellWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCellWarning.Size = New System.Drawing.Size(43, 20)
        Me.txtCellWarning.TabIndex = 39
        Me.txtCellWarning.Text = "0"
        Me.txtCellWarning.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label31
        '
        Me.label31.AutoSize = True
        Me.label31.BackColor = System.Drawing.SystemColors.Control
        Me.label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label31.Location = New System.Drawing.Point(21, 44)
        Me.label31.Name = "label31"
        Me.label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.label31.Size = New System.Drawing.Size(99, 13)
        Me.label31.TabIndex = 42
        Me.label31.Tag = "216"
        Me.label31.Text = "Hazard Level (stop)"
        Me.label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(21, 23)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(76, 13)
        Me.Label30.TabIndex = 41
        Me.Label30.Tag = "215"
        Me.Label30.Text = "Warning Level"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkInvert
        '
        Me.chkInvert.BackColor = System.Drawing.SystemColors.Control
        Me.chkInvert.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInvert.Location = New System.Drawing.Point(21, 65)
        Me.chkInvert.Name = "chkInvert"
        Me.chkInvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInvert.Size = New System.Drawing.Size(128, 15)
        Me.chkInvert.TabIndex = 38
        Me.chkInvert.Tag = "109"
        Me.chkInvert.Text = "Invert Load Cell"
        Me.chkInvert.UseVisualStyleBackColor = False
        Me.chkInvert.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox4.Controls.Add(Me.optClosedLoop)
        Me.GroupBox4.Controls.Add(Me.optOpenLoop)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 160)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(284, 79)
        Me.GroupBox4.TabIndex = 39
        Me.GroupBox4.TabStop = False
        '
        'optClosedLoop
        '
        Me.optClosedLoop.AutoSize = True
        Me.optClosedLoop.BackColor = System.Drawing.SystemColors.Control
        Me.optClosedLoop.Cursor = System.Windows.Forms.Cursors.Default
        Me.optClosedLoop.Enabled = False
        Me.optClosedLoop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClosedLoop.Location = New System.Drawing.Point(33, 34)
        Me.optClosedLoop.Name = "optClosedLoop"
        Me.optClosedLoop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optClosedLoop.Size = New System.Drawing.Size(111, 17)
        Me.optClosedLoop.TabIndex = 49
        Me.optClosedLoop.Tag = "142"
        Me.optClosedLoop.Text = "PID (Closed Loop)"
        Me.optClosedLoop.UseVisualStyleBackColor = False
        '
        'optOpenLoop
        '
        Me.optOpenLoop.AutoSize = True
        Me.optOpenLoop.BackColor = System.Drawing.SystemColors.Control
        Me.optOpenLoop.Cursor = System.Windows.Forms.Cursors.Default
        Me.optOpenLoop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpenLoop.Location = New System.Drawing.Point(33, 11)
        Me.optOpenLoop.Name = "optOpenLoop"
        Me.optOpenLoop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optOpenLoop.Size = New System.Drawing.Size(78, 17)
        Me.optOpenLoop.TabIndex = 48
        Me.optOpenLoop.Tag = "148"
        Me.optOpenLoop.Text = "Open Loop"
        Me.optOpenLoop.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.cmdSet)
        Me.GroupBox1.Controls.Add(Me.txtMeasStroke)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.txtBDC)
        Me.GroupBox1.Controls.Add(Me.txtMiddle)
        Me.GroupBox1.Controls.Add(Me.txtTDC)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(380, 245)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(215, 113)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Position Calibration"
        '
        'cmdSet
        '
        Me.cmdSet.BackColor = System.Drawing.Color.Green
        Me.cmdSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSet.ForeColor = System.Drawing.Color.White
        Me.cmdSet.Location = New System.Drawing.Point(153, 73)
        Me.cmdSet.Name = "cmdSet"
        Me.cmdSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSet.Size = New System.Drawing.Size(50, 25)
        Me.cmdSet.TabIndex = 61
        Me.cmdSet.Tag = ""
        Me.cmdSet.Text = "Set"
        Me.cmdSet.UseVisualStyleBackColor = False
        '
        'txtMeasStroke
        '
        Me.txtMeasStroke.BackColor = System.Drawing.Color.Black
        Me.txtMeasStroke.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMeasStroke.ForeColor = System.Drawing.Color.Lime
        Me.txtMeasStroke.Location = New System.Drawing.Point(88, 78)
        Me.txtMeasStroke.Name = "txtMeasStroke"
        Me.txtMeasStroke.Size = New System.Drawing.Size(59, 20)
        Me.txtMeasStroke.TabIndex = 60
        Me.txtMeasStroke.Text = "0"
        Me.txtMeasStroke.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(42, 81)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(38, 13)
        Me.Label23.TabIndex = 59
        Me.Label23.Tag = "*"
        Me.Label23.Text = "Stroke"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBDC
        '
        Me.txtBDC.BackColor = System.Drawing.Color.Black
        Me.txtBDC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBDC.ForeColor = System.Drawing.Color.Lime
        Me.txtBDC.Location = New System.Drawing.Point(88, 56)
        Me.txtBDC.Name = "txtBDC"
        Me.txtBDC.Size = New System.Drawing.Size(59, 20)
        Me.txtBDC.TabIndex = 58
        Me.txtBDC.Text = "0"
        Me.txtBDC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMiddle
        '
        Me.txtMiddle.BackColor = System.Drawing.Color.Black
        Me.txtMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMiddle.ForeColor = System.Drawing.Color.Lime
        Me.txtMiddle.Location = New System.Drawing.Point(88, 36)
        Me.txtMiddle.Name = "txtMiddle"
        Me.txtMiddle.Size = New System.Drawing.Size(59, 20)
        Me.txtMiddle.TabIndex = 57
        Me.txtMiddle.Text = "0"
        Me.txtMiddle.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTDC
        '
        Me.txtTDC.BackColor = System.Drawing.Color.Black
        Me.txtTDC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTDC.ForeColor = System.Drawing.Color.Lime
        Me.txtTDC.Location = New System.Drawing.Point(88, 16)
        Me.txtTDC.Name = "txtTDC"
        Me.txtTDC.Size = New System.Drawing.Size(59, 20)
        Me.txtTDC.TabIndex = 56
        Me.txtTDC.Text = "0"
        Me.txtTDC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(42, 59)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 55
        Me.Label3.Tag = "166"
        Me.Label3.Text = "BDC"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(42, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 54
        Me.Label2.Tag = "165"
        Me.Label2.Text = "Middle"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(42, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Tag = "164"
        Me.Label1.Text = "TDC"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.chkStopAtBDC)
        Me.GroupBox2.Controls.Add(Me.txtPulses)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.txtStroke)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.cmdTestMin)
        Me.GroupBox2.Controls.Add(Me.cmdTestMax)
        Me.GroupBox2.Controls.Add(Me.txtMinPWM)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtMaxRPM)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(10, 245)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(364, 114)
        Me.GroupBox2.TabIndex = 37
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Tag = "141"
        Me.GroupBox2.Text = "Variable Speed Drive"
        '
        'chkStopAtBDC
        '
        Me.chkStopAtBDC.BackColor = System.Drawing.SystemColors.Control
        Me.chkStopAtBDC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkStopAtBDC.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStopAtBDC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStopAtBDC.Location = New System.Drawing.Point(13, 94)
        Me.chkStopAtBDC.Name = "chkStopAtBDC"
        Me.chkStopAtBDC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStopAtBDC.Size = New System.Drawing.Size(155, 17)
        Me.chkStopAtBDC.TabIndex = 59
        Me.chkStopAtBDC.Tag = "159"
        Me.chkStopAtBDC.Text = "Stop Test at BDC"
        Me.chkStopAtBDC.UseVisualStyleBackColor = False
        Me.chkStopAtBDC.Visible = False
        '
        'txtPulses
        '
        Me.txtPulses.AcceptsReturn = True
        Me.txtPulses.BackColor = System.Drawing.SystemColors.Window
        Me.txtPulses.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPulses.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPulses.Location = New System.Drawing.Point(280, 43)
        Me.txtPulses.MaxLength = 0
        Me.txtPulses.Name = "txtPulses"
        Me.txtPulses.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPulses.Size = New System.Drawing.Size(56, 20)
        Me.txtPulses.TabIndex = 51
        Me.txtPulses.Text = "0"
        Me.txtPulses.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPulses.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(222, 46)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(79, 13)
        Me.Label13.TabIndex = 48
        Me.Label13.Tag = "*"
        Me.Label13.Text = "Pulses per Rev"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label13.Visible = False
        '
        'txtStroke
        '
        Me.txtStroke.AcceptsReturn = True
        Me.txtStroke.BackColor = System.Drawing.SystemColors.Window
        Me.txtStroke.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtStroke.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtStroke.Location = New System.Drawing.Point(154, 44)
        Me.txtStroke.MaxLength = 0
        Me.txtStroke.Name = "txtStroke"
        Me.txtStroke.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtStroke.Size = New System.Drawing.Size(56, 20)
        Me.txtStroke.TabIndex = 47
        Me.txtStroke.Text = "0"
        Me.txtStroke.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(12, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(63, 13)
        Me.Label11.TabIndex = 46
        Me.Label11.Tag = "*"
        Me.Label11.Text = "Stroke (mm)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdTestMin
        '
        Me.cmdTestMin.BackColor = System.Drawing.Color.Green
        Me.cmdTestMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTestMin.ForeColor = System.Drawing.Color.White
        Me.cmdTestMin.Location = New System.Drawing.Point(224, 65)
        Me.cmdTestMin.Name = "cmdTestMin"
        Me.cmdTestMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTestMin.Size = New System.Drawing.Size(50, 25)
        Me.cmdTestMin.TabIndex = 45
        Me.cmdTestMin.Tag = "146"
        Me.cmdTestMin.Text = "Test"
        Me.cmdTestMin.UseVisualStyleBackColor = False
        '
        'cmdTestMax
        '
        Me.cmdTestMax.BackColor = System.Drawing.Color.Green
        Me.cmdTestMax.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTestMax.ForeColor = System.Drawing.Color.White
        Me.cmdTestMax.Location = New System.Drawing.Point(224, 18)
        Me.cmdTestMax.Name = "cmdTestMax"
        Me.cmdTestMax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTestMax.Size = New System.Drawing.Size(50, 25)
        Me.cmdTestMax.TabIndex = 44
        Me.cmdTestMax.Tag = "146"
        Me.cmdTestMax.Text = "Test"
        Me.cmdTestMax.UseVisualStyleBackColor = False
        '
        'txtMinPWM
        '
        Me.txtMinPWM.AcceptsReturn = True
        Me.txtMinPWM.BackColor = System.Drawing.SystemColors.Window
        Me.txtMinPWM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMinPWM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMinPWM.Location = New System.Drawing.Point(154, 69)
        Me.txtMinPWM.MaxLength = 0
        Me.txtMinPWM.Name = "txtMinPWM"
        Me.txtMinPWM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMinPWM.Size = New System.Drawing.Size(56, 20)
        Me.txtMinPWM.TabIndex = 27
        Me.txtMinPWM.Text = "0"
        Me.txtMinPWM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(14, 71)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(54, 13)
        Me.Label8.TabIndex = 28
        Me.Label8.Tag = "158"
        Me.Label8.Text = "Min PWM"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMaxRPM
        '
        Me.txtMaxRPM.AcceptsReturn = True
        Me.txtMaxRPM.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxRPM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMaxRPM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxRPM.Location = New System.Drawing.Point(154, 21)
        Me.txtMaxRPM.MaxLength = 0
        Me.txtMaxRPM.Name = "txtMaxRPM"
        Me.txtMaxRPM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxRPM.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxRPM.TabIndex = 6
        Me.txtMaxRPM.Text = "0"
        Me.txtMaxRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(13, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(89, 13)
        Me.Label7.TabIndex = 26
        Me.Label7.Tag = "140"
        Me.Label7.Text = "Max Output RPM"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_frame_0
        '
        Me._frame_0.BackColor = System.Drawing.SystemColors.Control
        Me._frame_0.Controls.Add(Me.txtMaxLength)
        Me._frame_0.Controls.Add(Me.txtDyno)
        Me._frame_0.Controls.Add(Me._lblEtiqueta_10)
        Me._frame_0.Controls.Add(Me._lblEtiqueta_0)
        Me._frame_0.Controls.Add(Me._lblEtiqueta_1)
        Me._frame_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frame_0.Location = New System.Drawing.Point(9, 7)
        Me._frame_0.Name = "_frame_0"
        Me._frame_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frame_0.Size = New System.Drawing.Size(286, 89)
        Me._frame_0.TabIndex = 6
        Me._frame_0.TabStop = False
        Me._frame_0.Tag = "71"
        Me._frame_0.Text = "Machine"
        '
        'txtDyno
        '
        Me.txtDyno.AcceptsReturn = True
        Me.txtDyno.BackColor = System.Drawing.SystemColors.Window
        Me.txtDyno.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDyno.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDyno.Location = New System.Drawing.Point(102, 19)
        Me.txtDyno.MaxLength = 0
        Me.txtDyno.Name = "txtDyno"
        Me.txtDyno.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDyno.Size = New System.Drawing.Size(174, 20)
        Me.txtDyno.TabIndex = 0
        '
        '_lblEtiqueta_10
        '
        Me._lblEtiqueta_10.AutoSize = True
        Me._lblEtiqueta_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblEtiqueta_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblEtiqueta_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblEtiqueta_10.Location = New System.Drawing.Point(151, 53)
        Me._lblEtiqueta_10.Name = "_lblEtiqueta_10"
        Me._lblEtiqueta_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblEtiqueta_10.Size = New System.Drawing.Size(24, 13)
        Me._lblEtiqueta_10.TabIndex = 15
        Me._lblEtiqueta_10.Text = "sec"
        '
        '_lblEtiqueta_0
        '
        Me._lblEtiqueta_0.AutoSize = True
        Me._lblEtiqueta_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblEtiqueta_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblEtiqueta_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblEtiqueta_0.Location = New System.Drawing.Point(11, 53)
        Me._lblEtiqueta_0.Name = "_lblEtiqueta_0"
        Me._lblEtiqueta_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblEtiqueta_0.Size = New System.Drawing.Size(87, 13)
        Me._lblEtiqueta_0.TabIndex = 14
        Me._lblEtiqueta_0.Tag = "27"
        Me._lblEtiqueta_0.Text = "Max Test Length"
        Me._lblEtiqueta_0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        '_lblEtiqueta_1
        '
        Me._lblEtiqueta_1.AutoSize = True
        Me._lblEtiqueta_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblEtiqueta_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblEtiqueta_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblEtiqueta_1.Location = New System.Drawing.Point(11, 22)
        Me._lblEtiqueta_1.Name = "_lblEtiqueta_1"
        Me._lblEtiqueta_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblEtiqueta_1.Size = New System.Drawing.Size(61, 13)
        Me._lblEtiqueta_1.TabIndex = 7
        Me._lblEtiqueta_1.Tag = "37"
        Me._lblEtiqueta_1.Text = "Dyno name"
        Me._lblEtiqueta_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_frame_2
        '
        Me._frame_2.BackColor = System.Drawing.SystemColors.Control
        Me._frame_2.Controls.Add(Me.Label6)
        Me._frame_2.Controls.Add(Me.lblSensorLength)
        Me._frame_2.Controls.Add(Me.txtSensorLength)
        Me._frame_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frame_2.Location = New System.Drawing.Point(10, 102)
        Me._frame_2.Name = "_frame_2"
        Me._frame_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frame_2.Size = New System.Drawing.Size(285, 53)
        Me._frame_2.TabIndex = 3
        Me._frame_2.TabStop = False
        Me._frame_2.Tag = "8"
        Me._frame_2.Text = "Sensor Length"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(147, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "mm"
        '
        'lblSensorLength
        '
        Me.lblSensorLength.AutoSize = True
        Me.lblSensorLength.BackColor = System.Drawing.SystemColors.Control
        Me.lblSensorLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSensorLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSensorLength.Location = New System.Drawing.Point(6, 24)
        Me.lblSensorLength.Name = "lblSensorLength"
        Me.lblSensorLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSensorLength.Size = New System.Drawing.Size(76, 13)
        Me.lblSensorLength.TabIndex = 27
        Me.lblSensorLength.Tag = "8"
        Me.lblSensorLength.Text = "Sensor Length"
        Me.lblSensorLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSensorLength
        '
        Me.txtSensorLength.AcceptsReturn = True
        Me.txtSensorLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtSensorLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSensorLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSensorLength.Location = New System.Drawing.Point(101, 21)
        Me.txtSensorLength.MaxLength = 0
        Me.txtSensorLength.Name = "txtSensorLength"
        Me.txtSensorLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSensorLength.Size = New System.Drawing.Size(43, 20)
        Me.txtSensorLength.TabIndex = 3
        Me.txtSensorLength.Text = "100"
        Me.txtSensorLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_frame_TC
        '
        Me._frame_TC.BackColor = System.Drawing.SystemColors.Control
        Me._frame_TC.Controls.Add(Me.txtTemp)
        Me._frame_TC.Controls.Add(Me.cmbIRCOM)
        Me._frame_TC.Controls.Add(Me.Label18)
        Me._frame_TC.Controls.Add(Me.txtTCcold)
        Me._frame_TC.Controls.Add(Me.lblLabel10)
        Me._frame_TC.Controls.Add(Me.txtTChazard)
        Me._frame_TC.Controls.Add(Me.txtTCwarning)
        Me._frame_TC.Controls.Add(Me.Label5)
        Me._frame_TC.Controls.Add(Me.Label4)
        Me._frame_TC.Controls.Add(Me.Label10)
        Me._frame_TC.Controls.Add(Me.cmbOffset)
        Me._frame_TC.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frame_TC.Location = New System.Drawing.Point(302, 102)
        Me._frame_TC.Name = "_frame_TC"
        Me._frame_TC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frame_TC.Size = New System.Drawing.Size(294, 137)
        Me._frame_TC.TabIndex = 36
        Me._frame_TC.TabStop = False
        Me._frame_TC.Tag = "89"
        Me._frame_TC.Text = "Temperature"
        '
        'txtTemp
        '
        Me.txtTemp.BackColor = System.Drawing.Color.Black
        Me.txtTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTemp.ForeColor = System.Drawing.Color.Lime
        Me.txtTemp.Location = New System.Drawing.Point(237, 109)
        Me.txtTemp.Name = "txtTemp"
        Me.txtTemp.Size = New System.Drawing.Size(44, 20)
        Me.txtTemp.TabIndex = 57
        Me.txtTemp.Text = "0"
        Me.txtTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbIRCOM
        '
        Me.cmbIRCOM.BackColor = System.Drawing.SystemColors.Window
        Me.cmbIRCOM.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbIRCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIRCOM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbIRCOM.Location = New System.Drawing.Point(140, 109)
        Me.cmbIRCOM.Name = "cmbIRCOM"
        Me.cmbIRCOM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbIRCOM.Size = New System.Drawing.Size(85, 21)
        Me.cmbIRCOM.TabIndex = 37
        Me.cmbIRCOM.Tag = "16"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(23, 113)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(81, 13)
        Me.Label18.TabIndex = 36
        Me.Label18.Tag = "240"
        Me.Label18.Text = "IR Sensor COM"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTCcold
        '
        Me.txtTCcold.AcceptsReturn = True
        Me.txtTCcold.BackColor = System.Drawing.SystemColors.Window
        Me.txtTCcold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTCcold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTCcold.Location = New System.Drawing.Point(140, 43)
        Me.txtTCcold.MaxLength = 0
        Me.txtTCcold.Name = "txtTCcold"
        Me.txtTCcold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTCcold.Size = New System.Drawing.Size(43, 20)
        Me.txtTCcold.TabIndex = 13
        Me.txtTCcold.Text = "0"
        Me.txtTCcold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLabel10
        '
        Me.lblLabel10.AutoSize = True
        Me.lblLabel10.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel10.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel10.Location = New System.Drawing.Point(23, 46)
        Me.lblLabel10.Name = "lblLabel10"
        Me.lblLabel10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel10.Size = New System.Drawing.Size(57, 13)
        Me.lblLabel10.TabIndex = 35
        Me.lblLabel10.Tag = "214"
        Me.lblLabel10.Text = "Cold Level"
        Me.lblLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTChazard
        '
        Me.txtTChazard.AcceptsReturn = True
        Me.txtTChazard.BackColor = System.Drawing.SystemColors.Window
        Me.txtTChazard.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTChazard.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTChazard.Location = New System.Drawing.Point(140, 85)
        Me.txtTChazard.MaxLength = 0
        Me.txtTChazard.Name = "txtTChazard"
        Me.txtTChazard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTChazard.Size = New System.Drawing.Size(43, 20)
        Me.txtTChazard.TabIndex = 15
        Me.txtTChazard.Text = "0"
        Me.txtTChazard.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTCwarning
        '
        Me.txtTCwarning.AcceptsReturn = True
        Me.txtTCwarning.BackColor = System.Drawing.SystemColors.Window
        Me.txtTCwarning.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTCwarning.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTCwarning.Location = New System.Drawing.Point(140, 64)
        Me.txtTCwarning.MaxLength = 0
        Me.txtTCwarning.Name = "txtTCwarning"
        Me.txtTCwarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTCwarning.Size = New System.Drawing.Size(43, 20)
        Me.txtTCwarning.TabIndex = 14
        Me.txtTCwarning.Text = "0"
        Me.txtTCwarning.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(23, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(99, 13)
        Me.Label5.TabIndex = 33
        Me.Label5.Tag = "216"
        Me.Label5.Text = "Hazard Level (stop)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(23, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 32
        Me.Label4.Tag = "215"
        Me.Label4.Text = "Warning Level"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(23, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(67, 13)
        Me.Label10.TabIndex = 31
        Me.Label10.Tag = "160"
        Me.Label10.Text = "Offset Adjust"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbOffset
        '
        Me.cmbOffset.BackColor = System.Drawing.SystemColors.Window
        Me.cmbOffset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbOffset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOffset.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbOffset.Location = New System.Drawing.Point(140, 18)
        Me.cmbOffset.Name = "cmbOffset"
        Me.cmbOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbOffset.Size = New System.Drawing.Size(56, 21)
        Me.cmbOffset.TabIndex = 12
        '
        'tab_Options
        '
        Me.tab_Options.Controls.Add(Me.GroupBox7)
        Me.tab_Options.Controls.Add(Me.GroupBox3)
        Me.tab_Options.Controls.Add(Me.GroupBox6)
        Me.tab_Options.Controls.Add(Me.GroupBox5)
        Me.tab_Options.Controls.Add(Me.Frame2)
        Me.tab_Options.Controls.Add(Me._frame_6)
        Me.tab_Options.Controls.Add(Me.Frame3)
        Me.tab_Options.Location = New System.Drawing.Point(4, 22)
        Me.tab_Options.Name = "tab_Options"
        Me.tab_Options.Size = New System.Drawing.Size(609, 363)
        Me.tab_Options.TabIndex = 1
        Me.tab_Options.Text = "Options"
        Me.tab_Options.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox7.Controls.Add(Me.chkWaitStableSpeed)
        Me.GroupBox7.Controls.Add(Me.chkChangeDir)
        Me.GroupBox7.Controls.Add(Me.chkShowCirclesPFV)
        Me.GroupBox7.Controls.Add(Me.chkShowZeroFPV)
        Me.GroupBox7.Controls.Add(Me.txtPeakThreshold)
        Me.GroupBox7.Controls.Add(Me.lblPeakThreshold)
        Me.GroupBox7.Location = New System.Drawing.Point(366, 159)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(234, 185)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Tag = "201"
        Me.GroupBox7.Text = "Advanced"
        '
        'chkWaitStableSpeed
        '
        Me.chkWaitStableSpeed.BackColor = System.Drawing.SystemColors.Control
        Me.chkWaitStableSpeed.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkWaitStableSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWaitStableSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWaitStableSpeed.Location = New System.Drawing.Point(13, 134)
        Me.chkWaitStableSpeed.Name = "chkWaitStableSpeed"
        Me.chkWaitStableSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWaitStableSpeed.Size = New System.Drawing.Size(154, 35)
        Me.chkWaitStableSpeed.TabIndex = 8
        Me.chkWaitStableSpeed.Tag = "217"
        Me.chkWaitStableSpeed.Text = "Wait Until Speed is Stable"
        Me.chkWaitStableSpeed.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkWaitStableSpeed.UseVisualStyleBackColor = False
        '
        'chkChangeDir
        '
        Me.chkChangeDir.AutoSize = True
        Me.chkChangeDir.BackColor = System.Drawing.SystemColors.Control
        Me.chkChangeDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkChangeDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkChangeDir.Location = New System.Drawing.Point(13, 111)
        Me.chkChangeDir.Name = "chkChangeDir"
        Me.chkChangeDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkChangeDir.Size = New System.Drawing.Size(170, 17)
        Me.chkChangeDir.TabIndex = 7
        Me.chkChangeDir.Tag = "169"
        Me.chkChangeDir.Text = "Change Dir when loading tests"
        Me.chkChangeDir.UseVisualStyleBackColor = False
        '
        'chkShowCirclesPFV
        '
        Me.chkShowCirclesPFV.AutoSize = True
        Me.chkShowCirclesPFV.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowCirclesPFV.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowCirclesPFV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowCirclesPFV.Location = New System.Drawing.Point(13, 88)
        Me.chkShowCirclesPFV.Name = "chkShowCirclesPFV"
        Me.chkShowCirclesPFV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowCirclesPFV.Size = New System.Drawing.Size(152, 17)
        Me.chkShowCirclesPFV.TabIndex = 5
        Me.chkShowCirclesPFV.Tag = "168"
        Me.chkShowCirclesPFV.Text = "Show Circles at PFV graph"
        Me.chkShowCirclesPFV.UseVisualStyleBackColor = False
        '
        'chkShowZeroFPV
        '
        Me.chkShowZeroFPV.AutoSize = True
        Me.chkShowZeroFPV.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowZeroFPV.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowZeroFPV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowZeroFPV.Location = New System.Drawing.Point(13, 65)
        Me.chkShowZeroFPV.Name = "chkShowZeroFPV"
        Me.chkShowZeroFPV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowZeroFPV.Size = New System.Drawing.Size(149, 17)
        Me.chkShowZeroFPV.TabIndex = 4
        Me.chkShowZeroFPV.Tag = "167"
        Me.chkShowZeroFPV.Text = "Start PFV graph from Zero"
        Me.chkShowZeroFPV.UseVisualStyleBackColor = False
        '
        'txtPeakThreshold
        '
        Me.txtPeakThreshold.AcceptsReturn = True
        Me.txtPeakThreshold.BackColor = System.Drawing.SystemColors.Window
        Me.txtPeakThreshold.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPeakThreshold.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPeakThreshold.Location = New System.Drawing.Point(111, 25)
        Me.txtPeakThreshold.MaxLength = 0
        Me.txtPeakThreshold.Name = "txtPeakThreshold"
        Me.txtPeakThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPeakThreshold.Size = New System.Drawing.Size(56, 20)
        Me.txtPeakThreshold.TabIndex = 1
        Me.txtPeakThreshold.Text = "0"
        Me.txtPeakThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPeakThreshold
        '
        Me.lblPeakThreshold.AutoSize = True
        Me.lblPeakThreshold.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeakThreshold.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPeakThreshold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeakThreshold.Location = New System.Drawing.Point(10, 28)
        Me.lblPeakThreshold.Name = "lblPeakThreshold"
        Me.lblPeakThreshold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPeakThreshold.Size = New System.Drawing.Size(82, 13)
        Me.lblPeakThreshold.TabIndex = 1
        Me.lblPeakThreshold.Tag = "203"
        Me.lblPeakThreshold.Text = "Peak Threshold"
        Me.lblPeakThreshold.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.txtPositionPctFilter)
        Me.GroupBox3.Controls.Add(Me.txtSpeedPctFilter)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.txtLoadCellDelay)
        Me.GroupBox3.Controls.Add(Me.lblLoadCellDelay)
        Me.GroupBox3.Controls.Add(Me.txtFilter)
        Me.GroupBox3.Controls.Add(Me.lblFilter)
        Me.GroupBox3.Location = New System.Drawing.Point(366, 11)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(233, 142)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Tag = "199"
        Me.GroupBox3.Text = "Filter"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(170, 91)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(51, 13)
        Me.Label28.TabIndex = 13
        Me.Label28.Tag = ""
        Me.Label28.Text = "(0 .. 10%)"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(170, 68)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(51, 13)
        Me.Label27.TabIndex = 12
        Me.Label27.Tag = ""
        Me.Label27.Text = "(0 .. 15%)"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(170, 42)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(35, 13)
        Me.Label26.TabIndex = 11
        Me.Label26.Tag = ""
        Me.Label26.Text = "(7 ms)"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(170, 19)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(43, 13)
        Me.Label25.TabIndex = 10
        Me.Label25.Tag = ""
        Me.Label25.Text = "(5 .. 20)"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(10, 69)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(86, 13)
        Me.Label16.TabIndex = 9
        Me.Label16.Tag = "*"
        Me.Label16.Text = "Position Filter (%)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(11, 91)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(80, 13)
        Me.Label24.TabIndex = 4
        Me.Label24.Tag = ""
        Me.Label24.Text = "Speed Filter (%)"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLoadCellDelay
        '
        Me.txtLoadCellDelay.AcceptsReturn = True
        Me.txtLoadCellDelay.BackColor = System.Drawing.SystemColors.Window
        Me.txtLoadCellDelay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLoadCellDelay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLoadCellDelay.Location = New System.Drawing.Point(111, 40)
        Me.txtLoadCellDelay.MaxLength = 0
        Me.txtLoadCellDelay.Name = "txtLoadCellDelay"
        Me.txtLoadCellDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLoadCellDelay.Size = New System.Drawing.Size(56, 20)
        Me.txtLoadCellDelay.TabIndex = 3
        Me.txtLoadCellDelay.Text = "0"
        Me.txtLoadCellDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblLoadCellDelay
        '
        Me.lblLoadCellDelay.AutoSize = True
        Me.lblLoadCellDelay.BackColor = System.Drawing.SystemColors.Control
        Me.lblLoadCellDelay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLoadCellDelay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLoadCellDelay.Location = New System.Drawing.Point(10, 45)
        Me.lblLoadCellDelay.Name = "lblLoadCellDelay"
        Me.lblLoadCellDelay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLoadCellDelay.Size = New System.Drawing.Size(81, 13)
        Me.lblLoadCellDelay.TabIndex = 2
        Me.lblLoadCellDelay.Tag = "200"
        Me.lblLoadCellDelay.Text = "Load Cell Delay"
        Me.lblLoadCellDelay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilter.Location = New System.Drawing.Point(10, 21)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilter.Size = New System.Drawing.Size(29, 13)
        Me.lblFilter.TabIndex = 0
        Me.lblFilter.Tag = "72"
        Me.lblFilter.Text = "Filter"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox6.Controls.Add(Me.optEvery)
        Me.GroupBox6.Controls.Add(Me.optMaximum)
        Me.GroupBox6.Location = New System.Drawing.Point(177, 159)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(183, 73)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Tag = "149"
        Me.GroupBox6.Text = "Peak Values"
        '
        'optEvery
        '
        Me.optEvery.AutoSize = True
        Me.optEvery.BackColor = System.Drawing.SystemColors.Control
        Me.optEvery.Cursor = System.Windows.Forms.Cursors.Default
        Me.optEvery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEvery.Location = New System.Drawing.Point(50, 42)
        Me.optEvery.Name = "optEvery"
        Me.optEvery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optEvery.Size = New System.Drawing.Size(77, 17)
        Me.optEvery.TabIndex = 1
        Me.optEvery.Tag = "163"
        Me.optEvery.Text = "Every Turn"
        Me.optEvery.UseVisualStyleBackColor = False
        '
        'optMaximum
        '
        Me.optMaximum.AutoSize = True
        Me.optMaximum.BackColor = System.Drawing.SystemColors.Control
        Me.optMaximum.Cursor = System.Windows.Forms.Cursors.Default
        Me.optMaximum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMaximum.Location = New System.Drawing.Point(50, 19)
        Me.optMaximum.Name = "optMaximum"
        Me.optMaximum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optMaximum.Size = New System.Drawing.Size(69, 17)
        Me.optMaximum.TabIndex = 0
        Me.optMaximum.Tag = "162"
        Me.optMaximum.Text = "Maximum"
        Me.optMaximum.UseVisualStyleBackColor = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox5.Controls.Add(Me.cmbReportSecondGraph)
        Me.GroupBox5.Controls.Add(Me.chkInterpolation)
        Me.GroupBox5.Controls.Add(Me.optDetailed)
        Me.GroupBox5.Controls.Add(Me.optScreenshot)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 102)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(159, 130)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Tag = "120"
        Me.GroupBox5.Text = "Report Type:"
        '
        'cmbReportSecondGraph
        '
        Me.cmbReportSecondGraph.BackColor = System.Drawing.SystemColors.Window
        Me.cmbReportSecondGraph.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbReportSecondGraph.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportSecondGraph.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbReportSecondGraph.Items.AddRange(New Object() {"Force vs Absolute Velocity", "Force vs Velocity", "Peak Force Velocity"})
        Me.cmbReportSecondGraph.Location = New System.Drawing.Point(13, 97)
        Me.cmbReportSecondGraph.Name = "cmbReportSecondGraph"
        Me.cmbReportSecondGraph.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbReportSecondGraph.Size = New System.Drawing.Size(133, 21)
        Me.cmbReportSecondGraph.TabIndex = 4
        '
        'chkInterpolation
        '
        Me.chkInterpolation.BackColor = System.Drawing.SystemColors.Control
        Me.chkInterpolation.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInterpolation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInterpolation.Location = New System.Drawing.Point(22, 70)
        Me.chkInterpolation.Name = "chkInterpolation"
        Me.chkInterpolation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInterpolation.Size = New System.Drawing.Size(124, 16)
        Me.chkInterpolation.TabIndex = 3
        Me.chkInterpolation.Tag = "*"
        Me.chkInterpolation.Text = "Interpolated Values"
        Me.chkInterpolation.UseVisualStyleBackColor = False
        '
        'optDetailed
        '
        Me.optDetailed.AutoSize = True
        Me.optDetailed.BackColor = System.Drawing.SystemColors.Control
        Me.optDetailed.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDetailed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDetailed.Location = New System.Drawing.Point(40, 42)
        Me.optDetailed.Name = "optDetailed"
        Me.optDetailed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDetailed.Size = New System.Drawing.Size(64, 17)
        Me.optDetailed.TabIndex = 1
        Me.optDetailed.Tag = "122"
        Me.optDetailed.Text = "Detailed"
        Me.optDetailed.UseVisualStyleBackColor = False
        '
        'optScreenshot
        '
        Me.optScreenshot.AutoSize = True
        Me.optScreenshot.BackColor = System.Drawing.SystemColors.Control
        Me.optScreenshot.Cursor = System.Windows.Forms.Cursors.Default
        Me.optScreenshot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optScreenshot.Location = New System.Drawing.Point(40, 19)
        Me.optScreenshot.Name = "optScreenshot"
        Me.optScreenshot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optScreenshot.Size = New System.Drawing.Size(79, 17)
        Me.optScreenshot.TabIndex = 0
        Me.optScreenshot.Tag = "121"
        Me.optScreenshot.Text = "Screenshot"
        Me.optScreenshot.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.chkEnableBackup)
        Me.Frame2.Controls.Add(Me.chk230Kbaud)
        Me.Frame2.Controls.Add(Me.chkAutoSave)
        Me.Frame2.Controls.Add(Me.cmbCOM)
        Me.Frame2.Controls.Add(Me.Label15)
        Me.Frame2.Controls.Add(Me.Label14)
        Me.Frame2.Controls.Add(Me.cmbIdioma)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(177, 11)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(182, 142)
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Tag = "161"
        Me.Frame2.Text = "Program"
        '
        'chkEnableBackup
        '
        Me.chkEnableBackup.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableBackup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableBackup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableBackup.Location = New System.Drawing.Point(12, 116)
        Me.chkEnableBackup.Name = "chkEnableBackup"
        Me.chkEnableBackup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableBackup.Size = New System.Drawing.Size(149, 16)
        Me.chkEnableBackup.TabIndex = 6
        Me.chkEnableBackup.Tag = "*"
        Me.chkEnableBackup.Text = "Backup Files"
        Me.chkEnableBackup.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.chkEnableBackup.UseVisualStyleBackColor = False
        '
        'chk230Kbaud
        '
        Me.chk230Kbaud.BackColor = System.Drawing.SystemColors.Control
        Me.chk230Kbaud.Cursor = System.Windows.Forms.Cursors.Default
        Me.chk230Kbaud.Enabled = False
        Me.chk230Kbaud.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk230Kbaud.Location = New System.Drawing.Point(12, 74)
        Me.chk230Kbaud.Name = "chk230Kbaud"
        Me.chk230Kbaud.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chk230Kbaud.Size = New System.Drawing.Size(149, 16)
        Me.chk230Kbaud.TabIndex = 5
        Me.chk230Kbaud.Tag = "*"
        Me.chk230Kbaud.Text = "230400 Baud"
        Me.chk230Kbaud.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.chk230Kbaud.UseVisualStyleBackColor = False
        '
        'chkAutoSave
        '
        Me.chkAutoSave.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoSave.Location = New System.Drawing.Point(12, 94)
        Me.chkAutoSave.Name = "chkAutoSave"
        Me.chkAutoSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoSave.Size = New System.Drawing.Size(149, 16)
        Me.chkAutoSave.TabIndex = 4
        Me.chkAutoSave.Tag = "138"
        Me.chkAutoSave.Text = "Auto Save"
        Me.chkAutoSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.chkAutoSave.UseVisualStyleBackColor = False
        '
        'cmbCOM
        '
        Me.cmbCOM.BackColor = System.Drawing.SystemColors.Window
        Me.cmbCOM.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbCOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCOM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbCOM.Location = New System.Drawing.Point(92, 46)
        Me.cmbCOM.Name = "cmbCOM"
        Me.cmbCOM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbCOM.Size = New System.Drawing.Size(85, 21)
        Me.cmbCOM.TabIndex = 3
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(9, 49)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(53, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Tag = "123"
        Me.Label15.Text = "COM Port"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(9, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(55, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Tag = "73"
        Me.Label14.Text = "Language"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbIdioma
        '
        Me.cmbIdioma.BackColor = System.Drawing.SystemColors.Window
        Me.cmbIdioma.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbIdioma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIdioma.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbIdioma.Location = New System.Drawing.Point(92, 19)
        Me.cmbIdioma.Name = "cmbIdioma"
        Me.cmbIdioma.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbIdioma.Size = New System.Drawing.Size(86, 21)
        Me.cmbIdioma.TabIndex = 1
        '
        '_frame_6
        '
        Me._frame_6.BackColor = System.Drawing.SystemColors.Control
        Me._frame_6.Controls.Add(Me.chkTemperature)
        Me._frame_6.Controls.Add(Me.chkApaisado)
        Me._frame_6.Controls.Add(Me.chkprint_colors)
        Me._frame_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frame_6.Location = New System.Drawing.Point(12, 11)
        Me._frame_6.Name = "_frame_6"
        Me._frame_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frame_6.Size = New System.Drawing.Size(159, 85)
        Me._frame_6.TabIndex = 0
        Me._frame_6.TabStop = False
        Me._frame_6.Tag = "29"
        Me._frame_6.Text = "Print"
        '
        'chkTemperature
        '
        Me.chkTemperature.BackColor = System.Drawing.SystemColors.Control
        Me.chkTemperature.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTemperature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTemperature.Location = New System.Drawing.Point(29, 59)
        Me.chkTemperature.Name = "chkTemperature"
        Me.chkTemperature.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTemperature.Size = New System.Drawing.Size(117, 16)
        Me.chkTemperature.TabIndex = 2
        Me.chkTemperature.Tag = "218"
        Me.chkTemperature.Text = "Print Temperature"
        Me.chkTemperature.UseVisualStyleBackColor = False
        '
        'chkApaisado
        '
        Me.chkApaisado.BackColor = System.Drawing.SystemColors.Control
        Me.chkApaisado.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkApaisado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkApaisado.Location = New System.Drawing.Point(29, 39)
        Me.chkApaisado.Name = "chkApaisado"
        Me.chkApaisado.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkApaisado.Size = New System.Drawing.Size(117, 16)
        Me.chkApaisado.TabIndex = 1
        Me.chkApaisado.Tag = "36"
        Me.chkApaisado.Text = "Landscape"
        Me.chkApaisado.UseVisualStyleBackColor = False
        '
        'chkprint_colors
        '
        Me.chkprint_colors.BackColor = System.Drawing.SystemColors.Control
        Me.chkprint_colors.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkprint_colors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkprint_colors.Location = New System.Drawing.Point(29, 19)
        Me.chkprint_colors.Name = "chkprint_colors"
        Me.chkprint_colors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkprint_colors.Size = New System.Drawing.Size(117, 16)
        Me.chkprint_colors.TabIndex = 0
        Me.chkprint_colors.Tag = "35"
        Me.chkprint_colors.Text = "Colour printer"
        Me.chkprint_colors.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Label19)
        Me.Frame3.Controls.Add(Me.cmbTemp)
        Me.Frame3.Controls.Add(Me.Label17)
        Me.Frame3.Controls.Add(Me.cmbVel)
        Me.Frame3.Controls.Add(Me.Label12)
        Me.Frame3.Controls.Add(Me.cmbForce)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(11, 238)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(348, 106)
        Me.Frame3.TabIndex = 2
        Me.Frame3.TabStop = False
        Me.Frame3.Tag = "3"
        Me.Frame3.Text = "Units"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(33, 68)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(67, 13)
        Me.Label19.TabIndex = 7
        Me.Label19.Tag = "75"
        Me.Label19.Text = "Temperature"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbTemp
        '
        Me.cmbTemp.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTemp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTemp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTemp.Items.AddRange(New Object() {"ºC", "ºF"})
        Me.cmbTemp.Location = New System.Drawing.Point(165, 68)
        Me.cmbTemp.Name = "cmbTemp"
        Me.cmbTemp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTemp.Size = New System.Drawing.Size(76, 21)
        Me.cmbTemp.TabIndex = 6
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(33, 40)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(86, 13)
        Me.Label17.TabIndex = 5
        Me.Label17.Tag = "77"
        Me.Label17.Text = "Position / Speed"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbVel
        '
        Me.cmbVel.BackColor = System.Drawing.SystemColors.Window
        Me.cmbVel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbVel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbVel.Items.AddRange(New Object() {"m/s", "mm/s", "inches/s"})
        Me.cmbVel.Location = New System.Drawing.Point(165, 40)
        Me.cmbVel.Name = "cmbVel"
        Me.cmbVel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbVel.Size = New System.Drawing.Size(75, 21)
        Me.cmbVel.TabIndex = 4
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(33, 13)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(34, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Tag = "57"
        Me.Label12.Text = "Force"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbForce
        '
        Me.cmbForce.BackColor = System.Drawing.SystemColors.Window
        Me.cmbForce.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbForce.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbForce.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbForce.Items.AddRange(New Object() {"Newton (N)", "Kilo (Kg)", "Pound (Lb)"})
        Me.cmbForce.Location = New System.Drawing.Point(165, 13)
        Me.cmbForce.Name = "cmbForce"
        Me.cmbForce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbForce.Size = New System.Drawing.Size(76, 21)
        Me.cmbForce.TabIndex = 2
        '
        'tab_Colours
        '
        Me.tab_Colours.Controls.Add(Me.txtTempColor_)
        Me.tab_Colours.Controls.Add(Me.Label22)
        Me.tab_Colours.Controls.Add(Me.chkMultiSpeedColour)
        Me.tab_Colours.Controls.Add(Me.txtDotLinesColour)
        Me.tab_Colours.Controls.Add(Me.Label20)
        Me.tab_Colours.Controls.Add(Me.txtBackground)
        Me.tab_Colours.Controls.Add(Me.Label21)
        Me.tab_Colours.Controls.Add(Me.txtThickness)
        Me.tab_Colours.Controls.Add(Me.Label9)
        Me.tab_Colours.Controls.Add(Me.grd)
        Me.tab_Colours.Location = New System.Drawing.Point(4, 22)
        Me.tab_Colours.Name = "tab_Colours"
        Me.tab_Colours.Size = New System.Drawing.Size(609, 363)
        Me.tab_Colours.TabIndex = 2
        Me.tab_Colours.Text = "Colours"
        Me.tab_Colours.UseVisualStyleBackColor = True
        '
        'txtTempColor_
        '
        Me.txtTempColor_.Location = New System.Drawing.Point(448, 255)
        Me.txtTempColor_.Name = "txtTempColor_"
        Me.txtTempColor_.ReadOnly = True
        Me.txtTempColor_.Size = New System.Drawing.Size(62, 20)
        Me.txtTempColor_.TabIndex = 33
        Me.txtTempColor_.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTempColor_.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(292, 258)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(94, 13)
        Me.Label22.TabIndex = 32
        Me.Label22.Tag = "221"
        Me.Label22.Text = "Temperature Color"
        Me.Label22.Visible = False
        '
        'chkMultiSpeedColour
        '
        Me.chkMultiSpeedColour.BackColor = System.Drawing.SystemColors.Control
        Me.chkMultiSpeedColour.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMultiSpeedColour.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMultiSpeedColour.Location = New System.Drawing.Point(295, 216)
        Me.chkMultiSpeedColour.Name = "chkMultiSpeedColour"
        Me.chkMultiSpeedColour.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMultiSpeedColour.Size = New System.Drawing.Size(260, 38)
        Me.chkMultiSpeedColour.TabIndex = 31
        Me.chkMultiSpeedColour.Tag = ""
        Me.chkMultiSpeedColour.Text = "Use a different colour for each speed (Multi-Speed tests)"
        Me.chkMultiSpeedColour.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.chkMultiSpeedColour.UseVisualStyleBackColor = False
        Me.chkMultiSpeedColour.Visible = False
        '
        'txtDotLinesColour
        '
        Me.txtDotLinesColour.Location = New System.Drawing.Point(186, 281)
        Me.txtDotLinesColour.Name = "txtDotLinesColour"
        Me.txtDotLinesColour.ReadOnly = True
        Me.txtDotLinesColour.Size = New System.Drawing.Size(62, 20)
        Me.txtDotLinesColour.TabIndex = 30
        Me.txtDotLinesColour.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 284)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 13)
        Me.Label20.TabIndex = 29
        Me.Label20.Tag = "220"
        Me.Label20.Text = "Dotted Lines Colour"
        '
        'txtBackground
        '
        Me.txtBackground.Location = New System.Drawing.Point(186, 255)
        Me.txtBackground.Name = "txtBackground"
        Me.txtBackground.ReadOnly = True
        Me.txtBackground.Size = New System.Drawing.Size(62, 20)
        Me.txtBackground.TabIndex = 28
        Me.txtBackground.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(9, 258)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(98, 13)
        Me.Label21.TabIndex = 27
        Me.Label21.Tag = "219"
        Me.Label21.Text = "Background Colour"
        '
        'txtThickness
        '
        Me.txtThickness.Location = New System.Drawing.Point(186, 233)
        Me.txtThickness.Name = "txtThickness"
        Me.txtThickness.Size = New System.Drawing.Size(33, 20)
        Me.txtThickness.TabIndex = 25
        Me.txtThickness.Text = "1"
        Me.txtThickness.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 236)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(156, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Tag = "124"
        Me.Label9.Text = "Line thickness (Average mode):"
        '
        'grd
        '
        Me.grd.AllowUserToAddRows = False
        Me.grd.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grd.Location = New System.Drawing.Point(3, 3)
        Me.grd.Name = "grd"
        Me.grd.Size = New System.Drawing.Size(600, 207)
        Me.grd.TabIndex = 22
        '
        'tab_speed
        '
        Me.tab_speed.Controls.Add(Me.chkEnableSpeedCal)
        Me.tab_speed.Controls.Add(Me.pic)
        Me.tab_speed.Controls.Add(Me.cmdCalibrate)
        Me.tab_speed.Controls.Add(Me.grdSpeed)
        Me.tab_speed.Location = New System.Drawing.Point(4, 22)
        Me.tab_speed.Name = "tab_speed"
        Me.tab_speed.Size = New System.Drawing.Size(609, 363)
        Me.tab_speed.TabIndex = 3
        Me.tab_speed.Text = "Speed Calibration"
        Me.tab_speed.UseVisualStyleBackColor = True
        '
        'chkEnableSpeedCal
        '
        Me.chkEnableSpeedCal.BackColor = System.Drawing.SystemColors.Control
        Me.chkEnableSpeedCal.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnableSpeedCal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEnableSpeedCal.Location = New System.Drawing.Point(12, 3)
        Me.chkEnableSpeedCal.Name = "chkEnableSpeedCal"
        Me.chkEnableSpeedCal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEnableSpeedCal.Size = New System.Drawing.Size(212, 20)
        Me.chkEnableSpeedCal.TabIndex = 46
        Me.chkEnableSpeedCal.Tag = ""
        Me.chkEnableSpeedCal.Text = "Enable Speed Calibration"
        Me.chkEnableSpeedCal.UseVisualStyleBackColor = False
        '
        'pic
        '
        Me.pic.BackColor = System.Drawing.Color.White
        Me.pic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic.Location = New System.Drawing.Point(242, 29)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(361, 294)
        Me.pic.TabIndex = 45
        Me.pic.TabStop = False
        '
        'grdSpeed
        '
        Me.grdSpeed.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSpeed.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPwm, Me.colSpeed, Me.colMms})
        Me.grdSpeed.Location = New System.Drawing.Point(12, 29)
        Me.grdSpeed.Name = "grdSpeed"
        Me.grdSpeed.RowHeadersWidth = 25
        Me.grdSpeed.Size = New System.Drawing.Size(224, 294)
        Me.grdSpeed.TabIndex = 43
        '
        'colPwm
        '
        Me.colPwm.FillWeight = 70.0!
        Me.colPwm.HeaderText = "PWM (%)"
        Me.colPwm.Name = "colPwm"
        Me.colPwm.Width = 70
        '
        'colSpeed
        '
        Me.colSpeed.FillWeight = 70.0!
        Me.colSpeed.HeaderText = "Speed (rpm)"
        Me.colSpeed.Name = "colSpeed"
        Me.colSpeed.Width = 70
        '
        'colMms
        '
        Me.colMms.FillWeight = 70.0!
        Me.colMms.HeaderText = "mm/s"
        Me.colMms.Name = "colMms"
        Me.colMms.Width = 70
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 300
        '
        'lblSpeedConf
        '
        Me.lblSpeedConf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSpeedConf.AutoSize = True
        Me.lblSpeedConf.BackColor = System.Drawing.SystemColors.Control
        Me.lblSpeedConf.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSpeedConf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeedConf.Location = New System.Drawing.Point(522, 509)
        Me.lblSpeedConf.Name = "lblSpeedConf"
        Me.lblSpeedConf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSpeedConf.Size = New System.Drawing.Size(33, 13)
        Me.lblSpeedConf.TabIndex = 0
        Me.lblSpeedConf.Tag = ""
        Me.lblSpeedConf.Text = "mm/s"
        Me.lblSpeedConf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSpeedConf.Visible = False
        '
        'txtSpeedConf
        '
        Me.txtSpeedConf.AcceptsReturn = True
        Me.txtSpeedConf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSpeedConf.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtSpeedConf.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSpeedConf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpeedConf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtSpeedConf.Location = New System.Drawing.Point(566, 504)
        Me.txtSpeedConf.MaxLength = 0
        Me.txtSpeedConf.Name = "txtSpeedConf"
        Me.txtSpeedConf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSpeedConf.Size = New System.Drawing.Size(56, 22)
        Me.txtSpeedConf.TabIndex = 2
        Me.txtSpeedConf.Text = "0"
        Me.txtSpeedConf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSpeedConf.Visible = False
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdAceptar.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdAceptar.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAceptar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAceptar.Image = CType(resources.GetObject("cmdAceptar.Image"), System.Drawing.Image)
        Me.cmdAceptar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAceptar.Location = New System.Drawing.Point(275, 501)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAceptar.Size = New System.Drawing.Size(73, 53)
        Me.cmdAceptar.TabIndex = 4
        Me.cmdAceptar.Tag = "79"
        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdAceptar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAceptar.UseVisualStyleBackColor = False
        '
        'lblRPMConf
        '
        Me.lblRPMConf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRPMConf.AutoSize = True
        Me.lblRPMConf.BackColor = System.Drawing.SystemColors.Control
        Me.lblRPMConf.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRPMConf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRPMConf.Location = New System.Drawing.Point(522, 537)
        Me.lblRPMConf.Name = "lblRPMConf"
        Me.lblRPMConf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRPMConf.Size = New System.Drawing.Size(31, 13)
        Me.lblRPMConf.TabIndex = 1
        Me.lblRPMConf.Tag = ""
        Me.lblRPMConf.Text = "RPM"
        Me.lblRPMConf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRPMConf.Visible = False
        '
        'txtRPMConf
        '
        Me.txtRPMConf.AcceptsReturn = True
        Me.txtRPMConf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRPMConf.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtRPMConf.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRPMConf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRPMConf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtRPMConf.Location = New System.Drawing.Point(566, 532)
        Me.txtRPMConf.MaxLength = 0
        Me.txtRPMConf.Name = "txtRPMConf"
        Me.txtRPMConf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRPMConf.Size = New System.Drawing.Size(56, 22)
        Me.txtRPMConf.TabIndex = 3
        Me.txtRPMConf.Text = "0"
        Me.txtRPMConf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRPMConf.Visible = False
        '
        'frmConfiguracion
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(631, 562)
        Me.Controls.Add(Me.lblRPMConf)
        Me.Controls.Add(Me.txtRPMConf)
        Me.Controls.Add(Me.lblSpeedConf)
        Me.Controls.Add(Me.txtSpeedConf)
        Me.Controls.Add(Me.cmdAceptar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.pestaña)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguracion"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "47"
        Me.Text = "Configuration"
        Me.Frame1.ResumeLayout(False)
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pestaña.ResumeLayout(False)
        Me.tab_Machine.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me._frame_0.ResumeLayout(False)
        Me._frame_0.PerformLayout()
        Me._frame_2.ResumeLayout(False)
        Me._frame_2.PerformLayout()
        Me._frame_TC.ResumeLayout(False)
        Me._frame_TC.PerformLayout()
        Me.tab_Options.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me._frame_6.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame3.PerformLayout()
        Me.tab_Colours.ResumeLayout(False)
        Me.tab_Colours.PerformLayout()
        CType(Me.grd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_speed.ResumeLayout(False)
        CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
