Partial Friend Class frmConfiguracion
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Every control field below is Nothing until InitializeComponent runs, so any code added to
	''' this constructor that touches a control has to come after that call.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is False when this is called from the finalizer. The component container is
		' then left alone, because other managed objects may already have been finalized.
		If Disposing Then
			' The container is only created when the form owns non-visual components, so it can be
			' Nothing here.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base form disposes its child controls and window handle. It runs on both paths, and
		' after the container, so nothing is left undisposed.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' ToolTip1 is declared without WithEvents, so no Handles clause can bind to its events. Any
	''' handler for it would need AddHandler.
	''' </summary>
	Public ToolTip1 As System.Windows.Forms.ToolTip
	''' <summary>
	''' WithEvents lets Handles clauses attach to these controls. Assigning a new instance to one of
	''' these fields moves those handlers to the new object and detaches them from the old one.
	''' Public and Friend fields can be read and replaced from outside the class, so renaming one
	''' can break callers elsewhere in the program.
	''' </summary>
	Public WithEvents cmdAceptar As System.Windows.Forms.Button
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	''' <summary>
	''' A Windows Forms timer raises Tick on the UI thread. Its handler can therefore touch the
	''' controls directly, but the dialog stops responding while the handler runs.
	''' </summary>
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents txtMaxLength As System.Windows.Forms.TextBox
	Public WithEvents txtDyno As System.Windows.Forms.TextBox
	Public WithEvents _lblEtiqueta_10 As System.Windows.Forms.Label
	Public WithEvents _lblEtiqueta_0 As System.Windows.Forms.Label
	Public WithEvents _lblEtiqueta_1 As System.Windows.Forms.Label
	Public WithEvents _frame_0 As System.Windows.Forms.GroupBox
	Public WithEvents tab_Machine As System.Windows.Forms.TabPage
	Public WithEvents cmbIdioma As System.Windows.Forms.ComboBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents chkApaisado As System.Windows.Forms.CheckBox
	Public WithEvents chkprint_colors As System.Windows.Forms.CheckBox
	Public WithEvents _frame_6 As System.Windows.Forms.GroupBox
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents tab_Options As System.Windows.Forms.TabPage
	Public WithEvents tab_Colours As System.Windows.Forms.TabPage
	Public WithEvents pestaña As System.Windows.Forms.TabControl
	Friend WithEvents txtThickness As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
	Public WithEvents optDetailed As System.Windows.Forms.RadioButton
	Public WithEvents optScreenshot As System.Windows.Forms.RadioButton
	Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
	Public WithEvents optEvery As System.Windows.Forms.RadioButton
	Public WithEvents optMaximum As System.Windows.Forms.RadioButton
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents txtBDC As System.Windows.Forms.TextBox
	Public WithEvents txtMiddle As System.Windows.Forms.TextBox
	Public WithEvents txtTDC As System.Windows.Forms.TextBox
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents txtTemp As System.Windows.Forms.TextBox
	Public WithEvents tab_speed As System.Windows.Forms.TabPage
	Public WithEvents grdSpeed As System.Windows.Forms.DataGridView
	Public WithEvents pic As System.Windows.Forms.PictureBox
	Public WithEvents txtMeasStroke As System.Windows.Forms.TextBox
	Public WithEvents Label23 As System.Windows.Forms.Label
	Public WithEvents grd As System.Windows.Forms.DataGridView
#End Region 
	''' <summary>
	''' These fields are not declared by the designer. Booleans start False and Integers start at 0
	''' each time a new dialog is constructed, so no state carries over from an earlier instance.
	''' </summary>
	Private cargando As Boolean
	Private cal_step As Integer
	Private cal_cycles As Integer
	Private calibrating_speed As Boolean
	Private gr As System.Drawing.Graphics
	Private im As System.Drawing.Image
	Private ox As Integer
	Private oy As Integer
End Class
