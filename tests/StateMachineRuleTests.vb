''' <summary>
''' Runs the acquisition rules against shared global state: lap detection, the stable-speed check,
''' the step from waiting to recording, hazard stops, the test-length limit, parsing of the sequence
''' text and the temperature filter. The Lap and Laps helpers feed a sine-shaped position to
''' IsPositionMax one sample at a time and read back NewLap. Each test sets the globals it depends
''' on before acting, because they keep their values from earlier tests. Several tests put
''' status_record and the limits back at the end so the next test starts from the no-data state.
''' </summary>
Public Class StateMachineRuleTests
    ''' <summary>
    ''' Feeds one sample of position to the lap detector and tells whether it found a lap.
    ''' </summary>
    Private Function Lap(ByVal pos As Single) As Boolean
        ' Cleared first so the value read back reflects only this sample, not a lap flagged by an
        ' earlier one.
        NewLap = False
        IsPositionMax(pos)
        Return NewLap
    End Function

    ''' <summary>
    ''' Feeds turns * 500 samples of one sine period per 500 samples and counts the samples that
    ''' report a lap; Laps(4, 20) feeds 2000 samples over four periods.
    ''' </summary>
    Private Function Laps(ByVal turns As Integer, ByVal amplitude As Single) As Integer
        Dim n As Integer
        For i As Integer = 0 To turns * 500 - 1
            If Lap(amplitude * Math.Sin(2 * Math.PI * i / 500)) Then n += 1
        Next
        Return n
    End Function

    <Fact>
    Public Sub LapDetectionCountsTopsAndIgnoresNoiseBelowTheThreshold()
        status_record = ST_REC.ST_NODATA
        loops_to_wait = 0
        loop_peak_threshold = 1
        ' Warm-up turn whose count is discarded, so the assertions below count from a primed
        ' detector.
        Laps(1, 20)
        Assert.Equal(4, Laps(4, 20))
        ' Peaks of 0.4 stay under loop_peak_threshold 1, so no lap is reported.
        Assert.Equal(0, Laps(4, 0.4))
    End Sub

    <Fact>
    Public Sub StableSpeedBandAndTheStepFromWaitToRecord()
        status_record = ST_REC.ST_NODATA
        loops_to_wait = 0
        loop_peak_threshold = 1
        enable_detect_estable_speed = 1
        time_to_wait = DateAndTime.Timer + 100
        Laps(1, 20)
        ' Peak speeds 100 then 102 on consecutive laps count as stable, while the jump from 102 to
        ' 110 clears it, which bounds the accepted band.
        max_peak_speed = 100
        Laps(1, 20)
        max_peak_speed = 102
        Laps(1, 20)
        Assert.True(estable_speed)
        max_peak_speed = 110
        Laps(1, 20)
        Assert.False(estable_speed)

        status_record = ST_REC.ST_WAIT
        ' With two laps to wait, the first lap keeps ST_WAIT and the second moves to ST_RECORD,
        ' reloading loops_to_wait from curr_step.record_cycles (3).
        loops_to_wait = 2
        time_to_wait = 0
        wait_stable_speed = 0
        curr_step.record_cycles = 3
        Laps(1, 20)
        Assert.Equal(ST_REC.ST_WAIT, status_record)
        Laps(1, 20)
        Assert.Equal(ST_REC.ST_RECORD, status_record)
        Assert.Equal(3, loops_to_wait)
        ' Restores the globals, wait_stable_speed back to 1, so later tests are not left in a
        ' waiting state.
        status_record = ST_REC.ST_NODATA
        post_count = 0
        loops_to_wait = 0
        wait_stable_speed = 1
    End Sub

    <Fact>
    Public Sub HazardLevelsStopTheRunningMachine()
        MainWindow()
        ' boxes.Tag is checked against the number of message boxes expected so far.
        Dim boxes As Timer = AnswerBoxes(DialogResult.OK)
        cell_hazard_level = 100
        ch_value(CHCELL) = 90
        last_speed_UU = 100
        ' 90 is under the level of 100, so speed stays; -150 then stops the machine, so negative
        ' loads past the level trip it too.
        CheckLoadCell()
        Assert.Equal(100.0F, last_speed_UU)
        ch_value(CHCELL) = -150
        CheckLoadCell()
        Assert.Equal(0.0F, last_speed_UU)
        Pump(300)
        Assert.Equal(1, boxes.Tag)

        tc_hazard_level = 80
        ch_value(CHTMP) = 90
        last_speed_UU = 100
        CheckThermocouple()
        Assert.Equal(0.0F, last_speed_UU)
        Pump(300)
        boxes.Stop()
        Assert.Equal(2, boxes.Tag)
        ' Puts both hazard levels back after the test.
        cell_hazard_level = 1100
        tc_hazard_level = 0
    End Sub

    <Fact>
    Public Sub MaximumTestLengthStopsRecording()
        MainWindow()
        Dim boxes As Timer = AnswerBoxes(DialogResult.OK)
        Dim t As CTest = doc_AddTest("LENGTH")
        ' Six samples against a limit of 5: the counter stops at 5, recording drops to
        ' ST_DATA_IDLE and one message appears.
        t.max_test_length = 5
        status_record = ST_REC.ST_WAIT
        For i As Integer = 1 To 6
            t.AddSample()
        Next
        Pump(300)
        boxes.Stop()
        Assert.Equal(5L, t.counter)
        Assert.Equal(ST_REC.ST_DATA_IDLE, status_record)
        Assert.Equal(1, boxes.Tag)
        status_record = ST_REC.ST_NODATA
        RemoveAll()
    End Sub

    <Fact>
    Public Sub SequenceTextGivesStepsWithTheirScriptsAndAnEndMarker()
        ' Steps split on ";" with speed, wait cycles, record cycles and script; %2c and %3b in the
        ' script come back as "," and ";", and the entry after the last step carries speed -1 as
        ' the end marker.
        test_seq_str = " 100, 1, 3,PC(1.5)%2cOUT(1)%3b,; 250, 2, 4,,;"
        LoadTestSeqToArray()
        Assert.Equal(100.0F, test_seq_(0).speed)
        Assert.Equal(1, test_seq_(0).wait_cycles)
        Assert.Equal(3, test_seq_(0).record_cycles)
        Assert.Equal("PC(1.5),OUT(1);", test_seq_(0).script)
        Assert.Equal(250.0F, test_seq_(1).speed)
        Assert.Equal(4, test_seq_(1).record_cycles)
        Assert.Equal(-1.0F, test_seq_(2).speed)
    End Sub

    <Fact>
    Public Sub TemperatureIsSmoothedByTcFilterAfterTheFirst300Samples()
        Dim keep As Integer = tc_filter
        status_record = ST_REC.ST_NODATA
        StartDataTransfer()
        ' A very large tc_filter makes smoothing so slow that 100 samples at 80 move the value by
        ' at most 1 from 20.
        tc_filter = 100000
        For i As Integer = 1 To 400
            ch_value(CHTMP) = 20
            ApplyFilters()
        Next
        Assert.Equal(20.0F, ch_value(CHTMP), 1)
        For i As Integer = 1 To 100
            ch_value(CHTMP) = 80
            ApplyFilters()
        Next
        Assert.InRange(ch_value(CHTMP), 20.0F, 21.0F)
        ' Restores the saved filter value before stopping the transfer.
        tc_filter = keep
        StopDataTransfer()
    End Sub
End Class
