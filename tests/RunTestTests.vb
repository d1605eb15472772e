Public Class RunTestTests
    ''' <summary>
    ''' Answers the test-data dialog with its start button once it shows.
    ''' </summary>
    Private Sub StartWhenDataShows()
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               If frmData_visible AndAlso frmData.DefInstance.Visible Then
                                   t.Stop()
                                   Activated(frmData.DefInstance)

                                   frmData.DefInstance.Empezar()

                               End If
                           End Sub
        t.Start()
    End Sub

    Private Sub SetSequence(ByVal seq As String)
        SaveSetting(app_name, "profiles", "number", "1")
        SaveSetting(app_name, "profiles", "selected", "0")
        SaveSetting(app_name, "profiles", "profile_0", "P1|" & seq)
    End Sub

    <Fact>
    Public Sub ThreeStepSequenceGivesThreeSubtestsAndAFile()
        Dim f As frmMain = MainWindow()
        SetSequence(" 200, 1, 2,,; 300, 1, 2,,; 400, 1, 2,,;")
        SaveSetting(app_name, "features", "generate_filename", "0")
        test_name = "RUN_001"
        ClearFolder()



        StartWhenDataShows()
        f.mnStart.PerformClick()

        Assert.Equal(1, f.grd.RowCount)
        GetTest()
        Assert.Equal(3, at.number_of_subtests)
        Assert.InRange(at.pfv_speed_max(0), 150.0F, 250.0F)
        Assert.True(at.pfv_speed_max(1) > at.pfv_speed_max(0))
        Assert.True(at.pfv_speed_max(2) > at.pfv_speed_max(1))
        Assert.True(at.pfv_force_max(2) > at.pfv_force_max(0))
        Assert.Equal(3, Split(f.grd.Rows(0).Cells("Ften").Value, ";").Length)
        Assert.True(IO.File.Exists(folder & "\RUN_001.shkx"))


    End Sub
End Class
