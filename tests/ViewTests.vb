''' <summary>
''' Checks how the main form's controls drive the drawing globals, how those settings survive
''' SaveConfig and LoadConfig through GetSetting, and how scales, step sizes, averaged loops,
''' peak-force interpolation, spring compensation, subtest limits and colours are derived. The form
''' from MainWindow and globals such as modo, subtest_filter and stretch are shared, so each test
''' sets what it uses and resets it before ending. Tests that draw build their data with MakeTest
''' after RemoveAll clears earlier tests.
''' </summary>
Public Class ViewTests
    <Fact>
    Public Sub ModeButtonsAndOptionsSetTheDrawingAndAreKept()
        Dim f As frmMain = MainWindow()
        f.optX_FVT.Checked = True
        ' Choosing the FVT axis sets modo to 4; the FP option at the end sets it back to 0.
        Assert.Equal(4, modo)
        f.chkAverage.Checked = True
        f.chkInvert.Checked = True
        Dim multi As Boolean = f.chkMulticolor.Checked
        ' The menu item toggles the checkbox, and MultiSpeedColour follows it.
        f.mnMultiColor.PerformClick()
        Assert.Equal(Not multi, f.chkMulticolor.Checked)
        Assert.Equal(Not multi, MultiSpeedColour <> 0)
        Assert.True(Average)
        Assert.Equal(1S, invert_cell)
        MaxSecV = 12 : thr_filter = 5
        ' Stores the axis choice as the text "FVT" and the average flag as "1".
        SaveConfig()
        Assert.Equal("FVT", GetSetting(app_name, "main", "optionx", ""))
        Assert.Equal("1", GetSetting(app_name, "main", "average", ""))
        Assert.Equal(1, Val(GetSetting(app_name, "main", "invert_cell", "")))
        ' Values are changed and zeroed before LoadConfig so the assertions prove they came back
        ' from the stored settings.
        f.chkInvert.Checked = False
        f.chkMulticolor.Checked = multi
        MaxSecV = 0 : thr_filter = 0
        LoadConfig()
        Assert.Equal(12.0F, MaxSecV)
        Assert.Equal(5, thr_filter)
        Assert.True(f.chkInvert.Checked)
        Assert.Equal(1S, invert_cell)
        Assert.Equal(Not multi, f.chkMulticolor.Checked)
        Assert.Equal(4, modo)
        f.optX_FP.Checked = True
        f.chkAverage.Checked = False
        f.chkInvert.Checked = False
        f.chkMulticolor.Checked = multi
        Assert.Equal(0, modo)
        thr_filter = 7
        ' Saves again after the reset so the stored settings left behind hold the defaults, with
        ' thr_filter 7.
        SaveConfig()
    End Sub

    <Fact>
    Public Sub StepsAreRoundAndDescending()
        ' Each span gives a round step dividing it into 6 to 10 parts: 50000 to 5000, 300 to 50, 7
        ' to 1 and 0.07 to 0.01.
        Assert.Equal(5000.0F, CalcStep(50000))
        Assert.Equal(50.0F, CalcStep(300))
        Assert.Equal(1.0F, CalcStep(7))
        Assert.Equal(0.01F, CalcStep(0.07))
    End Sub

    <Fact>
    Public Sub ScalesFitTheTestInEachMode()
        Dim f As frmMain = MainWindow()
        RemoveAll()
        Dim t As CTest = MakeTest("SCALES")
        t.AnalizeMaxMinTest()
        Dim w As Integer = f.graph.Width
        modo = 0
        ReDrawAll()
        Assert.Equal(25.0F, MaxPosV, 1)
        ' Horizontal scale is the usable width over the span, times 0.9; with w = 800 and span 25
        ' this is (800 - 400 - 30) / 25 * 0.9 = 13.32. Mode 2 uses span 250, stretch with
        ' thermocouple 100, and subtest 1 gives 200.
        Assert.Equal((w - w \ 2 - 30) / 25.0F * 0.9F, scaleX, 2)
        modo = 2
        ReDrawAll()
        Assert.Equal((w - w \ 2 - 30) / 250.0F * 0.9F, scaleX, 2)
        t.UpdateMaxStrings()
        stretch = True
        f.chkThermocouple.Checked = True
        ReDrawAll()
        Assert.Equal((w - w \ 2 - 30) / 100.0F * 0.9F, scaleX, 1)
        subtest_filter = 1
        ReDrawAll()
        Assert.Equal((w - w \ 2 - 30) / 200.0F * 0.9F, scaleX, 1)
        subtest_filter = -1
        stretch = False
        f.chkThermocouple.Checked = False
        ' Absolute speed: the grid starts at the data's zero, on the axis, not at the left edge.
        modo = 1
        ReDrawAll()
        Dim im As Bitmap = f.graph.Image
        ' Background is sampled at the top-right corner and compared with every pixel of the left
        ' column.
        Dim background As Color = im.GetPixel(im.Width - 1, 0)
        Dim marked As Integer
        For y As Integer = 0 To im.Height - 1
            If im.GetPixel(0, y) <> background Then marked += 1
        Next
        Assert.Equal(0, marked)
        modo = 3
        ReDrawAll()
        ' Mode 3 spreads a span of 2 over the full width less 60.
        Assert.Equal((w - 60) / 2.0F * 0.9F, scaleX, 1)
        modo = 0
        RemoveAll()
    End Sub

    <Fact>
    Public Sub AveragedLoopDividesOnceByItsLaps()
        Dim t As New CTest("")
        Dim p, v, fz As Single
        t.mPos(0, 5) = 30 : t.mSpeed(0, 5) = 60 : t.mForce(0, 5) = 90 : t.vueltas_pos(0, 5) = 3
        ' Sums of 30, 60 and 90 over 3 laps give 10, 20 and 30, and the lap count is set to 1 so a
        ' second call returns the same values.
        t.GetAveragedData(0, 5, p, v, fz)
        Assert.Equal({10.0F, 20.0F, 30.0F}, {p, v, fz})
        t.GetAveragedData(0, 5, p, v, fz)
        Assert.Equal({10.0F, 20.0F, 30.0F}, {p, v, fz})
        Assert.Equal(1, t.vueltas_pos(0, 5))
    End Sub

    <Fact>
    Public Sub PeakForceIsInterpolatedAtTheTargetSpeeds()
        MainWindow()
        RemoveAll()
        Dim t As CTest = MakeTest("PFV")
        t.target_speeds = "150;250;"
        ' With targets "150;250;" the peak forces interpolated from the MakeTest data are 60 and
        ' 100.
        t.CalculateInterpolationPFV(1)
        Assert.Equal(2, t.number_of_target_speeds)
        Assert.Equal(150.0F, t.target_speeds_v(0))
        Assert.Equal(60.0F, t.target_forces_ten_v(0), 3)
        Assert.Equal(100.0F, t.target_forces_ten_v(1), 3)
        ' Without targets the speed is split in 100 mm/s steps, 26 at the most.
        t.target_speeds = ""
        t.maxSpeed = 3000
        t.CalculateInterpolationPFV(1)
        Assert.Equal(26, t.number_of_target_speeds)
        RemoveAll()
    End Sub

    <Fact>
    Public Sub SpringCompensationTakesTheSpringForceOff()
        Dim t As New CTest("")
        Dim force As Single = 30
        t.spring_offset = 10
        t.spring_slope = 0.5
        t.pfv_force_max(0) = 40
        comp_spring = 0
        ' Disabled, the force is untouched; enabled, it loses offset plus slope times 4: 30 - (10
        ' + 0.5 * 4) = 18. The stored peak of 40 comes back 10 lower.
        t.CalcCompensation(force, 4)
        Assert.Equal(30.0F, force)
        comp_spring = 1
        t.CalcCompensation(force, 4)
        Assert.Equal(18.0F, force)
        Assert.Equal(30.0F, t.GetPeakForce(0, 1))
        comp_spring = 0
    End Sub

    <Fact>
    Public Sub SubtestFilterLimitsTheSamplesDrawn()
        MainWindow()
        RemoveAll()
        Dim t As CTest = MakeTest("LIMITS")
        t.st_turns(1) = 4
        subtest_filter = -1
        t.UpdateTestLimits()
        ' No filter spans all 2000 samples, subtest 0 the first 1000 and subtest 1 the rest,
        ' taking its turns from st_turns(1).
        Assert.Equal({0L, 2000L}, {t.curr_test_start, t.curr_test_end})
        subtest_filter = 0
        t.UpdateTestLimits()
        Assert.Equal({0L, 1000L}, {t.curr_test_start, t.curr_test_end})
        subtest_filter = 1
        t.UpdateTestLimits()
        Assert.Equal({1000L, 2000L}, {t.curr_test_start, t.curr_test_end})
        Assert.Equal(4, t.curr_test_turns)
        Assert.Equal(1.0F, t.curr_test_time, 3)
        subtest_filter = -1
        RemoveAll()
    End Sub

    <Fact>
    Public Sub TestColoursWrapAfterEight()
        CargarColor()
        ' Test colours repeat every eight, so index 9 matches 1 and 8 matches 0.
        Assert.Equal(ColorCanal(1, 0), ColorCanal(9, 0))
        Assert.Equal(ColorCanal(0, 1), ColorCanal(8, 1))
        Assert.NotEqual(ColorCanal(0, 0), ColorCanal(1, 0))
    End Sub

    <Fact>
    Public Sub GraphOfAMinimisedWindowIsSkipped()
        Dim g As New CustomFP
        ' A zero-size picture box leaves gr unset.
        g.Init(New PictureBox With {.Size = New Size(0, 0)}, Color.Black)
        Assert.Null(g.gr)
    End Sub
End Class
