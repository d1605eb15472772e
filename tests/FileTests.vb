''' <summary>
''' Checks how tests move between the main window's grid and files on disk. MakeTest builds a
''' two-subtest CTest with known samples, peaks and spring values as the grid's top row. The tests
''' save and reload it, import a generated CSV, export samples and speeds, rename a file through the
''' grid and remove rows. They also check the file-name helpers and the recent-file list. Most tests
''' call RemoveAll before and after, so each starts from an empty grid. Tests that show message
''' boxes run an AnswerBoxes timer, whose Tag counts the boxes it answered.
''' </summary>
Public Class FileTests
    <Fact>
    Public Sub SavedTestLoadsBackWithItsSamplesPeaksAndSpring()
        Dim f As frmMain = MainWindow()
        RemoveAll()
        ' Emptying the folder ensures the file loaded back is the one just saved; the second
        ' RemoveAll makes loading create a fresh row.
        ClearFolder()
        MakeTest("ROUND").SaveTestFile()
        RemoveAll()
        f.LoadTestFiles({folder & "ROUND.shkx"})
        GetTest()
        Assert.Equal(1, f.grd.RowCount)
        Assert.Equal("ROUND", f.grd.Rows(0).Cells("name").Value)
        Assert.Equal(2000L, at.GetTestLength())
        ' 2000 samples at 1 ms each give the Time cell's 2.00 seconds.
        Assert.Equal("2.00", f.grd.Rows(0).Cells("Time").Value)
        Assert.Equal(2, at.number_of_subtests)
        Assert.Equal(1000, at.st_positions(0))
        Assert.Equal(200.0F, at.pfv_speed_max(1))
        Assert.Equal(80.0F, at.pfv_force_max(1))
        Assert.Equal(12.5F, at.spring_offset)
        Assert.Equal(0.4F, at.spring_slope)
        ' Sample 1234 of channel 0 was written as 50 + 25 * sin(1234 / 100), so it must come back
        ' exactly after the round trip.
        Assert.Equal(CSng(50 + 25 * Math.Sin(12.34)), at.channels(1234, 0))
        ' The recent entry may be stored with backslashes, so it is normalised before being
        ' compared with the folder, which ends in "/".
        Assert.Equal(folder & "ROUND.shkx", GetSetting(app_name, "recent", "file0", "").Replace("\", "/"))
        RemoveAll()
    End Sub

    <Fact>
    Public Sub ImportedCsvBecomesATestWithItsSubtests()
        Dim f As frmMain = MainWindow()
        RemoveAll()
        Dim lines As New List(Of String) From {"t;pos;force;multi;offset_force;"}
        Dim ang As Double
        ' Each speed runs 4 s at 1 kHz, so 60 rpm gives 4000 rows and 120 rpm 2000 rows. ang keeps
        ' accumulating across both speeds, so the position stays continuous where the speed
        ' changes.
        For Each rpm As Double In {60, 120}
            For i As Integer = 0 To CInt(4 * 60 / rpm * 1000) - 1
                ' v is the derivative of the position 50 + 25 sin(ang). At 60 rpm its peak is 25 *
                ' 2π ≈ 157, which is why the first subtest's speed must fall within 140 to 170.
                ' The force is 0.3 * v plus the offset of 5.
                Dim v As Double = 25 * Math.Cos(ang) * rpm / 60 * 2 * Math.PI
                ' The time is taken from the row count before the add, so the first data row has t
                ' = 0.001. The multi field is written as "4,4", and the grid must show it as
                ' "4;4".
                lines.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.000};{1:0.000};{2:0.000};4,4;5;", lines.Count * 0.001, 50 + 25 * Math.Sin(ang), 0.3 * v + 5))
                ang += rpm / 60 * 2 * Math.PI * 0.001
            Next
        Next
        IO.File.WriteAllLines(folder & "IMPORT.csv", lines)
        f.ImportFile(Replace(folder, "/", "\") & "IMPORT.csv")
        Assert.Equal("IMPORT", f.grd.Rows(0).Cells("name").Value)
        Assert.Equal("4;4", f.grd.Rows(0).Cells("multi").Value)
        ' The length excludes the header line: 6000 samples.
        Assert.Equal(CStr(lines.Count - 1), CStr(f.grd.Rows(0).Cells("length").Value))
        GetTest()
        ' The offset column, after the force, is taken off each force once.
        Assert.Equal(CSng(Val(Split(lines(101), ";")(2)) - 5), at.channels(100, 1), 3)
        Assert.True(at.number_of_subtests >= 1)
        Assert.InRange(at.pfv_speed_max(0), 140.0F, 170.0F)
        RemoveAll()
    End Sub

    <Fact>
    Public Sub ExportsWriteTheSamplesOfTheChosenSubtestAndTheSpeedTable()
        MainWindow()
        RemoveAll()
        Dim t As CTest = MakeTest("EXPORT")
        t.UpdateGrid()
        export_header = 0
        export_raw = 1
        ' subtest_filter 1 selects the second subtest, reported as "Current Subtest=2". The export
        ' holds a header line plus that subtest's 1000 samples (1000 to 1999), and its time
        ' restarts at 0.000.
        subtest_filter = 1
        t.ExportExcel(folder & "samples.txt")
        ' The filter is set back to -1 straight away so that later exports are not limited to one
        ' subtest.
        subtest_filter = -1
        Dim rows() As String = IO.File.ReadAllLines(folder & "samples.txt")
        Assert.StartsWith("Time; Subtest; Pos raw", rows(0))
        Assert.Contains("SAMPLE; POSITION (raw)", rows(0))
        Assert.EndsWith("Current Subtest=2", rows(0))
        Assert.Equal(1001, rows.Length)
        Assert.StartsWith("0.000; 2; ", rows(1))

        report_interpolation = 0
        Dim boxes As Timer = AnswerBoxes(DialogResult.OK)
        t.ExportSpeed(folder & "speeds.txt")
        boxes.Stop()
        rows = IO.File.ReadAllLines(folder & "speeds.txt")
        Assert.Equal("Filename=EXPORT", rows(0))
        Assert.Equal("Spring Offset=12.5", rows(2))
        ' Rows 6 and 7 hold each subtest's peak speed and force, tab separated, taken from
        ' MakeTest's 100/40 and 200/80.
        Assert.StartsWith("100.0" & vbTab & "40.0", rows(6))
        Assert.StartsWith("200.0" & vbTab & "80.0", rows(7))
        RemoveAll()
    End Sub

    <Fact>
    Public Sub RenamedInTheGridTheNextSaveMovesTheFile()
        Dim f As frmMain = MainWindow()
        RemoveAll()
        ClearFolder()
        MakeTest("FIRST").SaveTestFile()
        RemoveAll()
        f.LoadTestFiles({folder & "FIRST.shkx"})
        f.grd.Rows(0).Cells("name").Value = "SECOND"
        ' Editing the name marks the row "r". Saving with that row current writes the new file,
        ' deletes the old one and clears the mark.
        Assert.Equal("r", f.grd.Rows(0).Cells("changed").Value)
        f.grd.CurrentCell = f.grd.Rows(0).Cells("name")
        f.mnSave.PerformClick()
        Assert.False(IO.File.Exists(folder & "FIRST.shkx"))
        Assert.True(IO.File.Exists(folder & "SECOND.shkx"))
        Assert.Equal("", f.grd.Rows(0).Cells("changed").Value)
        RemoveAll()
    End Sub

    <Fact>
    Public Sub RemovingAsksOnlyAboutChangedTests()
        Dim f As frmMain = MainWindow()
        RemoveAll()
        MakeTest("KEPT")
        MakeTest("EDITED")
        ' MakeTest puts each new test at row 0, so row 0 is EDITED; changing its comment marks it
        ' "*".
        f.grd.Rows(0).Cells("comments").Value = "new comment"
        Assert.Equal("*", f.grd.Rows(0).Cells("changed").Value)
        Dim boxes As Timer = AnswerBoxes(DialogResult.Cancel)
        ' Cancelling the prompt of Remove All must keep both rows and leave cargando false.
        f.mnRemoveAll.PerformClick()
        Pump(200)
        boxes.Stop()
        Assert.Equal(2, f.grd.RowCount)
        Assert.False(f.cargando)
        boxes = AnswerBoxes(DialogResult.No)
        f.grd.CurrentCell = f.grd.Rows(0).Cells("name")
        f.mnRemove.PerformClick()
        Pump(200)
        ' Removing the edited row raises exactly one box, answered No. Removing the unchanged row
        ' next leaves the count at 1, so it asked nothing.
        Assert.Equal(1, boxes.Tag)
        Assert.Equal("KEPT", f.grd.Rows(0).Cells("name").Value)
        f.grd.CurrentCell = f.grd.Rows(0).Cells("name")
        f.mnRemove.PerformClick()
        Pump(200)
        boxes.Stop()
        Assert.Equal(1, boxes.Tag)
        Assert.Equal(0, f.grd.RowCount)
    End Sub

    <Fact>
    Public Sub FileNameRules()
        ' GetExt returns a lower-cased extension only for the extensions it recognises, and "" for
        ' any other, such as .xlsx.
        Assert.Equal(".txt", GetExt("run.TXT"))
        Assert.Equal(".shkx", GetExt("a.shkx"))
        Assert.Equal("", GetExt("data.xlsx"))

        Dim name As String = "C:\a\b.shkx", path As String = ""
        split_path_file(name, path)
        Assert.Equal("C:\a\", path)
        Assert.Equal("b.shkx", name)
        ' When a null character is present, the split happens there and the separator is kept in
        ' neither part, unlike the backslash case above, which leaves the trailing "\" in the
        ' path.
        name = "C:\a" & vbNullChar & "b.shkx"
        split_path_file(name, path)
        Assert.Equal("C:\a", path)
        Assert.Equal("b.shkx", name)

        MainWindow()
        Dim boxes As Timer = AnswerBoxes(DialogResult.OK)
        name = "a/b:c"
        ' '/' and ':' are each replaced by '_', with one message box.
        CheckNameChars(name)
        Pump(200)
        boxes.Stop()
        Assert.Equal("a_b_c", name)
        Assert.Equal(1, boxes.Tag)

        test_name = "TEST_007"
        ' A trailing _NNN is incremented. A name without one is cut to four characters and given
        ' _001, so SHOCK12 becomes SHOC_001.
        GetNextFileName()
        Assert.Equal("TEST_008", test_name)
        test_name = "SHOCK12"
        GetNextFileName()
        Assert.Equal("SHOC_001", test_name)
    End Sub

    <Fact>
    Public Sub RecentFilesKeepTheNewestFirst()
        MainWindow()
        SaveRecentFile("\x\a.shkx")
        SaveRecentFile("\x\b.shkx")
        ' A path equal to an entry except for case is not added again, and the entry keeps its
        ' first spelling.
        SaveRecentFile("\X\B.SHKX")
        Assert.Equal("\x\b.shkx", GetSetting(app_name, "recent", "file0", ""))
        Assert.Equal("\x\a.shkx", GetSetting(app_name, "recent", "file1", ""))
        LoadRecentFiles()
        Assert.Equal("\x\b.shkx", frmMain.DefInstance.mnRecent.MenuItems(0).Text)
    End Sub
End Class
