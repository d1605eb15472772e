''' <summary>
''' Exercises the test-data dialog against the live machine connection. Each test opens the dialog
''' through DataWindow, which shows the main window, activates the dialog and pumps events so that
''' its timers start filling ch_value. The test then clicks the dialog's buttons, pumps the message
''' loop and checks channel readings, button texts or saved settings. Finally it closes and disposes
''' the dialog. Machine state such as rod position and min_PWM carries over from one test to the
''' next.
''' </summary>
Public Class DataWindowTests
    <Fact>
    Public Sub LoadCellZeroMakesTheIdleForceReadZero()
        Dim fd As frmData = DataWindow()
        ' The cell is zeroed with the rod at rest.
        Assert.True(WaitFor(Function() ch_value(CHRPM) = 0, 3000))
        ' The reading must be clearly off zero before the click, or the range check after zeroing
        ' would pass even if the zero did nothing.
        Assert.True(Math.Abs(ch_value(CHCELL)) > 5)

        fd.btnZero.PerformClick()
        Pump(300)

        Assert.InRange(ch_value(CHCELL), -1.0F, 1.0F)

        ' The zero must also be written to the ch01_zero setting and match loadcell_zero, so it is
        ' kept for the next start of the program.
        Assert.Equal(loadcell_zero, CLng(GetSetting(app_name, "channels", "ch01_zero", "0")))
        fd.Close()
        fd.Dispose()
    End Sub

    <Fact>
    Public Sub SpeedTestRunsAtTheTypedSpeedUntilStopped()
        Dim fd As frmData = DataWindow()
        fd.txtSpeed.Text = "300"
        fd.cmdSpeedTest.PerformClick()
        Pump(2500)
        ' 300 mm/s on a 50 mm stroke is 300 / (50 pi) turns a second, 114.6 rpm.
        Assert.InRange(ch_value(CHRPM), 100.0F, 130.0F)
        ' The second click toggles the test off; 1.5 s lets the drive spin down, and up to 5 rpm
        ' of residual reading is allowed.
        fd.cmdSpeedTest.PerformClick()
        Pump(1500)
        Assert.InRange(ch_value(CHRPM), 0.0F, 5.0F)
        fd.Close()
        fd.Dispose()
    End Sub

    <Fact>
    Public Sub SpringTestFitsOffsetAndSlope()
        Dim fd As frmData = DataWindow()
        ' From rest at BDC the test covers about one turn, over which the damping force cancels.
        min_PWM = 60
        ' The rod is driven to bottom dead centre with min_PWM at 60, and the test waits up to 9 s
        ' for moving_up to clear before data transfer starts.
        MoveToPos(POS_BDC)
        Assert.True(WaitFor(Function() moving_up = 0, 9000))
        StartDataTransfer()
        min_PWM = 40
        ' The timer is started before cmdSpringTest is clicked so that it can drive the
        ' spring-test dialog while that click's handler runs.
        Dim t As New Timer With {.Interval = 100}
        Dim started As Date
        AddHandler t.Tick, Sub()
                               Dim st As frmSpringTest = Nothing
                               For Each f As Form In Application.OpenForms
                                   If TypeOf f Is frmSpringTest Then st = f
                               Next
                               If st Is Nothing Then Exit Sub
                               ' Each 100 ms tick works as a small state machine. While not
                               ' recording and with Accept disabled, it presses Start and notes
                               ' the time. Once recording has run past 4 s, it presses Start again
                               ' to end the test. When Accept becomes enabled, it stops the timer
                               ' first so that no later tick clicks again, then accepts.
                               If status_record <> ST_REC.ST_SPRING_TEST And Not st.cmdAccept.Enabled Then
                                   st.cmdStart.PerformClick()
                                   started = Date.Now
                               ElseIf status_record = ST_REC.ST_SPRING_TEST And Date.Now > started.AddSeconds(4) Then
                                   st.cmdStart.PerformClick()
                               ElseIf st.cmdAccept.Enabled Then
                                   t.Stop()
                                   st.cmdAccept.PerformClick()
                               End If
                           End Sub
        t.Start()
        fd.cmdSpringTest.PerformClick()
        ' The stand-in's spring is 0.40 kg/mm.
        Assert.InRange(latest_spring_slope, 0.35F, 0.45F)

        ' The fitted slope must also be saved to main/spring_slope, equal to 3 decimals, and the
        ' offset box must show the offset formatted as 0.000.
        Assert.Equal(latest_spring_slope, Val(GetSetting(app_name, "main", "spring_slope", "0")), 3)
        Assert.Equal(Format(latest_spring_offset, "0.000"), fd.txtSpringOffset.Text)
        fd.Close()
        fd.Dispose()
    End Sub

    <Fact>
    Public Sub MoveToBdcStopsAtTheBottom()
        Dim f As frmMain = MainWindow()
        min_PWM = 60
        f.mnBDC.PerformClick()
        Assert.True(WaitFor(Function() moving_up = 0, 9000))
        ' If pot_pos_min is 25 and pot_pos_mid 50, the filtered position must be at or below (25 -
        ' 50) * 0.9 = -22.5.
        Assert.True(ch_value(CHPOS_F) <= (pot_pos_min - pot_pos_mid) * 0.9)
        ' Moving to BDC alone must not start a recording.
        Assert.Equal(ST_REC.ST_NODATA, status_record)
    End Sub

    <Fact>
    Public Sub TemperatureTestRunsUntilStoppedEvenWhenTheDialogIsActivatedAgain()
        Dim fd As frmData = DataWindow()
        ' Shown as the setting main/enable_temp_test shows it.
        fd.fraTempTest.Visible = True
        fd.btnTempTest.PerformClick()
        Pump(1000)
        ' Reactivating the dialog mid-test must not stop the motor; the rpm check after a further
        ' second shows it still runs.
        Activated(fd)
        Pump(1000)
        Assert.True(ch_value(CHRPM) > 100)
        ' msg(147) is the button's text while the test runs, and msg(209) its text once stopped.
        Assert.Equal(msg(147), fd.btnTempTest.Text)
        fd.btnTempTest.PerformClick()
        Pump(1500)
        Assert.InRange(ch_value(CHRPM), 0.0F, 5.0F)
        Assert.Equal(msg(209), fd.btnTempTest.Text)
        fd.Close()
        fd.Dispose()
    End Sub
End Class
