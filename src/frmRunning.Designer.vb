Partial Class frmRunning
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents tmrRedraw As System.Windows.Forms.Timer
    Friend WithEvents estado As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents lst As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents pic As System.Windows.Forms.PictureBox
    Friend WithEvents StatusBarPanel5 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel6 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtPeakRebound As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents txtPeakCompresion As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtPeakSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtPeakRPM As System.Windows.Forms.TextBox
    Public WithEvents lblForceUnit2 As System.Windows.Forms.Label
    Public WithEvents lblForceUnit1 As System.Windows.Forms.Label
    Public WithEvents lblSpeedUnit As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents txtTemp As System.Windows.Forms.TextBox
    Public WithEvents lblTempUnit As System.Windows.Forms.Label
    Friend WithEvents StatusBarPanel4 As System.Windows.Forms.StatusBarPanel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tmrRedraw = New System.Windows.Forms.Timer(Me.components)
        Me.estado = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel4 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel5 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel6 = New System.Windows.Forms.StatusBarPanel
        Me.lst = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.pic = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblTempUnit = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTemp = New System.Windows.Forms.TextBox
        Me.lblForceUnit2 = New System.Windows.Forms.Label
        Me.lblForceUnit1 = New System.Windows.Forms.Label
        Me.lblSpeedUnit = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPeakRPM = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtPeakRebound = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtPeakCompresion = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPeakSpeed = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrRedraw
        '
        Me.tmrRedraw.Enabled = True
        Me.tmrRedraw.Interval = 40
        '
        'estado
        '
        Me.estado.Location = New System.Drawing.Point(0, 503)
        Me.estado.Name = "estado"
        Me.estado.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3, Me.StatusBarPanel4, Me.StatusBarPanel5, Me.StatusBarPanel6})
        Me.estado.ShowPanels = True
        Me.estado.Size = New System.Drawing.Size(1048, 22)
        Me.estado.TabIndex = 28
        Me.estado.Text = "StatusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Name = "StatusBarPanel2"
        '
        'StatusBarPanel3
        '
        Me.StatusBarPanel3.Name = "StatusBarPanel3"
        '
        'StatusBarPanel4
        '
        Me.StatusBarPanel4.Name = "StatusBarPanel4"
        '
        'StatusBarPanel5
        '
        Me.StatusBarPanel5.Name = "StatusBarPanel5"
        Me.StatusBarPanel5.Text = "StatusBarPanel5"
        '
        'StatusBarPanel6
        '
        Me.StatusBarPanel6.Name = "StatusBarPanel6"
        Me.StatusBarPanel6.Text = "StatusBarPanel6"
        '
        'lst
        '
        Me.lst.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst.FullRowSelect = True
        Me.lst.Location = New System.Drawing.Point(0, 0)
        Me.lst.Name = "lst"
        Me.lst.Size = New System.Drawing.Size(193, 354)
        Me.lst.TabIndex = 29
        Me.lst.UseCompatibleStateImageBehavior = False
        Me.lst.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Step"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Wait"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Record"
        '
        'pic
        '
        Me.pic.BackColor = System.Drawing.Color.Black
        Me.pic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pic.Location = New System.Drawing.Point(193, 0)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(855, 503)
        Me.pic.TabIndex = 30
        Me.pic.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.lblTempUnit)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtTemp)
        Me.GroupBox2.Controls.Add(Me.lblForceUnit2)
        Me.GroupBox2.Controls.Add(Me.lblForceUnit1)
        Me.GroupBox2.Controls.Add(Me.lblSpeedUnit)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtPeakRPM)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtPeakRebound)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtPeakCompresion)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtPeakSpeed)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.Location = New System.Drawing.Point(0, 354)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(193, 149)
        Me.GroupBox2.TabIndex = 37
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Tag = "213"
        Me.GroupBox2.Text = "Real Time"
        '
        'lblTempUnit
        '
        Me.lblTempUnit.AutoSize = True
        Me.lblTempUnit.BackColor = System.Drawing.SystemColors.Control
        Me.lblTempUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTempUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTempUnit.Location = New System.Drawing.Point(156, 123)
        Me.lblTempUnit.Name = "lblTempUnit"
        Me.lblTempUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTempUnit.Size = New System.Drawing.Size(18, 13)
        Me.lblTempUnit.TabIndex = 55
        Me.lblTempUnit.Tag = ""
        Me.lblTempUnit.Text = "ºC"
        Me.lblTempUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 54
        Me.Label4.Tag = "75"
        Me.Label4.Text = "Temp"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTemp
        '
        Me.txtTemp.AcceptsReturn = True
        Me.txtTemp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtTemp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTemp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtTemp.Location = New System.Drawing.Point(94, 119)
        Me.txtTemp.MaxLength = 0
        Me.txtTemp.Name = "txtTemp"
        Me.txtTemp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTemp.Size = New System.Drawing.Size(56, 22)
        Me.txtTemp.TabIndex = 53
        Me.txtTemp.Text = "0"
        Me.txtTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblForceUnit2
        '
        Me.lblForceUnit2.AutoSize = True
        Me.lblForceUnit2.BackColor = System.Drawing.SystemColors.Control
        Me.lblForceUnit2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblForceUnit2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblForceUnit2.Location = New System.Drawing.Point(156, 97)
        Me.lblForceUnit2.Name = "lblForceUnit2"
        Me.lblForceUnit2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblForceUnit2.Size = New System.Drawing.Size(15, 13)
        Me.lblForceUnit2.TabIndex = 52
        Me.lblForceUnit2.Tag = ""
        Me.lblForceUnit2.Text = "N"
        Me.lblForceUnit2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblForceUnit1
        '
        Me.lblForceUnit1.AutoSize = True
        Me.lblForceUnit1.BackColor = System.Drawing.SystemColors.Control
        Me.lblForceUnit1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblForceUnit1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblForceUnit1.Location = New System.Drawing.Point(156, 71)
        Me.lblForceUnit1.Name = "lblForceUnit1"
        Me.lblForceUnit1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblForceUnit1.Size = New System.Drawing.Size(15, 13)
        Me.lblForceUnit1.TabIndex = 51
        Me.lblForceUnit1.Tag = ""
        Me.lblForceUnit1.Text = "N"
        Me.lblForceUnit1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpeedUnit
        '
        Me.lblSpeedUnit.AutoSize = True
        Me.lblSpeedUnit.BackColor = System.Drawing.SystemColors.Control
        Me.lblSpeedUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSpeedUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeedUnit.Location = New System.Drawing.Point(156, 45)
        Me.lblSpeedUnit.Name = "lblSpeedUnit"
        Me.lblSpeedUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSpeedUnit.Size = New System.Drawing.Size(25, 13)
        Me.lblSpeedUnit.TabIndex = 50
        Me.lblSpeedUnit.Tag = ""
        Me.lblSpeedUnit.Text = "m/s"
        Me.lblSpeedUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(31, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Tag = ""
        Me.Label1.Text = "RPM"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPeakRPM
        '
        Me.txtPeakRPM.AcceptsReturn = True
        Me.txtPeakRPM.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtPeakRPM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPeakRPM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPeakRPM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtPeakRPM.Location = New System.Drawing.Point(94, 14)
        Me.txtPeakRPM.MaxLength = 0
        Me.txtPeakRPM.Name = "txtPeakRPM"
        Me.txtPeakRPM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPeakRPM.Size = New System.Drawing.Size(56, 22)
        Me.txtPeakRPM.TabIndex = 44
        Me.txtPeakRPM.Text = "0"
        Me.txtPeakRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(12, 71)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 43
        Me.Label6.Tag = "143"
        Me.Label6.Text = "Rebound"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPeakRebound
        '
        Me.txtPeakRebound.AcceptsReturn = True
        Me.txtPeakRebound.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtPeakRebound.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPeakRebound.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPeakRebound.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtPeakRebound.Location = New System.Drawing.Point(94, 66)
        Me.txtPeakRebound.MaxLength = 0
        Me.txtPeakRebound.Name = "txtPeakRebound"
        Me.txtPeakRebound.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPeakRebound.Size = New System.Drawing.Size(56, 22)
        Me.txtPeakRebound.TabIndex = 42
        Me.txtPeakRebound.Text = "0"
        Me.txtPeakRebound.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(12, 97)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 41
        Me.Label5.Tag = "114"
        Me.Label5.Text = "Compression"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPeakCompresion
        '
        Me.txtPeakCompresion.AcceptsReturn = True
        Me.txtPeakCompresion.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtPeakCompresion.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPeakCompresion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPeakCompresion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtPeakCompresion.Location = New System.Drawing.Point(94, 92)
        Me.txtPeakCompresion.MaxLength = 0
        Me.txtPeakCompresion.Name = "txtPeakCompresion"
        Me.txtPeakCompresion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPeakCompresion.Size = New System.Drawing.Size(56, 22)
        Me.txtPeakCompresion.TabIndex = 40
        Me.txtPeakCompresion.Text = "0"
        Me.txtPeakCompresion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 39
        Me.Label3.Tag = "16"
        Me.Label3.Text = "Speed"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPeakSpeed
        '
        Me.txtPeakSpeed.AcceptsReturn = True
        Me.txtPeakSpeed.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtPeakSpeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPeakSpeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPeakSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtPeakSpeed.Location = New System.Drawing.Point(94, 40)
        Me.txtPeakSpeed.MaxLength = 0
        Me.txtPeakSpeed.Name = "txtPeakSpeed"
        Me.txtPeakSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPeakSpeed.Size = New System.Drawing.Size(56, 22)
        Me.txtPeakSpeed.TabIndex = 38
        Me.txtPeakSpeed.Text = "0"
        Me.txtPeakSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lst)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(193, 503)
        Me.Panel1.TabIndex = 38
        '
        'frmRunning
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1048, 525)
        Me.Controls.Add(Me.pic)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.estado)
        Me.KeyPreview = True
        Me.Name = "frmRunning"
        Me.Tag = "99"
        Me.Text = "Running"
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
