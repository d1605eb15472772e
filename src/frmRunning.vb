' Shows a running test: on load it fills the step list from test_seq_, sets status_record to
' warm-up, and either runs at speed_for_warmup while cold_TC stays set or starts the sequence at
' once. A redraw timer draws the graph into a bitmap the size of pic, overlays a coloured status
' box, and updates the peak fields. The flag waiting links the two. Load sets it, and the timer
' clears it once cold_TC drops, then stops the machine, pauses two seconds and calls
' StartSequence.
Imports VB = Microsoft.VisualBasic

Public Class frmRunning

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Dim pb As New Pen(Color.Black)
    Dim pr As New Pen(Color.Red)
    Dim pw As New Pen(Color.White)

    Dim paso As Integer
    Dim vueltas_total As Integer
    Dim yback As Integer
    Dim pos As Integer
    Dim max_pos_vuelta As Single = 0
    Dim min_pos_vuelta As Single = 0
    Dim pos_vuelta As Single
    Dim velocidad As Single = 0
    Dim vel_ant As Single
    Dim ending_test As Boolean = False
    Dim ending_samples As Integer
    Dim primero As Boolean = True
    ''' <summary>
    ''' Plot target; im is the bitmap behind pic and gr is drawn on for the status box.
    ''' </summary>
    Private graph As New CustomFP
    Private waiting As Boolean

    Private Sub frmRunning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        modulo.ChangeLanguage(Me)
        frmRunning_visible = True

        paso = 0

        LoadTestList()

        'Init status_machine
        status_record = ST_REC.ST_WARMUP
        ' Set before CheckThermocouple so the check can clear it; if it stays set the warm-up wait
        ' begins.
        cold_TC = True 'Clear cold flag for TC
        CheckThermocouple()

        If cold_TC Then
            waiting = True
            UpdateSpeed(speed_for_warmup)
        Else
            StartSequence()
        End If

        ' When at is Nothing, the counter reset, unit labels, graph init and LoadWindow are all
        ' skipped.
        If at Is Nothing Then Exit Sub

        'Clear all Samples and peaks
        at.StoreMarks(0)
        at.counter = 0
        at.pos_rel = 0
        at.prev_counter = 0
        at.last_pos = 0
        max_peak_rpm = 0
        ending_test = False
        ending_samples = 10

        lblSpeedUnit.Text = str_speed
        lblForceUnit1.Text = str_force
        lblForceUnit2.Text = str_force
        lblTempUnit.Text = str_temp

        graph.Init(pic, Color.Black)

        LoadWindow(Me)
    End Sub

    Private Sub frmRunning_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        SaveWindow(Me)
    End Sub

    Private Sub frmRunning_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        frmRunning_visible = False
        tmrRedraw.Enabled = False
    End Sub

    ''' <summary>
    ''' Selects row curr_position and deselects the one before, so 3 deselects row 2 and selects row
    ''' 3; a position at or past the item count changes nothing, list errors are ignored, and the
    ''' status bar is refreshed either way.
    ''' </summary>
    Public Sub UpdateListPosition(ByVal curr_position As Short)
        On Error Resume Next

        If curr_position < lst.Items.Count Then
            'Deselecciona previo a no ser este el primero
            If curr_position > 0 Then lst.Items(curr_position - 1).Selected = False

            'Selecciona el elemento actual
            lst.Items(curr_position).Selected = True
        End If

        On Error GoTo 0
        UpdateStatusBar()
    End Sub

    ''' <summary>
    ''' Passes the position with the current force channel value to the graph's maximum tracking.
    ''' </summary>
    Public Sub AddSample(ByVal position As Single)

        graph.CheckMaxs(position, ch_value(CHCELL_F))

    End Sub

    Private Sub NextLap(ByVal position As Integer)

    End Sub

    ''' <summary>
    ''' Adds one row per step (speed, wait cycles, record cycles) until a negative speed marks the
    ''' end or MAX_SUBTESTS is reached.
    ''' </summary>
    Private Sub LoadTestList()
        Dim step_current As Short

        lst.Columns.Item(0).Text = msg(16) 'Step
        lst.Columns.Item(1).Text = msg(115) 'Wait
        lst.Columns.Item(2).Text = msg(116) 'Record

        For step_current = 0 To MAX_SUBTESTS
            If test_seq_(step_current).speed < 0 Then Exit For
            lst.Items.Add(test_seq_(step_current).speed)
            lst.Items.Item(lst.Items.Count - 1).SubItems.Add(test_seq_(step_current).wait_cycles)
            lst.Items.Item(lst.Items.Count - 1).SubItems.Add(test_seq_(step_current).record_cycles)
        Next

    End Sub

    Private Sub pic_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic.Resize
        ' Clearing im makes the next timer tick build a bitmap at the new size.
        graph.im = Nothing
    End Sub

    Private Sub tmrRedraw_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRedraw.Tick
        Dim MiBrush As Brush
        Dim MiFont As Font
        Dim h_pantalla As Integer
        Dim v_pantalla As Integer
        Dim msg_txt As String

        If graph.im Is Nothing And pic.Width > 0 And pic.Height > 0 Then
            pic.BackgroundImage = New Bitmap(pic.Width, pic.Height)
            graph.im = pic.BackgroundImage
        End If

        ' A zero-size picture box, as when minimized, leaves nothing to draw on.
        If graph.im Is Nothing OrElse graph.im.Width = 0 OrElse graph.im.Height = 0 Then
            Exit Sub
        End If

        GetTest()

        graph.DrawGraph(pic, False)

        ' Yellow while waiting, light green while recording, followed by loops_to_wait.
        MiBrush = IIf(status_record = ST_REC.ST_WAIT, Brushes.Yellow, Brushes.LightGreen)

        msg_txt = IIf(status_record = ST_REC.ST_WAIT, msg(115), msg(116)) & " " & loops_to_wait

        ' A cold thermocouple replaces the message with the current temperature on blue.
        If cold_TC Then
            msg_txt = "Cold (" & Int(ch_value(CHTMP)) & str_temp & ")"
            MiBrush = Brushes.Blue
        End If

        h_pantalla = pic.Width / 2
        v_pantalla = pic.Height / 2

        ' A 100 by 40 box centred on the picture, with text offset to sit inside it.
        graph.gr.FillRectangle(MiBrush, h_pantalla - 50, v_pantalla - 20, 100, 40)

        MiFont = New Font("Arial", 12, FontStyle.Bold)
        graph.gr.DrawString(msg_txt, MiFont, Brushes.Black, h_pantalla - 40, v_pantalla - 10)
        MiFont.Dispose()

        pic.Refresh()

        ' Static count survives between ticks. If no peak arrives within 100 ticks, the peaks are
        ' zeroed and shown as zeros, and the count restarts.
        Static cont As Integer = 100
        If cont > 0 Then

            cont -= 1
            If cont = 0 Then
                max_peak_rpm = 0
                max_peak_speed = 0
                max_peak_force = 0
                min_peak_force = 0
                peak_detected = True
            End If
        End If


        If peak_detected Then
            txtPeakRPM.Text = myFormat(max_peak_rpm, 0)

            txtPeakSpeed.Text = myFormat(ToUserUnits(max_peak_speed, UT.VEL), dec_speed)
            txtPeakSpeed.BackColor = IIf(estable_speed, Color.LightGreen, Color.Yellow)

            txtPeakCompresion.Text = myFormat(ToUserUnits(min_peak_force, UT.FORCE), dec_force)
            txtPeakRebound.Text = myFormat(ToUserUnits(max_peak_force, UT.FORCE), dec_force)

            txtTemp.Text = GetTempStr()
            txtTemp.BackColor = GetTempColor()

            peak_detected = False
            cont = 100
        End If

        pic.Refresh()

        ' Runs once: warm-up ends when cold_TC clears, and the sleep blocks the UI thread for two
        ' seconds before the sequence starts.
        If waiting And cold_TC = False Then
            waiting = False
            StopMachine()
            Threading.Thread.Sleep(2000)
            StartSequence()
        End If

    End Sub

    Private Sub frmRunning_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.Enter Then Me.Close()
    End Sub

    Private Sub UpdateStatusBar()
        estado.Panels(2).Text = msg(118) & ": " & IIf(status_record = ST_REC.ST_RECORD, msg(116), msg(115) & " (" & loops_to_wait & ")")
        estado.Panels(3).Text = msg(110) & ": " & at.curr_lap
        estado.Panels(4).Text = ""
        ' Step shown one-based, so pos 0 reads as 1.
        estado.Panels(5).Text = msg(8) & " " & pos + 1
    End Sub
End Class
