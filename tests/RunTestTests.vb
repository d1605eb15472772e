''' <summary>
''' Runs whole test sequences from the main window's Start menu. StartWhenDataShows polls until the
''' test-data dialog is visible, types the steps into its grid and calls Empezar. The assertions
''' after mnStart's PerformClick read the finished test, its grid row and its file. The second test
''' links a serial port to a socat pseudo-terminal that writes all received bytes to a file, then
''' checks the power supply's command order.
''' </summary>
Public Class RunTestTests
    ''' <summary>
    ''' Types the sequence into the test-data dialog once it shows and presses its start button.
    ''' </summary>
    Private Sub StartWhenDataShows(ByVal ParamArray steps()() As Object)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim fd As frmData = frmData.DefInstance
                               If fd.Visible Then
                                   t.Stop()
                                   ' With automatic naming off, the file is named after test_name,
                                   ' as RUN_001.shkx.
                                   fd.chkGenerateFilename.Checked = False
                                   Activated(fd)
                                   fd.grd.Rows.Clear()
                                   For Each s As Object() In steps
                                       fd.grd.Rows.Add(s)
                                   Next
                                   fd.Empezar()
                               End If
                           End Sub
        t.Start()
    End Sub

    <Fact>
    Public Sub ThreeStepSequenceGivesThreeSubtestsAndAFile()
        Dim f As frmMain = MainWindow()
        test_name = "RUN_001"
        ClearFolder()



        Dim boxes As Timer = AnswerBoxes(DialogResult.OK)
        StartWhenDataShows({200, 1, 2}, {300, 1, 2}, {400, 1, 2})
        f.mnStart.PerformClick()
        boxes.Stop()
        ' A Tag of zero means no message box appeared during the run.
        Assert.Equal(0, boxes.Tag)
        Assert.True(f.Enabled)



        Assert.Equal(1, f.grd.RowCount)
        GetTest()
        Assert.Equal(3, at.number_of_subtests)
        ' The first step asks for 200, so its peak must fall within 150 to 250, and each later
        ' step must be faster than the one before.
        Assert.InRange(at.pfv_speed_max(0), 150.0F, 250.0F)
        Assert.True(at.pfv_speed_max(1) > at.pfv_speed_max(0))
        Assert.True(at.pfv_speed_max(2) > at.pfv_speed_max(1))
        Assert.True(at.pfv_force_max(2) > at.pfv_force_max(0))
        Assert.InRange(max_peak_rpm, 1.0F, CSng(vfd_maxspeed_RPM))
        ' The Ften cell holds one value per subtest, separated by ';'.
        Assert.Equal(3, Split(f.grd.Rows(0).Cells("Ften").Value, ";").Length)
        Assert.True(IO.File.Exists(folder & "\RUN_001.shkx"))
        Dim seconds As Double = at.GetTestLength() * 0.001
        Assert.InRange(Val(f.grd.Rows(0).Cells("Time").Value), seconds - 0.01, seconds + 0.01)
        ' The Time cell, within 0.01 of the length in milliseconds times 0.001, must appear
        ' verbatim as the file's max_time line.
        Assert.Contains("max_time=" & f.grd.Rows(0).Cells("Time").Value & vbCrLf, IO.File.ReadAllText(folder & "\RUN_001.shkx"))


    End Sub
    <Fact>
    Public Sub PowerSupplyGetsTheInitStringEachStepsScriptAndTheEndStringInOrder()
        Dim f As frmMain = MainWindow()
        Dim line As String = folder & "pws_line"
        Dim received As String = folder & "pws.txt"
        test_name = "PWS_001"
        ClearFolder()
        Dim socat As Process = Process.Start("socat", "-u pty,raw,echo=0,link=" & line & " CREATE:" & received)
        Assert.True(WaitFor(Function() IO.File.Exists(line), 5000))
        ' The COM7 setting points at the pseudo-terminal, and pws_com 7 selects it.
        SaveSetting(app_name, "COMMS", "COM7", line)
        pws.pws_com = 7
        ' Expected output: the init string, then each step's script with \r\n turned into CRLF and
        ' a CR appended, then the end string.
        Dim sent() As String = {"PV 14.53" & vbCrLf & "PC(0.0)" & vbCrLf & "OUT(1)" & vbCrLf & vbCr, "PC(1.5)" & vbCrLf & "PV 12.0" & vbCr, "PC(2.5)" & vbCr, "PC(0.0)" & vbCrLf & "OUT(0)" & vbCrLf & vbCr}
        Try
            StartWhenDataShows({200, 1, 1, "PC(1.5)\r\nPV 12.0"}, {300, 1, 1, "PC(2.5)"})
            f.mnStart.PerformClick()
            Assert.True(WaitFor(Function() IO.File.ReadAllText(received).EndsWith(sent(3)), 3000))
        Finally
            ' The port is reset and socat killed even if the run fails, so later tests do not talk
            ' to the supply.
            pws.pws_com = 0
            socat.Kill()
        End Try

        Dim text As String = IO.File.ReadAllText(received)
        Dim pos As Integer = 0
        For Each s As String In sent
            ' Each search starts after the previous match, so the strings must arrive in this
            ' order.
            pos = text.IndexOf(s, pos)
            Assert.True(pos >= 0, s)
            pos += s.Length
        Next

        ' Port 0 turns the supply off, and that is kept too.
        pws.pws_com = 7 : PWS_SaveConfig()
        pws.pws_com = 0 : PWS_SaveConfig()
        Assert.Equal("0", GetSetting(app_name, "pws", "pws_com", ""))
    End Sub
End Class
