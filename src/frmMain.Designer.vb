<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnRecent As System.Windows.Forms.MenuItem
    Friend WithEvents mnImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnExportSpeed As System.Windows.Forms.MenuItem
    Friend WithEvents mnRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnRemoveAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnPrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnTest As System.Windows.Forms.MenuItem
    Friend WithEvents mnStart As System.Windows.Forms.MenuItem
    Friend WithEvents mnTDC As System.Windows.Forms.MenuItem
    Friend WithEvents mnBDC As System.Windows.Forms.MenuItem
    Friend WithEvents mnConfig As System.Windows.Forms.MenuItem
    Friend WithEvents mnView As System.Windows.Forms.MenuItem
    Friend WithEvents mnZoomIn As System.Windows.Forms.MenuItem
    Friend WithEvents mnZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents mnZoomReset As System.Windows.Forms.MenuItem
    Friend WithEvents mnMultiColor As System.Windows.Forms.MenuItem
    Friend WithEvents pnlTools As System.Windows.Forms.Panel
    Friend WithEvents optX_FP As System.Windows.Forms.RadioButton
    Friend WithEvents optX_FVP As System.Windows.Forms.RadioButton
    Friend WithEvents optX_FV As System.Windows.Forms.RadioButton
    Friend WithEvents optX_FPT As System.Windows.Forms.RadioButton
    Friend WithEvents optX_FVT As System.Windows.Forms.RadioButton
    Friend WithEvents optX_PFV As System.Windows.Forms.RadioButton
    Friend WithEvents chkSpring As System.Windows.Forms.CheckBox
    Friend WithEvents chkWidth As System.Windows.Forms.CheckBox
    Friend WithEvents chkAverage As System.Windows.Forms.CheckBox
    Friend WithEvents chkAverageLoops As System.Windows.Forms.CheckBox
    Friend WithEvents chkThermocouple As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompensate As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvert As System.Windows.Forms.CheckBox
    Friend WithEvents chkDots As System.Windows.Forms.CheckBox
    Friend WithEvents chkMulticolor As System.Windows.Forms.CheckBox
    Friend WithEvents cmbViewSpeed As System.Windows.Forms.ComboBox
    Friend WithEvents cmdConfig As System.Windows.Forms.Button
    Friend WithEvents cmdUsers As System.Windows.Forms.Button
    Friend WithEvents picConnection As System.Windows.Forms.PictureBox
    Friend WithEvents pnlGraph As System.Windows.Forms.Panel
    Friend WithEvents graph As System.Windows.Forms.PictureBox
    Friend WithEvents graph2 As System.Windows.Forms.PictureBox
    Friend WithEvents picLineV As System.Windows.Forms.PictureBox
    Friend WithEvents picLineH As System.Windows.Forms.PictureBox
    Friend WithEvents picLineH2 As System.Windows.Forms.PictureBox
    Friend WithEvents picLineH3 As System.Windows.Forms.PictureBox
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents grd As System.Windows.Forms.DataGridView
    Friend WithEvents view As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents view_speed As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents pgb As System.Windows.Forms.ProgressBar
    Friend WithEvents estado As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanel3 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents tmrReadCommData As System.Windows.Forms.Timer
    Public ToolTip As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnFile = New System.Windows.Forms.MenuItem
        Me.mnOpen = New System.Windows.Forms.MenuItem
        Me.mnRecent = New System.Windows.Forms.MenuItem
        Me.mnImport = New System.Windows.Forms.MenuItem
        Me.mnSave = New System.Windows.Forms.MenuItem
        Me.mnExport = New System.Windows.Forms.MenuItem
        Me.mnExportSpeed = New System.Windows.Forms.MenuItem
        Me.mnRemove = New System.Windows.Forms.MenuItem
        Me.mnRemoveAll = New System.Windows.Forms.MenuItem
        Me.mnPrint = New System.Windows.Forms.MenuItem
        Me.mnExit = New System.Windows.Forms.MenuItem
        Me.mnTest = New System.Windows.Forms.MenuItem
        Me.mnStart = New System.Windows.Forms.MenuItem
        Me.mnTDC = New System.Windows.Forms.MenuItem
        Me.mnBDC = New System.Windows.Forms.MenuItem
        Me.mnConfig = New System.Windows.Forms.MenuItem
        Me.mnView = New System.Windows.Forms.MenuItem
        Me.mnZoomIn = New System.Windows.Forms.MenuItem
        Me.mnZoomOut = New System.Windows.Forms.MenuItem
        Me.mnZoomReset = New System.Windows.Forms.MenuItem
        Me.mnMultiColor = New System.Windows.Forms.MenuItem
        Me.pnlTools = New System.Windows.Forms.Panel
        Me.optX_FP = New System.Windows.Forms.RadioButton
        Me.optX_FVP = New System.Windows.Forms.RadioButton
        Me.optX_FV = New System.Windows.Forms.RadioButton
        Me.optX_FPT = New System.Windows.Forms.RadioButton
        Me.optX_FVT = New System.Windows.Forms.RadioButton
        Me.optX_PFV = New System.Windows.Forms.RadioButton
        Me.chkSpring = New System.Windows.Forms.CheckBox
        Me.chkWidth = New System.Windows.Forms.CheckBox
        Me.chkAverage = New System.Windows.Forms.CheckBox
        Me.chkAverageLoops = New System.Windows.Forms.CheckBox
        Me.chkThermocouple = New System.Windows.Forms.CheckBox
        Me.chkCompensate = New System.Windows.Forms.CheckBox
        Me.chkInvert = New System.Windows.Forms.CheckBox
        Me.chkDots = New System.Windows.Forms.CheckBox
        Me.chkMulticolor = New System.Windows.Forms.CheckBox
        Me.cmbViewSpeed = New System.Windows.Forms.ComboBox
        Me.cmdConfig = New System.Windows.Forms.Button
        Me.cmdUsers = New System.Windows.Forms.Button
        Me.picConnection = New System.Windows.Forms.PictureBox
        Me.pnlGraph = New System.Windows.Forms.Panel
        Me.graph = New System.Windows.Forms.PictureBox
        Me.graph2 = New System.Windows.Forms.PictureBox
        Me.picLineV = New System.Windows.Forms.PictureBox
        Me.picLineH = New System.Windows.Forms.PictureBox
        Me.picLineH2 = New System.Windows.Forms.PictureBox
        Me.picLineH3 = New System.Windows.Forms.PictureBox
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.grd = New System.Windows.Forms.DataGridView
        Me.view = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.view_speed = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.pgb = New System.Windows.Forms.ProgressBar
        Me.estado = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel3 = New System.Windows.Forms.StatusBarPanel
        Me.tmrReadCommData = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.grd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTools.SuspendLayout()
        Me.pnlGraph.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnFile, Me.mnTest, Me.mnView})
        '
        'mnFile
        '
        Me.mnFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnOpen, Me.mnRecent, Me.mnImport, Me.mnSave, Me.mnExport, Me.mnExportSpeed, Me.mnRemove, Me.mnRemoveAll, Me.mnPrint, Me.mnExit})
        Me.mnFile.Text = "&File"
        Me.mnOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnOpen.Text = "&Open..."
        Me.mnRecent.Text = "&Recent files"
        Me.mnImport.Text = "&Import CSV..."
        Me.mnSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnSave.Text = "&Save"
        Me.mnExport.Text = "&Export samples..."
        Me.mnExportSpeed.Text = "Export s&peed table..."
        Me.mnRemove.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.mnRemove.Text = "Re&move test"
        Me.mnRemoveAll.Text = "Remove &all"
        Me.mnPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnPrint.Text = "&Print..."
        Me.mnExit.Text = "E&xit"
        '
        'mnTest
        '
        Me.mnTest.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnStart, Me.mnTDC, Me.mnBDC, Me.mnConfig})
        Me.mnTest.Text = "&Test"
        Me.mnStart.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnStart.Text = "&Start / End test"
        Me.mnTDC.Text = "Move to &TDC"
        Me.mnBDC.Text = "Move to &BDC"
        Me.mnConfig.Text = "&Configuration..."
        '
        'mnView
        '
        Me.mnView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnZoomIn, Me.mnZoomOut, Me.mnZoomReset, Me.mnMultiColor})
        Me.mnView.Text = "&View"
        Me.mnZoomIn.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Me.mnZoomIn.Text = "Zoom &in"
        Me.mnZoomOut.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Me.mnZoomOut.Text = "Zoom &out"
        Me.mnZoomReset.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.mnZoomReset.Text = "&Reset zoom"
        Me.mnMultiColor.Text = "&Multicolour subtests"
        '
        'pnlTools
        '
        Me.pnlTools.Controls.Add(Me.optX_FP)
        Me.pnlTools.Controls.Add(Me.optX_FVP)
        Me.pnlTools.Controls.Add(Me.optX_FV)
        Me.pnlTools.Controls.Add(Me.optX_FPT)
        Me.pnlTools.Controls.Add(Me.optX_FVT)
        Me.pnlTools.Controls.Add(Me.optX_PFV)
        Me.pnlTools.Controls.Add(Me.chkSpring)
        Me.pnlTools.Controls.Add(Me.chkWidth)
        Me.pnlTools.Controls.Add(Me.chkAverage)
        Me.pnlTools.Controls.Add(Me.chkAverageLoops)
        Me.pnlTools.Controls.Add(Me.chkThermocouple)
        Me.pnlTools.Controls.Add(Me.chkCompensate)
        Me.pnlTools.Controls.Add(Me.chkInvert)
        Me.pnlTools.Controls.Add(Me.chkDots)
        Me.pnlTools.Controls.Add(Me.chkMulticolor)
        Me.pnlTools.Controls.Add(Me.cmbViewSpeed)
        Me.pnlTools.Controls.Add(Me.cmdConfig)
        Me.pnlTools.Controls.Add(Me.cmdUsers)
        Me.pnlTools.Controls.Add(Me.picConnection)
        Me.pnlTools.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTools.Name = "pnlTools"
        Me.pnlTools.Size = New System.Drawing.Size(1000, 52)
        Me.optX_FP.Checked = True
        Me.optX_FP.SetBounds(4, 4, 50, 20)
        Me.optX_FP.Text = "FP"
        Me.optX_FVP.SetBounds(54, 4, 56, 20)
        Me.optX_FVP.Text = "FVP"
        Me.optX_FV.SetBounds(110, 4, 50, 20)
        Me.optX_FV.Text = "FV"
        Me.optX_FPT.SetBounds(4, 27, 50, 20)
        Me.optX_FPT.Text = "FPT"
        Me.optX_FVT.SetBounds(54, 27, 56, 20)
        Me.optX_FVT.Text = "FVT"
        Me.optX_PFV.SetBounds(110, 27, 50, 20)
        Me.optX_PFV.Text = "PFV"
        Me.chkSpring.SetBounds(170, 4, 90, 20)
        Me.chkSpring.Text = "Spring"
        Me.chkWidth.SetBounds(170, 27, 90, 20)
        Me.chkWidth.Text = "Stretch"
        Me.chkAverage.SetBounds(260, 4, 100, 20)
        Me.chkAverage.Text = "Average"
        Me.chkAverageLoops.SetBounds(260, 27, 100, 20)
        Me.chkAverageLoops.Text = "Avg. loops"
        Me.chkThermocouple.SetBounds(360, 4, 110, 20)
        Me.chkThermocouple.Text = "Temperature"
        Me.chkCompensate.SetBounds(360, 27, 110, 20)
        Me.chkCompensate.Text = "Spring comp."
        Me.chkInvert.SetBounds(470, 4, 100, 20)
        Me.chkInvert.Text = "Invert cell"
        Me.chkDots.SetBounds(470, 27, 100, 20)
        Me.chkDots.Text = "Peak dots"
        Me.chkMulticolor.SetBounds(570, 4, 100, 20)
        Me.chkMulticolor.Text = "Multicolour"
        Me.cmbViewSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbViewSpeed.SetBounds(570, 26, 120, 21)
        Me.cmbViewSpeed.Name = "cmbViewSpeed"
        Me.cmdConfig.SetBounds(700, 4, 44, 44)
        Me.cmdConfig.Image = Global.ShockAnalyzer.My.Resources.Resources.gear
        Me.cmdConfig.Name = "cmdConfig"
        Me.cmdUsers.SetBounds(748, 4, 44, 44)
        Me.cmdUsers.Image = Global.ShockAnalyzer.My.Resources.Resources.multi_user
        Me.cmdUsers.Name = "cmdUsers"
        Me.cmdUsers.Visible = False
        Me.picConnection.BackColor = System.Drawing.Color.Red
        Me.picConnection.Image = Global.ShockAnalyzer.My.Resources.Resources.Machine
        Me.picConnection.SetBounds(796, 4, 44, 44)
        Me.picConnection.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picConnection.Name = "picConnection"
        '
        'pnlGraph
        '
        Me.pnlGraph.Controls.Add(Me.picLineV)
        Me.pnlGraph.Controls.Add(Me.picLineH)
        Me.pnlGraph.Controls.Add(Me.picLineH2)
        Me.pnlGraph.Controls.Add(Me.picLineH3)
        Me.pnlGraph.Controls.Add(Me.txtLabel)
        Me.pnlGraph.Controls.Add(Me.graph)
        Me.pnlGraph.Controls.Add(Me.graph2)
        Me.pnlGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGraph.Name = "pnlGraph"
        Me.graph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.graph.Name = "graph"
        Me.graph2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.graph2.Name = "graph2"
        Me.graph2.Size = New System.Drawing.Size(1000, 100)
        Me.graph2.Visible = False
        Me.picLineV.BackColor = System.Drawing.Color.Gray
        Me.picLineV.Visible = False
        Me.picLineH.BackColor = System.Drawing.Color.DarkOrange
        Me.picLineH.Visible = False
        Me.picLineH2.BackColor = System.Drawing.Color.Red
        Me.picLineH2.Visible = False
        Me.picLineH3.BackColor = System.Drawing.Color.Blue
        Me.picLineH3.Visible = False
        Me.txtLabel.BackColor = System.Drawing.Color.DimGray
        Me.txtLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabel.Multiline = True
        Me.txtLabel.ReadOnly = True
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Visible = False
        '
        'grd
        '
        Me.grd.AllowUserToAddRows = False
        Me.grd.AllowUserToDeleteRows = False
        Me.grd.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.view, Me.view_speed})
        Me.grd.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grd.Name = "grd"
        Me.grd.RowHeadersWidth = 24
        Me.grd.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grd.Size = New System.Drawing.Size(1000, 160)
        Me.view.HeaderText = "View"
        Me.view.Name = "view"
        Me.view.Width = 40
        Me.view_speed.HeaderText = "Speed"
        Me.view_speed.Name = "view_speed"
        Me.view_speed.Width = 80
        '
        'pgb
        '
        Me.pgb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pgb.Name = "pgb"
        Me.pgb.Size = New System.Drawing.Size(1000, 8)
        '
        'estado
        '
        Me.estado.Name = "estado"
        Me.estado.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2, Me.StatusBarPanel3})
        Me.estado.ShowPanels = True
        Me.estado.Size = New System.Drawing.Size(1000, 22)
        Me.StatusBarPanel1.Width = 160
        Me.StatusBarPanel2.Width = 200
        Me.StatusBarPanel3.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        '
        'tmrReadCommData
        '
        Me.tmrReadCommData.Interval = 20
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.pnlGraph)
        Me.Controls.Add(Me.grd)
        Me.Controls.Add(Me.pgb)
        Me.Controls.Add(Me.pnlTools)
        Me.Controls.Add(Me.estado)
        Me.KeyPreview = True
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "ShockAnalyzer"
        CType(Me.grd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTools.ResumeLayout(False)
        Me.pnlGraph.ResumeLayout(False)
        Me.pnlGraph.PerformLayout()
        Me.ResumeLayout(False)
    End Sub
End Class
