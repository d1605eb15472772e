''' <summary>
''' Stand-in for the Windows COM class Scripting.FileSystemObject, which CTest.RenameFile makes with
''' CreateObject: under Mono CreateObject finds this class of the program by its ProgId. Only the
''' members the program calls, doing the file operations themselves.
''' </summary>
<System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    Public Sub CopyFile(ByVal source As String, ByVal destination As String)
        System.IO.File.Copy(source, destination, True)
    End Sub

    Public Sub MoveFile(ByVal source As String, ByVal destination As String)
        System.IO.File.Move(source, destination)
    End Sub
End Class
