''' <summary>
''' Tests of the configuration dialog, unit conversion, mapping speed to PWM, filter sizing, both
''' calibrations, port names, the IR module and relabelling by language, all against the running
''' main window. The menu opens the configuration dialog modally, so a timer waits for the dialog to
''' appear and then acts on it inside the dialog's own message loop. The tests share module globals
''' and stored settings, so several restore what they change.
''' </summary>
Public Class ConfigTests
    ''' <summary>
    ''' Runs action on the configuration dialog once the main window's command shows it.
    ''' </summary>
    Private Sub WhenConfigShows(ByVal action As Action(Of frmConfiguracion))
        ' The timer polls every 200 ms because PerformClick on the menu blocks in ShowDialog until
        ' the dialog closes.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               If frmConfiguracion_ Is Nothing OrElse Not frmConfiguracion_.Visible Then Exit Sub
                               ' The timer is stopped before the action, so the action runs once
                               ' even if it opens message boxes.
                               t.Stop()
                               action(frmConfiguracion_)
                           End Sub
        t.Start()
    End Sub

    Private Sub PressKey(ByVal c As Form, ByVal key As Keys)
        ' The protected OnKeyDown is invoked by reflection, so the form's KeyDown handling runs as
        ' if the key had been pressed.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub OkAppliesAndKeepsTheSettingsAndEscapeLeavesThem()
        Dim f As frmMain = MainWindow()
        WhenConfigShows(Sub(c)
                            c.txtDyno.Text = "DYNO-T"
                            c.txtCellHazard.Text = "800"
                            c.txtMinPWM.Text = "33"
                            c.cmbForce.SelectedIndex = 0
                            c.chkApaisado.Checked = False
                            ' A global set while the dialog is open is saved by OK. LoadConfig
                            ' reading it back as True shows this.
                            enable_glitch_filter = True
                            c.cmdAceptar.PerformClick()
                        End Sub)
        f.mnConfig.PerformClick()
        Assert.Equal("DYNO-T", dyno_name)
        ' Force unit index 0 gives a coefficient of 9.8 and "N". Index 1, used in the last run,
        ' gives 1.0.
        Assert.Equal(9.8F, coef_force)
        Assert.Equal("N", str_force)
        ' The globals are cleared so that the asserts after LoadConfig show values read from the
        ' stored settings.
        dyno_name = "" : cell_hazard_level = 0 : min_PWM = 0 : unitsForce = 1 : apaisado = 1
        enable_glitch_filter = False
        LoadConfig()
        Assert.True(enable_glitch_filter)
        Assert.Equal("DYNO-T", dyno_name)
        Assert.Equal(800.0F, cell_hazard_level)
        Assert.Equal(33, min_PWM)
        Assert.Equal(0S, unitsForce)
        Assert.Equal(0S, apaisado)

        ' Escape leaves dyno_name and unitsForce as the OK run left them.
        WhenConfigShows(Sub(c)
                            c.txtDyno.Text = "OTHER"
                            c.cmbForce.SelectedIndex = 1
                            PressKey(c, Keys.Escape)
                        End Sub)
        f.mnConfig.PerformClick()
        Assert.Equal("DYNO-T", dyno_name)
        Assert.Equal(0S, unitsForce)

        WhenConfigShows(Sub(c)
                            c.cmbForce.SelectedIndex = 1
                            c.txtCellHazard.Text = "1100"
                            c.txtMinPWM.Text = "20"
                            c.cmdAceptar.PerformClick()
                        End Sub)
        f.mnConfig.PerformClick()
        Assert.Equal(1.0F, coef_force)
    End Sub

    <Fact>
    Public Sub UnitsConvertBothWays()
        unitsForce = 0 : unitsVel = 0 : unitsTemp = 1
        SetUnitConstants()
        ' With unitsForce 0, 10 becomes 98, a factor of 9.8. With unitsVel 0, 1000 becomes 1. With
        ' unitsTemp 1, Celsius becomes Fahrenheit.
        Assert.Equal(98.0F, ToUserUnits(10, UT.FORCE), 3)
        Assert.Equal(1.0F, ToUserUnits(1000, UT.VEL), 3)
        Assert.Equal(212.0F, ToUserUnits(100, UT.TEMP), 3)
        Assert.Equal(100.0F, ToSystemUnits(212, UT.TEMP), 3)
        Assert.Equal(10.0F, ToSystemUnits(98, UT.FORCE), 3)
        ' 1 Kg/mm is 9800 N/m.
        Assert.Equal(9800.0F, ToUserUnits(1, UT.SLOPE), 1)
        Assert.Equal(1.0F, ToSystemUnits(9800, UT.SLOPE), 3)
        unitsForce = 1 : unitsVel = 1 : unitsTemp = 0
        SetUnitConstants()
        Assert.Equal(1.0F, coef_force)
        Assert.Equal("mm/s", str_speed)
    End Sub

    <Fact>
    Public Sub SpeedGivesThePwmOpenLoopAndThroughTheCalibration()
        MainWindow()
        Dim keep_stroke As Single = stroke
        closed_loop = False
        vfd_maxspeed_RPM = 450 : stroke = 20 : min_PWM = 20 : enable_speed_cal = 0
        ' Open loop: 100 mm/s on a 20 mm stroke is 6000 / (20 π) ≈ 95.5 rpm, and 95.5 / 450 × 1023
        ' ≈ 217.
        UpdateSpeed(100)
        Assert.Equal(217L, last_pwm)
        UpdateSpeed(1)
        ' 1 mm/s would give about 2, so the result is raised to min_PWM 20.
        Assert.Equal(20L, last_pwm)
        enable_speed_cal = 1
        speed_cal_pwm(0) = 10 : speed_cal_rpm(0) = 50
        speed_cal_pwm(1) = 40 : speed_cal_rpm(1) = 200
        speed_cal_pwm(2) = 0 : speed_cal_rpm(2) = 0
        ' 125 rpm lies midway between the steps (10 %, 50 rpm) and (40 %, 200 rpm), which gives 25
        ' %, and 25 × 10.24 = 256. The zero entry ends the table.
        UpdateSpeed(125 / 60 * 20 * Math.PI)
        Assert.Equal(256L, last_pwm)
        UpdateSpeed(1000)
        ' A speed beyond the table is capped at 1023.
        Assert.Equal(1023L, last_pwm)
        enable_speed_cal = 0 : vfd_maxspeed_RPM = 400 : stroke = keep_stroke
        StopMachine()
    End Sub

    <Fact>
    Public Sub FiltersFollowTheTimeOfATurn()
        filter_size = 15 : position_pct_filter = 0.1 : speed_pct_filter = 0.05
        UpdateFilters(200)
        ' The asserts pin the window sizes for a slow (200) and a fast (2000) argument with these
        ' percentages.
        Assert.Equal(30, current_filter)
        Assert.Equal(15, speed_filter_size)
        UpdateFilters(2000)
        Assert.Equal(15, current_filter)
        Assert.Equal(2, speed_filter_size)
    End Sub

    <Fact>
    Public Sub SpeedCalibrationStoresTheRpmOfEachStep()
        MainWindow()
        Dim c As New frmConfiguracion
        c.Show()
        ' Pump lets the shown form process its load events before it is used.
        Pump(300)
        c.grdSpeed.Rows(0).Cells(0).Value = "50"
        For i As Integer = 1 To 9
            ' Zero PWM in rows 1 to 9 makes NextCalStep end the run after the first step.
            c.grdSpeed.Rows(i).Cells(0).Value = "0"
        Next
        ' AnswerBoxes answers the start prompt with OK, which lets the calibration begin.
        Dim boxes As Timer = AnswerBoxes(DialogResult.OK)
        c.pestaña.SelectedTab = c.tab_speed
        c.cmdCalibrate.PerformClick()
        ' StopSpeedCalibration puts msg(146) back on the button, which marks the end of the run.
        Assert.True(WaitFor(Function() c.cmdCalibrate.Text = msg(146), 15000))
        boxes.Stop()
        ' 50 % is sent as PWM 500 of 1023 on the stand-in's 400 rpm drive.
        Assert.InRange(speed_cal_rpm(0), 185.0F, 205.0F)
        ' The stored setting must hold the same rpm that the step measured.
        Assert.Equal(speed_cal_rpm(0), Val(GetSetting(app_name, "dyno", "speed_cal_res", "")), 1)
        c.Close()
    End Sub

    <Fact>
    Public Sub PositionCalibrationMeasuresTheStroke()
        MainWindow()
        Dim c As New frmConfiguracion
        c.Show()
        Pump(300)
        c.txtMinPWM.Text = "60"
        c.cmdTestMin.PerformClick()
        Assert.True(calibrating_machine)
        ' calibrating_machine falls back to False when the position calibration ends.
        Assert.True(WaitFor(Function() Not calibrating_machine, 10000))
        c.cmdTestMin.PerformClick()
        ' The stand-in's crank moves the rod between 25 and 75 mm.
        Assert.InRange(pot_pos_max, 74.0F, 75.5F)
        Assert.InRange(pot_pos_min, 24.5F, 26.0F)
        Assert.Equal(pot_pos_max, Val(GetSetting(app_name, "dyno", "pos_pos_max", "")), 3)
        c.Close()
        min_PWM = 20
    End Sub

    <Fact>
    Public Sub PortNamesGiveTheDriversPorts()
        ' "COM" names give their number, the simulation and FTDI entries give 1000 and 1002, and
        ' names it cannot map give 0.
        Assert.Equal(12S, GetCOM("COM12"))
        Assert.Equal(3S, GetCOM("COM3 (USB)"))
        Assert.Equal(1000S, GetCOM("(Simulation)"))
        Assert.Equal(1002S, GetCOM("(FTDI)"))
        Assert.Equal(0S, GetCOM("/dev/ttyS0"))
    End Sub

    <Fact>
    Public Sub IrModuleChosenInTheDialogGivesTheTemperature()
        MainWindow()
        Dim c As New frmConfiguracion
        c.Show()
        Pump(300)
        ' Choosing the simulation entry stores 1000 both in IR_com(0) and in the COMM_IR0 setting,
        ' and connects the module (status 1).
        c.cmbIRCOM.SelectedItem = "(simulation)"
        Assert.Equal(1000, IR_com(0))
        Assert.Equal("1000", GetSetting(app_name, "COMMS", "COMM_IR0", ""))
        Assert.Equal(1, ExtComms.COMM_Get_Status(COMMS_ENUM.COMM_IR0))
        ' The machine's thermocouple reads 20 degrees more, so the shown value tells the two apart.
        COMM_SendCommand(CMD_T_OFFSET, 20)
        Dim ir As Single = ExtComms.COMM_Get_CH_Value(COMMS_ENUM.COMM_IR0, 0)
        Assert.InRange(ir, 20.0F, 30.0F)
        ' The shown temperature is the IR reading rounded to a whole number.
        Assert.Equal(CStr(Int(ir + 0.5)), GetTempStr())
        ' Index 0 switches the module off, which IR_com(0) = 0 confirms.
        c.cmbIRCOM.SelectedIndex = 0
        COMM_SendCommand(CMD_T_OFFSET, 0)
        Assert.Equal(0, IR_com(0))
        c.Close()
    End Sub

    <Fact>
    Public Sub DialogIgnoresHeaderClicksAndShowsTheOffsetTheMachineReports()
        MainWindow()
        Dim c As New frmConfiguracion
        c.Show()
        Pump(300)
        ' A double click on a header raises the grid's event with index -1.
        Dim dbl As Reflection.MethodInfo = GetType(frmConfiguracion).GetMethod("grd_CellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' A header row (-1) and a header column (-1) are both passed. The test passes if neither
        ' call throws.
        dbl.Invoke(c, New Object() {c.grd, New DataGridViewCellEventArgs(1, -1)})
        dbl.Invoke(c, New Object() {c.grd, New DataGridViewCellEventArgs(-1, 0)})
        ' The machine's "T" report of 2 selects 2 in the offset combo and sets
        ' thermocouple_offset.
        c.Actualizar("T", 2)
        Assert.Equal(2S, c.cmbOffset.SelectedItem)
        Assert.Equal(2S, thermocouple_offset)
        c.Actualizar("T", 0)
        c.Close()
    End Sub

    <Fact>
    Public Sub LanguageTextsWithHelpRelabelMenusAndControls()
        Dim f As frmMain = MainWindow()
        Dim keep As String = msg(299), exit_text As String = f.mnExit.Text
        ' Text before "~" becomes the caption and text after it becomes the tooltip, for any
        ' control tagged with the message number.
        msg(299) = "Quit~Leaves the program"
        f.mnExit.Tag = "299"
        f.cmdUsers.Tag = "299"
        Try
            ChangeLanguage(f)
            Assert.Equal("Quit", f.mnExit.Text)
            Assert.Equal("Leaves the program", f.ToolTip.GetToolTip(f.cmdUsers))
        Finally
            msg(299) = keep
            f.mnExit.Tag = Nothing
            f.mnExit.Text = exit_text
            f.cmdUsers.Tag = Nothing
            f.cmdUsers.Text = ""
        End Try
    End Sub
End Class
