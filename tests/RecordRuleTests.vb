''' <summary>
''' AddSample's behaviour depends on status_record. In warm-up it stores nothing. In wait it stores
''' samples but leaves the peaks at -20000 force and 0 speed. In record it raises the peaks to the
''' current channel values. Afterwards the status returns to NODATA and the grid is emptied.
''' </summary>
Public Class RecordRuleTests
    <Fact>
    Public Sub AddSampleStoresFromWaitOnAndCountsPeaksOnlyWhileRecording()
        MainWindow()
        Dim t As CTest = doc_AddTest("RULES")
        ch_value(CHPOS) = 40 : ch_value(CHCELL_F) = 30 : ch_value(CHVEL) = 100

        status_record = ST_REC.ST_WARMUP
        t.AddSample()
        Assert.Equal(0L, t.counter)

        status_record = ST_REC.ST_WAIT
        For i As Integer = 1 To 3
            t.AddSample()
        Next
        Assert.Equal(3L, t.counter)
        ' Index 2 is the third stored sample.
        Assert.Equal(40.0F, t.channels(2, CHPOS))
        Assert.Equal(-20000.0F, t.pfv_force_max(0))
        Assert.Equal(0.0F, t.pfv_speed_max(0))

        status_record = ST_REC.ST_RECORD
        t.AddSample()
        Assert.Equal(30.0F, t.pfv_force_max(0))
        Assert.Equal(100.0F, t.pfv_speed_max(0))

        status_record = ST_REC.ST_NODATA
        RemoveAll()
    End Sub
End Class
