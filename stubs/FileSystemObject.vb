' Stand-in for Windows' Scripting.FileSystemObject (COM), which this machine does not have:
' CreateObject("Scripting.FileSystemObject") makes this class. It has only the members that
' DPF Manager calls, and they look at the real file system.
Namespace Scripting
    <System.Runtime.InteropServices.ProgId("Scripting.FileSystemObject")> _
    Public Class FileSystemObject
        Public Function FolderExists(ByVal folderspec As String) As Boolean
            Return System.IO.Directory.Exists(folderspec)
        End Function
    End Class
End Namespace
