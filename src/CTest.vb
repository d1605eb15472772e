Imports Microsoft.VisualBasic.FileSystem

Public Class CTest
    ''' <summary>
    ''' Upper bound for the lap index in st_laps. StoreLap and old_CheckNewTurn only write a lap
    ''' start while curr_lap is below this value, so laps beyond it are counted but not located.
    ''' </summary>
    Public Const MAX_LAPS As Integer = 20
    ''' <summary>
    ''' Number of resampled points per lap. prepareAveragesLoop fills indices 0 to MAX_INTERP-1, so
    ''' the top index of the averaging arrays stays unused. Changing this value changes the count of
    ''' points written per Average_ST line, which ProcessAverageSTfileData reads back.
    ''' </summary>
    Public Const MAX_INTERP As Integer = 120
    ''' <summary>
    ''' LoadTest and RemoveExt compare this against the last five characters of a lowercased name,
    ''' so it must stay five characters long and lowercase.
    ''' </summary>
    Public Const SHK_EXT As String = ".shkx"

    Public Const MIN_FORCE As Integer = 20 ' minimum force value
    ''' <summary>
    ''' Together with MAX_POS and MAX_VEL, this is a clamp bound applied by CheckSample: any value
    ''' beyond plus or minus the limit is pulled back onto the limit.
    ''' </summary>
    Public Const MAX_FORCE As Integer = 10000 ' in user units
    Public Const MAX_POS As Integer = 1000
    Public Const MAX_VEL As Integer = 5000

    ''' <summary>
    ''' Sample-by-channel matrix: the first index is the sample number and the second is a channel
    ''' slot such as CHPOS, CHCELL, CHPOS_F, CHCELL_F or CHVEL. AddTest sizes it for the longest
    ''' allowed recording and LoadTest re-dimensions it to the file length. StoreMarks overwrites
    ''' CHPOS with negative subtest numbers, so readers of raw position skip values that are not
    ''' positive.
    ''' </summary>
    Public channels(,) As Single
    ''' <summary>
    ''' Sample index where each subtest ends, with zero meaning not yet set. UpdateTestLimits and
    ''' ExportExcel use consecutive entries as subtest boundaries.
    ''' </summary>
    Public st_positions(MAX_SUBTESTS) As Integer
    ''' <summary>
    ''' Sample index where each lap starts, per subtest. StoreLap writes the start of the next lap,
    ''' and StoreSubtest seeds lap 0 of the following subtest.
    ''' </summary>
    Public st_laps(MAX_SUBTESTS, MAX_LAPS) As Integer
    ''' <summary>
    ''' Laps per subtest. The values come from the "multi" field through ProcessSTturns, or are
    ''' counted live by StoreLap and StoreSubtest.
    ''' </summary>
    Public st_turns(MAX_SUBTESTS) As Integer
    ''' <summary>
    ''' LoadTest sets this to "2.0" before reading the header, so files without a file_version key
    ''' are treated as the oldest format. It is reset to "2.1.30" once the load completes.
    ''' </summary>
    Public file_version As String
    ''' <summary>
    ''' Decides how stored channels map to slots in LoadTest. Without RPM, file channels from index
    ''' 3 upward shift one slot up.
    ''' </summary>
    Public includes_rpm As Boolean = True
    Public number_of_channels As Integer
    Public channel_names As String
    Public number_of_subtests As Integer
    ''' <summary>
    ''' Sample cap for live recording. AddSample stops the machine once counter reaches it.
    ''' </summary>
    Public max_test_length As Long

#Region "averaging"
    ''' <summary>
    ''' Scratch values shared between methods. AddSample and old_DataAnalysis write force and temp,
    ''' CheckLimits reads them, and GetAveragesFileInfo passes these fields ByRef as output buffers.
    ''' </summary>
    Protected posf, speed, force, temp As Single

#End Region
    ''' <summary>
    ''' Minimum spacing in samples between accepted lap peaks (old_CheckNewTurn) and between marks
    ''' (StoreMarks). It is also the speed step that CalculateInterpolationPFV uses when no target
    ''' speeds are given.
    ''' </summary>
    Const MIN_GAP As Integer = 100

    ' averaging with multi
    Public mPos(MAX_SUBTESTS, MAX_INTERP) As Single ' sum of averages each sample
    Public mSpeed(MAX_SUBTESTS, MAX_INTERP) As Single
    Public mForce(MAX_SUBTESTS, MAX_INTERP) As Single
    ''' <summary>
    ''' Number of laps summed into each averaged point. GetAveragedData divides the sums by it and
    ''' then sets it to 1.
    ''' </summary>
    Public vueltas_pos(MAX_SUBTESTS, MAX_INTERP) As Integer ' position counter
    Public tmp_pos(,) As Single
    ''' <summary>
    ''' Last sample that StoreMarks marked. A new mark closer than MIN_GAP to it is dropped.
    ''' </summary>
    Public last_pos As Integer
    Public old_discard_startoftest_if_bad_position As Boolean


    ' interpolation info
    Public number_of_target_speeds As Integer
    ''' <summary>
    ''' Arrays indexed 0 to 25, giving 26 target speeds. CalculateInterpolationPFV caps
    ''' number_of_target_speeds to fit.
    ''' </summary>
    Public target_speeds_v(25) As Single ' the speed steps
    Public target_forces_ten_v(25) As Single ' interpolated forces given the speed
    Public target_forces_com_v(25) As Single


    ' info about the test
    Dim test_length As Long
    ''' <summary>
    ''' First sample used for analysis and export. old_AnalyzeTest sets it to the first lap peak,
    ''' and UpdateTestLimits starts the whole-test range here.
    ''' </summary>
    Public test_init As Long
    ''' <summary>
    ''' Current sample index. AddSample uses it as the write position while recording, and
    ''' old_AnalyzeTest and old_DataAnalysis use it as the read position.
    ''' </summary>
    Public counter As Long
    ''' <summary>
    ''' Samples since the current subtest began. Peak tracking waits until it passes 2 (AddSample),
    ''' 5 (CheckLimits) or 100 (old_DataAnalysis) so the first samples after a change are ignored.
    ''' </summary>
    Public pos_rel As Long
    Public prev_counter As Long
    Public test_direction As Single
    Public test_center As Single
    ''' <summary>
    ''' Set to 1 when a loaded header contains "subtests" or when old_AnalyzeTest finishes. While it
    ''' is 1, filtering is skipped and analysis neither stores marks nor accumulates averages.
    ''' </summary>
    Public test_processed As Short
    ''' <summary>
    ''' Sentinel extremes, so the first real position replaces them. ResetFilters and
    ''' CorrectPotOffset restore the same pair.
    ''' </summary>
    Public max_pos_t As Single = -10000
    Public min_pos_t As Single = 10000
    Public multi_test_turns As String
    Public target_speeds As String
    ''' <summary>
    ''' Spring line in system units. CalcCompensation subtracts spring_offset + spring_slope ×
    ''' position from a force.
    ''' </summary>
    Public spring_offset, spring_slope As Single
    ''' <summary>
    ''' Path of the file currently on disk for this test. LoadTest and SaveTestFile set it, and the
    ''' rename logic moves this file when the grid name changes.
    ''' </summary>
    Public old_full_filename As String

    ''' <summary>
    ''' max_time grows by DT for each processed or recorded sample. LoadTest reads it from the
    ''' header instead.
    ''' </summary>
    Public position As Double, max_time As Double

    ' max values
    Public Ften As Single
    Public Fcom As Single
    Public Ften_comp, Fcom_comp As Single
    Public maxSec As Single
    Public minSpeed As Single
    Public maxSpeed As Single
    Public maxLength As Single
    Public minLength As Single
    Public maxPosForce As Single
    Public maxtemp, mintemp As Single
    ''' <summary>
    ''' Display strings with one value per subtest joined by "; ", built by UpdateMaxStrings.
    ''' ExportSpeed later reads the grid copies back.
    ''' </summary>
    Public cadena_maxspeed, cadena_minspeed, cadena_maxforce, cadena_minforce As String
    Public cadena_temp, cadena_length As String


    ' finding laps in test
    Protected primera_vuelta As Boolean = True

    ' current values (in ProcessPeaksFile calls)
    Public curr_test_start As Long
    ''' <summary>
    ''' Set by UpdateTestLimits to the range of the whole test, or of the selected subtest, that
    ''' ExportExcel walks.
    ''' </summary>
    Public curr_test_end As Long
    Public curr_test_len As Long
    Public curr_test_time As Single
    Public curr_test_turns As Integer
    Public curr_lap, curr_subtest As Integer

    ' peak force values_v
    Public pfv_speed_max(MAX_SUBTESTS) As Single
    Public pfv_speed_min(MAX_SUBTESTS) As Single
    Public pfv_force_max(MAX_SUBTESTS) As Single
    Public pfv_force_min(MAX_SUBTESTS) As Single
    Public pfv_temp(MAX_SUBTESTS) As Single

    ''' <summary>
    ''' Becomes True only after the first accepted lap peak. Averaging needs a previous peak to
    ''' define a lap.
    ''' </summary>
    Protected draw As Boolean

    ''' <summary>
    ''' Sizes the recording cap and adds a grid row when a filename is given. Force peaks are seeded
    ''' to -20000 so that any real sample replaces them.
    ''' </summary>
    Public Sub New(ByVal filename As String)
        max_test_length = maxLengthTime * SAMPLES_PER_SECOND
        mintemp = 10000
        If filename <> "" Then AddTest(filename)
        ' The loop runs to MAX_SUBTESTS inclusive, covering every slot of the peak arrays. It runs
        ' after AddTest, so values set during the add are overwritten.
        For st As Short = 0 To MAX_SUBTESTS
            pfv_force_max(st) = -20000
            pfv_force_min(st) = -20000
        Next
        file_version = "2.1.30"
    End Sub

    ''' <summary>
    ''' Takes one header key (already lowercased by LoadTest) and its ';'-separated list of peak
    ''' values, one per subtest. Each parse call takes the next field from s1, and the loop ends
    ''' once s1 is empty or every array slot is filled.
    ''' </summary>
    Protected Sub ProcessPeaksFile(ByVal s0 As String, ByVal s1 As String)
        Dim st As Short

        ' Version 2.0 files carry no precomputed peaks, so the values found by old_AnalyzeTest are
        ' kept.
        If file_version = "2.0" Then ' in 2.0 peaks were not pre-calculated
            Exit Sub
        End If
        While s1 <> "" And st <= UBound(pfv_speed_max)
            Dim v As Single = Val(parse(s1, ";"))
            Select Case s0
                ' maxspeedt also seeds the min entry. If minspeedt comes later in the header it
                ' overwrites that seed; if it came earlier, the seed replaces it.
                Case "maxspeedt"
                    pfv_speed_max(st) = v
                    pfv_speed_min(st) = v

                Case "minspeedt"
                    pfv_speed_min(st) = v

                ' "ften" is the key that GetHeaderBlock writes, and "maxforcet" is another name
                ' accepted for the same array. Likewise "fcom" fills the compressive magnitudes.
                Case "maxforcet", "ften"
                    pfv_force_max(st) = v

                Case "fcom"
                    pfv_force_min(st) = v

                Case "maxtempt"
                    pfv_temp(st) = v

            End Select

            st += 1
        End While
    End Sub

    ' set the laps done in each subtest
    Protected Sub ProcessSTturns(ByVal s1 As String)
        Dim c As Short = 0

        ' Stops before index MAX_SUBTESTS. For example, "3;5;2" gives st_turns(0)=3, st_turns(1)=5
        ' and st_turns(2)=2.
        While s1 <> "" And c < MAX_SUBTESTS
            st_turns(c) = Val(parse(s1, ";"))
            c += 1
        End While
    End Sub

    ' gets the averaged data
    Protected Sub ProcessAverageSTfileData(ByVal s1 As String)
        ' Reads one Average_ST value as written by GetAveragesFileInfo, for example " 0 : ( 1.5;
        ' 120; 40); ( 1.7; 125; 41); ". The text before ':' selects the subtest, and each
        ' parenthesised triple gives position, speed and force for one point.
        Dim s2 As String
        Dim st_index As Double = Val(parse(s1, ":"))
        ' Subtest numbers outside the arrays discard the whole line.
        If st_index < 0 Or st_index > UBound(mPos, 1) Then Exit Sub
        curr_subtest = st_index
        Dim j As Short = 0
        ' Each ")" closes one point. The next chunk starts with "; (", so after removing "(" the
        ' leading ';' is stripped before the three values are split.
        While s1 <> "" And j < MAX_INTERP
            s2 = parse(s1, ")")
            s2 = Replace(s2, "(", "")
            s2 = Replace(s2, ")", "")
            If Left(s2, 1) = ";" Then s2 = Mid(s2, 2)
            mPos(curr_subtest, j) = Val(parse(s2, ";"))
            mSpeed(curr_subtest, j) = Val(parse(s2, ";"))
            mForce(curr_subtest, j) = Val(parse(s2, ";"))
            ' A count of 1 marks the stored values as already averaged, so GetAveragedData divides
            ' by 1 and leaves them unchanged.
            vueltas_pos(curr_subtest, j) = 1
            j += 1
        End While
    End Sub

    ''' <summary>
    ''' Joins one peak array for the first number_of_subtests entries, each followed by ';'. Str
    ''' puts a leading space before non-negative numbers, so 120.5 and 300 give " 120.5; 300;". An
    ''' unknown typestr returns "".
    ''' </summary>
    Protected Function GetPeakValuesStr(ByVal typestr As String) As String
        Dim PeakValueStr As String = ""

        For subtest As Short = 0 To number_of_subtests - 1
            Select Case typestr
                Case "MaxSpeedT"
                    PeakValueStr &= Str(pfv_speed_max(subtest)) & ";"
                Case "MinSpeedT"
                    PeakValueStr &= Str(pfv_speed_min(subtest)) & ";"
                Case "MaxForceT"
                    PeakValueStr &= Str(pfv_force_max(subtest)) & ";"
                Case "min_force"
                    PeakValueStr &= Str(pfv_force_min(subtest)) & ";"
                Case "MaxTempT"
                    PeakValueStr &= Str(pfv_temp(subtest)) & ";"
            End Select
        Next
        Return PeakValueStr
    End Function

    ''' <summary>
    ''' Builds the text header of a saved test as key=value lines, which LoadTest matches after
    ''' lowercasing the key. Cell values come from the grid row of Doc.current_test, while peaks,
    ''' spring and position limits come from this instance.
    ''' </summary>
    Public Function GetHeaderBlock() As String
        ' fields required by first possible test file
        ' in case of error when reading the file from hardware
        If number_of_channels = 0 Then number_of_channels = 8
        If channel_names = "" Then channel_names = "Pos;Cell;Temp;RPM;Pos F;Cell F;Vel"

        With frmMain.grd.Rows(Doc.current_test)
            Dim s As String = "ShockAnalyzer V16-FEB-2026" & vbCrLf
            s &= "version=" & "2.1.30" & vbCrLf
            s &= "file_version=" & file_version & vbCrLf
            s &= "name=" & .Cells("name").Value & vbCrLf
            s &= "type=" & .Cells("type").Value & vbCrLf

            s &= "length=" & .Cells("length").Value & vbCrLf
            s &= "chcount=" & number_of_channels & vbCrLf
            s &= "chnames=" & channel_names & vbCrLf
            ' The flag is written as 1 or 0, which LoadTest turns back into a Boolean with Val.
            s &= "includes_rpm=" & IIf(includes_rpm, 1, 0) & vbCrLf

            s &= "subtests=" & number_of_subtests & vbCrLf
            s &= "multi=" & .Cells("multi").Value & vbCrLf
            s &= "target_speeds=" & .Cells("target_speeds").Value & vbCrLf
            ' LoadTest reads max_time after length. If max_time is 0, it derives the time from the
            ' length read earlier, so the length line must come first.
            s &= "max_time=" & .Cells("Time").Value & vbCrLf

            s &= vbCrLf & "//Note: all units below are System Units (mm, mm/s, kg, and ºC)" & vbCrLf

            s &= "MaxSpeedT=" & GetPeakValuesStr("MaxSpeedT") & vbCrLf
            s &= "MinSpeedT=" & GetPeakValuesStr("MinSpeedT") & vbCrLf
            s &= "Ften=" & GetPeakValuesStr("MaxForceT") & vbCrLf
            s &= "Fcom=" & GetPeakValuesStr("min_force") & vbCrLf
            s &= "MaxTempT=" & GetPeakValuesStr("MaxTempT") & vbCrLf

            s &= "spring_slope=" & Str(spring_slope) & vbCrLf
            s &= "spring_offset=" & Str(spring_offset) & vbCrLf

            s &= "lmax=" & Str(max_pos_t) & vbCrLf
            s &= "lmin=" & Str(min_pos_t) & vbCrLf
            s &= "center=" & Str(test_center) & vbCrLf & vbCrLf

            ' Line breaks would end the header line on load, so they are written as "|". LoadTest
            ' turns them back into line breaks.
            s &= "comments=" & Replace(.Cells("comments").Value, vbCrLf, "|") & vbCrLf
            s &= "datetime=" & .Cells("date").Value & vbCrLf
            s &= "filter=" & .Cells("filters").Value & vbCrLf
            s &= "calibration=" & .Cells("calibration").Value & vbCrLf
            ' The loop writes number_of_subtests + 1 values, and LoadTest reads the same count
            ' back. For that reason the "subtests" line must come before this one.
            s &= "subtests_positions="
            For j As Integer = 0 To number_of_subtests
                s &= st_positions(j) & ";"
            Next

            Return s & vbCrLf
        End With
    End Function

    ''' <summary>
    ''' Inserts a new grid row at the top (index 0), fills it from the current global settings and
    ''' the name taken from the file, and resets the channel buffer to the largest recording size.
    ''' cargando is raised around grid writes so that cell-change handlers ignore them.
    ''' </summary>
    Protected Function AddTest(ByRef filename As String) As DataGridViewRow
        SetDataScales()
        spring_offset = latest_spring_offset
        spring_slope = latest_spring_slope

        frmMain.cargando = True ' otherwise callback UpdateGrid
        Try
            ' If the insert fails, the message is shown and Rows(0) is still used.
            frmMain.grd.Rows.Insert(0, 1)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        frmMain.cargando = False

        Dim it As DataGridViewRow = frmMain.grd.Rows(0)

        ReDim channels((maxLengthTime * SAMPLES_PER_SECOND), CH_COUNT_ARRAY)

        Dim s As String = filename
        ' Removes every directory part, so "C:\data\run1.shkx" becomes "run1.shkx". The extension
        ' is then removed and the name uppercased.
        Do Until InStr(s, "\") = 0
            s = Mid(s, InStr(s, "\") + 1)
        Loop
        Dim ext_file As String = GetExt(s)
        Dim name As String = RemoveExt(s)

        Dim fr As String = filename
        ' Without folders, a bare name is placed under save_path with the test extension. With
        ' save_path "C:\tests", "run1" becomes "C:\tests\run1.shkx". save_path itself keeps the
        ' added trailing backslash.
        If EnableFolders = 0 Then
            If InStr(fr, "\") = 0 Then
                ' drive not included
                If Right(save_path, 1) <> "\" Then save_path = save_path & "\"
                fr = save_path & fr & SHK_EXT
            End If
        End If
        frmMain.cargando = True
        it.Cells("view").Value = True
        it.Cells("name").Value = name
        color_ensayo(it)

        it.Cells("filename").Value = fr
        it.Cells("date").Value = Now

        it.Cells("comments").Value = test_comment
        it.Cells("sensor_length").Value = Str(test_sensor_length)
        ' Short literal. The grid cell holds the channel count shown for a new test.
        it.Cells("channels").Value = 4S

        it.Cells("multi").Value = new_multi_test
        target_speeds = new_target_speeds
        it.Cells("target_speeds").Value = new_target_speeds


        it.Cells("filters").Value = state_machine.GetFiltersStr()
        it.Cells("calibration").Value = state_machine.GetCalibrationStr()



        frmMain.cargando = False
        frmMain.estado.Panels(0).Text = total_tests & " cTests"

        Return it
    End Function

    ''' <summary>
    ''' Fills the filtered position (centred on test_center), filtered force and speed channels from
    ''' the raw ones. It uses a chain of two-point averages: stage n averages its previous output
    ''' with stage n-1's new value. It does nothing when the test is already processed.
    ''' </summary>
    Public Sub old_ApplyFiltersToTest()
        Dim current_value(50) As Double '  valor filtrado (corto)
        Dim current_fvalue(50) As Double '  valor filtrado (corto)
        Dim last_fposf, fposf As Single
        Dim first_time As Boolean = True

        If test_processed = 1 Then Exit Sub

        ResetFilters()

        ' apply filtered values
        For i As Long = 0 To test_length
            ' Samples with a non-positive raw position (marks from StoreMarks) keep the previous
            ' filtered position and force.
            If channels(i, CHPOS) > 0 Then
                current_value(0) = channels(i, CHPOS)
                ' moving average of spring and pots
                For n As Integer = 1 To filter_size
                    If first_time Then
                        current_value(n) = current_value(n - 1)
                    Else
                        current_value(n) = (current_value(n) + current_value(n - 1)) / 2
                    End If
                Next
                fposf = current_value(filter_size) - test_center

                current_fvalue(0) = channels(i, CHCELL)
                ' load_cell_delay filtering (delay applied)
                Dim max_delay As Integer = filter_size - load_cell_delay

                If max_delay < 0 Then max_delay = 0
                For n As Integer = 1 To max_delay
                    If first_time Then
                        current_fvalue(n) = current_fvalue(n - 1)
                    Else
                        current_fvalue(n) = (current_fvalue(n) + current_fvalue(n - 1)) / 2
                    End If
                Next

                force = current_fvalue(max_delay)

            End If

            ' Speed is the negated change in filtered position divided by DT. A rise from 10 to
            ' 10.5 gives -0.5/DT.
            Dim speed As Single = -(fposf - last_fposf) / DT
            last_fposf = fposf
            channels(i, CHPOS_F) = fposf
            channels(i, CHCELL_F) = force

            ' Sample 0 has no previous position, so its speed channel is left as it was.
            If i > 0 Then channels(i, CHVEL) = speed ' from pos filtered

            first_time = False
        Next

    End Sub

    ''' <summary>
    ''' Copies the per-subtest peak strings and spring values into the current grid row. It returns
    ''' early when there is no valid or visible current test. Tooltips turn each ';' into the unit
    ''' plus a line break, so "100; 200" shows one value per line with its unit.
    ''' </summary>
    Public Sub UpdateGrid()
        If frmMain.grd.RowCount = 0 Then Exit Sub
        If current_test < 0 Or current_test >= total_tests Then Exit Sub
        If Not doc_IsVisible(current_test) Then Exit Sub

        UpdateMaxStrings()
        frmMain.cargando = True


        With frmMain.grd.Rows(Doc.current_test)
            .Cells("Time").Value = myFormat(max_time, 2)
            .Cells("Vmax").Value = cadena_maxspeed
            .Cells("Vmax").ToolTipText = " " & Replace(cadena_maxspeed & ";", ";", " " & str_speed & vbCrLf)
            .Cells("Vmin").Value = cadena_minspeed

            .Cells("Ften").Value = cadena_maxforce
            .Cells("Ften").ToolTipText = " " & Replace(cadena_maxforce & ";", ";", " " & str_force & vbCrLf)
            .Cells("Fcom").Value = cadena_minforce
            .Cells("Fcom").ToolTipText = " " & Replace(cadena_minforce & ";", ";", " " & str_force & vbCrLf)

            .Cells("tmax").Value = cadena_temp
            .Cells("tmax").ToolTipText = " " & Replace(cadena_temp & ";", ";", " " & str_temp & vbCrLf)

            .Cells("length").Value = at.test_length
            .Cells("maximos").Value = at.maxSpeed & ";" & at.minSpeed

            ' Spring values are kept in system units and converted only for display.
            .Cells("spring_offset").Value = Str(ToUserUnits(spring_offset, UT.FORCE))
            .Cells("spring_slope").Value = Str(ToUserUnits(spring_slope, UT.SLOPE))
        End With
        frmMain.cargando = False
    End Sub

    ''' <summary>
    ''' Rebuilds the five display strings with one entry per subtest, converted to user units. Force
    ''' entries go through GetPeakForce, so spring compensation applies when it is enabled.
    ''' </summary>
    Sub UpdateMaxStrings()
        cadena_maxspeed = ""
        cadena_minspeed = ""
        cadena_maxforce = ""
        cadena_minforce = ""
        cadena_temp = ""
        For i As Integer = 0 To number_of_subtests - 1
            If cadena_maxspeed <> "" Then cadena_maxspeed &= "; "
            cadena_maxspeed &= myFormat(ToUserUnits(pfv_speed_max(i), UT.VEL), dec_speed)

            If cadena_minspeed <> "" Then cadena_minspeed &= "; "
            cadena_minspeed &= myFormat(ToUserUnits(pfv_speed_min(i), UT.VEL), dec_speed)

            If cadena_maxforce <> "" Then cadena_maxforce &= "; "
            cadena_maxforce &= myFormat(ToUserUnits(GetPeakForce(i, 1), UT.FORCE), dec_force)

            If cadena_minforce <> "" Then cadena_minforce &= "; "
            cadena_minforce &= myFormat(ToUserUnits(GetPeakForce(i, 0), UT.FORCE), dec_force)


            If cadena_temp <> "" Then cadena_temp &= "; "
            ' A whole-test maximum temperature above 500 replaces every subtest temperature with
            ' "-".
            If maxtemp > 500 Then
                cadena_temp &= "-"
            Else
                cadena_temp &= myFormat(ToUserUnits(pfv_temp(i), UT.TEMP), 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Called for each sample by old_DataAnalysis to detect lap peaks. The Static locals keep the
    ''' last peak sample and the last lap length between calls. Each accepted peak closes a lap: it
    ''' stores the lap start, adds the lap to the averages, and counts down the turns of the
    ''' subtest, starting a new subtest at zero.
    ''' </summary>
    Protected Function old_CheckNewTurn(ByVal posf As Double) As Boolean
        Dim r As Boolean
        Static TurnSampleLast As Long
        Static pos_max_last As Long

        Dim posmax As Object = state_machine.IsPositionMax(posf)
        ' A positive result from IsPositionMax is used as a sample index for the peak.
        If posmax > 0 And Doc.at.counter > 1 Then
            Dim incr As Long = posmax - pos_max_last

            ' A peak closer than MIN_GAP, or closer than one seventh of the previous lap, is
            ' ignored. After a lap of 1400 samples, the next peak must come at least 200 samples
            ' later.
            If incr < MIN_GAP Or incr < TurnSampleLast / 7 Then
                Exit Function
            End If
            TurnSampleLast = incr

            ' ok new turn
            r = True

            ' The first accepted peak only enables draw. Later peaks record the current sample as
            ' the start of the next lap.
            If draw Then
                If curr_lap < MAX_LAPS Then
                    st_laps(curr_subtest, curr_lap) = Doc.at.counter
                End If
            Else
                draw = True
            End If

            If curr_lap = 1 Then
                test_first_loop_sample = max_time / DT
            End If

            If test_processed = 0 Then
                ' The averaged lap runs from the previous peak to this one.
                If draw Then prepareAveragesLoop(pos_max_last, posmax)
            End If

            pos_max_last = posmax

            curr_test_turns -= 1
            curr_lap += 1
            ' look for new subtest

            If curr_test_turns = 0 Then
                draw = False
                old_NewSubTest(posmax)
            Else
                draw = True
                If test_processed = 0 Then StoreMarks(posmax)
            End If

        End If

    End Function

    ''' <summary>
    ''' Closes the current subtest at the earlier of counter and pos_max, then moves to the next
    ''' subtest with its lap count from st_turns. It scans forward until the state machine reports a
    ''' new lap, moving counter and the ByRef pos_max there. The first boundary found for the
    ''' finished subtest is kept in st_positions.
    ''' </summary>
    Protected Sub old_NewSubTest(ByRef pos_max As Long)
        ' add new subtest
        Dim tmp As Integer = IIf(counter < pos_max, counter, pos_max)

        If test_processed = 0 Then StoreMarks(tmp)

        pos_rel = 0
        curr_lap = 0

        ' look for real start of test for new subtest
        curr_subtest += 1
        number_of_subtests = curr_subtest + 1
        curr_test_turns = st_turns(curr_subtest)

        Dim c As Long = counter

        ' go until next lap
        state_machine.NewLap = False
        ' If no new lap is found, the scan stops at test_length and the subtest boundary is placed
        ' there.
        While c < test_length

            posf = channels(c, CHPOS_F)
            state_machine.IsPositionMax(posf)
            If state_machine.NewLap Then
                Exit While
            End If

            c += 1
        End While
        counter = c

        tmp = IIf(c < pos_max, c, pos_max)

        If st_positions(curr_subtest - 1) = 0 Then st_positions(curr_subtest - 1) = c
        pos_max = c

    End Sub
    ''' <summary>
    ''' Moves pos_start past the current point until the filtered position falls below its starting
    ''' value. It then searches up to 200 samples for the first point above that low, places
    ''' pos_start just after it, and marks it when the test is not yet processed.
    ''' </summary>
    Protected Sub old_SearchTrueStart(ByRef pos_start As Long)

        pos_start += 1
        Dim s1 As Single = channels(pos_start, CHPOS_F)
        Dim v As Single
        Dim c As Long
        Dim s2 As Single
        Do
            pos_start += 1
            v = channels(pos_start, CHPOS_F)
        Loop Until pos_start >= test_length Or v < s1

        c = pos_start
        s2 = channels(c, CHPOS_F)
        Dim dist As Single
        Do
            v = channels(c, CHPOS_F)
            dist = s2 - v
            c += 1
            If dist < 0 Then
                pos_start = c
                Exit Do
            End If
        Loop Until c >= pos_start + 200 Or c >= test_length
        If pos_start < test_length And test_processed = 0 Then StoreMarks(pos_start)

    End Sub

    ' actual test analysis functions
    Protected Sub prepareAveragesLoop(ByVal start_sample As Long, ByVal end_sample As Long)
        Dim max_lap_speed, min_lap_speed As Single
        ' Laps starting in the first 10 samples are not averaged.
        If start_sample < 10 Then Exit Sub

        If end_sample <= start_sample Then Exit Sub ' repeated max_pos_t, do nothing
        Dim delta As Long = end_sample - start_sample

        ' distance between consecutive averaged points
        Dim fract0 As Single
        Dim fract As Single
        Dim step_pos As Single = delta / MAX_INTERP
        Dim posf1, posf0, posf As Single
        Dim force1, force0, force As Single
        Dim speed0, speed1, speed As Single
        For j As Short = 0 To (MAX_INTERP - 1)
            ' Example: with a 300-sample lap, point 1 falls at 2.5, so it blends samples start+2
            ' and start+3 equally. With a 240-sample lap, point 61 falls exactly on start+122.
            fract0 = (delta * j) / MAX_INTERP
            'integer part
            Dim i As Long = Int(fract0)
            'decimal part
            fract = fract0 - i

            i += start_sample

            ' interpolate datapoints j and j+1 to get the value at our current internal time
            posf0 = channels(i, CHPOS_F)
            posf1 = channels(i + 1, CHPOS_F)
            posf = posf0 * (1 - fract) + posf1 * fract

            force0 = channels(i, CHCELL_F)
            force1 = channels(i + 1, CHCELL_F)
            force = force0 * (1 - fract) + force1 * fract

            speed0 = channels(i, CHVEL)
            speed1 = channels(i + 1, CHVEL)
            speed = speed0 * (1 - fract) + speed1 * fract

            mPos(curr_subtest, j) += posf
            mForce(curr_subtest, j) += force
            mSpeed(curr_subtest, j) += speed

            ' Both extremes start at 0 and the checks use ElseIf, so a sample that raises the
            ' maximum is not also tested against the minimum. The point indices go to
            ' pos_max_speed and pos_min_speed.
            If max_lap_speed < speed Then
                max_lap_speed = speed
                pos_max_speed = j
            ElseIf min_lap_speed > speed Then
                min_lap_speed = speed
                pos_min_speed = j
            End If

            vueltas_pos(curr_subtest, j) += 1
        Next
    End Sub

    ''' <summary>
    ''' Updates the whole-test extremes from the shared force and temp fields once more than 5
    ''' samples of the subtest have passed. Compressive force is kept as a positive magnitude in
    ''' Fcom.
    ''' </summary>
    Protected Sub CheckLimits()
        If pos_rel > 5 Then
            If -force > Fcom Then Fcom = -force
            If force > Ften Then Ften = force
            If temp > maxtemp Then maxtemp = temp
            If temp < mintemp Then mintemp = temp
        End If
    End Sub

    ''' <summary>
    ''' Imports a ';'-separated CSV into a new test row. The first line names the columns (t, pos,
    ''' force, multi, offset_force) in any order. Each later line becomes one sample. Spaces are
    ''' removed before splitting, and at most 15 columns are read.
    ''' </summary>
    Public Sub ImportTest(ByRef filename As String)
        Const csv_col_pos As String = "pos"
        Const csv_col_fuerza As String = "force"
        Const csv_col_time As String = "t"
        Const csv_col_livemulti As String = "multi"
        Const csv_col_offset_force As String = "offset_force" ' new field grabbed as zero force

        Dim tipo_ens As String, i As Integer
        Dim str_aux As String = "", str_aux2 As String = "", contado As String

        Dim last_valor As Integer = 0
        Dim speed_count As Short

        Dim s_aux As String = filename
        Dim directorio_origen As String = ""
        Dim j As Integer = 0
        Dim it As DataGridViewRow
        ' Searches for the last backslash, so that s_aux ends up as the bare file name and
        ' directorio_origen as its folder.
        Do
            j = InStr(j + 1, filename, "\")
            If j > 0 Then
                directorio_origen = Left(filename, j - 1)
                s_aux = Mid(filename, j + 1)
            End If
        Loop While j <> 0
        If LCase(Right(filename, 4)) <> ".csv" Then Exit Sub

        current_test = 0

        ' open and read the header
        Dim MyFileReader = New System.IO.StreamReader(filename)

        If LCase(Right(s_aux, 4)) = ".csv" Then s_aux = Left(s_aux, Len(s_aux) - 4)

        ' create a new cTest to store the real data
        it = AddTest(UCase(s_aux))

        ' discard file header
        frmMain.cargando = True

        at.pos_rel = 0

        at.counter = 0

        tipo_ens = "0"
        Dim col_time As Integer = -1
        Dim col_pos As Integer = -1
        Dim col_force As Integer = -1

        Dim col_multiturn As Integer = -1
        Dim col_offset As Integer = -1

        Dim tmp_str As String = MyFileReader.ReadLine
        str_aux2 = tmp_str

        str_aux2 = str_aux2.Replace(" ", "")
        i = 0
        ' The three-argument parse leaves the current field in str_aux2 and the rest in str_aux,
        ' as the reassignment below relies on. A field is read only while a ';' remains, so each
        ' column needs a following ';'. Unknown names leave their column index at -1, which never
        ' matches.
        Do While i < 15 And InStr(str_aux2, ";") > 0
            parse(str_aux2, str_aux, ";")
            Select Case str_aux2
                Case csv_col_time
                    col_time = i
                Case csv_col_pos
                    col_pos = i
                Case csv_col_fuerza
                    col_force = i
                Case csv_col_livemulti ' (not the same as the test multi field!!!)
                    col_multiturn = i
                Case csv_col_offset_force
                    col_offset = i
            End Select
            str_aux2 = str_aux
            i += 1
        Loop

        Dim tmp As Integer = 0

        Do Until MyFileReader.Peek <= -1
            tmp_str = MyFileReader.ReadLine
            str_aux2 = tmp_str

            str_aux2 = str_aux2.Replace(" ", "")
            i = 0
            Do While i < 15 And InStr(str_aux2, ";") > 0 'col pos, fuerza
                parse(str_aux2, str_aux, ";")

                Select Case i
                    Case col_time
                        channels(tmp, CHTMP) = Val(str_aux2)
                    Case col_pos
                        channels(tmp, CHPOS) = Val(str_aux2)
                    Case col_force
                        ' Force is stored relative to the offset seen in the last offset column.
                        ' With a row of force 100 and offset 5, the stored force becomes 95.
                        channels(tmp, CHCELL) = Val(str_aux2) - last_valor
                    Case col_multiturn
                        ' The multi value is applied on every row, so the value in the last data
                        ' row decides the subtest turns.
                        str_aux2 = str_aux2.Replace(",", ";")
                        it.Cells("multi").Value = str_aux2
                        ProcessSTturns(str_aux2)
                    Case col_offset
                        ' A force read before this column already lost the last row's offset.
                        channels(tmp, CHCELL) = channels(tmp, CHCELL) + last_valor - Val(str_aux2)
                        last_valor = Val(str_aux2)

                End Select

                str_aux2 = str_aux
                i += 1
            Loop

            tmp += 1
        Loop


        ' END OF GRID DATA
        it.Cells("length").Value = tmp
        test_length = tmp

        it.Cells("Ften").Value = 200

        ' select first target speed

        contado = it.Cells("multi").Value
        Dim speed_combo As DataGridViewComboBoxCell

        speed_combo = it.Cells.Item("view_speed")
        While contado <> ""
            speed_count += 1
            speed_combo.Items.Add(speed_count & ": " & parse(contado, ";"))
        End While
        If speed_combo.Items.Count > 0 Then
            speed_combo.Value = "All"
            subtest_filter = -1 'default to ALL subtests
        End If

        MyFileReader.Close()
        frmMain.cargando = False
        UpdateGrid()

        Reset_Zoom()
    End Sub


    ''' <summary>
    ''' Turns the sums at point j into means in place and resets the count to 1. A later call then
    ''' returns the same means, and further laps add onto a single averaged lap. For example, a sum
    ''' of 30 over 3 laps becomes 10 with a count of 1.
    ''' </summary>
    Public Sub GetAveragedData(ByVal curr_subtest As Integer, ByVal j As Integer,
                               ByRef posf As Single, ByRef speed As Single, ByRef force As Single)
        ' divide posf, speed and force accumulated and counted values

        posf = mPos(curr_subtest, j)
        speed = mSpeed(curr_subtest, j)
        force = mForce(curr_subtest, j)

        Dim number_of_values As Single = vueltas_pos(curr_subtest, j)
        If number_of_values > 0 Then
            posf = posf / number_of_values
            speed = speed / number_of_values
            force = force / number_of_values

            mPos(curr_subtest, j) = posf
            mSpeed(curr_subtest, j) = speed
            mForce(curr_subtest, j) = force
            vueltas_pos(curr_subtest, j) = 1
        End If
    End Sub

    ''' <summary>
    ''' Writes one "Average_ST=" line per subtest with MAX_INTERP "(pos;speed;force); " triples. It
    ''' uses the shared posf, speed and force fields as buffers. Calling it also converts the sums
    ''' to means through GetAveragedData.
    ''' </summary>
    Protected Function GetAveragesFileInfo() As String
        ' saves the average 
        Dim s As String = ""

        For curr_subtest As Short = 0 To number_of_subtests - 1
            s &= "Average_ST=" & Str(curr_subtest) & " : "

            For j As Short = 0 To MAX_INTERP - 1
                GetAveragedData(curr_subtest, j, posf, speed, force)

                s &= "(" & Str(posf) & ";" & Str(speed) & ";" & Str(force) & "); "
            Next
            s &= vbCrLf
        Next

        Return s
    End Function

    ' save & export .............................................

    ' check if the name changed (used from frmdetalle)
    Public Function CheckNameChanged(ByVal new_value As String) As Boolean


        Dim file_s As String = at.old_full_filename
        Dim str_path As String = ""
        SplitPathFile(file_s, str_path)
        RemoveExt(file_s)

        Return UCase(file_s) <> UCase(new_value)
    End Function

    ' check if the new name overwrites an existing file

    Public Function CheckNewName(ByVal testNr As Integer, ByRef overwriten As Boolean) As String

        Dim filename As String = CurDir()
        Dim result As String = ""


        Dim s As String = frmMain.grd.Rows(testNr).Cells("filename").Value
        If s = "" Then 'new file, find a unused filename
            Dim new_file As Boolean

            Do
                If Right(filename, 1) <> "\" Then filename = filename & "\"
                If EnableFolders Then CheckFolders(test_name, True)

                Dim s_aux2 As String = ""
                Dim s_aux As String = old_full_filename
                SplitPathFile(s_aux, s_aux2)
                ' The folder comes from the file currently on disk, or from the current directory
                ' when no file exists yet.
                If s_aux2 = "" Then s_aux2 = filename

                s = frmMain.grd.Rows(testNr).Cells("name").Value & SHK_EXT
                Application.DoEvents()
                s = s_aux2 & s
                If Dir(s) = "" Then new_file = False
            Loop While new_file = True

        End If


        If enable_backupfiles Then CreateBackup(s)

        ' if changed name is the same, is safe to overwrite the file
        If LCase(old_full_filename) = LCase(s) Then Return s

        ' check if already exists a diferent file with the new name
        If s <> "" AndAlso Dir(s) <> "" Then
            Dim is_changed As String = is_it_changed()
            If is_changed = "n" Or is_changed = "r" Then overwriten = True

            If Not CheckReadOnly(s) Then
                MsgBox(msg(179), MsgBoxStyle.Exclamation)
                Return result
            End If
            On Error GoTo 0

        End If

        ' check if current file is readonly
        If is_it_changed() = "r" AndAlso (old_full_filename <> "" And Dir(old_full_filename) <> "") Then

            'check if is readonly
            If Not CheckReadOnly(old_full_filename) Then Return result

            RenameFile(old_full_filename, s)
            SetNoChanged()
        End If


        Return s

    End Function

    ' For each subfolder in the header, check if exists (and create it if it isn't)
    Public Sub CheckFolders(ByVal new_filename As String, ByVal create_folders As Boolean)
        If create_folders = False Then Exit Sub
        ' check if directories are succesively created

        Dim current_path As String = "C:\"
        Dim last_folder As String = ""
        While new_filename <> ""

            last_folder = parse(new_filename, "\")
            If new_filename = "" Then Exit While

            ' A leading "C:" part is skipped, so a full path on drive C is not nested twice.
            If last_folder <> "" And UCase(last_folder) <> "C:" Then
                current_path &= last_folder & IIf(new_filename <> "", "\", "")
                On Error Resume Next
                MkDir(current_path)
                On Error GoTo 0
            End If

        End While
        old_full_filename = current_path
    End Sub

    ''' <summary>
    ''' Splits a path into folder and file name, writing both back through the ByRef arguments.
    ''' Without Chr(0), the split is at the last backslash: "C:\a\b.shkx" gives ruta "C:\a\" (with
    ''' the trailing backslash) and cadena "b.shkx". With Chr(0), the text before it becomes the
    ''' folder and the text after it the name.
    ''' </summary>
    Public Sub SplitPathFile(ByRef cadena As String, ByRef ruta As String)
        Dim tmp As Integer = InStr(cadena, Chr(0))
        Dim start As Integer
        If tmp = 0 Then
            start = 1
            While InStr(start, cadena, "\") > 0
                start = InStr(start, cadena, "\") + 1
            End While
            ruta = Left(cadena, start - 1)
            cadena = Mid(cadena, start)
        Else
            ruta = Left(cadena, tmp - 1) ' retornamos la ruta
            cadena = Mid(cadena, tmp + 1) 'retornamos el nombre del programa
        End If

    End Sub


    ''' <summary>
    ''' Saves the current test as the header text, the averages text and a "#" separator, followed
    ''' by the samples as Singles. The samples are written channel by channel: every sample of
    ''' channel 0, then every sample of channel 1, and so on for number_of_channels channels.
    ''' LoadTest reads back this exact order.
    ''' </summary>
    Public Sub SaveTestFile()
        Dim i As Long, rec As Long, pos As Short

        If total_tests = 0 Then Exit Sub
        GetTest()
        Dim fr As String = frmMain.grd.Rows(current_test).Cells("filename").Value
        If fr <> "" Then


            ' WRITING TO FILE
            If GetExt(fr) = "" Then fr = fr & SHK_EXT
            If enable_backupfiles Then CreateBackup(fr)

            If Not CheckReadOnly(fr) Then Exit Sub

            ' A pending rename moves the old file to the new path before it is overwritten.
            If is_it_changed() = "r" Then
                If Not CheckReadOnly(old_full_filename) Then Exit Sub
                RenameFile(old_full_filename, fr)
            End If

            SaveRecentFile(fr)

            ' Every file routine in this class uses file number 1, so only one of them can have a
            ' file open at a time.
            FileOpen(1, fr, OpenMode.Binary, OpenAccess.Write)
            FilePut(1, GetHeaderBlock)
            FilePut(1, GetAveragesFileInfo)

            FilePut(1, "#")
            pos = 0
            With frmMain.grd.Rows(current_test)
                ' The sample count written is the length shown in the grid, not the size of the
                ' channel buffer.
                SetTestLength(.Cells("length").Value)
                For rec = 0 To number_of_channels - 1
                    For i = 0 To test_length - 1
                        FilePut(1, channels(i, pos))
                    Next
                    pos += 1
                Next
            End With

            SetNoChanged()
            frmMain.estado.Panels(2).Text = msg(80)

            FileClose(1)
            LoadRecentFiles()
            ' The file now on disk is the one a later rename moves.
            old_full_filename = fr
            Dim dir_aux As String = ""
            split_path_file(fr, dir_aux)
            If dir_aux <> "" Then curr_path = dir_aux

        End If
    End Sub

    ''' <summary>
    ''' Copies when copy is non-zero, otherwise moves, using the Scripting FileSystemObject. An
    ''' existing destination is deleted first. Identical names return True without touching
    ''' anything, and a failure shows the exception and returns False.
    ''' </summary>
    Function RenameFile(ByVal from_filename As String, ByVal to_filename As String, Optional ByVal copy As Integer = 0) As Boolean
        Dim result As Boolean = True
        If from_filename = to_filename Then Return result

        Dim oFSO As Object = CreateObject("Scripting.FileSystemObject")
        If Dir(to_filename) <> "" Then Kill(to_filename)
        Try
            If copy Then
                oFSO.CopyFile(from_filename, to_filename)
            Else
                oFSO.MoveFile(from_filename, to_filename)
            End If
        Catch ex As Exception

            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, IIf(copy, "Copy", "Rename"))
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Copies "name.shkx" to "name_bak.shkx" only when the source exists and no backup exists yet.
    ''' The oldest backup is therefore kept across later saves.
    ''' </summary>
    Public Sub CreateBackup(ByVal filename As String)
        Dim backupfile As String = Replace(filename, SHK_EXT, "_bak.shkx")

        If Dir(filename) <> "" And Dir(backupfile) = "" Then
            CheckReadOnly(filename)
            RenameFile(filename, backupfile, -1)
        End If

    End Sub

    ''' <summary>
    ''' Writes the current test's header, then four channels from every grid row in turn after
    ''' GetTest. The output name is the row's filename with "_MULTI.shkx" appended.
    ''' </summary>
    Public Sub SaveTestFile_MULTI()
        Dim i As Long
        Dim pos As Short, exp_c As Short

        If total_tests = 0 Then Exit Sub

        GetTest()
        With frmMain.grd.Rows(current_test)
            FileOpen(1, .Cells("filename").Value & "_MULTI.shkx", OpenMode.Binary, OpenAccess.Write)
            FilePut(1, GetHeaderBlock)
            FilePut(1, "#")
            For j As Short = 0 To frmMain.grd.RowCount - 1

                With frmMain.grd.Rows(j)
                    GetTest()
                    pos = 0
                    For exp_c = 0 To 3
                        test_length = .Cells("length").Value
                        For i = 0 To test_length - 1
                            FilePut(1, channels(i, pos))
                        Next
                        pos += 1
                    Next
                End With

            Next
            frmMain.estado.Panels(2).Text = msg(80)

            FileClose(1)
        End With

    End Sub
    ' export functions 
    Public Sub ExportSpeed(ByVal fichero As String)
        Dim comp_force As Single
        Dim maxim, maxT As Single

        ' Any existing file is deleted first, and an error from a missing file is ignored.
        Try
            Kill(fichero)
        Catch ex As Exception
        End Try
        Try

            FileOpen(1, fichero, OpenMode.Binary, OpenAccess.Write)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try

        With frmMain.DefInstance.grd
            Dim it As DataGridViewRow = .Rows(current_test)
            Dim filename As String = it.Cells("name").Value
            FilePut(1, "Filename=" & filename & vbCrLf & vbCrLf)

            Dim spring_offset As String = it.Cells("spring_offset").Value
            Dim spring_slope As String = it.Cells("spring_slope").Value
            Dim multi As String = it.Cells("multi").Value

            FilePut(1, msg(211) & "=" & myFormat(Val(spring_offset), dec_force) & vbCrLf)
            FilePut(1, msg(212) & "=" & myFormat(Val(spring_slope), 6) & vbCrLf)

            If report_interpolation Then
                FilePut(1, "(Interpolated)" & vbCrLf)
            End If

            FilePut(1, vbCrLf)
            FilePut(1, msg(16) & "[" & str_speed & "]" & vbTab)
            FilePut(1, msg(143) & "[" & str_force & "]" & vbTab)
            FilePut(1, msg(144) & "[" & str_force & "]" & vbTab)
            FilePut(1, msg(75) & "[" & str_temp & "]" & vbTab)  ' temp
            FilePut(1, vbCrLf)

            Dim speeds As String = it.Cells("vmax").Value
            Dim tension_forces As String = it.Cells("Ften").Value
            Dim compression_forces As String = it.Cells("Fcom").Value

            Dim tmp As String = it.Cells("tmax").Value

            Dim st As Integer = 0
            ' The number of rows follows the multi field. "3;5;2;" gives three rows, because the
            ' loop stops once no ';' remains in the remaining text.
            Do
                maxim = Val(parse(speeds, ";"))
                If report_interpolation Then maxim = ToUserUnits(at.target_speeds_v(st), UT.VEL)

                FilePut(1, myFormat(maxim, dec_speed) & vbTab)

                maxT = Val(parse(tension_forces, ";"))
                If report_interpolation Then maxT = ToUserUnits(at.target_forces_ten_v(st), UT.FORCE)

                FilePut(1, myFormat(maxT, dec_force) & vbTab)

                comp_force = Val(parse(compression_forces, ";"))
                If report_interpolation Then comp_force = ToUserUnits(at.target_forces_com_v(st), UT.FORCE)

                FilePut(1, myFormat(comp_force, dec_force) & vbTab)

                FilePut(1, parse(tmp, ";"))

                parse(multi, ";")

                st += 1
                FilePut(1, vbCrLf)
            Loop Until InStr(multi, ";") = 0
        End With

        FileClose(1)

        MsgBox("Export Speed OK", MsgBoxStyle.Information)
    End Sub


    Public Sub ChangeColours()
        For Each it As DataGridViewRow In frmMain.grd.Rows
            color_ensayo(it)
        Next
    End Sub
    ''' <summary>
    ''' The colour index counts from the bottom of the grid, so each test keeps its colour as new
    ''' rows are inserted at the top. A background darker than 128 gets white text and a lighter one
    ''' black text.
    ''' </summary>
    Protected Sub color_ensayo(ByVal it As DataGridViewRow)
        Dim j As Integer = (total_tests - it.Index - 1) Mod UBound(colores)

        Dim eStyle As DataGridViewCellStyle = it.Cells("name").Style

        eStyle.BackColor = ColorTranslator.FromOle(colores(j, 0))
        If Intensidad(colores(j, 0)) < 128 Then
            eStyle.ForeColor = Color.White
        Else
            eStyle.ForeColor = Color.Black
        End If


    End Sub
    ''' <summary>
    ''' Writes the current test, or only the selected subtest, as ';'-separated text. There is one
    ''' line per sample with time, subtest number and the raw and filtered channels. A header block
    ''' and raw columns are added when their options are set.
    ''' </summary>
    Public Sub ExportExcel(ByVal fichero As String)
        Dim i As Long
        Dim str_aux As String
        Dim sample As Long


        Dim fsep As String = "; "

        Try
            FileOpen(1, fichero, OpenMode.Output, OpenAccess.Write)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try


        If export_header Then
            Print(1, GetHeaderBlock() & vbCrLf)
            Print(1, vbCrLf) ' separation line
        End If

        Print(1, "Time" & fsep & "Subtest" & fsep & "Pos raw (" & str_pos & ")" & fsep & "Position (" & str_pos & ")" & fsep & "Speed (" & str_speed & ")" & fsep & "RPM" & fsep & "Force (" & str_force & ")" & fsep & "Temp (" & str_temp & ")" & fsep & fsep)
        If export_raw Then
            Print(1, "SAMPLE" & fsep & "POSITION (raw)" & fsep & "FORCE (raw)" & fsep & fsep)
        End If

        ' here are the data .....................
        UpdateTestLimits() ' to set the subtest limits
        Print(1, "Current Subtest=" & IIf(subtest_filter >= 0, subtest_filter + 1, "ALL"))

        Print(1, vbCrLf)

        ' add subtest number
        Dim subtest As Integer
        With frmMain.grd.Rows(current_test)
            ' Numbering starts at the filtered subtest. When the sample index reaches that
            ' subtest's end position, the number goes up by one.
            If subtest_filter >= 0 Then subtest = subtest_filter

            For i = curr_test_start To curr_test_end - 1

                If i >= st_positions(subtest) And st_positions(subtest) > 0 Then
                    subtest += 1
                End If


                ' Time is counted from the first exported sample, not from the start of the test.
                str_aux = Format(CSng(sample) * DT, "0.000") & fsep
                str_aux &= (subtest + 1) & fsep
                str_aux &= channels(i, CHPOS) & fsep

                ' filtered
                str_aux &= channels(i, CHPOS_F) & fsep

                str_aux &= channels(i, CHVEL) & fsep 'speed
                str_aux &= channels(i, CHRPM) & fsep ' RPM

                str_aux &= channels(i, CHCELL_F) & fsep ' force
                str_aux &= ToUserUnits(channels(i, CHTMP), UT.TEMP) & fsep
                str_aux &= fsep

                If export_raw Then
                    str_aux &= sample & fsep
                    str_aux &= channels(i, CHPOS) & fsep
                    str_aux &= ToUserUnits(channels(i, CHCELL), UT.FORCE) & fsep
                End If

                ' replace the decimal point in spanish locales
                str_aux = Replace(str_aux, ",", ".")

                Print(1, str_aux & vbCrLf) 'data_line 
                sample += 1
            Next
        End With

        FileClose(1)

    End Sub


    ''' <summary>
    ''' Asks, for each grid row with a non-empty changed flag, whether to save it, and saves on Yes.
    ''' With a selected index, only that row is checked. Cancel returns False, and finishing the
    ''' loop returns True.
    ''' </summary>
    Public Function CheckChanges(Optional ByVal selected As Integer = -1) As Boolean
        ' check if any cTest is already changed and prompt if should be saved
        Dim i As Integer

        If selected >= 0 Then i = selected Else i = 0

        While i <= frmMain.grd.Rows.Count - 1
            If is_it_changed(i) <> "" Then
                Dim a As Integer = MsgBox(Replace(msg(119), "%", frmMain.grd.Item("name", i).Value), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore)
                If a = MsgBoxResult.Cancel Then Exit Function
                If a = MsgBoxResult.Yes Then
                    Doc.current_test = i
                    GetTest()
                    SaveTestFile()
                End If

            End If
            If selected >= 0 Then
                CheckChanges = True
                Exit Function
            Else
                i = i + 1
            End If
        End While


        CheckChanges = True
    End Function

    ''' <summary>
    ''' cTests is indexed from 1 while the grid is indexed from 0, which is why the removal uses
    ''' current_test + 1. current_test is clamped before and after so it stays on a valid row.
    ''' </summary>
    Public Sub Remove_Test()
        ' delete current selected
        If current_test >= total_tests Then current_test = total_tests - 1
        cTests.Remove(current_test + 1)
        frmMain.grd.Rows.RemoveAt(current_test)
        total_tests = cTests.Count
        If current_test >= total_tests Then current_test = total_tests - 1

        ChangeColours()
        view.ReDrawAll()
    End Sub

    Protected Function EnsayoVacio() As Boolean
        Dim a As Single, mavalor As Single, avg As Single
        For i As Integer = 1 To test_length
            avg += channels(i, CHPOS)
            If channels(i, CHPOS) > mavalor Then
                mavalor = channels(i, CHPOS)
            End If
        Next
        If avg < mavalor * a * 0.2 Then
            EnsayoVacio = True
        End If
    End Function

    ''' <summary>
    ''' Least-squares line of force against filtered position over samples inicio to final-1. Force
    ''' is converted to user units and inverted when invert_cell is set. For the points (0,1),
    ''' (1,3), (2,5): d = 3×5 - 3×3 = 6, a = (3×13 - 3×9)/6 = 2 and b = (9 - 2×3)/3 = 1.
    ''' </summary>
    Public Sub Regresion(ByVal inicio As Integer, ByVal final As Integer, ByRef a As Single, ByRef b As Single)

        ' linear regression get slope (a) and offset (b)
        Dim y As Single
        Dim x1 As Single

        Dim n As Integer = final - inicio
        ' An empty range leaves a and b unchanged.
        If n <= 0 Then Exit Sub

        Dim xy As Double, x As Double, y1 As Double, xx As Double, yy As Double
        For i As Integer = inicio To final - 1
            y = ToUserUnits(channels(i, CHCELL) * IIf(invert_cell, -1, 1), UT.FORCE)
            x1 = channels(i, CHPOS_F)

            x += x1
            y1 += y
            xx += x1 * x1
            yy += y * y
            xy += x1 * y
        Next

        Dim d = n * xx - x * x
        If d <> 0 Then
            a = (n * xy - x * y1) / d
        Else
            ' With every position equal, the slope is set to 10000 instead.
            a = 10000
            ' no pendiente

        End If
        b = (y1 - a * x) / n

    End Sub

    ''' <summary>
    ''' Scans every sample with a positive raw position for position extremes, temperature extremes
    ''' and speed extremes, then centres the position range. Speed minimum is kept as a magnitude.
    ''' The force extremes found here are reset and found again by AnalizarSpringComp.
    ''' </summary>
    Public Sub AnalizeMaxMinTest()
        Dim force, posf, speed, temp As Single
        ResetFilters()
        maxSpeed = 0
        minSpeed = 0
        For i As Long = 0 To test_length - 1
            posf = channels(i, CHPOS)
            If posf > 0 Then
                If posf > max_pos_t Then max_pos_t = posf
                If posf < min_pos_t Then min_pos_t = posf

                force = channels(i, CHCELL_F)
                If force > Fcom Then Fcom = force
                If -force > Ften Then Ften = -force

                temp = channels(i, CHTMP)
                If temp > maxtemp Then maxtemp = temp
                If temp < mintemp Then mintemp = temp

                CalcCompensation(force, posf)

                If force > Fcom_comp Then Fcom_comp = force
                If -force > Ften_comp Then Ften_comp = -force

                speed = channels(i, CHVEL)
                If speed > maxSpeed Then maxSpeed = speed
                If -speed > minSpeed Then minSpeed = -speed
            End If
        Next

        ' With a maximum of 80 and a minimum of 20, the centre is 50 and the range becomes +30 to
        ' -30.
        test_center = (max_pos_t + min_pos_t) / 2
        max_pos_t -= test_center
        min_pos_t -= test_center

        AnalizarSpringComp()
    End Sub

    ''' <summary>
    ''' Finds the force extremes from sample 1 onward, both raw and after subtracting the spring
    ''' line at that sample's filtered position. With offset 5 and slope 0.1 at position 20, a force
    ''' of 50 becomes 43. It then rebuilds the interpolated target forces for both directions.
    ''' </summary>
    Public Sub AnalizarSpringComp()
        Dim force, posf As Single

        Fcom = 0
        Ften = 0
        Fcom_comp = 0
        Ften_comp = 0

        For i As Long = 0 To test_length - 1
            posf = channels(i, CHPOS_F)

            If i > 0 Then
                force = channels(i, CHCELL_F)

                If force > Fcom Then Fcom = force
                If -force > Ften Then Ften = -force

                CalcCompensation(force, posf)

                If force > Fcom_comp Then Fcom_comp = force
                If -force > Ften_comp Then Ften_comp = -force

            End If
        Next

        CalculateInterpolationPFV(0) : CalculateInterpolationPFV(1)
    End Sub

    ''' <summary>
    ''' Restores the position sentinels and seeds every pos_filter stage up to thr_filter with the
    ''' raw position of sample 1, or with 0 when the test is empty.
    ''' </summary>
    Protected Sub ResetFilters()

        max_pos_t = -10000
        min_pos_t = 10000

        ' reset filters to 0 at the start of the test
        For i As Integer = 0 To thr_filter
            If test_length < 1 Then
                pos_filter(i) = 0
            Else
                pos_filter(i) = at.channels(1, CHPOS)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the sample range for export. The whole test runs from test_init to test_length. Subtest
    ''' k runs from st_positions(k-1) to st_positions(k), and subtest 0 starts at test_init. With
    ''' st_positions 500 and 1200, subtest 1 spans samples 500 to 1200, which is 700 samples.
    ''' </summary>
    Public Sub UpdateTestLimits()
        curr_test_start = test_init
        If curr_test_start > test_length Then curr_test_start = test_length
        curr_test_end = test_length
        ' For the whole test the length is the end index, not the end minus the start.
        curr_test_len = curr_test_end
        curr_test_time = curr_test_len * DT
        curr_test_turns = st_turns(0)
        If subtest_filter >= 0 Then

            If subtest_filter >= 1 Then curr_test_start = st_positions(subtest_filter - 1)
            curr_test_end = st_positions(subtest_filter)
            ' A subtest with no stored end extends to the end of the test.
            If curr_test_end <= 0 Then
                curr_test_end = at.test_length
            End If
            curr_test_len = curr_test_end - curr_test_start
            curr_test_time = curr_test_len * DT
            UpdateTestTurns(subtest_filter)
        End If
    End Sub

    Public Sub UpdateTestTurns(ByVal turn As Integer)
        curr_test_turns = st_turns(turn)
    End Sub

    ''' <summary>
    ''' Marks a subtest boundary by writing -(subtest+1) into the raw position channel, so subtest 0
    ''' gives -1. A positive pos closer than MIN_GAP to the last mark is skipped: after a mark at
    ''' 1000, a mark at 1050 is dropped and one at 1100 is kept.
    ''' </summary>
    Public Sub StoreMarks(ByRef pos As Integer)
        If pos > 0 And pos < last_pos + MIN_GAP Then Exit Sub
        last_pos = pos
        channels(pos, CHPOS) = -(curr_subtest + 1)
    End Sub

    ''' <summary>
    ''' Called once per live sample. It copies the hardware values into row counter, advances time,
    ''' and updates the peak values of the current subtest. When the sample cap is reached, it stops
    ''' the machine and the recording instead.
    ''' </summary>
    Public Sub AddSample()
        If counter >= max_test_length Then ' emergency stop
            status_record = ST_REC.ST_DATA_IDLE
            StopMachine()
            If frmRunning_visible Then frmRunning_.Close()
            MsgBox("Max Test Duration Exceeded" & vbCrLf & "Please set a higher value at configuration window", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim speed As Single = ch_value(CHVEL)

        ' check for new peak forces per target speed
        If pos_rel > 2 And status_record > ST_REC.ST_RECORD_READY Then
            temp = ch_value(CHTMP)
            force = ch_value(CHCELL_F)

            CheckLimits()
            Dim f As Single = ch_value(CHCELL_F)
            If f > pfv_force_max(curr_subtest) Then pfv_force_max(curr_subtest) = f
            If -f > pfv_force_min(curr_subtest) Then pfv_force_min(curr_subtest) = -f

            If temp > pfv_temp(curr_subtest) Then pfv_temp(curr_subtest) = temp
        End If


        ' check if recording is true

        If status_record >= ST_REC.ST_RECORD_ARMED Then


            For channel_pos As Short = 0 To MAX_HW_CHANNELS - 1
                channels(counter, channel_pos) = ch_value(channel_pos)
            Next

            counter += 1
            max_time += DT
            pos_rel += 1

        End If
        If pos_rel > 2 And status_record > ST_REC.ST_RECORD_READY Then
            If speed > pfv_speed_max(curr_subtest) Then pfv_speed_max(curr_subtest) = speed
            If -speed > pfv_speed_min(curr_subtest) Then pfv_speed_min(curr_subtest) = -speed

        End If
    End Sub

    ''' <summary>
    ''' Runs only while recording. It marks end_pos, adds the lap that started at the stored lap
    ''' start to the averages, then records end_pos as the start of the next lap and updates the lap
    ''' count of the subtest. A negative end_pos skips the averaging.
    ''' </summary>
    Public Sub StoreLap(ByVal end_pos As Long)

        If status_record <> ST_REC.ST_RECORD Then Exit Sub

        StoreMarks(end_pos)

        If end_pos >= 0 Then
            ' interpolate positions, speed, force
            Dim start_pos As Long = st_laps(curr_subtest, curr_lap)
            prepareAveragesLoop(start_pos, end_pos)

        End If
        If curr_lap < MAX_LAPS Then
            curr_lap += 1
            st_turns(curr_subtest) = curr_lap
            st_laps(curr_subtest, curr_lap) = end_pos
        End If

        If frmRunning_visible Then frmRunning_.UpdateListPosition(curr_subtest)

    End Sub

    ''' <summary>
    ''' Closes the current subtest at counter and makes counter the first lap start of the next
    ''' subtest. last_pos is reset so the next mark is not suppressed by MIN_GAP.
    ''' </summary>
    Public Sub StoreSubtest()
        ' called ONLY when we go back

        st_positions(curr_subtest) = counter
        st_turns(curr_subtest) = curr_lap
        number_of_subtests = curr_subtest + 1
        st_laps(curr_subtest + 1, 0) = counter

        curr_lap = 0
        pos_rel = 0

        last_pos = 0


    End Sub

    ''' <summary>
    ''' Only changes the force when comp_spring is on. The force is passed ByRef, so the caller's
    ''' value is changed.
    ''' </summary>
    Public Sub CalcCompensation(ByRef force As Single, ByVal posf As Single)
        If comp_spring Then
            Dim comp_s As Single = spring_offset + spring_slope * posf
            force -= comp_s
        End If
    End Sub

    ' DEBUGGING PROCS
    Public Sub DumpLaps()
        For curr_subtest = 0 To number_of_subtests
            Dim s As String = ""

            s = "ST " & curr_subtest & ": "
            For curr_lap = 0 To MAX_LAPS
                Dim sp As Long = st_laps(curr_subtest, curr_lap)
                If sp < 0 Then
                    Exit For
                Else
                    s &= sp & ", "
                End If

            Next
        Next
    End Sub

    ''' <summary>
    ''' Recentres the filtered position. It finds the extremes while ignoring values below -2 ×
    ''' sensor_length, and shifts everything when the centre is off by more than 1. The position
    ''' sums of the averages are shifted by the centre times the lap count, so the means move by the
    ''' same amount: with a centre of 3 and 4 laps, a sum drops by 12 and its mean by 3.
    ''' </summary>
    Public Sub CorrectPotOffset()
        max_pos_t = -10000
        min_pos_t = 10000

        For i As Integer = 1 To test_length - 1
            Dim posf = channels(i, CHPOS_F)
            If posf > -sensor_length * 2 Then
                If posf > max_pos_t Then max_pos_t = posf
                If posf < min_pos_t Then min_pos_t = posf
            End If
        Next

        test_center = (max_pos_t + min_pos_t) / 2


        If Math.Abs(test_center) > 1 Then

            For j As Integer = 0 To test_length - 1
                channels(j, CHPOS_F) -= test_center
            Next
            For curr_subtest = 0 To number_of_subtests - 1
                For j As Integer = 0 To MAX_INTERP - 1
                    Dim num_vueltas As Single = at.vueltas_pos(curr_subtest, j)
                    mPos(curr_subtest, j) -= test_center * num_vueltas
                Next
            Next

        End If

    End Sub
    ''' <summary>
    ''' Returns the tension peak when min0_max1 is non-zero and otherwise the compression peak as a
    ''' magnitude. The spring correction is evaluated at position 0. For example, a stored
    ''' compression of 80 with offset 5 gives -80, then -85 after compensation, and 85 is returned.
    ''' </summary>
    Public Function GetPeakForce(ByVal subtest As Short, ByVal min0_max1 As Short) As Single
        Dim v As Single = IIf(min0_max1, pfv_force_max(subtest), -pfv_force_min(subtest))
        If comp_spring Then CalcCompensation(v, 0)
        If min0_max1 = 0 Then v = -v
        Return v
    End Function

    ''' <summary>
    ''' Opens a .shkx file into the current grid row. It reads the header byte by byte into
    ''' key=value lines until the separator byte, then reads channel-major Singles into channels. It
    ''' finishes with filtering and peak analysis, or with a full lap analysis when the header did
    ''' not mark the test as processed.
    ''' </summary>
    Public Sub LoadTest(ByRef filename As String)

        ' DISK READ VARIABLES......................................................................
        Dim offset_size As Byte
        Dim field_size As Short, extension As String, it As DataGridViewRow, file_path As String
        Dim campo1 As String = ""
        Dim campo2 As String = ""
        Dim file_dir As String = ""
        last_pos = 0


        If LCase(Right(filename, 5)) <> SHK_EXT Then Exit Sub


        extension = GetExt(filename)

        If extension <> SHK_EXT And extension <> SHK_EXT Then Exit Sub

        ' BINARY FILE OPEN .........................................................................
        file_path = filename
        SplitPathFile(file_path, file_dir)

        frmMain.Cursor = Cursors.WaitCursor
        old_full_filename = filename
        SaveRecentFile(filename)
        FileOpen(1, filename, OpenMode.Binary, OpenAccess.Read)

        RemoveExt(file_path)
        it = frmMain.grd.Rows(current_test)
        it.Cells("name").Value = file_path
        frmMain.cargando = True
        it.Cells("date").Value = CStr(FileDateTime(filename))
        it.Cells("filters").Value = ""
        it.Cells("calibration").Value = ""

        ' Defaults for files whose header lacks these keys.
        counter = 1
        offset_size = 0
        number_of_channels = 4
        file_version = "2.0"
        includes_rpm = False
        Do Until EOF(1) Or offset_size = 35

            FileGet(1, offset_size)
            ' Both CR and LF end a line. The empty line between them gives an empty key, which is
            ' skipped.
            If Not offset_size = 10 And Not offset_size = 13 Then
                campo1 &= Chr(offset_size)
            Else

                parse(campo1, campo2, "=")
                ' Values are normalised to '.' decimals so that Val reads them the same in any
                ' locale.
                campo2 = Replace(campo2, ",", ".")

                campo1 = LCase(campo1)
                If campo1 <> "" Then
                    Select Case campo1
                        Case "file_version"
                            file_version = campo2
                            If file_version = "2.1.7" Then includes_rpm = True
                        Case "includes_rpm"
                            includes_rpm = Val(campo2)
                        Case "max_time"
                            If Val(campo2) = 0 Then
                                ' A zero time is derived from the length read earlier in the
                                ' header.
                                campo2 = Str(test_length * DT)
                            End If
                            it.Cells("time").Value = Val(campo2)
                            max_time = Val(campo2)

                        Case "maxspeedt", "minspeedt", "maxforcet", "ften", "fcom", "maxtempt"
                            ProcessPeaksFile(campo1, campo2)

                        Case "type"
                            it.Cells("type").Value = campo2

                        Case "chcount"
                            number_of_channels = Val(campo2)
                        Case "chnames"
                            channel_names = campo2

                        Case "comments"
                            it.Cells("comments").Value = Replace(campo2, "|", vbCrLf)

                        Case "datetime"
                            it.Cells("date").Value = campo2

                        Case "multi"
                            it.Cells("multi").Value = campo2
                            ProcessSTturns(campo2)

                        Case "target_speeds"
                            it.Cells("target_speeds").Value = campo2
                            target_speeds = campo2

                        ' Two spellings of the key are accepted.
                        Case "length", "lenght"
                            it.Cells("length").Value = Val(campo2)
                            test_length = Val(campo2)

                        Case "spring_slope"
                            spring_slope = Val(campo2)
                            it.Cells("spring_slope").Value = Str(ToUserUnits(spring_slope, UT.SLOPE))

                        Case "spring_offset"
                            spring_offset = Val(campo2)
                            it.Cells("spring_offset").Value = Str(ToUserUnits(spring_offset, UT.FORCE))

                        Case "lmax"
                            it.Cells("Lmax").Value = campo2
                            max_pos_t = Val(campo2)

                        Case "lmin"
                            it.Cells("Lmin").Value = campo2
                            min_pos_t = Val(campo2)

                        Case "center"
                            it.Cells("center").Value = campo2
                            test_center = Val(campo2)

                        Case "filter"
                            it.Cells("filters").Value = campo2

                        ' Capped to the array size. Any file with this key is treated as already
                        ' processed, so its stored peaks and averages are used.
                        Case "subtests"
                            number_of_subtests = Val(campo2)
                            If number_of_subtests > MAX_SUBTESTS Then number_of_subtests = MAX_SUBTESTS
                            test_processed = 1
                        Case "subtests_positions"

                            ' Reads number_of_subtests + 1 entries, matching GetHeaderBlock.
                            For i As Integer = 0 To number_of_subtests
                                st_positions(i) = Val(parse(campo2, ";"))
                            Next

                        Case "average_st"
                            ProcessAverageSTfileData(campo2)

                        Case "calibration"
                            it.Cells("calibration").Value = campo2

                    End Select



                End If

                'END OF READING HEADER ................
                campo1 = ""
            End If
        Loop

        ' each sample takes at least one Single in the file
        If test_length > LOF(1) \ 4 Then test_length = LOF(1) \ 4
        If test_length < 0 Then test_length = 0
        ReDim channels(test_length, CH_COUNT_ARRAY)
        ' Files with 7 or more channels carry RPM, whatever the header flag says.
        If number_of_channels >= 7 Then includes_rpm = True

        For channel_pos As Short = 0 To number_of_channels - 1
            pos_rel = 0
            For counter = 0 To test_length - 1
                If EOF(1) Then Exit For

                ' Reading stops once fewer than four bytes remain, leaving the rest of that
                ' channel at zero.
                If Loc(1) >= LOF(1) - 3 Then
                    Exit For
                End If
                ' RECORD READING ..........................................
                field_size = IIf(channel_pos < 3 Or includes_rpm, channel_pos, channel_pos + 1)
                FileGet(1, channels(counter, field_size))
            Next

        Next

        FileClose(1)

        ' Files older than 2.1 are backed up before their version is upgraded, since the next save
        ' writes the newer layout.
        If Val(file_version) < 2.1 Then CreateBackup(filename)
        file_version = "2.1.30"
        it.Cells("length").Value = test_length

        frmMain.cargando = False

        old_ApplyFiltersToTest()
        AnalizeMaxMinTest()
        UpdateGrdPosFields(it)

        If test_processed = 0 Then
            old_AnalyzeTest()
        Else
            UpdateGrid()
            frmMain.LoadSpeedCombo()

        End If


        CalculateInterpolationPFV(0) : CalculateInterpolationPFV(1)
        Reset_Zoom()
        current_test = 0
        With frmMain
            .cargando = True
            .grd.ClearSelection()
            .grd.CurrentCell = .grd.Rows(0).Cells(0)
            .cargando = False

            .Cursor = Cursors.Default
        End With

    End Sub

    Sub UpdateGrdPosFields(ByRef it As DataGridViewRow)
        it.Cells("Lmax").Value = Str(max_pos_t)
        it.Cells("Lmin").Value = Str(min_pos_t)
        it.Cells("center").Value = Str(test_center)
    End Sub

    ''' <summary>
    ''' Removes a trailing ".shkx" from the ByRef argument and returns the result uppercased.
    ''' "run1.shkx" leaves filename as "run1" and returns "RUN1". Callers use either the argument or
    ''' the return value.
    ''' </summary>
    Private Function RemoveExt(ByRef filename As String)
        If LCase(Right(filename, 5)) = SHK_EXT Then
            filename = Left(filename, Len(filename) - 5)
        End If

        Return UCase(filename)

    End Function
#Region "processing................................"

    ''' <summary>
    ''' Full offline pass over a loaded test. It resets the peaks, starts from sample 20, skips
    ''' ahead to the first lap peak, then runs old_DataAnalysis (which advances counter) until the
    ''' end. The subtest count and peak strings come from what that pass found, and the test is then
    ''' flagged as processed.
    ''' </summary>
    Public Sub old_AnalyzeTest()
        Static last_analyzed As Long

        draw = True

        ' get speed and force values from the position
        cadena_maxspeed = "" : cadena_maxforce = "" : cadena_minforce = "" : cadena_temp = ""

        maxSec = 0
        max_time = 0
        Fcom = 0
        Ften = 0
        maxtemp = 0
        mintemp = 10000
        counter = 1

        With frmMain.grd.Rows(current_test)
            multi_test_turns = .Cells("multi").Value
            target_speeds = .Cells("target_speeds").Value
            number_of_channels = 8

            test_init = 20

            curr_subtest = 0
            curr_lap = 0
            subtest_filter = -1
            StartTestProcess(False)
            StoreMarks(0)

            curr_test_turns = st_turns(curr_subtest)

            counter = 1
            counter = 20

            Dim starting_lap As Single = channels(counter, CHPOS_F)
            state_machine.IsPositionMax(starting_lap)
            state_machine.NewLap = False

            ' Samples before the first lap peak are not analysed, and test_init records where
            ' analysis began.
            While counter < test_length And state_machine.NewLap = False
                starting_lap = channels(counter, CHPOS_F)
                state_machine.IsPositionMax(starting_lap)

                counter += 1
            End While
            state_machine.NewLap = False

            test_init = counter


            While counter < test_length
                old_DataAnalysis()
                last_analyzed = counter
            End While


            ' to find the mid position and take the max and min values
            AnalizarSpringComp()


            UpdateMaxStrings()
            number_of_subtests = curr_subtest


            UpdateGrid()
            test_processed = 1
            .Cells("processed").Value = 1
        End With

        Doc.at = Me

    End Sub

    ''' <summary>
    ''' Processes sample counter. It patches a repeated load-cell value with the mean of its
    ''' neighbours, filters temperature, computes speed from the centred filtered position, checks
    ''' for lap peaks, updates the peaks of the subtest, and applies spring compensation before
    ''' CheckLimits. The Static locals carry the previous position between calls.
    ''' </summary>
    Protected Sub old_DataAnalysis()
        Static filtered_posf_last As Double
        Static filtered_posf As Double
        Static force_last As Double

        If counter > 0 And Average = False Then
            If channels(counter, CHCELL) = channels(counter - 1, CHCELL) Then
                ' Uses the next sample as well, so sample counter + 1 must exist in the buffer.
                channels(counter, CHCELL) = (channels(counter - 1, CHCELL) + channels(counter + 1, CHCELL)) / 2
            End If
        End If

        Dim tmp As Single = channels(counter, CHTMP)
        If pos_rel < 5 Then
            temp = tmp
        Else
            ' Exponential temperature filter. With tc_filter 9, a filtered value of 20 and a new
            ' reading of 30 give (180 + 30)/10 = 21.
            temp = (temp * tc_filter + tmp) / (tc_filter + 1)
        End If

        Dim v = channels(counter, CHPOS)
        If v < 0 Then v = filtered_posf_last


        ' nothing to filter here
        force = channels(counter, CHCELL_F)

        position = channels(counter, CHPOS_F)
        filtered_posf = position - test_center
        speed = -(filtered_posf - filtered_posf_last) / DT

        filtered_posf_last = filtered_posf ' OK TO AVOID 5 INITIAL ZEROES

        force_last = force


        If test_processed = 0 Then

            If filtered_posf > max_pos_t Then max_pos_t = filtered_posf
            If filtered_posf < min_pos_t Then min_pos_t = filtered_posf

        End If

        old_CheckNewTurn(filtered_posf)

        If state_machine.NewLap Then
            state_machine.NewLap = False
        Else

            ' Peaks are taken only after 100 samples of the subtest and once a lap has started,
            ' and never on a sample where the state machine flagged a new lap.
            If pos_rel > 100 And draw Then ' las primeras muestras después del giro dan valores de speed irreales
                If speed > pfv_speed_max(curr_subtest) Then pfv_speed_max(curr_subtest) = speed
                If -speed > pfv_speed_min(curr_subtest) Then pfv_speed_min(curr_subtest) = -speed
                If force > pfv_force_max(curr_subtest) Then pfv_force_max(curr_subtest) = force
                If -force > pfv_force_min(curr_subtest) Then pfv_force_min(curr_subtest) = -force

                If temp > pfv_temp(curr_subtest) Then pfv_temp(curr_subtest) = temp
            End If


        End If
        pos_rel += 1

        filtered_posf_last = filtered_posf

        ' The force passed to CheckLimits is spring-compensated.
        CalcCompensation(force, position)

        max_time += DT
        CheckLimits()

        state_machine.NewLap = False

        counter += 1

    End Sub

    ''' <summary>
    ''' Resets the subtest counters, starting at the filtered subtest when there is one. It loads
    ''' the test length and sensor length from the grid row, falling back to the global
    ''' sensor_length when the row has none.
    ''' </summary>
    Protected Sub StartTestProcess(ByVal dibujar As Boolean)
        ' counters

        pos_rel = 0
        curr_subtest = 0
        If subtest_filter >= 0 Then
            curr_subtest = subtest_filter
        End If
        With frmMain.grd.Rows(current_test)

            at.test_length = Val(.Cells("length").Value)
            test_sensor_length = Val(.Cells("sensor_length").Value)

            If dibujar = False Then
                frmMain.cargando = True
                .Cells("maximos").Value = ""
                frmMain.cargando = False
            End If

            If test_sensor_length = 0 Then
                .Cells("sensor_length").Value = sensor_length
                test_sensor_length = sensor_length
            End If

            multi_test_turns = .Cells("multi").Value
        End With

    End Sub

    ''' <summary>
    ''' Fills the target-speed arrays and the interpolated peak force at each target, using tension
    ''' peaks for 1 and compression peaks for 0. Without target speeds, it makes steps of MIN_GAP up
    ''' to the highest speed: a maxSpeed of 350 gives "100;200;300;400;". Otherwise it counts the
    ''' leading positive entries.
    ''' </summary>
    Public Sub CalculateInterpolationPFV(ByVal min0_max1 As Short)
        ' min0_max1: 0 min values, 1 max values
        Dim i, st As Short
        Dim f1, v1 As Single
        v1 = 0
        f1 = 0

        i = 0 : st = 0
        ' GET A LINE WITH THE EXACT VALUES FOR EACH MULTITEST 
        If target_speeds = "" Then
            number_of_target_speeds = Int(maxSpeed / MIN_GAP) + 1
            target_speeds = ""

            ' in case we don't have speed targets, split the speed in steps of MIN_GAP
            For st = 1 To number_of_target_speeds
                target_speeds &= (st * MIN_GAP) & ";"
            Next
            With frmMain.grd.Rows(current_test)
                .Cells("target_speeds").Value = target_speeds
            End With
        Else
            Dim speeds_left As String = target_speeds
            'counters
            number_of_target_speeds = 0
            While Val(parse(speeds_left, ";")) > 0
                number_of_target_speeds += 1
            End While
        End If

        ' The target arrays hold 26 speeds.
        If number_of_target_speeds > UBound(target_speeds_v) + 1 Then number_of_target_speeds = UBound(target_speeds_v) + 1

        Dim tmp As String, speed, force_temp As Single, valid As Boolean
        Dim v, pfv_force As Single
        tmp = target_speeds
        st = 0

        For i = 0 To number_of_target_speeds - 1

            speed = Val(parse(tmp, ";"))

            ' Moves st forward while the target is at or above that subtest's peak speed,
            ' remembering the previous peak as (v1, f1). st is not reset between targets, which
            ' relies on the targets rising. With peaks (100, 50) and (200, 90), a target of 150
            ' ends at st = 1 with v1 = 100 and f1 = 50.
            Do
                v = IIf(min0_max1,
                        pfv_speed_max(st),
                        pfv_speed_min(st))

                pfv_force = GetPeakForce(st, min0_max1)

                valid = speed >= v And st < number_of_subtests - 1 And st < number_of_target_speeds - 1
                If valid Then st += 1 : f1 = pfv_force : v1 = v 'f1 old (last)
            Loop While valid

            Dim speed_t As Single = speed - v1
            Dim speed_total As Single = v - v1

            ' round error 
            If speed_total <= 0 Then
                speed_total = 0.1
            End If

            Dim force_diff As Single = (pfv_force - f1)

            target_speeds_v(i) = speed

            ' Linear interpolation between the two peaks. In the example above, 50/100 = 0.5 gives
            ' 40 × 0.5 + 50 = 70.
            Dim diff2 = speed_t / speed_total
            force_temp = force_diff * diff2 + f1

            ' A target more than ten spans past the previous peak takes that peak's force instead
            ' of extrapolating.
            If diff2 > 10 Then force_temp = f1
            If min0_max1 Then
                target_forces_ten_v(i) = force_temp
            Else
                target_forces_com_v(i) = force_temp
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets the changed flag of a row unless it is already "n", so the "n" flag is never replaced
    ''' by "*" or "r".
    ''' </summary>
    Public Sub SetChanged(ByVal test As Integer, Optional ByVal new_value As String = "*")
        If test < total_tests Then
            If frmMain.grd("changed", test).Value <> "n" Then frmMain.grd("changed", test).Value = new_value
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Returns the changed flag of a row, the current row by default. "" means unchanged, and the
    ''' code also uses "*", "r" and "n".
    ''' </summary>
    Public Function is_it_changed(Optional ByVal test As Integer = -1) As String
        If test < 0 Then test = current_test
        is_it_changed = frmMain.grd.Rows(test).Cells("changed").Value
    End Function

    Public Sub SetNoChanged()

        frmMain.grd.Rows(current_test).Cells("changed").Value = ""
    End Sub

    ' set and get new test length
    Public Sub SetTestLength(ByVal newValue As Long)
        test_length = newValue
    End Sub
    Public Function GetTestLength() As Long
        GetTestLength = test_length
    End Function

    Public Sub FilterSpeed()

    End Sub

    ''' <summary>
    ''' Returns True when the file is writable or the user agrees to clear its read-only attribute.
    ''' It returns False when the user declines or clearing the attribute fails. An error reading
    ''' the attributes is skipped.
    ''' </summary>
    Private Function CheckReadOnly(ByVal filename As String) As Boolean

        ' check if is readonly
        On Error Resume Next
        Dim attr As Long = GetAttr(filename)
        If (attr And vbReadOnly) <> 0 Then
            If MsgBox(msg(65), MsgBoxStyle.Information Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return False
            CheckReadOnly = False
            On Error GoTo L0

            SetAttr(filename, attr And (Not vbReadOnly))
            On Error GoTo 0

        End If

        CheckReadOnly = True
L0:
    End Function

    ''' <summary>
    ''' Points the grid filename at the new name in the folder of the file on disk and flags the row
    ''' "r". The next save then moves the old file instead of leaving it behind.
    ''' </summary>
    Public Sub RenameTestName(ByVal new_name As String)
        Dim file_name As String = old_full_filename
        Dim default_path As String = ""

        split_path_file(file_name, default_path)
        file_name = default_path & new_name & SHK_EXT
        frmMain.grd.Item("filename", current_test).Value = file_name

        SetChanged(current_test, "r")
    End Sub

    ''' <summary>
    ''' When the test is not speed, a position of 1200 becomes 1000. A speed is clamped to MAX_VEL
    ''' and force to MAX_FORCE in both directions.
    ''' </summary>
    Public Sub CheckSample(ByRef force As Single, ByRef posf As Single, ByVal isSpeed As Boolean)
        ' used in ImportTest(), if the value isn't in the allowed range, it is set to the max or min allowed

        If isSpeed Then
            If posf > MAX_VEL Then posf = MAX_VEL
            If posf < -MAX_VEL Then posf = -MAX_VEL
        Else
            If posf > MAX_POS Then posf = MAX_POS
            If posf < -MAX_POS Then posf = -MAX_POS
        End If


        If force > MAX_FORCE Then force = MAX_FORCE
        If force < -MAX_FORCE Then force = -MAX_FORCE

    End Sub

    ''' <summary>
    ''' Stores each non-empty line of the test comment as a "features" setting named feature0,
    ''' feature1 and so on. "Gas: 12" becomes "Gas|12|1", and "Rebound: 12 (OFF)" becomes
    ''' "Rebound|12 |0", marking it disabled. The old section is deleted first, so entries from a
    ''' longer earlier comment do not remain.
    ''' </summary>
    Public Sub TakeTestDetails()
        Dim res As String
        With frmMain.grd.Rows(Doc.current_test)
            test_comment = .Cells("comments").Value
            test_comment = Replace(test_comment, "|", vbCrLf)
        End With
        On Error Resume Next
        DeleteSetting(app_name, "features")
        On Error GoTo 0
        Dim c As Integer = 0

        While Trim(test_comment) <> ""
            res = parse(test_comment, vbCrLf)

            res = Replace(res, vbLf, "")

            If Trim(res) = "" Then Continue While

            res = Replace(res, ": ", "|")
            res = Replace(res, ":", "|")
            res = Replace(res, "(OFF)", "|0")
            If Right(res, 1) <> "0" Then
                res &= "|1" ' enabled
            End If
            SaveSetting(app_name, "features", "feature" & c, res)
            c += 1
        End While

        ' The data form, when visible, reloads the features just saved.
        If frmData_visible Then
            frmData.DefInstance.GenerateFilename()
            frmData.DefInstance.LoadFeaturesGrid()
        End If


    End Sub

End Class
