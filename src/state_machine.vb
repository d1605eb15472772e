' Turns the stream of hardware channel readings into test laps and drives a test sequence of speed
' steps. Each sample flows through ReadFifo, then ProcessSample, which filters the channels,
' tracks force and speed peaks, runs the stop and safety checks, and finds a new lap at each
' position maximum. A lap calls NewLapDetected, which moves status_record from waiting to
' recording and on to the next step. The state lives in module-level fields shared by all
' routines, so StartDataTransfer or StartSequence must set status_record and the step counters
' before samples arrive. Calibration and positioning moves reuse the same sample path, gated by
' calibrating_machine and moving_up.
Imports ShockAnalyzer.modulo
Imports Microsoft.VisualBasic.DateAndTime

Module state_machine

    Public Structure TEST_STEP
        Dim speed As Single
        Dim wait_cycles As Integer
        Dim record_cycles As Integer
        Dim script As String
    End Structure

    Public Structure SAMPLE
        Dim time As Double
        Dim posf, speed, force, temp As Single

    End Structure

    ''' <summary>
    ''' Numeric values: ST_NODATA 0, ST_DATA_IDLE 1, ST_WARMUP 2, ST_WAIT 3, ST_RECORD 4 and
    ''' ST_SPRING_TEST 5. ST_RECORD_ARMED and ST_RECORD_READY are both aliases of 3, so comparisons
    ''' such as &gt;= ST_WAIT take in waiting, recording and the spring test.
    ''' </summary>
    Public Enum ST_REC
        ST_NODATA
        ST_DATA_IDLE
        ST_WARMUP
        ST_WAIT
        ST_RECORD_ARMED = ST_WAIT
        ST_RECORD
        ST_SPRING_TEST
        ST_RECORD_READY = ST_WAIT
    End Enum

    Public Const MAX_SUBTESTS As Integer = 25
    Public Const MAX_HW_CHANNELS As Integer = 7
    Public Const STOP_TIMEOUT As Single = 10.0F

    Private Const MAX_VALUE As Single = 10000
    ''' <summary>
    ''' Not a constant. NewLapDetected sets it to 4 each time a lap counts down loops_to_wait.
    ''' </summary>
    Private MAX_POST_COUNT As Integer = 40
    Private Const MAX_FIFO As Integer = 1000

    Public Const CHPOS As Integer = 0
    Public Const CHCELL As Integer = 1
    Public Const CHTMP As Integer = 2
    Public Const CHRPM As Integer = 3
    Public Const CHPOS_F As Integer = 4
    Public Const CHCELL_F As Integer = 5
    Public Const CHVEL As Integer = 6
    Public Const CH_COUNT_FILE As Short = 4
    Public Const CH_COUNT_ARRAY As Short = 8

    Private Const MIN_SAMPLES As Integer = 300
    Private Const RPM_TIMEOUT As Integer = 10000
    Public Const MAX_TC_VAL As Integer = 500

    Public stop_timer As Single = 0.0F
    Public primera_calibracion As Boolean = False

    Public test_spring As New CTest("")

    Dim increasing As Boolean = False

    Public test_seq_str As String
    ''' <summary>
    ''' Indexes 0 to MAX_SUBTESTS. LoadTestSeqToArray marks the end of the sequence with a step
    ''' whose speed is -1.
    ''' </summary>
    Public test_seq_(MAX_SUBTESTS) As TEST_STEP
    ''' <summary>
    ''' Indexes 0 to CH_COUNT_ARRAY. Slots CHPOS to CHVEL are the channels above, and ApplyFilters
    ''' derives CHPOS_F and CHCELL_F from the raw slots.
    ''' </summary>
    Public ch_value(CH_COUNT_ARRAY) As Single
    Public ch_max(3) As Single
    Public ch_raw(3) As Long

    Public ch_scale(3) As Single
    Public ch_decs(3) As Integer

    Public curr_step As TEST_STEP
    Public load_cell_raw_filtered(MAX_HW_CHANNELS + 3) As Single

    Public rpm_value, speed_value As Single

    Public eco, test_temp As Boolean

    Public temp_cycles As Integer

    Public ultimo_ensayo As Single

    Public conectado As Short

    Public tiempo As Double

    Public enable_detect_estable_speed As Short = 1

    Public NewLap As Boolean

    ''' <summary>
    ''' Hysteresis for lap detection. Position must move back past a peak by more than this before
    ''' IsPositionMax accepts the peak.
    ''' </summary>
    Public loop_peak_threshold As Single = 6

    Private max_pos_local, min_pos_local As Single

    Private cont_samples As Long

    Public cold_TC As Boolean

    Public status_record As ST_REC

    ''' <summary>
    ''' Milliseconds left before the link counts as lost. ProcessSample and a valid reply reset it
    ''' to TIMEOUT_VALUE, and CheckConnection counts it down.
    ''' </summary>
    Dim connection_timeout As Object = 2000

    Public loops_to_wait As Integer
    Public time_to_wait As Single
    Public post_count As Integer

    Public max_peak_rpm As Single
    Public prev_max_peak_speed As Single

    Public max_peak_speed As Single
    Public max_peak_force As Single
    Public min_peak_force As Single

    Public peak_detected As Boolean

    Public estable_speed As Boolean

    Const MIN_ESTABLE As Double = 0.97
    Const MAX_ESTABLE As Double = 1.03

    Const MAX_CAL_COUNTER As Integer = 5 * 1000

    Public calibrating_machine As Boolean

    Public calibration_counter As Integer

    Public pot_pos_max, pot_pos_min, pot_pos_mid As Single

    Public filter_size As Integer
    Public current_filter As Integer
    Public speed_filter_size As Integer

    Public position_pct_filter, speed_pct_filter As Single

    Public load_cell_delay As Integer

    Public speed_counter As Single
    Public speed_RPM As Single

    Private input_test_center As Single


    Public moving_up As Short
    Public stop_position As Short
    Private max_pos_sample As Integer

    Private Const TIMEOUT_VALUE As Short = 1000 * 5

    ''' <summary>
    ''' Timer is seconds since midnight. When it falls more than 100 below ultimo_ensayo, midnight
    ''' has passed, so the reference resets, and presses within 0.4 s of the last one are then
    ''' ignored.
    ''' </summary>
    Public Sub BotonPulsado()
        If Timer < ultimo_ensayo - 100 Then
            ultimo_ensayo = Timer
        End If

        If Timer < ultimo_ensayo + 0.4 Then
            Exit Sub
        End If

        ultimo_ensayo = Timer

        ' Static, so the not-connected prompt appears at most once per run, and answering Yes lets
        ' later presses go through without asking.
        Static con_calibration_msg As Boolean

        If conectado = 0 And Not con_calibration_msg Then
            con_calibration_msg = True
            Dim rsp = MsgBox(msg(43), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation)

            If rsp = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' With no data flowing, a press starts a test, and any other state ends the running test.
        If status_record = ST_REC.ST_NODATA Then
            Dim fd = frmData.DefInstance

            If fd.Visible Then
                fd.Empezar()
            Else

                fd.ShowDialog()
                ' The dialog hides itself instead of closing, which Mono's modal loop does not undo
                ' for the windows it disabled.
                frmMain.Enabled = True

                If fd.abortar Then Exit Sub

                fd = Nothing
                ' StartOfTest returns only after its modal running dialog closes, so EndOfTest
                ' runs straight after the test ends.
                StartOfTest()
                EndOfTest()
            End If
        Else
            EndOfTest()
            at = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Sets status_record to ST_DATA_IDLE before StartDataTransfer, so that call does not reset
    ''' cont_samples. The modal frmRunning then blocks until the test ends.
    ''' </summary>
    Private Sub StartOfTest()
        If single_test Then RemoveAll()
        frmMain.ResetMultiSpeedFilter()

        status_record = ST_REC.ST_DATA_IDLE
        doc_AddTest(test_name)

        test_sensor_length = modulo.sensor_length
        GetNextFileName()

        ultimo_ensayo = Timer

        frmMain.estado.Panels(2).Text = msg(96)
        StartDataTransfer()

        frmRunning_ = New frmRunning
        frmRunning_.ShowDialog()
    End Sub

    ''' <summary>
    ''' A reply that begins with "SHK" marks the device as connected. Characters 6 to 8 are read as
    ''' the version number.
    ''' </summary>
    Private Sub ProcessStrings(ByRef texto As String)
        If Left(texto, 3) = "SHK" Then
            eco = True
            conectado = 1
            frmMain.UpdateConnectionImg(1)
            version = Val(Mid(texto, 6, 3))
        End If
    End Sub

    ''' <summary>
    ''' Returns True in every case. The real outcome is in conectado, and in serie, which is True
    ''' only when the open returned 1. A missing comms library leaves conectado at 0 instead of
    ''' throwing.
    ''' </summary>
    Public Function OpenPort(ByRef p As Short, Optional ByVal nomsg As Boolean = False) As Boolean

        puerto = p
        serie = False

        Try
            conectado = commsDLL.COMM_Open_Connection(puerto, baud)


            SetDataScales()
        Catch ex As DllNotFoundException
            conectado = 0
        End Try

        ' The read timer starts even when the open fails, so CheckConnection keeps polling and can
        ' report the port.
        frmMain.tmrReadCommData.Enabled = True

        puerto = p

        If conectado = 1 Then
            serie = True
        Else
            serie = False
        End If

        OpenPort = True
    End Function

    ''' <summary>
    ''' Stops the machine and data flow, then finishes test 0: sets its length from the sample
    ''' counter, writes its summary into grid row 0, redraws and, if chosen, saves and parks the
    ''' rod. It does nothing when there are no tests, and stops after halting the machine when
    ''' current_test is negative.
    ''' </summary>
    Public Sub EndOfTest()
        If total_tests = 0 Then Exit Sub

        If Not frmRunning_ Is Nothing Then
            frmRunning_.Close()
        End If

        StopMachine()
        StopDataTransfer()

        If current_test < 0 Then Exit Sub

        frmMain.estado.Panels(2).Text = msg(51)
        pws.EndTest()
        GetTest()


        ' The length is fixed from the sample counter before the offset correction and grid
        ' updates, which read the finished test.
        at.SetTestLength(at.counter)
        at.CorrectPotOffset()

        at.UpdateGrid()
        frmMain.LoadSpeedCombo()

        at.old_full_filename = ""

        current_test = 0

        Dim row As DataGridViewRow = frmMain.grd.Rows(current_test)
        With row
            .Cells("Time").Value = myFormat(at.max_time, 2)
            .Cells("length").Value = at.counter
            .Cells("changed").Value = "n"
            .Cells("spring_offset").Value = Str(ToUserUnits(at.spring_offset, UT.FORCE))
            .Cells("spring_slope").Value = Str(ToUserUnits(at.spring_slope, UT.SLOPE))

            .Cells("Lmax").Value = Str(at.max_pos_t)
            .Cells("Lmin").Value = Str(at.min_pos_t)
        End With

        at.test_processed = 1

        at.AnalizeMaxMinTest()

        at.UpdateGrdPosFields(row)
        at.UpdateGrid()

        at.UpdateGrdPosFields(row)


        view.Reset_Zoom()
        frmMain.ResetMultiSpeedFilter()
        view.ReDrawAll()

        current_test = 0
        GetTest()

        If EnableFolders Then
            test_name = frmMain.grd.Rows(current_test).Cells("filename").Value
            at.CheckFolders(test_name, True)
        End If


        StopMachine()

        If autosave Then at.SaveTestFile()
        ' MoveToPos restarts data transfer itself, because the rod is positioned by watching
        ' CHPOS_F samples.
        If stop_at_BDC Then MoveToPos(POS_BDC)

        at = Nothing
    End Sub


    ''' <summary>
    ''' Two-state peak finder on the centred position. While increasing it tracks the running
    ''' maximum. A drop of more than loop_peak_threshold plus max_val below it ends a lap. Example:
    ''' maximum 40, sample 33, difference 7 &gt; 6, so a new lap is detected. While decreasing it
    ''' tracks the minimum and switches back after a rise of more than the same amount.
    ''' </summary>
    Function IsPositionMax(ByVal pos_f As Single) As Integer

        Dim dif As Single

        Static max_val As Single = 0

        Static omax As Single = 0
        Static omin As Single = 0
        Dim last_max_pos_sample As Integer

        speed_counter += 1

        ' After 10000 samples with no lap, the speed is reported as 0.
        If speed_counter > MAX_VALUE Then
            speed_counter = 0
            speed_RPM = 0
        End If


        IsPositionMax = False
        If increasing Then
            dif = max_pos_local - pos_f

            If dif < 0 Then
                max_pos_local = pos_f
                If Not at Is Nothing Then max_pos_sample = at.counter
            Else
                If dif > loop_peak_threshold + max_val Then
                    NewLap = True

                    increasing = False
                    ' Uses omax before it is updated, so the centre is taken from the previous
                    ' lap's maximum and the latest minimum.
                    input_test_center = (omax + omin) / 2.0

                    omax = max_pos_local

                    last_max_pos_sample = max_pos_sample
                    NewLapDetected(max_pos_sample)
                    If speed_counter > 1 Then
                        ' The lap period is speed_counter samples times DT. Example: 500 samples
                        ' with DT 0.001 gives 60 / 0.5 = 120.
                        speed_RPM = 60 / (speed_counter * DT)
                    Else
                        speed_RPM = 0
                    End If
                    speed_counter = 0
                End If
            End If
        Else
            dif = pos_f - min_pos_local

            If dif < 0 Then
                min_pos_local = pos_f
            Else
                If dif > loop_peak_threshold + max_val Then
                    increasing = True
                    omin = min_pos_local
                    ' Resetting to MAX_VALUE makes the next falling phase start its minimum search
                    ' over. NewLapDetected does the same for the maximum with -MAX_VALUE.
                    min_pos_local = MAX_VALUE
                End If
            End If

        End If

        IsPositionMax = last_max_pos_sample
    End Function

    ''' <summary>
    ''' Runs once per lap, and again post_count samples after loops_to_wait reaches 0. It counts
    ''' down the wait or record laps of the current step, moves ST_WAIT to ST_RECORD, and in
    ''' ST_RECORD stores each lap until the step's laps are done.
    ''' </summary>
    Private Sub NewLapDetected(ByVal max_pos_sample As Long)
        Static last_max_pos_sample As Long

        ' Ratio of this lap's peak speed to the last lap's. Example: 1.00 / 0.98 = 1.0204 lies
        ' within [0.97, 1.03), so the speed counts as stable. SetStep zeroes prev_max_peak_speed,
        ' which gives Infinity or NaN here, so the first lap of a step never counts as stable.
        Dim old_diff As Single = max_peak_speed / prev_max_peak_speed

        estable_speed = old_diff >= MIN_ESTABLE And old_diff < MAX_ESTABLE

        If enable_detect_estable_speed = 0 Then
            estable_speed = True
        ElseIf Timer > time_to_wait + 5 Then
            estable_speed = True
        End If

        prev_max_peak_speed = max_peak_speed

        If loops_to_wait > 0 Then
            loops_to_wait -= 1
            MAX_POST_COUNT = 4
            ' Once the countdown ends, post_count makes ProcessSample call this routine again 4
            ' samples later.
            If loops_to_wait = 0 Then post_count = MAX_POST_COUNT
        End If

        Select Case status_record
            Case ST_REC.ST_WAIT
                If loops_to_wait = 0 And Timer > time_to_wait And (estable_speed Or Not wait_stable_speed) Then
                    ' The same counter now counts the recording laps of this step.
                    loops_to_wait = curr_step.record_cycles

                    status_record = ST_REC.ST_RECORD

                End If

            Case ST_REC.ST_RECORD

                at.StoreLap(max_pos_sample)

                If frmRunning_visible Then frmRunning_.UpdateListPosition(at.curr_subtest)

                ' A step ends only once its record laps are used up and the post_count delay has
                ' run out. StoreSubtest then runs before NextStep moves the index.
                If loops_to_wait = 0 And post_count = 0 Then
                    If Not at Is Nothing Then at.StoreSubtest()

                    NextStep()
                End If

                last_max_pos_sample = max_pos_sample
        End Select

        max_pos_local = MAX_VALUE * -1

        ' While a temperature test runs, this counts the laps whose temperature has reached
        ' tc_cold_level.
        If test_temp And tc_cold_level > MIN_TEMP Then                       'Still warming up
            If ch_value(CHTMP) >= tc_cold_level Then temp_cycles += 1
        End If

        End Sub

    Private Sub NextStep()
        ' The index only advances while data is flowing beyond idle, so a call from ST_NODATA or
        ' ST_DATA_IDLE reapplies the same step.
        If status_record > ST_REC.ST_DATA_IDLE Then at.curr_subtest += 1

        SetStep()
    End Sub

    ''' <summary>
    ''' Loads test_seq_ at at.curr_subtest and starts it in ST_WAIT. A negative speed ends the
    ''' sequence, returning to ST_DATA_IDLE and closing the running window.
    ''' </summary>
    Public Sub SetStep()
        curr_step = test_seq_(at.curr_subtest)

        If pws.pws_com > 0 Then pws.SetCurrent(curr_step.script)

        at.curr_lap = 0

        If curr_step.speed < 0 Then
            status_record = ST_REC.ST_DATA_IDLE
            frmRunning_.Close()
            Exit Sub
        End If

        UpdateSpeed(curr_step.speed)

        estable_speed = False
        loops_to_wait = curr_step.wait_cycles
        ' When the rod is already at the top, one wait lap is taken off. The floor below still
        ' keeps at least one lap.
        If IsAtTop() And loops_to_wait > 0 Then loops_to_wait -= 1

        If wait_stable_speed Then
            ' A 2 s delay before NewLapDetected may leave ST_WAIT. The stability override follows
            ' 5 s after that.
            time_to_wait = Timer + 2
        Else
            time_to_wait = 0
        End If
        prev_max_peak_speed = 0

        If loops_to_wait < 1 Then
            loops_to_wait = 1
        End If

    status_record = ST_REC.ST_WAIT
    End Sub

    ''' <summary>
    ''' Running mean of the last 1000 temperature samples, kept as a ring buffer and a running sum.
    ''' Each new value replaces the oldest in the sum. When cont_samples reaches MIN_SAMPLES - 1,
    ''' the buffer is filled with the current value. Example: 25 gives a sum of 25000 and a mean of
    ''' 25 at once, with no ramp from zeros.
    ''' </summary>
    Private Function PutTempFifo(ByVal newValue As Single) As Single
        Static fifo() As Single
        Static r_offset As Integer
        Dim read As Single
        Static fifo_temp As Double

        If fifo Is Nothing Then ReDim fifo(MAX_FIFO)

        If cont_samples = MIN_SAMPLES - 1 Then
            For r_offset = 0 To MAX_FIFO
                fifo(r_offset) = newValue
            Next
            fifo_temp = newValue * 1000
            r_offset = 0
        End If

        read = fifo(r_offset)
        fifo(r_offset) = newValue
        r_offset += 1
        ' The array has MAX_FIFO + 1 slots, but the index wraps at MAX_FIFO, so 1000 slots take
        ' part, which matches the division by 1000.
        If r_offset >= MAX_FIFO Then r_offset = 0

        fifo_temp -= read
        fifo_temp += newValue

        PutTempFifo = fifo_temp / 1000
    End Function

    Public Sub ReadFifo()
        Dim c As Short
        Dim r As Single
        ' Channels are read from 6 down. Setting c to 4 after channel 6 makes Next go to 3, so
        ' only channels 6, 3, 2, 1 and 0 are read. Slots 4 and 5 are filled by ApplyFilters.
        For c = 6 To 0 Step -1
            Dim i2 As Long = 0

            If c = 0 Then
                i2 = 1

            End If

            r = commsDLL.COMM_Get_CH_Value(c, i2)

            If c = 2 Then
                ' Temperature comes from the external IR source when one is set. Otherwise the
                ' comms value is smoothed by PutTempFifo.
                If ExtComms.IR_com(0) > 0 Then
                    r = ExtComms.COMM_Get_CH_Value(ExtComms.COMMS_ENUM.COMM_IR0, 0)
                Else
                    r = PutTempFifo(r)
                End If
            End If

            ch_value(c) = r

            If c = 6 Then c = 4
        Next c

        ProcessSample()
    End Sub

    ''' <summary>
    ''' An over-limit load cell only triggers the shutdown while the machine runs with a positive
    ''' last speed. Zero hazard level turns the check off.
    ''' </summary>
    Public Sub CheckLoadCell()
        Dim a As Single = Math.Abs(ch_value(CHCELL))
        If cell_hazard_level > 0 And a > cell_hazard_level Then
            If last_speed_UU > 0 Then
                StopMachine()

                If frmData.DefInstance IsNot Nothing Then frmData.DefInstance.StopTests()

                If frmRunning_visible Then EndOfTest()

                MsgBox("Load Cell Capacity exceeded!" & vbCrLf & "Machine has been stopped", MsgBoxStyle.Critical)
                End If

            End If
    End Sub

    Public Sub CheckThermocouple()
        Dim a As Single = ch_value(CHTMP)
        ' Readings above MAX_TC_VAL count as no valid thermocouple, so every temperature action
        ' below is skipped.
        If a > MAX_TC_VAL Then
            cold_TC = False
            Exit Sub
        End If

        ' Warm-up ends when the temperature reaches tc_cold_level, or at once when no cold level
        ' is set above MIN_TEMP. The machine then stops and the state becomes ST_WAIT.
        If status_record = ST_REC.ST_WARMUP Then
            cold_TC = tc_cold_level > MIN_TEMP And a < tc_cold_level
            If Not cold_TC Then
                status_record = ST_REC.ST_WAIT
                StopMachine()
            End If
        End If

        If tc_warning_level > 0 And a > tc_warning_level Then
            If test_temp Then frmData.DefInstance.StopTests()
        End If

        If tc_hazard_level > 0 And a > tc_hazard_level Then
            If last_speed_UU > 0 Then
                StopMachine()

                If Not frmData.DefInstance Is Nothing Then frmData.DefInstance.StopTests()

                If frmRunning_visible Then EndOfTest()

                MsgBox("Hazard temperature reached!" & vbCrLf & "Machine has been stopped", MsgBoxStyle.Critical)

            End If
        End If
    End Sub

    ''' <summary>
    ''' A zero level turns its band off. Hazard is checked before warning, so a reading above both
    ''' shows red.
    ''' </summary>
    Public Function GetCellColor() As Color
        Dim l As Single = Math.Abs(ch_value(CHCELL))

        If cell_hazard_level > 0 And l > cell_hazard_level Then
            Return Color.Red
        ElseIf cell_warning_level > 0 And l > cell_warning_level Then
            Return Color.Yellow
        End If

        Return Color.LightGreen
    End Function

    ''' <summary>
    ''' Order matters. Invalid readings show gray, then hazard, warning and cold bands, in that
    ''' order.
    ''' </summary>
    Public Function GetTempColor() As Color
        Dim t As Single = ch_value(CHTMP)

        If t > MAX_TC_VAL Then
            Return Color.Gray
        ElseIf tc_hazard_level > 0 And t > tc_hazard_level Then
            Return Color.Red
        ElseIf tc_warning_level > 0 And t > tc_warning_level Then
            Return Color.Yellow
        ElseIf tc_cold_level > MIN_TEMP And t < tc_cold_level Then
            Return Color.Blue
        Else
            Return Color.LightGreen
        End If

    End Function

    ''' <summary>
    ''' Per-sample pipeline. The filters run first, so CHPOS_F and the smoothed CHTMP are set before
    ''' peaks, stop checks, safety checks and lap detection read them. Samples are stored only from
    ''' ST_WAIT (3) upward.
    ''' </summary>
    Private Sub ProcessSample()
        Static cont_stops As Integer = 0
        NewLap = False

        ApplyFilters()

        DetectPeaks()

        CheckStopConditions()

        CheckLoadCell()
        CheckThermocouple()
        IsPositionMax(ch_value(CHPOS_F))

        If post_count > 0 Then
            post_count -= 1
            If post_count = 0 Then
                NewLapDetected(max_pos_sample)
            End If
        End If


        If status_record = ST_REC.ST_SPRING_TEST Then
            frmData.DefInstance.addSample(at.counter)
        End If

        If status_record >= ST_REC.ST_WAIT Then
            at.AddSample()
            If frmRunning_visible Then
                frmRunning_.AddSample(ch_value(CHPOS_F))
            End If
        End If

        If speed_RPM > max_peak_rpm Then
            ' Rates of 10 RPM or less are recorded as 0.
            max_peak_rpm = IIf(speed_RPM > 10, speed_RPM, 0)
        End If

        ' Each processed sample keeps the link alive, so CheckConnection only counts down while no
        ' data arrives.
        connection_timeout = TIMEOUT_VALUE
        End Sub

    ''' <summary>
    ''' Runs the machine at min_PWM for MAX_CAL_COUNTER samples. The extremes start inverted (max 0,
    ''' min sensor_length), so the first real readings replace them.
    ''' </summary>
    Public Sub StartCalibration()
        commsDLL.COMM_SetPwm(min_PWM)
        calibrating_machine = True
        calibration_counter = MAX_CAL_COUNTER

        pot_pos_max = 0
        pot_pos_min = sensor_length
        pot_pos_mid = sensor_length / 2

    End Sub

    Public Sub StopCalibration()
        calibrating_machine = False
        calibration_counter = 0

        ' Saved under keys spelt "pos_pos_..."; any code that reads them back must use the same
        ' names.
        SaveSetting(app_name, "dyno", "pos_pos_max", Str(pot_pos_max))
        SaveSetting(app_name, "dyno", "pos_pos_min", Str(pot_pos_min))
        SaveSetting(app_name, "dyno", "pos_pos_mid", Str(pot_pos_mid))

    End Sub

    ''' <summary>
    ''' The temporary maxima build up every sample. Whenever one beats the published peak, it
    ''' replaces it, set to 0 if below the MIN_FORCE_PK or MIN_SPEED_PK floor, and resets. The
    ''' published peaks only rise here.
    ''' </summary>
    Private Sub DetectPeaks()
        Static max_temp_max_peak_force, max_temp_min_peak_force, max_temp_max_peak_speed As Single
        Dim vel As Single = ch_value(CHVEL)

        If ch_value(CHCELL) > max_temp_max_peak_force Then
            max_temp_max_peak_force = ch_value(CHCELL)
        End If


        If Math.Abs(vel) > max_temp_max_peak_speed Then max_temp_max_peak_speed = Math.Abs(vel)
        If -ch_value(CHCELL) > max_temp_min_peak_force Then max_temp_min_peak_force = -ch_value(CHCELL)

        If max_peak_force < max_temp_max_peak_force Then
            peak_detected = True
            max_peak_force = IIf(max_temp_max_peak_force > MIN_FORCE_PK, max_temp_max_peak_force, 0)
            max_temp_max_peak_force = 0
        End If

        If min_peak_force < max_temp_min_peak_force Then
            peak_detected = True
            min_peak_force = IIf(max_temp_min_peak_force > MIN_FORCE_PK, max_temp_min_peak_force, 0)
            max_temp_min_peak_force = 0
        End If

        If max_temp_max_peak_speed > max_peak_speed Then
            peak_detected = True
            max_peak_speed = IIf(max_temp_max_peak_speed > MIN_SPEED_PK, max_temp_max_peak_speed, 0)
            max_temp_max_peak_speed = 0
        End If

        ' Position extremes of the test are tracked only in ST_RECORD and ST_SPRING_TEST.
        If status_record >= ST_REC.ST_RECORD Then
            If Not at Is Nothing Then
                If ch_value(CHPOS_F) > at.max_pos_t Then at.max_pos_t = ch_value(CHPOS_F)
                If ch_value(CHPOS_F) < at.min_pos_t Then at.min_pos_t = ch_value(CHPOS_F)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets moving_up to POS_WAIT so CheckStopConditions first works out the direction. stop_timer
    ''' halts the move after STOP_TIMEOUT seconds in any case.
    ''' </summary>
    Public Sub MoveToPos(ByVal stop_position_ As Short)
        stop_position = stop_position_
        stop_timer = Timer + STOP_TIMEOUT

        StartDataTransfer()
        COMM_SetPwm(min_PWM)
        moving_up = POS_WAIT
    End Sub

    ''' <summary>
    ''' Positions are centred on pot_pos_mid. Example: min 10, max 110, mid 60. Bottom is pos_f
    ''' &lt;= -45 (raw &lt;= 15), and top is pos_f &gt;= 45 (raw &gt;= 105).
    ''' </summary>
    Private Function IsAtBottom() As Boolean
        IsAtBottom = ch_value(CHPOS_F) <= (pot_pos_min - pot_pos_mid) * 0.9
    End Function

    Private Function IsAtTop() As Boolean
        IsAtTop = ch_value(CHPOS_F) >= (pot_pos_max - pot_pos_mid) * 0.9
    End Function

    Private Sub CheckStopConditions()
        Static last_position As Integer

        ' Calibration runs the full stroke, so the end and timeout stops must not act during it.
        If calibrating_machine Then Exit Sub

        If stop_timer > 0 And Timer > stop_timer Then
            StopMachine()
            StopDataTransfer()
            moving_up = 0
        End If

        ' moving_up is POS_WAIT while the direction is unknown. If the rod starts at an end, nothing
        ' happens until it leaves that end. The target is then the opposite end, or the bottom if
        ' it never sat at an end.
        If moving_up = POS_WAIT Then
            If IsAtBottom() Then last_position = POS_BDC
            If IsAtTop() Then last_position = POS_TDC

            If IsAtBottom() Or IsAtTop() Then Exit Sub

            moving_up = IIf(last_position = POS_BDC, POS_TDC, POS_BDC)
        End If

        ' moving_up POS_BDC heads to the bottom and POS_TDC heads to the top. stop_position holds
        ' the end to stop at. Any other value keeps cycling until stop_timer expires.
        If moving_up > 0 Then
            If moving_up = POS_BDC And IsAtBottom() Then
                moving_up = POS_TDC

                If stop_position = POS_BDC Then
                    StopMachine()
                    StopDataTransfer()
                    moving_up = 0
                End If
            End If

            If moving_up = POS_TDC And IsAtTop() Then
                moving_up = POS_BDC

                If stop_position = POS_TDC Then
                    StopMachine()
                    StopDataTransfer()
                    moving_up = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Centres the position on the calibrated midpoint, keeps calibration extremes while
    ''' calibrating, and smooths temperature with an exponential filter.
    ''' </summary>
    Public Sub ApplyFilters()
        Static Fifo_sum As Single
        Static calibration_timer As Single
        Static fifo() As Double

        If fifo Is Nothing Then ReDim fifo(MAX_FIFO)

        ch_value(CHPOS_F) = ch_value(CHPOS) - pot_pos_mid
        ch_value(CHCELL_F) = ch_value(CHCELL)

        If current_filter < filter_size Then current_filter = filter_size

        Dim value_ As Single = ch_value(CHPOS)

        If calibrating_machine Then
            ' The first 10 calibration samples are skipped before the extremes are taken.
            If calibration_counter < MAX_CAL_COUNTER - 10 Then
                If value_ > pot_pos_max Then pot_pos_max = value_
                If value_ < pot_pos_min Then pot_pos_min = value_

                pot_pos_mid = (pot_pos_max + pot_pos_min) / 2
                If (calibration_timer > Timer) > calibration_timer Then calibration_timer = Timer + 1
            End If

            If calibration_counter > 0 Then
                calibration_counter = calibration_counter - 1

                If calibration_counter = 0 Then StopCalibration()
            End If
        End If

        Dim temp_ As Single = ch_value(CHTMP)

        If cont_samples < MIN_SAMPLES Then
            ' During the first MIN_SAMPLES samples the weight is fixed at 10. Example: old 20, new
            ' 31 gives (31 + 200) / 11 = 21. After that, tc_filter sets the weight.
            Fifo_sum = (temp_ + Fifo_sum * 10) / 11
        Else
            Fifo_sum = (temp_ + Fifo_sum * tc_filter) / (tc_filter + 1)
        End If

        ch_value(CHTMP) = Fifo_sum
        ' cont_samples drives both the fast-start weight here and the reseed in PutTempFifo.
        ' StartDataTransfer resets it.
        cont_samples += 1

    End Sub

    Public Sub CheckConnection()
        Static show_calibration_msg As Boolean = True
        Dim texto As New System.Text.StringBuilder(50)

        If commsDLL.COMM_Get_Text_Msg(texto) Then
            If Left(texto.ToString, 3) = "SHK" Then
                eco = True
                conectado = 1
                frmMain.UpdateConnectionImg(1)
                version = Val(Mid(texto.ToString, 6, 3))
                connection_timeout = TIMEOUT_VALUE

                show_calibration_msg = False
            End If
        Else
            ' Counts down by the read timer's interval and never goes below 0. The not-found
            ' message appears at most once, and only when a port is set and no valid reply has
            ' arrived before.
            connection_timeout = Math.Max(connection_timeout - frmMain.tmrReadCommData.Interval, 0)

            If connection_timeout = 0 Then
                If show_calibration_msg And commsDLL.port > 0 Then
                    show_calibration_msg = False
                    MsgBox("COM" & puerto & " is not available." & vbCrLf & "Unable to find Device.", MsgBoxStyle.Critical, "Port not found")
                End If

                conectado = 0
                frmMain.UpdateConnectionImg(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes tests from the front one at a time. When CheckChanges returns False, the loop stops
    ''' and leaves the rest in place. frmMain.cargando stays True during removal and is reset on
    ''' both exits.
    ''' </summary>
    Public Sub RemoveAll()
        frmMain.cargando = True

        Do While cTests.Count > 0
            current_test = 0
            GetTest()

            If Not at.CheckChanges(0) Then frmMain.cargando = False : Exit Sub
            cTests.Remove(1)
            total_tests -= 1
            frmMain.grd.Rows.RemoveAt(current_test)
        Loop

        total_tests = 0
        frmMain.grd.Rows.Clear()

        at = Nothing

        frmMain.cargando = False
        frmMain.cmbViewSpeed.Items.Clear()

        view.Reset_Zoom()
        view.ReDrawAll()
        frmMain.LoadSpeedCombo()
    End Sub

    Public Sub StartDataTransfer()
        commsDLL.COMM_OutputB(CMD_RUN)
        commsDLL.COMM_Start_Record()
        ' Only leaving ST_NODATA resets cont_samples, so a restart during a test keeps the state
        ' and the filters.
        If status_record < ST_REC.ST_DATA_IDLE Then
            cont_samples = 0
            status_record = ST_REC.ST_DATA_IDLE
        End If
    End Sub

    Public Sub StopDataTransfer()
        commsDLL.COMM_OutputB(CMD_STOP)
        commsDLL.COMM_Stop_Record()

        status_record = ST_REC.ST_NODATA
    End Sub

    Public Sub StartSequence()
        status_record = ST_REC.ST_WAIT
        at.curr_subtest = 0
        at.curr_lap = 0
        pws.Initialise()
        SetStep()
    End Sub


    ''' <summary>
    ''' Parses test_seq_str as steps separated by ";", each
    ''' "speed,wait_cycles,record_cycles,script". Escaped %2c and %3b in the script become a comma
    ''' and semicolon after splitting, so they do not break the split. Example: "50,2,3,;100,1,5,"
    ''' fills steps 0 and 1, then step 2 gets speed -1. The loop ends only when parse has used up
    ''' subtest.
    ''' </summary>
    Public Sub LoadTestSeqToArray()
        Dim subtest As String = test_seq_str
        Dim str As String

        Dim i As Integer
        Do While subtest <> ""
            'Extraer el primer subtest
            str = parse(subtest, ";")

            test_seq_(i).speed = Val(parse(str, ","))
            test_seq_(i).wait_cycles = Val(parse(str, ","))
            test_seq_(i).record_cycles = Val(parse(str, ","))

            Dim pws_str As String = parse(str, ",")
            pws_str = Replace(pws_str, "%2c", ",")
            pws_str = Replace(pws_str, "%3b", ";")

            test_seq_(i).script = pws_str

            i += 1

        Loop

        test_seq_(i).speed = -1
    End Sub

    Public Function GetFiltersStr() As String
        ' Str puts a leading space before non-negative numbers, so each value follows its "=" with
        ' a space.
        Return "min_filter=" & Str(filter_size) & ";pos_filter_pct=" & Str(position_pct_filter) & ";speed_filter_pct=" & Str(speed_pct_filter)
    End Function

    Public Function GetCalibrationStr() As String
        Return ("position_sensor=" & Str(sensor_length) & ";cell_zero=" & Str(loadcell_zero) & ";cell_scale=" & Str(ch_scale(CHCELL)))
    End Function


End Module
