<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("Tests.ByClassName", "Tests")>

''' <summary>
''' Runs the test classes in the order of their names, so that a run can be repeated: they all
''' drive one main window and one machine, whose state each leaves for the next.
''' </summary>
Public Class ByClassName
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal collections As IEnumerable(Of Abstractions.ITestCollection)) As IEnumerable(Of Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) c.DisplayName)
    End Function
End Class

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

Module BoxHelpers
    ''' <summary>
    ''' Answers every message box with result while the returned timer runs; its Tag counts them.
    ''' </summary>
    Public Function AnswerBoxes(ByVal result As DialogResult) As Timer
        Dim t As New Timer With {.Interval = 100, .Tag = 0}
        AddHandler t.Tick, Sub()
                               For Each f As Form In New ArrayList(Application.OpenForms)
                                   If f.GetType().Name.Contains("MessageBox") And f.DialogResult = DialogResult.None Then
                                       f.DialogResult = result
                                       t.Tag += 1
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Public Sub ClearFolder()
        For Each s As String In IO.Directory.GetFiles(folder)
            IO.File.Delete(s)
        Next
    End Sub

    ''' <summary>
    ''' The test-data dialog shown beside the main window, with live data flowing.
    ''' </summary>
    Public Function DataWindow() As frmData
        MainWindow()
        Dim fd As frmData = frmData.DefInstance
        fd.Show()
        Activated(fd)
        Pump(500)
        Return fd
    End Function

    ''' <summary>
    ''' A test of two subtests with known samples, peaks and spring, as the grid's newest row.
    ''' </summary>
    Public Function MakeTest(ByVal name As String) As CTest
        Dim f As frmMain = MainWindow()
        Dim t As CTest = doc_AddTest(name)
        For i As Integer = 0 To 1999
            t.channels(i, 0) = 50 + 25 * Math.Sin(i / 100.0)
            t.channels(i, 1) = 30 * Math.Cos(i / 100.0)
            t.channels(i, 4) = t.channels(i, 0) - 50
            t.channels(i, 5) = t.channels(i, 1)
            t.channels(i, 6) = 250 * Math.Cos(i / 100.0)
        Next
        t.SetTestLength(2000)
        f.grd.Rows(0).Cells("length").Value = 2000
        f.grd.Rows(0).Cells("multi").Value = "4;4;"
        t.number_of_subtests = 2
        t.st_positions(0) = 1000
        t.st_positions(1) = 2000
        t.pfv_speed_max(0) = 100 : t.pfv_speed_max(1) = 200
        t.pfv_force_max(0) = 40 : t.pfv_force_max(1) = 80
        t.spring_offset = 12.5F
        t.spring_slope = 0.4F
        Return t
    End Function

    Public Function WaitFor(ByVal condition As Func(Of Boolean), ByVal ms As Integer) As Boolean
        Dim t As Date = Date.Now.AddMilliseconds(ms)
        Do Until condition() Or Date.Now > t
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return condition()
    End Function
End Module
