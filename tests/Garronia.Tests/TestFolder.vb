Imports System.IO

' A folder of its own as the working directory for one test. Disposing it closes every window the
' test left open; it is used in a Using block inside the test, the only place where the program's
' default form instances are the ones the test worked with.
Friend Class TestFolder
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly workingDirectory As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each window As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            window.Dispose()
        Next
        Environment.CurrentDirectory = workingDirectory
        Directory.Delete(Folder, True)
    End Sub
End Class
