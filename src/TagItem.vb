''' <summary>
''' What a list item's Tag holds about its file: name, folder (ending with "\") and size in kB.
''' </summary>
Public Class TagItem
    Public FileName As String
    Public FolderName As String
    Public FileSize As Integer

    Public Sub New(ByVal full_filename As String)
        Dim cut As Integer = full_filename.LastIndexOfAny(New Char() {"\"c, "/"c})
        FileName = full_filename.Substring(cut + 1)
        FolderName = full_filename.Substring(0, cut) & "\"
        FileSize = CInt(Math.Ceiling(New IO.FileInfo(full_filename).Length / 1024))
    End Sub
End Class
