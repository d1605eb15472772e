''' <summary>
''' Main window of the test program. On load it reads the configuration and language texts, builds
''' the test grid's columns, restores the window and recent files, opens the machine link and loads
''' any test files passed on the command line. A timer drains the communication FIFO and shows the
''' live position in the status bar. Menus, grid edits, option boxes and the speed combo set shared
''' module state such as current_test, at, modo and subtest_filter, and then redraw. Code that fills
''' the grid or combo must set cargando around its changes so that the change handlers ignore them.
''' </summary>
Friend Class frmMain
    Private m_cargando As Boolean
    ''' <summary>
    ''' True from MouseDown to MouseUp on the graph, so MouseMove pans the view instead of drawing
    ''' the cursor readout.
    ''' </summary>
    Public moviendo As Boolean
    ''' <summary>
    ''' The mouse position at the previous event. Each move pans by the difference from it, not from
    ''' where the drag started.
    ''' </summary>
    Private last_x, last_y As Integer

    ''' <summary>
    ''' The same form as the default instance the modules reach through the name frmMain.
    ''' </summary>
    Public Shared ReadOnly Property DefInstance() As frmMain
        Get
            Return My.Forms.frmMain
        End Get
    End Property

    ''' <summary>
    ''' True while the grid or the options are filled in code, so their handlers do not redraw or
    ''' save.
    ''' </summary>
    Public Property cargando() As Boolean
        Get
            Return m_cargando
        End Get
        Set(ByVal value As Boolean)
            m_cargando = value
        End Set
    End Property

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ChangeLanguage relabels controls from the msg texts by their Tag, as the language test
        ' shows, so LoadLanguage must run before it.
        appdir = My.Application.Info.DirectoryPath
        LoadConfig()
        LoadLanguage()
        ChangeLanguage(Me)
        SetUnitConstants()
        ' Adding columns can raise grid events. Holding cargando makes grd_SelectionChanged and
        ' grd_CellValueChanged return at once while the grid is built.
        cargando = True
        AddColumn("changed", "*", 20, True, True)
        AddColumn("name", "Name", 150, True)
        AddColumn("filename", "File", 200, True, True)
        AddColumn("date", "Date", 120, True, True)
        AddColumn("comments", "Comments", 150, True)
        AddColumn("Time", "Time (s)", 60, False, True)
        AddColumn("Vmax", "Vmax", 120, False, True)
        AddColumn("Vmin", "Vmin", 120, False, True)
        AddColumn("Ften", "F rebound", 120, False, True)
        AddColumn("Fcom", "F compression", 120, False, True)
        AddColumn("tmax", "Temp", 100, False, True)
        AddColumn("spring_offset", "Spring offset", 80, False, True)
        AddColumn("spring_slope", "Spring slope", 80, False, True)
        AddColumn("multi", "Laps", 80, True, True)
        AddColumn("target_speeds", "Speeds", 100, True, True)
        ' Further per-test fields get columns that use their own name as the header and pass 0 and
        ' False where the visible columns pass a size and True. The code elsewhere reads them by
        ' name.
        For Each s As String In New String() {"sensor_length", "channels", "filters", "calibration", "length", "maximos", "Lmax", "Lmin", "center", "type", "processed"}
            AddColumn(s, s, 0, False, True)
        Next
        cargando = False
        ' Set directly because chkOptions_CheckedChanged only runs when the box changes, and it
        ' may already hold its state from the designer.
        graph2.Visible = chkThermocouple.Checked
        LoadWindow(Me)
        LoadRecentFiles()

        OpenPort(puerto)
        ECOMMS_Init()

        ' Only names with the test extension are loaded from the arguments. Other arguments are
        ' dropped by LoadTestFiles.
        LoadTestFiles(My.Application.CommandLineArgs)
    End Sub

    ''' <summary>
    ''' Opens the .shkx files among names, which may use this system's "/": the program's paths
    ''' use "\", which MONO_IOMAP maps back.
    ''' </summary>
    Friend Sub LoadTestFiles(ByVal names As IEnumerable(Of String))
        ' Names with another extension are dropped silently. If none match, doc_LoadGroup receives
        ' an empty array. For example, "tests/a.shkx" is passed as "tests\a.shkx".
        Dim files As New List(Of String)

        For Each s As String In names
            If GetExt(s) = CTest.SHK_EXT Then files.Add(Replace(s, "/", "\"))
        Next
        doc_LoadGroup(files.ToArray())
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' GetTest runs first so that at is the current row's test before its unsaved changes are
        ' checked.
        GetTest()
        ' If CheckChanges returns False, closing is cancelled before anything is saved or stopped,
        ' so the program keeps running unchanged.
        If Not at Is Nothing AndAlso Not at.CheckChanges() Then
            e.Cancel = True
            Exit Sub
        End If
        SaveConfig()
        SaveWindow(Me)
        ' The timer is disabled before the connection closes, so no tick can read the FIFO of a
        ' closed link.
        tmrReadCommData.Enabled = False
        StopMachine()
        StopDataTransfer()
        commsDLL.COMM_Close_Connection()
        ECOMM_Close()
    End Sub

    Private Sub tmrReadCommData_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrReadCommData.Tick
        ' Static, so the flag keeps its value between ticks.
        Static busy As Boolean
        ' A message box raised while a sample is processed runs its own loop, which would tick again.
        If busy Then Exit Sub
        busy = True
        CheckConnection()
        ' Each tick empties the whole FIFO, one ReadFifo call per pass, so samples do not pile up
        ' between ticks.
        Do While commsDLL.COMM_Get_FIFO_Size() > 0
            ReadFifo()
        Loop
        ' The position is shown only once the record status is past ST_NODATA. The channel value
        ' is converted to user units before formatting.
        If status_record > ST_REC.ST_NODATA Then estado.Panels(1).Text = msg(21) & ": " & myFormat(ToUserUnits(ch_value(CHPOS_F), UT.POS), dec_speed) & " " & str_pos
        busy = False
    End Sub

    Public Sub UpdateConnectionImg(ByVal state As Short)
        ' Any nonzero state counts as connected: the picture turns green and the tooltip shows the
        ' version.
        picConnection.BackColor = IIf(state <> 0, Color.LightGreen, Color.Red)
        ToolTip.SetToolTip(picConnection, IIf(state <> 0, "Connected V" & version, "Not connected"))
    End Sub

    ''' <summary>
    ''' "All" and then one entry per target speed of the selected test.
    ''' </summary>
    Public Sub LoadSpeedCombo()
        Dim s As String = ""
        Dim n As Integer
        ' The caller's flag is saved and restored rather than cleared, so a call made while
        ' loading keeps the handlers muted afterwards.
        Dim carga As Boolean = cargando
        ' Without a current row, current_test picks the row. An index outside the grid leaves s
        ' empty, and the combo then holds only "All".
        Dim row As Integer = If(grd.CurrentRow Is Nothing, current_test, grd.CurrentRow.Index)

        ' Appending "" turns an empty cell (Nothing) into "", so Trim does not fail.
        If row >= 0 And row < grd.RowCount Then s = grd.Rows(row).Cells("target_speeds").Value & ""
        cargando = True
        cmbViewSpeed.Items.Clear()
        cmbViewSpeed.Items.Add("All")
        ' The loop ends only as parse consumes s. For example, "0.1;0.5" gives the items "All",
        ' "1: 0.1" and "2: 0.5".
        Do While Trim(s) <> ""
            n += 1
            cmbViewSpeed.Items.Add(n & ": " & Trim(parse(s, ";")))
        Loop
        ' subtest_filter -1 selects "All" at index 0. Filter n selects item n+1 when it exists.
        ' For example, filter 2 with only two speeds (three items) falls back to index 0.
        cmbViewSpeed.SelectedIndex = IIf(subtest_filter + 1 < cmbViewSpeed.Items.Count, subtest_filter + 1, 0)
        cargando = carga
    End Sub

    Public Sub ResetMultiSpeedFilter()
        ' -1 means all speeds of a test are shown.
        subtest_filter = -1
        If cmbViewSpeed.Items.Count > 0 Then
            Dim carga As Boolean = cargando
            ' cargando stops cmbViewSpeed_SelectedIndexChanged from redrawing for this change.
            cargando = True
            cmbViewSpeed.SelectedIndex = 0
            cargando = carga
        End If
    End Sub

    Private Sub graph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles graph.Resize, graph2.Resize
        ' Both graphs share this handler. Redraw skips the work while loading or while the form is
        ' hidden.
        Redraw()
    End Sub

    ''' <summary>
    ''' The test of the grid's current row becomes the current test (drawing moves current_test).
    ''' </summary>
    Private Sub GetSelectedTest()
        ' current_test is set before GetTest, so at follows the grid's current row.
        If Not grd.CurrentRow Is Nothing Then current_test = grd.CurrentRow.Index
        GetTest()
    End Sub

    ''' <summary>
    ''' A file dialog's names in the program's "\" form; Nothing when the dialog is cancelled.
    ''' </summary>
    Private Function AskFiles(ByVal dlg As FileDialog, ByVal filter As String) As String()
        dlg.Filter = filter
        ' The start folder is handed to the dialog with "/". The chosen names are turned back into
        ' the program's "\" form below.
        dlg.InitialDirectory = Replace(save_path, "\", "/")
        ' Callers test for Nothing. Those that need a single name use files(0).
        If dlg.ShowDialog() <> DialogResult.OK Then Return Nothing
        Dim files() As String = dlg.FileNames
        For i As Integer = 0 To UBound(files)
            files(i) = Replace(files(i), "/", "\")
        Next
        Return files
    End Function

    Private Sub mnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnOpen.Click
        ' Only the open dialog allows several files. Import and export use the first name.
        Dim files() As String = AskFiles(New OpenFileDialog With {.Multiselect = True}, "ShockAnalyzer tests (*.shkx)|*.shkx|All files (*.*)|*.*")
        If Not files Is Nothing Then LoadTestFiles(files)
    End Sub

    Private Sub mnImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnImport.Click
        Dim files() As String = AskFiles(New OpenFileDialog, "CSV (*.csv)|*.csv")
        If Not files Is Nothing Then ImportFile(files(0))
    End Sub

    Friend Sub ImportFile(ByVal filename As String)
        ' The new test is inserted before item 1 of the 1-based cTests collection, so it becomes
        ' the first test.
        total_tests += 1
        at = New CTest("")
        cTests.Add(at, , 1)
        at.ImportTest(filename)
        ' Processed as LoadTest processes a file without stored subtests; the first analysis
        ' gives the centre that the filters take off, as a file's header does.
        at.AnalizeMaxMinTest()
        at.old_ApplyFiltersToTest()
        at.AnalizeMaxMinTest()
        at.old_AnalyzeTest()
        LoadSpeedCombo()
        ReDrawAll()
    End Sub

    Private Sub mnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnSave.Click
        GetSelectedTest()
        ' Save acts on the grid's current row; nothing happens when no test exists.
        If Not at Is Nothing Then at.SaveTestFile()
    End Sub

    ''' <summary>
    ''' Both export menus share this handler, and the sender picks the full export or the speed
    ''' table.
    ''' </summary>
    Private Sub mnExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnExport.Click, mnExportSpeed.Click
        GetSelectedTest()
        If at Is Nothing Then Exit Sub
        Dim files() As String = AskFiles(New SaveFileDialog, "Text (*.txt)|*.txt")
        If files Is Nothing Then Exit Sub
        If sender Is mnExport Then at.ExportExcel(files(0)) Else at.ExportSpeed(files(0))
    End Sub

    Private Sub mnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnRemove.Click
        GetSelectedTest()
        ' The test is removed only when CheckChanges for it returns True.
        If Not at Is Nothing AndAlso at.CheckChanges(current_test) Then at.Remove_Test()
    End Sub

    Private Sub mnRemoveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnRemoveAll.Click
        RemoveAll()
    End Sub

    Private Sub grd_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.SelectionChanged
        ' Selection events raised while cargando is set, or with no current row, are ignored.
        If cargando Or grd.CurrentRow Is Nothing Then Exit Sub
        current_test = grd.CurrentRow.Index
        ' The speed combo is rebuilt from the newly selected test's target_speeds.
        LoadSpeedCombo()
    End Sub

    Private Sub grd_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grd.CellValueChanged
        ' e.RowIndex is -1 for header events, which change no test.
        If cargando Or e.RowIndex < 0 Then Exit Sub
        current_test = e.RowIndex
        GetTest()
        Select Case grd.Columns(e.ColumnIndex).Name
            Case "name"
                ' The test is renamed only when CheckNameChanged accepts the new name. Edits to
                ' other columns are ignored, apart from comments and view.
                If at.CheckNameChanged(grd.Rows(e.RowIndex).Cells("name").Value) Then at.RenameTestName(grd.Rows(e.RowIndex).Cells("name").Value)
            Case "comments"
                ' Editing a comment only marks the test as changed. It is written when the test is
                ' saved.
                at.SetChanged(e.RowIndex)
            Case "view"
                ReDrawAll()
        End Select
    End Sub

    Private Sub grd_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.CurrentCellDirtyStateChanged
        ' The view check box takes effect at once instead of when the cell is left.
        If grd.CurrentCell.OwningColumn Is view Then grd.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub optX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optX_FP.CheckedChanged, optX_FVP.CheckedChanged, optX_FV.CheckedChanged, optX_FPT.CheckedChanged, optX_FVT.CheckedChanged, optX_PFV.CheckedChanged
        ' A radio button raises this event on uncheck too. Only the newly checked one sets the
        ' mode.
        If Not sender.Checked Then Exit Sub
        ' The mode enum follows the order of the buttons.
        modo = Array.IndexOf(New RadioButton() {optX_FP, optX_FVP, optX_FV, optX_FPT, optX_FVT, optX_PFV}, sender)
        Redraw()
    End Sub

    Private Sub chkOptions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSpring.CheckedChanged, chkWidth.CheckedChanged, chkAverage.CheckedChanged, chkAverageLoops.CheckedChanged, chkThermocouple.CheckedChanged, chkCompensate.CheckedChanged, chkInvert.CheckedChanged, chkDots.CheckedChanged, chkMulticolor.CheckedChanged
        ' Each box sets only its own option: LoadConfig sets them one after another.
        If sender Is chkWidth Then stretch = chkWidth.Checked
        If sender Is chkAverage Then Average = chkAverage.Checked
        If sender Is chkThermocouple Then graph2.Visible = chkThermocouple.Checked
        ' The option is kept as 1 or 0 rather than as a Boolean.
        If sender Is chkInvert Then invert_cell = IIf(chkInvert.Checked, 1, 0)
        ' Only bit 0 of ShowPeakDots follows the box, and the other bits are kept. For example, 3
        ' unchecked gives 2, and 2 checked gives 3.
        If sender Is chkDots Then ShowPeakDots = IIf(chkDots.Checked, ShowPeakDots Or 1, ShowPeakDots And Not 1)
        If sender Is chkMulticolor Then
            MultiSpeedColour = IIf(chkMulticolor.Checked, 1, 0)
            ' mnMultiColor_Click toggles the box, which runs this branch, so the menu check and
            ' the box stay in step.
            mnMultiColor.Checked = chkMulticolor.Checked
        End If
        If sender Is chkCompensate Then
            comp_spring = IIf(chkCompensate.Checked, 1, 0)
            ' Every test's spring compensation is recalculated before the redraw. chkSpring and
            ' chkAverageLoops set nothing here and only cause a redraw.
            RecalculateAllSpringsComp()
        End If
        Redraw()
    End Sub

    Private Sub mnMultiColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnMultiColor.Click
        chkMulticolor.Checked = Not chkMulticolor.Checked
    End Sub

    Private Sub cmbViewSpeed_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbViewSpeed.SelectedIndexChanged
        If cargando Then Exit Sub
        ' Index 0 ("All") gives -1. Item n (speed n) gives subtest n-1.
        subtest_filter = cmbViewSpeed.SelectedIndex - 1
        ReDrawAll()
    End Sub

    ''' <summary>
    ''' Redraws unless the options are being loaded.
    ''' </summary>
    Private Sub Redraw()
        ' The form is not yet visible during Load, so the option handlers fired by LoadConfig draw
        ' nothing then.
        If Not cargando And Me.Visible Then ReDrawAll()
    End Sub

    Private Sub mnZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnZoomIn.Click, mnZoomOut.Click, mnZoomReset.Click
        If sender Is mnZoomIn Then
            zoom_mas()
        ElseIf sender Is mnZoomOut Then
            zoom_menos()
        Else
            Reset_Zoom()
            ' Only the reset branch redraws here. The zoom in and zoom out routines are called
            ' without a redraw in this handler.
            ReDrawAll()
        End If
    End Sub

    Private Sub graph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graph.MouseDown
        moviendo = True
        last_x = e.X
        last_y = e.Y
    End Sub

    Private Sub graph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graph.MouseMove
        If Not moviendo Then
            ' The readout is of the selected test.
            GetSelectedTest()
            DrawCursor(e.X)
            Exit Sub
        End If
        ' The graph follows the mouse: offsetx in the time axis' units, offsety in force units.
        If scaleX <> 0 Then offsetx += (e.X - last_x) / scaleX
        If scale_cell <> 0 Then offsety += (e.Y - last_y) / scale_cell
        last_x = e.X
        last_y = e.Y
        ReDrawAll()
    End Sub

    Private Sub graph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles graph.MouseUp
        moviendo = False
    End Sub

    Private Sub mnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnPrint.Click
        ' The preview pulls pages from ReportDocument through its PrintPage handler.
        Dim dlg As New PrintPreviewDialog With {.Document = ReportDocument(), .WindowState = FormWindowState.Maximized}
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' The report of the drawn tests, as the report options of the configuration set it.
    ''' </summary>
    Friend Function ReportDocument() As Printing.PrintDocument
        Dim doc As New Printing.PrintDocument

        ' Any nonzero apaisado prints in landscape.
        doc.DefaultPageSettings.Landscape = apaisado <> 0
        AddHandler doc.PrintPage, AddressOf PrintReport
        Return doc
    End Function

    ''' <summary>
    ''' The graph (with the temperature strip when it is printed) and, for the detailed report, the
    ''' second graph and each drawn test's values.
    ''' </summary>
    Private Sub PrintReport(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Dim r As Rectangle = e.MarginBounds
        Dim detailed As Boolean = report_type = 1
        Dim keep As Integer = modo
        Dim y As Integer = r.Top
        ' A detailed report gives each of its two graphs 35 % of the page height, leaving 30 % for
        ' the values. For example, a 1000-unit margin height gives graphs 350 high.
        Dim h As Integer = IIf(detailed, r.Height * 0.35, r.Height)

        ' imprimiendo stays set while drawing for the page. The ReDrawAll at the end redraws the
        ' screen after it is cleared.
        imprimiendo = True
        ' The temperature strip goes on the page only when printing it is configured and the
        ' thermocouple graph is shown.
        y = PrintGraph(e.Graphics, r.Left, y, r.Width, h, print_temperature <> 0 And chkThermocouple.Checked)
        If detailed Then
            ' The second graph's list holds force against absolute velocity, velocity and peaks.
            modo = Choose(report_second_graph + 1, mode.FVP, mode.FV, mode.PFV)
            y = PrintGraph(e.Graphics, r.Left, y, r.Width, h, False)
            ' The user's mode is restored before anything else draws, so the screen keeps its
            ' view.
            modo = keep
            PrintValues(e.Graphics, r.Left, y)
        End If
        imprimiendo = False
        ReDrawAll()
    End Sub

    ''' <summary>
    ''' Draws the graphs for the page and puts them at x, y; returns the height below them.
    ''' </summary>
    Private Function PrintGraph(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal temperature As Boolean) As Integer
        ' With the temperature strip, the main graph takes 4/5 of h and the strip the rest. For
        ' example, h 350 gives a 280-high graph and a 70-high strip.
        Dim im As Image = New Bitmap(w, IIf(temperature, h * 4 \ 5, h))

        DrawAll(im)
        PrintImage(g, im, x, y)
        ' The returned y is the top of the free space below what was printed, which the next block
        ' starts from.
        y += im.Height
        If temperature Then
            PrintImage(g, graph2.Image, x, y, w, h - im.Height)
            y += h - im.Height
        End If
        Return y
    End Function

    Private Sub PrintImage(ByVal g As Graphics, ByVal im As Image, ByVal x As Integer, ByVal y As Integer, Optional ByVal w As Integer = 0, Optional ByVal h As Integer = 0)
        Dim attr As New Imaging.ImageAttributes

        ' Width or height 0 prints the image at its own size.
        If w = 0 Then w = im.Width
        If h = 0 Then h = im.Height
        ' Without a colour printer the drawing goes in shades of grey.
        If color_print = 0 Then attr.SetColorMatrix(New Imaging.ColorMatrix(New Single()() {New Single() {0.3, 0.3, 0.3, 0, 0}, New Single() {0.59, 0.59, 0.59, 0, 0}, New Single() {0.11, 0.11, 0.11, 0, 0}, New Single() {0, 0, 0, 1, 0}, New Single() {0, 0, 0, 0, 1}}))
        ' Each output channel is 0.3 R + 0.59 G + 0.11 B, and alpha is kept.
        g.DrawImage(im, New Rectangle(x, y, w, h), 0, 0, im.Width, im.Height, GraphicsUnit.Pixel, attr)
    End Sub

    ''' <summary>
    ''' Each drawn test's values from the grid and, with report_interpolation, its speed table as
    ''' ExportSpeed writes it.
    ''' </summary>
    Private Sub PrintValues(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer)
        ' Each printed line advances by the font height plus 2.
        Dim line As Integer = Font.Height + 2

        For Each row As DataGridViewRow In grd.Rows
            ' Only tests with the view box checked are printed, in grid order.
            If Not row.Cells("view").Value Then Continue For
            y += line
            g.DrawString(row.Cells("name").Value & "   " & row.Cells("date").Value, New Font(Font, FontStyle.Bold), Brushes.Black, x, y)
            ' Each entry holds the label text, the grid column to read and the unit shown in
            ' brackets.
            For Each c As String() In New String()() {New String() {msg(16), "Vmax", str_speed}, New String() {msg(143), "Ften", str_force}, New String() {msg(144), "Fcom", str_force}, New String() {msg(75), "tmax", str_temp}, New String() {msg(211), "spring_offset", str_force}, New String() {msg(212), "spring_slope", str_spring}}
                y += line
                g.DrawString(c(0) & " [" & c(2) & "]: " & row.Cells(c(1)).Value, Font, Brushes.Black, x + 20, y)
            Next
            If report_interpolation Then
                ' cTests is 1-based, so grid row i is test i+1.
                Dim t As CTest = cTests(row.Index + 1)
                For i As Integer = 0 To t.number_of_target_speeds - 1
                    y += line
                    ' One line per target speed: the speed, then the rebound and compression
                    ' forces, all in user units.
                    g.DrawString("(Interpolated) " & myFormat(ToUserUnits(t.target_speeds_v(i), UT.VEL), dec_speed) & " " & str_speed & ":   " & myFormat(ToUserUnits(t.target_forces_ten_v(i), UT.FORCE), dec_force) & " / " & myFormat(ToUserUnits(t.target_forces_com_v(i), UT.FORCE), dec_force) & " " & str_force, Font, Brushes.Black, x + 20, y)
                Next
            End If
        Next
    End Sub

    Private Sub mnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnExit.Click
        Me.Close()
    End Sub

    Private Sub mnStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnStart.Click
        BotonPulsado()
    End Sub

    Private Sub mnConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnConfig.Click, cmdConfig.Click
        ' frmConfiguracion_ refers to the dialog only while it is open. The tests wait for it to
        ' find the dialog.
        frmConfiguracion_ = New frmConfiguracion
        frmConfiguracion_.ShowDialog()
        frmConfiguracion_.Dispose()
        frmConfiguracion_ = Nothing
        ' OK has set the shared settings; Escape has left them as they were.
        SetUnitConstants()
        SetDataScales()
        SaveConfig()
        ChangeLanguage(Me)
        ReDrawAll()
    End Sub

    Private Sub mnTDC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnTDC.Click, mnBDC.Click
        ' One handler moves to the top position for mnTDC and to the bottom position for mnBDC.
        MoveToPos(IIf(sender Is mnTDC, POS_TDC, POS_BDC))
    End Sub

End Class
