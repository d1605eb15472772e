''' <summary>
''' Keeps the loaded tests in a 1-based Collection, with at pointing at the selected one. New tests
''' are inserted at the front, so index 1 is always the newest and current_test 0 selects it.
''' GetTest maps the zero-based current_test to collection item current_test+1, clamping it to the
''' last test. doc_LoadGroup loads each file in turn and refreshes the form once at the end.
''' </summary>
Module Doc
    Public cTests As New Collection
    Public current_test As Short
    Public total_tests As Short
    Public at As CTest

    Public Function doc_AddTest(ByVal filename As String) As CTest
        total_tests = total_tests + 1
        current_test = 0

        at = New CTest(filename)
        ' Inserting before item 1 puts the new test first, which matches current_test 0.
        Call cTests.Add(at, , 1)

        With frmMain
            .cargando = 1

            .grd.ClearSelection()
            .grd.CurrentCell = .grd.Rows(0).Cells(0)
            .cargando = 0
        End With

        doc_AddTest = at
    End Function

    Public Sub doc_LoadGroup(ByRef cadena() As String)
        If UBound(cadena) = -1 Then Exit Sub
        With frmMain
            .pgb.Maximum = UBound(cadena) + 1
            ' The progress bar shows the number of files done, out of the count plus one set as
            ' Maximum.
            For i As Short = 0 To UBound(cadena)
                .pgb.Value = i
                .pgb.Refresh()
                doc_LoadTest(cadena(i))
                .pgb.Refresh()
            Next
        End With
        frmMain.LoadSpeedCombo()

        ReDrawAll()
        frmMain.grd.Refresh()
        frmMain.pgb.Refresh()
        frmMain.graph.Refresh()
        LoadRecentFiles()
    End Sub

    Public Sub doc_LoadTest(ByVal filename As String)
        at = doc_AddTest(filename)
        at.LoadTest(filename)
    End Sub

    Public Sub GetTest()
        If current_test < 0 Or total_tests = 0 Then
            at = Nothing
            Exit Sub
        End If

        ' An index past the end selects the last test; with 3 tests, current_test 5 becomes 2,
        ' which is item 3.
        If current_test >= total_tests Then
            current_test = total_tests - 1
        End If
        at = cTests(current_test + 1)
    End Sub

    Public Sub RecalculateAllSpringsComp()
        ' The loop drives the shared current_test, so it ends one past the last test.
        For current_test = 0 To total_tests - 1
            Call GetTest()
            Call at.AnalizarSpringComp()
            Call at.UpdateGrid()
        Next
    End Sub

    Public Function doc_IsVisible(ByVal test_nr As Integer) As Boolean
        doc_IsVisible = frmMain.grd.Item("view", test_nr).Value
    End Function

End Module
