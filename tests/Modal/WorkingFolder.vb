' Test helper: makes a new empty folder the process's working folder; Dispose goes back to the
' folder it replaced and deletes the new one.
Public Class WorkingFolder
    Implements IDisposable
    Private ReadOnly home As String = Environment.CurrentDirectory
    Public ReadOnly Path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())

    Public Sub New()
        IO.Directory.CreateDirectory(Path)
        Environment.CurrentDirectory = Path
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = home
        IO.Directory.Delete(Path, True)
    End Sub
End Class
