<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Settings and a window pump shared by the tests. The settings point the program at the machine
''' stand-in and at a folder of this machine, as a user would in the configuration.
''' </summary>
Module Helpers
    Public ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "shk-tests") & "/"

    Sub New()
        IO.Directory.CreateDirectory(folder)
        SaveSetting(app_name, "main", "default_folder", folder)
        SaveSetting(app_name, "main", "save_path", folder)
        SaveSetting(app_name, "main", "path", folder)
        SaveSetting(app_name, "main", "stroke", "50")
        SaveSetting(app_name, "main", "vfd_maxspeed_RPM", "400")
        SaveSetting(app_name, "COMMS", "main_com", "1000")
        SaveSetting(app_name, "channels", "ch00_scale", Str(100 / 1023))
        SaveSetting(app_name, "dyno", "pos_pos_max", "75")
        SaveSetting(app_name, "dyno", "pos_pos_min", "25")
        SaveSetting(app_name, "dyno", "pos_pos_mid", "50")
    End Sub

    ''' <summary>
    ''' Lets the window's timers run for ms milliseconds.
    ''' </summary>
    Public Sub Pump(ByVal ms As Integer)
        Dim t As Date = Date.Now.AddMilliseconds(ms)
        Do While Date.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>
    ''' The main window, shown once for all tests, as the start shows it.
    ''' </summary>
    Public Function MainWindow() As frmMain
        Dim f As frmMain = frmMain.DefInstance
        If Not f.Visible Then
            f.Show()
            Pump(300)
        End If
        Return f
    End Function
End Module

Module WindowHelpers
    ''' <summary>
    ''' Raises a form's Activated event, as a click on the window does (Xvfb has no window manager
    ''' to give it the focus).
    ''' </summary>
    Public Sub Activated(ByVal f As Form)
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, New Object() {EventArgs.Empty})
    End Sub
End Module
