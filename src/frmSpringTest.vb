''' <summary>
''' Spring test: the rod moves slowly over its stroke at min PWM while the samples are recorded
''' into test_spring; the stop fits force = offset + slope x position, and OK keeps the result.
''' </summary>
Friend Class frmSpringTest
    Private graph As New CustomFP
    Private spring_offset, spring_slope As Single

    Private Sub frmSpringTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChangeLanguage(Me)
        graph.Init(pic, Color.Black)
    End Sub

    Private Sub cmdStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        If status_record <> ST_REC.ST_SPRING_TEST Then
            test_spring = New CTest("")
            at = test_spring
            ReDim at.channels(at.max_test_length, CH_COUNT_ARRAY)
            graph = New CustomFP
            graph.Init(pic, Color.Black)
            StartDataTransfer()
            status_record = ST_REC.ST_SPRING_TEST
            COMM_SetPwm(min_PWM)
            cmdStart.Text = msg(147)
            cmdAccept.Enabled = False
            tmrDraw.Enabled = True
        Else
            StopSpringTest()
            ' The samples are in system units, so the fit of user-unit forces on millimetres is
            ' turned back into kg and kg/mm.
            test_spring.Regresion(0, test_spring.counter, spring_slope, spring_offset)
            spring_offset = ToSystemUnits(spring_offset, UT.FORCE)
            spring_slope = ToSystemUnits(spring_slope, UT.FORCE)
            test_spring.spring_offset = spring_offset
            test_spring.spring_slope = spring_slope
            txtOffset.Text = myFormat(ToUserUnits(spring_offset, UT.FORCE), dec_force + 1)
            txtSlope.Text = myFormat(ToUserUnits(spring_slope, UT.SLOPE), 4)
            graph.show_X_axis = True
            DrawSpringGraph()
            cmdAccept.Enabled = test_spring.counter > 1
        End If
    End Sub

    Private Sub StopSpringTest()
        tmrDraw.Enabled = False
        StopMachine()
        status_record = ST_REC.ST_DATA_IDLE
        cmdStart.Text = msg(146)
    End Sub

    Private Sub cmdAccept_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccept.Click
        latest_spring_offset = spring_offset
        latest_spring_slope = spring_slope
        spring_test_date_str = DateTime.Now().ToString()
        SaveSetting(app_name, "main", "spring_offset", Str(latest_spring_offset))
        SaveSetting(app_name, "main", "spring_slope", Str(latest_spring_slope))
        SaveSetting(app_name, "main", "spring_test_date", spring_test_date_str)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Called for each sample while the test records (frmData.addSample).
    ''' </summary>
    Public Sub addSample(ByRef cont As Long)
        graph.CheckMaxs(ch_value(CHPOS_F), ch_value(CHCELL_F))
    End Sub

    Private Sub DrawSpringGraph()
        If at Is Nothing Then Exit Sub
        graph.DrawGraph(pic)
        pic.Refresh()
    End Sub

    Private Sub tmrDraw_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDraw.Tick
        DrawSpringGraph()
    End Sub

    Private Sub frmSpringTest_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If status_record = ST_REC.ST_SPRING_TEST Then StopSpringTest()
        GetTest()
    End Sub

    Private Sub frmSpringTest_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class
