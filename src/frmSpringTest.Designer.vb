<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpringTest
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
    Friend WithEvents pic As System.Windows.Forms.PictureBox
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents cmdAccept As System.Windows.Forms.Button
    Friend WithEvents lblOffset As System.Windows.Forms.Label
    Friend WithEvents txtOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblSlope As System.Windows.Forms.Label
    Friend WithEvents txtSlope As System.Windows.Forms.TextBox
    Friend WithEvents tmrDraw As System.Windows.Forms.Timer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.pic = New System.Windows.Forms.PictureBox
        Me.cmdStart = New System.Windows.Forms.Button
        Me.cmdAccept = New System.Windows.Forms.Button
        Me.lblOffset = New System.Windows.Forms.Label
        Me.txtOffset = New System.Windows.Forms.TextBox
        Me.lblSlope = New System.Windows.Forms.Label
        Me.txtSlope = New System.Windows.Forms.TextBox
        Me.tmrDraw = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'pic
        '
        Me.pic.BackColor = System.Drawing.Color.Black
        Me.pic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pic.Location = New System.Drawing.Point(8, 8)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(480, 340)
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(500, 8)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(120, 32)
        Me.cmdStart.Tag = "146"
        Me.cmdStart.Text = "Test"
        '
        'lblOffset
        '
        Me.lblOffset.Location = New System.Drawing.Point(500, 56)
        Me.lblOffset.Name = "lblOffset"
        Me.lblOffset.Size = New System.Drawing.Size(120, 16)
        Me.lblOffset.Tag = "211"
        Me.lblOffset.Text = "Spring Offset"
        '
        'txtOffset
        '
        Me.txtOffset.Location = New System.Drawing.Point(500, 74)
        Me.txtOffset.Name = "txtOffset"
        Me.txtOffset.ReadOnly = True
        Me.txtOffset.Size = New System.Drawing.Size(120, 20)
        '
        'lblSlope
        '
        Me.lblSlope.Location = New System.Drawing.Point(500, 104)
        Me.lblSlope.Name = "lblSlope"
        Me.lblSlope.Size = New System.Drawing.Size(120, 16)
        Me.lblSlope.Tag = "212"
        Me.lblSlope.Text = "Spring Slope"
        '
        'txtSlope
        '
        Me.txtSlope.Location = New System.Drawing.Point(500, 122)
        Me.txtSlope.Name = "txtSlope"
        Me.txtSlope.ReadOnly = True
        Me.txtSlope.Size = New System.Drawing.Size(120, 20)
        '
        'cmdAccept
        '
        Me.cmdAccept.Enabled = False
        Me.cmdAccept.Location = New System.Drawing.Point(500, 316)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.Size = New System.Drawing.Size(120, 32)
        Me.cmdAccept.Tag = "79"
        Me.cmdAccept.Text = "&OK"
        '
        'tmrDraw
        '
        Me.tmrDraw.Interval = 100
        '
        'frmSpringTest
        '
        Me.ClientSize = New System.Drawing.Size(630, 356)
        Me.Controls.Add(Me.pic)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.lblOffset)
        Me.Controls.Add(Me.txtOffset)
        Me.Controls.Add(Me.lblSlope)
        Me.Controls.Add(Me.txtSlope)
        Me.Controls.Add(Me.cmdAccept)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "frmSpringTest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "225"
        Me.Text = "Spring Test"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
