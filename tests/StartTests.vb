''' <summary>
''' Checks startup: the grid has its columns, and the connection is up and green after 1.5 s. With
''' data flowing at speed 200, the position lies within 1 to 100 and changes over 300 ms.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowLoadsConnectsAndReadsTheMachine()
        Dim f As frmMain = MainWindow()
        For Each name As String In New String() {"view", "view_speed", "name", "filename", "Vmax", "Ften", "Fcom", "changed", "target_speeds"}
            Assert.True(f.grd.Columns.Contains(name), name)
        Next
        Pump(1500)
        Assert.Equal(1S, conectado)
        Assert.Equal(Color.LightGreen, f.picConnection.BackColor)
        Assert.Equal("Test", msg(146))

        StartDataTransfer()
        UpdateSpeed(200)
        Pump(300)

        Dim p0 As Single = ch_value(CHPOS)
        Pump(300)
        StopMachine()
        StopDataTransfer()

        Assert.InRange(p0, 1.0F, 100.0F)
        Assert.NotEqual(p0, ch_value(CHPOS))
    End Sub
End Class
