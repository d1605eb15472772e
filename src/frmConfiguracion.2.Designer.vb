Partial Class frmConfiguracion
    Inherits System.Windows.Forms.Form

    Public WithEvents txtSpeedPctFilter As System.Windows.Forms.TextBox
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents chkEnableSpeedCal As System.Windows.Forms.CheckBox
    Friend WithEvents colPwm As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSpeed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMms As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents cmbReportSecondGraph As System.Windows.Forms.ComboBox
    Public WithEvents cmdSet As System.Windows.Forms.Button
    Public WithEvents chkEnableBackup As System.Windows.Forms.CheckBox
    Public WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Public WithEvents txtCellHazard As System.Windows.Forms.TextBox
    Public WithEvents txtCellWarning As System.Windows.Forms.TextBox
    Public WithEvents label31 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents chkInvert As System.Windows.Forms.CheckBox
End Class
