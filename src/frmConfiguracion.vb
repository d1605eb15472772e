' Shows the program's global settings in a tabbed dialog, applies some of them at once and copies
' the rest back when the OK button is pressed. Load fills every control from the globals while
' cargando is True, so that the COM and IR-port handlers that check the flag ignore the changes
' made while filling the controls. The serial port, IR port, language, colours and thermocouple
' offset are applied by their own event handlers as soon as they change, not by the OK button.
' While a motor test or calibration runs, Timer1 polls state_machine and ExtComms for live speed,
' temperature and potentiometer readings.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

Partial Friend Class frmConfiguracion
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' ChangeLanguage runs first so that captions are translated before any text is filled in. The
    ''' flag is cleared just before CMD_CONFIG is sent.
    ''' </summary>
    Private Sub frmConfiguracion_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        Dim aux As String
        Dim i As Short
        ChangeLanguage(Me)
        cargando = True
        txtDyno.Text = dyno_name
        pestaña.SelectedIndex = 0
        pestaña.TabPages.Item(0).Text = msg(5)
        pestaña.TabPages.Item(1).Text = msg(42)
        pestaña.TabPages.Item(2).Text = msg(39)

        'Calibration tab
        LoadCOMcombo(cmbCOM, puerto, True)
        ' The IR combo has a blank first entry instead of "(TCP0)", and adds the "(FTDI)" and
        ' "(simulation)" entries.
        LoadCOMcombo(cmbIRCOM, ExtComms.IR_com(0), False, True, True)
        ' Dir lists the language files in appdir one at a time and returns an empty string when
        ' there are none left; Left drops the four-character extension, so "English.lan" becomes
        ' "English".
        aux = Dir(appdir & "\*.lan", FileAttribute.Normal)
        Do While aux <> ""
            aux = VB.Left(aux, Len(aux) - 4)
            cmbIdioma.Items.Add(aux)
            aux = Dir()
        Loop

        'About tab
        Frame1.Text = "ShockAnalyzer-1 V2.1.30"

        'Sensor tab
        txtCellWarning.Text = Str(cell_warning_level)
        txtCellHazard.Text = Str(cell_hazard_level)
        txtSensorLength.Text = Str(sensor_length)
        txtTCcold.Text = Str(tc_cold_level)
        txtTCwarning.Text = Str(tc_warning_level)
        txtTChazard.Text = Str(tc_hazard_level)
        txtTDC.Text = Format(state_machine.pot_pos_max, "0.0")
        txtMiddle.Text = Format(state_machine.pot_pos_mid, "0.0")
        txtBDC.Text = Format(state_machine.pot_pos_min, "0.0")
        txtMeasStroke.Text = Format(state_machine.pot_pos_max - state_machine.pot_pos_min, "0.0")

        'Motor Configuration tab
        txtMaxRPM.Text = Str(vfd_maxspeed_RPM)
        txtStroke.Text = Str(stroke)
        txtMinPWM.Text = Str(min_PWM)
        optOpenLoop.Checked = Not closed_loop
        optClosedLoop.Checked = closed_loop
        chkStopAtBDC.Checked = stop_at_BDC
        txtMaxLength.Text = Str(maxLengthTime)

        ' A stored units index is applied only when the combo has that many items; otherwise the
        ' combo keeps its designer selection.
        If unitsForce < cmbForce.Items.Count Then
            cmbForce.SelectedIndex = unitsForce
        End If

        If unitsVel < cmbVel.Items.Count Then
            cmbVel.SelectedIndex = unitsVel
        End If

        If unitsTemp < cmbTemp.Items.Count Then
            cmbTemp.SelectedIndex = unitsTemp
        End If

        ' Program tab
        chkApaisado.CheckState = IIf(apaisado, 1, 0)
        chkTemperature.CheckState = IIf(print_temperature, 1, 0)
        chkprint_colors.CheckState = IIf(color_print, 1, 0)
        If enable_closed_loop Then
            optClosedLoop.Enabled = True
            chk230Kbaud.Enabled = True
        End If

        ' Any baud rate other than 230400 leaves the box unchecked, and saving then stores 115200.
        chk230Kbaud.CheckState = IIf(baud = 230400, 1, 0)
        chkAutoSave.CheckState = IIf(autosave, 1, 0)
        chkEnableBackup.CheckState = IIf(enable_backupfiles, 1, 0)
        optScreenshot.Checked = (report_type = 0)
        optDetailed.Checked = (report_type = 1)

        chkInterpolation.Checked = report_interpolation
        cmbReportSecondGraph.SelectedIndex = report_second_graph

        optMaximum.Checked = (peak_max = PEAK_MAX_TYPE.PM_MAXIMUM)
        optEvery.Checked = (peak_max = PEAK_MAX_TYPE.PM_TURN)

        txtThickness.Text = Str(view.thickness)
        cmbIdioma.SelectedIndex = cmbIdioma.Items.IndexOf(idioma)

        ' The items are added as Short values because i is a Short; Actualizar selects them with
        ' CShort so that the boxed types match.
        For i = -5 To 5
            cmbOffset.Items.Add(i)
        Next
        ' The offset range -5..5 maps to indexes 0..10; for example, an offset of -2 selects index
        ' 3.
        cmbOffset.SelectedIndex = thermocouple_offset + 5

        txtFilter.Text = Str(state_machine.filter_size)
        txtLoadCellDelay.Text = Str(state_machine.load_cell_delay)
        txtPeakThreshold.Text = Str(state_machine.loop_peak_threshold)
        ' The two filters are stored as fractions and shown as percentages, so 0.05 is shown as 5;
        ' saving divides by 100 again.
        txtPositionPctFilter.Text = Str(state_machine.position_pct_filter * 100)
        txtSpeedPctFilter.Text = Str(state_machine.speed_pct_filter * 100)

        ' With Option Strict Off, these stored values are converted implicitly into CheckState
        ' values, and saving converts them back the same way.
        chkShowZeroFPV.CheckState = view.show_zero_point_PFV
        chkShowCirclesPFV.CheckState = view.show_circles_PFV
        chkChangeDir.CheckState = enable_change_dir
        chkWaitStableSpeed.CheckState = wait_stable_speed

        chkEnableSpeedCal.CheckState = enable_speed_cal
        LoadSpeedGrid()

        cargando = False

        ' An exception from the comm layer is ignored so that the dialog still opens when
        ' CMD_CONFIG cannot be sent.
        Try
            commsDLL.COMM_OutputB(CMD_CONFIG)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Column 2 is derived from the RPM column, so it is read-only and grey. Each pass adds one
    ''' row, so row i exists before its cells are written, giving exactly 10 rows from the speed_cal
    ''' arrays.
    ''' </summary>
    Private Sub LoadSpeedGrid()
        Dim i As Integer

        With grdSpeed.Columns(2)
            .ReadOnly = True
            .CellTemplate.Style.BackColor = Color.LightGray
        End With

        For i = 0 To 9
            grdSpeed.Rows.Add(1)
            grdSpeed.Rows(i).Cells(0).Value = Str(speed_cal_pwm(i))
            grdSpeed.Rows(i).Cells(1).Value = Str(speed_cal_rpm(i))
            grdSpeed.Rows(i).Cells(2).Value = GetMMs(speed_cal_rpm(i))

        Next

        InitGraph()
    End Sub
    ''' <summary>
    ''' Multiplies revolutions per second by stroke and pi; for example, 600 rpm with stroke 50
    ''' gives 10 × 50 × 3.14159 ≈ 1570.8, formatted to dec_speed decimals.
    ''' </summary>
    Private Function GetMMs(rpm As Single) As String
        GetMMs = myFormat(rpm / 60 * stroke * 3.14159265358979, dec_speed)
    End Function
    ''' <summary>
    ''' The first entry is selected when port is 0. A serial port name is parsed from its fourth
    ''' character, so "COM7" gives 7 and selects that entry. An empty port list adds no entries. If
    ''' nothing matches, a newly filled combo keeps no selection.
    ''' </summary>
    Private Sub LoadCOMcombo(ByRef cmb As ComboBox, port As Short, enable_tcp As Boolean, Optional enable_FTDI As Boolean = False, Optional enable_simul As Boolean = False)
        Dim puertos() As String
        Dim i, port_num As Short

        puertos = System.IO.Ports.SerialPort.GetPortNames
        If enable_tcp Then
            cmb.Items.Add("(TCP0)")
        Else
            cmb.Items.Add("")
        End If
        If port = 0 Then
            cmb.SelectedIndex = 0
        End If

        For i = 0 To UBound(puertos)
            cmb.Items.Add(puertos(i))
            port_num = Val(Mid(puertos(i), 4))
            If port_num = port Then
                cmb.SelectedIndex = cmb.Items.Count - 1
            End If
        Next
        If enable_simul Then
            cmb.Items.Add("(simulation)")
            If port = COMM_SIMULATION Then cmb.SelectedIndex = cmb.Items.Count - 1
        End If
        If enable_FTDI Then
            cmb.Items.Add("(FTDI)")
            If port = COMM_FTDI Then
                cmb.SelectedIndex = cmb.Items.Count - 1
            End If
        End If

    End Sub
    ''' <summary>
    ''' Only the values read here are committed; closing any other way leaves these globals
    ''' unchanged.
    ''' </summary>
    Private Sub cmdAceptar_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdAceptar.Click
        If txtDyno.Text = "" Then txtDyno.Text = "ShockAnalyzer-1"
        dyno_name = txtDyno.Text
        sensor_length = Val(txtSensorLength.Text)
        cell_warning_level = Val(txtCellWarning.Text)
        cell_hazard_level = Val(txtCellHazard.Text)
        tc_cold_level = Val(txtTCcold.Text)
        tc_warning_level = Val(txtTCwarning.Text)
        tc_hazard_level = Val(txtTChazard.Text)
        ' Channel 0's scale spreads the sensor length over the full potentiometer ADC range.
        state_machine.ch_scale(0) = sensor_length / POT_ADC_RESOLUTION

        state_machine.filter_size = Val(txtFilter.Text)
        state_machine.load_cell_delay = Val(txtLoadCellDelay.Text)
        ' The second filter length is the main filter minus the load-cell delay; for example, a
        ' filter of 20 and a delay of 5 give 15.
        commsDLL.COMM_SetFilters(state_machine.filter_size, state_machine.filter_size - state_machine.load_cell_delay, 39)

        state_machine.loop_peak_threshold = Val(txtPeakThreshold.Text)

        state_machine.position_pct_filter = Val(txtPositionPctFilter.Text) / 100
        state_machine.speed_pct_filter = Val(txtSpeedPctFilter.Text) / 100

        view.show_zero_point_PFV = chkShowZeroFPV.CheckState
        view.show_circles_PFV = chkShowCirclesPFV.CheckState

        wait_stable_speed = chkWaitStableSpeed.CheckState
        enable_change_dir = chkChangeDir.CheckState


        'Idioma y demas
        idioma = cmbIdioma.Text
        unitsForce = cmbForce.SelectedIndex
        unitsVel = cmbVel.SelectedIndex
        unitsTemp = cmbTemp.SelectedIndex

        If optMaximum.Checked Then peak_max = PEAK_MAX_TYPE.PM_MAXIMUM
        If optEvery.Checked Then peak_max = PEAK_MAX_TYPE.PM_TURN

        apaisado = chkApaisado.CheckState
        print_temperature = chkTemperature.CheckState
        tabla = 0
        color_print = chkprint_colors.CheckState

        maxLengthTime = Val(txtMaxLength.Text)
        ' Recording lengths below 30 are raised to 30.
        If maxLengthTime < 30 Then maxLengthTime = 30


        baud = IIf(chk230Kbaud.CheckState, 230400, 115200)
        autosave = chkAutoSave.CheckState
        enable_backupfiles = chkEnableBackup.CheckState

        view.thickness = Val(txtThickness.Text)

        vfd_maxspeed_RPM = Val(txtMaxRPM.Text)
        stroke = Val(txtStroke.Text)
        min_PWM = Val(txtMinPWM.Text)
        closed_loop = optClosedLoop.Checked
        stop_at_BDC = IIf(chkStopAtBDC.Checked, 1, 0)

        report_type = IIf(optDetailed.Checked, 1, 0)

        report_interpolation = chkInterpolation.Checked
        report_second_graph = cmbReportSecondGraph.SelectedIndex

        ' StopMachine runs before closing, as it does on Escape, so the motor is stopped after any
        ' test started from this form.
        StopMachine()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Escape discards the edits because only cmdAceptar copies them back. Escape is ignored while
    ''' a machine or speed calibration runs, so the form cannot close during one.
    ''' </summary>
    Private Sub frmConfiguracion_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Escape Then
            If state_machine.calibrating_machine Or calibrating_speed Then Exit Sub
            StopMachine()
            Me.Close()
        End If
        ' Enter is turned into Tab so that it moves to the next field; leaving the field fires its
        ' Validated clamp.
        If KeyCode = System.Windows.Forms.Keys.Enter Then
            SendKeys.Send(vbTab)
        End If
    End Sub
    ''' <summary>
    ''' The colour grid is loaded on a tab change only after the form is visible, which skips the
    ''' change made during Load.
    ''' </summary>
    Private Sub pestaña_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles pestaña.SelectedIndexChanged
        Static LastPestaña As Short = pestaña.SelectedIndex
        If Me.Visible = False Then Exit Sub

        CargarGridColores()
        LastPestaña = pestaña.SelectedIndex
    End Sub
    ''' <summary>
    ''' The columns and eight rows are built only on the first call, so later calls just refresh the
    ''' two colour boxes. The mask keeps the low 24 bits of each OLE colour and drops any flag bits
    ''' above them.
    ''' </summary>
    Private Sub CargarGridColores()
        Dim i As Short

        If grd.Columns.Count = 0 Then
            grd.Columns.Add("n", "Ensayo")
            grd.Columns.Add("1", "Fuerza")
            grd.Columns.Add("2", "Velocidad")
            IdiomaGrid()
            grd.EditMode = DataGridViewEditMode.EditProgrammatically
            grd.AllowUserToDeleteRows = 0
            grd.AllowUserToAddRows = 0
            grd.SelectionMode = DataGridViewSelectionMode.CellSelect

            grd.Rows.Add(8)
            For i = 1 To 8
                With grd.Rows(i - 1)
                    .Cells(0).Value = Str(i)
                    .Cells(1).Style.BackColor = ColorTranslator.FromOle(ColorCanal(i - 1, 0) And &HFFFFFF)
                    .Cells(2).Style.BackColor = ColorTranslator.FromOle(ColorCanal(i - 1, 1) And &HFFFFFF)
                End With
            Next
        End If

        'User colors assignment
        txtBackground.BackColor = System.Drawing.ColorTranslator.FromOle(background_color)
        txtDotLinesColour.BackColor = System.Drawing.ColorTranslator.FromOle(dotlines_color)

    End Sub
    ''' <summary>
    ''' Only a NUL character is discarded; every other key passes through.
    ''' </summary>
    Private Sub txtMaxLength_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles txtMaxLength.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Each row's two colours are copied back into colores and stored as hex, so row 3 is saved
    ''' under the keys "color03" and "1color03".
    ''' </summary>
    Private Sub GrabarColor()
        Dim i As Short
        Dim aux As String

        For i = 0 To UBound(colores) - 1
            colores(i, 0) = ColorTranslator.ToOle(grd.Rows(i).Cells(1).Style.BackColor)
            colores(i, 1) = ColorTranslator.ToOle(grd.Rows(i).Cells(2).Style.BackColor)
            aux = "color" & Format(i, "00")
            SaveSetting(app_name, "color", aux, Hex(colores(i, 0)))
            SaveSetting(app_name, "color", "1" & aux, Hex(colores(i, 1)))
        Next
    End Sub
    ''' <summary>
    ''' The delay is clamped to 0..100 when focus leaves the field, before cmdAceptar reads it.
    ''' </summary>
    Private Sub txtLoadCellDelay_Validated(sender As Object, e As EventArgs) Handles txtLoadCellDelay.Validated
        If Val(txtLoadCellDelay.Text) > 100 Then
            txtLoadCellDelay.Text = "100"
        ElseIf Val(txtLoadCellDelay.Text) < 0 Then
            txtLoadCellDelay.Text = "0"
        End If
    End Sub
    ''' <summary>
    ''' The filter size is clamped to 0..1000.
    ''' </summary>
    Private Sub txtFilter_Validated(sender As Object, e As EventArgs) Handles txtFilter.Validated
        If Val(txtFilter.Text) > 1000 Then
            txtFilter.Text = 1000
        ElseIf Val(txtFilter.Text) < 0 Then
            txtFilter.Text = "0"
        End If
    End Sub
    ''' <summary>
    ''' The speed filter percentage is clamped to 0..1000.
    ''' </summary>
    Private Sub txtSpeedFilter_Validated(sender As Object, e As EventArgs) Handles txtSpeedPctFilter.Validated
        If Val(txtSpeedPctFilter.Text) > 1000 Then
            txtSpeedPctFilter.Text = 1000
        ElseIf Val(txtSpeedPctFilter.Text) < 0 Then
            txtSpeedPctFilter.Text = "0"
        End If
    End Sub
    ''' <summary>
    ''' The peak threshold is clamped to 1..100, so it never drops below 1.
    ''' </summary>
    Private Sub txtPeakThreshold_Validated(sender As Object, e As EventArgs) Handles txtPeakThreshold.Validated
        If Val(txtPeakThreshold.Text) > 100 Then
            txtPeakThreshold.Text = "100"
        ElseIf Val(txtPeakThreshold.Text) < 1 Then
            txtPeakThreshold.Text = "1"
        End If
    End Sub
    Private Sub cmbCOM_Validated(sender As Object, e As EventArgs) Handles cmbCOM.Validated
        ' Without a selection (the stored port is not in the list) no port has been chosen.
        If cargando Or cmbCOM.SelectedIndex < 0 Then Exit Sub

        ' The port number is parsed from the fourth character on: "COM3" gives 3, and "(TCP0)"
        ' gives Val("P0)") = 0, the TCP entry. The port opens at once instead of waiting for OK.
        puerto = Val(Mid(cmbCOM.SelectedItem, 4))
        state_machine.OpenPort(puerto, False)


    End Sub
    ''' <summary>
    ''' Cancelling the dialog leaves the cell as it was. A confirmed colour is applied, the cell is
    ''' deselected so the new colour shows, and all rows are saved.
    ''' </summary>
    Private Sub grd_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grd.CellDoubleClick
        Dim selectCelda As DataGridViewCell, dialog As ColorDialog

        ' Column 0 holds the names; -1 is a header, which has no colour.
        If e.ColumnIndex <= 0 Or e.RowIndex < 0 Then Exit Sub
        selectCelda = grd.Rows(e.RowIndex).Cells(e.ColumnIndex)
        dialog = New ColorDialog
        dialog.Color = selectCelda.Style.BackColor
        If dialog.ShowDialog = DialogResult.OK Then
            selectCelda.Style.BackColor = dialog.Color
            selectCelda.Selected = 0
            dialog = Nothing
            GrabarColor()
        End If

    End Sub

    ''' <summary>
    ''' Applies values reported elsewhere to the controls. Keys other than "T" and "X" are ignored.
    ''' cargando is raised only around the change, for the handlers that check it.
    ''' </summary>
    Public Sub Actualizar(key As String, dato As Long)
        cargando = True
        Select Case key
            'TC
            Case "T"
                ' CShort is needed because a Long would not equal any of the Short items, and the
                ' selection would not change.
                cmbOffset.SelectedItem = CShort(dato)
                cmbOffset.Enabled = True
            Case "X"
                txtSensorLength.Text = dato
        End Select
        cargando = False

    End Sub
    Private Sub txtThickness_Validated(sender As Object, e As EventArgs) Handles txtThickness.Validated
        If Val(txtThickness.Text) < 1 Then
            txtThickness.Text = 1
        End If
    End Sub
    ''' <summary>
    ''' The button toggles on its caption. msg(146) starts a full-PWM run of 1023 with the readouts
    ''' shown; any other caption stops the motor and hides them.
    ''' </summary>
    Private Sub cmdTestMax_Click(sender As Object, e As EventArgs) Handles cmdTestMax.Click
        If cmdTestMax.Text = msg(146) Then
            UpdateRPMbox(True)

            commsDLL.COMM_SetPwm(1023)
            cmdTestMax.Text = msg(147)
            cmdTestMax.BackColor = Color.Red
        Else
            StopMachine()
            cmdTestMax.Text = msg(146)
            cmdTestMax.BackColor = Color.Green
            UpdateRPMbox(False)
        End If
    End Sub
    Private Sub cmdTestMin_Click(sender As Object, e As EventArgs) Handles cmdTestMin.Click
        ' The minimum PWM is applied to the global and the ramps before the branch, so both start
        ' and stop send the typed value.
        min_PWM = Val(txtMinPWM.Text)
        commsDLL.COMM_ConfigureRamps(min_PWM, commsDLL.rate_pwm)
        If cmdTestMin.Text = msg(146) Then
            ' The peak is cleared so that Timer1 shows only peaks measured in this run.
            state_machine.max_peak_speed = 0
            UpdateRPMbox(True)


            cmdTestMin.Text = msg(147)
            cmdTestMin.BackColor = Color.Red
            state_machine.StartCalibration()
        Else
            StopMachine()
            cmdTestMin.Text = msg(146)
            cmdTestMin.BackColor = Color.Green
            UpdateRPMbox(False)
            state_machine.StopCalibration()
        End If
    End Sub
    ''' <summary>
    ''' Runs on every tick, showing RPM each time; the other readouts are shown only when their
    ''' state is active.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        txtRPMConf.Text = myFormat(state_machine.speed_RPM, 2)

        ' The peak flag is a handshake: the speed is shown once, then the peak and the flag are
        ' cleared for state_machine to set again. Green means a stable speed and yellow means it
        ' is not yet stable.
        If state_machine.peak_detected Then
            txtSpeedConf.Text = myFormat(ToUserUnits(state_machine.max_peak_speed, UT.VEL), 2)
            state_machine.max_peak_speed = 0

            txtSpeedConf.BackColor = IIf(state_machine.estable_speed, Color.LightGreen, Color.Yellow)

            state_machine.peak_detected = False
        End If
        ' During speed calibration, the first cal_cycles ticks are skipped to let the speed
        ' settle. After that, StoreCalStep runs on each tick where the displayed speed is
        ' positive.
        If calibrating_speed Then
            If cal_cycles > 0 Then
                cal_cycles -= 1
            Else

                If Val(txtSpeedConf.Text) > 0 Then StoreCalStep()
            End If
        End If


        ' The temperature is shown only when an IR port is configured; the text box turns red when
        ' the IR status is false.
        If ExtComms.IR_com(0) > 0 Then
            txtTemp.Visible = True
            txtTemp.Text = myFormat(ExtComms.COMM_Get_CH_Value(ExtComms.COMMS_ENUM.COMM_IR0, 0), 1)
            txtTemp.BackColor = IIf(ExtComms.COMM_Get_Status(ExtComms.COMMS_ENUM.COMM_IR0), Color.Black, Color.Red)
        Else
            txtTemp.Visible = False
        End If

        ' The potentiometer limits change while the machine calibrates, so they and the measured
        ' stroke are refreshed on every tick.
        If state_machine.calibrating_machine Then
            txtTDC.Text = Format(state_machine.pot_pos_max, "0.0")
            txtMiddle.Text = Format(state_machine.pot_pos_mid, "0.0")
            txtBDC.Text = Format(state_machine.pot_pos_min, "0.0")
            txtMeasStroke.Text = Format(state_machine.pot_pos_max - state_machine.pot_pos_min, "0.0")
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the live readouts and sends the matching run or stop command, so the display
    ''' and the motor stay in step.
    ''' </summary>
    Private Sub UpdateRPMbox(estado As Boolean)
        lblSpeedConf.Visible = estado
        txtSpeedConf.Visible = estado
        lblRPMConf.Visible = estado
        txtRPMConf.Visible = estado
        commsDLL.COMM_OutputB(IIf(estado, CMD_RUN, CMD_STOP))
    End Sub
    ''' <summary>
    ''' This handler does not check cargando, so the language reloads for every change, including
    ''' the selection made during Load.
    ''' </summary>
    Private Sub cmbIdioma_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbIdioma.SelectedIndexChanged
        idioma = cmbIdioma.Text
        LoadLanguage()
        ChangeLanguage(Me)
        IdiomaGrid()
    End Sub
    ''' <summary>
    ''' Uses the column names "n", "1" and "2" that CargarGridColores creates.
    ''' </summary>
    Private Sub IdiomaGrid()
        grd.Columns.Item("n").HeaderText = msg(31)
        grd.Columns.Item("1").HeaderText = msg(57)
        grd.Columns.Item("2").HeaderText = msg(16)
    End Sub
    ''' <summary>
    ''' Cancelling the dialog keeps the old colour. A new colour is stored as a hex OLE value under
    ''' "background" at once.
    ''' </summary>
    Private Sub txtBackground_MouseClick(sender As Object, e As MouseEventArgs) Handles txtBackground.MouseClick
        Dim dialog As ColorDialog

        dialog = New ColorDialog

        dialog.Color = txtBackground.BackColor

        If dialog.ShowDialog <> DialogResult.OK Then Exit Sub

        txtBackground.BackColor = dialog.Color
        background_color = ColorTranslator.ToOle(dialog.Color)
        dialog = Nothing

        SaveSetting(app_name, "color", "background", Hex(background_color))
    End Sub
    ''' <summary>
    ''' Works like the background picker, but stores the colour under "dotline".
    ''' </summary>
    Private Sub txtDotLinesColour_MouseClick(sender As Object, e As MouseEventArgs) Handles txtDotLinesColour.MouseClick
        Dim dialog As ColorDialog

        dialog = New ColorDialog

        dialog.Color = txtDotLinesColour.BackColor

        If dialog.ShowDialog <> DialogResult.OK Then Exit Sub

        txtDotLinesColour.BackColor = dialog.Color
        dotlines_color = ColorTranslator.ToOle(dialog.Color)
        dialog = Nothing

        SaveSetting(app_name, "color", "dotline", Hex(dotlines_color))
    End Sub
    ''' <summary>
    ''' A negative offset is sent as a two's-complement byte; for example, -3 becomes 253 and 2 is
    ''' sent as 2.
    ''' </summary>
    Private Sub cmbOffset_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOffset.SelectedIndexChanged
        Dim nro As Integer

        thermocouple_offset = Val(cmbOffset.Text)
        nro = thermocouple_offset
        If nro < 0 Then nro = 256 + nro
        Call commsDLL.COMM_SendCommand(CMD_T_OFFSET, nro)
    End Sub
    Private Sub txtVariableFilter_Validated(sender As Object, e As EventArgs) Handles txtPositionPctFilter.Validated
        If Val(txtPositionPctFilter.Text) > 20 Then
            txtPositionPctFilter.Text = 20
        End If
    End Sub

    ''' <summary>
    ''' The new IR port is saved and ExtComms is re-initialised at once, so Timer1's temperature
    ''' readout uses it on the next tick.
    ''' </summary>
    Private Sub cmbIRCOM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbIRCOM.SelectedIndexChanged
        If cargando Then Exit Sub

        ExtComms.IR_com(0) = commsDLL.GetCOM(cmbIRCOM.SelectedItem)
        ExtComms.ECOMM_Save_Config()
        ExtComms.ECOMMS_Init()

    End Sub

    ''' <summary>
    ''' One button toggles the speed calibration, based on calibrating_speed.
    ''' </summary>
    Private Sub cmdCalibrate_Click(sender As Object, e As EventArgs) Handles cmdCalibrate.Click
        If calibrating_speed Then
            StopSpeedCalibration()
        Else
            StartSpeedCalibration()
        End If
    End Sub
End Class
