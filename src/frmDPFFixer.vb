''' <summary>
''' Mends a .dpf file whose entries name files that are gone: finds them in a folder, or drops
''' them, and writes the file back in the same form.
''' </summary>
Public Class frmDPFFixer

    Public dpf_file As String
    Private device As String 'The header after the last index: "device number,device name"
    Private entries As New List(Of String) 'One a line, a bookmarked one ending in "*"

    Private Sub frmDPFFixer_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim lines() As String = File.ReadAllLines(dpf_file)
        device = lines(0).Substring(lines(0).IndexOf(",") + 1)
        For i As Integer = 1 To lines.Length - 1
            If lines(i) <> "" Then entries.Add(lines(i))
        Next
        Me.Text = "DPF file fixer - " & dpf_file
        show_missing()
    End Sub

    Private Function path_of(ByVal entry As String) As String
        Return entry.TrimEnd("*"c)
    End Function

    Private Sub show_missing()
        ListBox1.Items.Clear()
        For Each entry As String In entries
            If Not File.Exists(path_of(entry)) Then ListBox1.Items.Add(path_of(entry))
        Next
        Label1.Text = ListBox1.Items.Count.ToString & " missing files:"
    End Sub

    'Each missing entry whose file name is found in the folder or below takes the found path
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        For i As Integer = 0 To entries.Count - 1
            Dim filename As String = path_of(entries(i))
            If Not File.Exists(filename) Then
                filename = filename.Substring(filename.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
                Dim found() As String = Directory.GetFiles(FolderBrowserDialog1.SelectedPath, filename, SearchOption.AllDirectories)
                If found.Length > 0 Then
                    'Written as the main window writes its paths, the mark kept
                    Dim tag As New TagItem(found(0))
                    entries(i) = tag.FolderName & tag.FileName & entries(i).Substring(path_of(entries(i)).Length)
                End If
            End If
        Next
        show_missing()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        For Each filename As String In ListBox1.SelectedItems
            entries.RemoveAll(Function(entry) path_of(entry) = filename)
        Next
        show_missing()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        entries.Insert(0, (entries.Count - 1).ToString & "," & device)
        File.WriteAllLines(dpf_file, entries)
        Me.Close()
    End Sub
End Class
