' Shows a confirmation list of the files and sub-folders about to be deleted from the folder
' chosen on frmMain, and deletes them if the user continues. On load it gathers file paths from
' frmMain.strFolderName and, when sub-folder deletion is on, from each folder in
' frmMain.foldernamelist, skipping .lnk and .dpf files. If nothing is found, the form closes
' straight away. The Continue button deletes the gathered files first and then the folders,
' because a folder is only removed once it is empty. The shared filenamelist carries the paths
' from load to the Continue click.
Partial Public Class Form11

    ''' <summary>
    ''' A 1-based Collection shared by all instances, so it must be rebuilt on every load.
    ''' </summary>
    Public Shared filenamelist As New Collection

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Form11_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim filename As String
        Dim current_extension As String
        Dim subfilename As String
        Dim i As Integer
        Dim s As String
        Dim toolTip1 As New ToolTip()

        toolTip1.AutoPopDelay = 5000
        toolTip1.InitialDelay = 1000
        toolTip1.ReshowDelay = 500
        toolTip1.SetToolTip(btnContinue, "Use this button delete everything listed in the export destination folder.")
        toolTip1.SetToolTip(btnCancel, "Use this button to Cancel files and folders being deleted.")

        ListBox1.Items.Clear()

        ' Rebuilt here so that paths gathered on an earlier opening are not deleted again.
        filenamelist = New Collection

        If frmMain.delete_files Or frmMain.delete_subfolder Then

            For Each filename In IO.Directory.GetFiles(frmMain.strFolderName)

                ' don't delete links or dpf files
                current_extension = filename.Substring(filename.LastIndexOf(".") + 1).ToLower

                ' With no dot in the path, LastIndexOf gives -1, so the whole lowercased path is
                ' compared and the file is kept; "C:\out\a.LNK" gives "lnk" and is skipped.
                If (current_extension <> "lnk") And (current_extension <> "dpf") Then

                    If frmMain.do_not_delete = False Then
                        filenamelist.Add(filename)
                    End If

                End If

            Next

        End If

        If frmMain.delete_subfolder Then

            ' build a new listbox from the names of the sub-folders
            For Each filename In frmMain.foldernamelist

                ' GetFiles returns only the folder's own files, not those of deeper folders.
                For Each subfilename In IO.Directory.GetFiles(filename)

                    ' don't delete links or dpf files
                    current_extension = subfilename.Substring(subfilename.LastIndexOf(".") + 1).ToLower

                    If (current_extension <> "lnk") And (current_extension <> "dpf") Then
                        filenamelist.Add(subfilename)
                    End If

                Next

            Next

        End If

        If filenamelist.Count > 0 Or frmMain.foldernamelist.Count > 0 Then

            Label1.Text = "Warning, you're just about to delete the following "

            ' With 2 folders and 5 files, the text ends "2 sub-folders and 5 files:", and folders
            ' are listed before files.
            If frmMain.foldernamelist.Count > 0 Then
                Label1.Text = Label1.Text & frmMain.foldernamelist.Count.ToString & " sub-folders and "
            End If

            Label1.Text = Label1.Text & filenamelist.Count.ToString & " files:"

            For Each s In frmMain.foldernamelist
                ListBox1.Items.Add(s)
            Next

            For i = 1 To filenamelist.Count
                ListBox1.Items.Add(filenamelist.Item(i))
            Next

        Else

            Close()

        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click

        Dim i As Integer

        If filenamelist.Count > 0 Then

            ' A file that can't be deleted (read-only or in use) is reported and kept, and the
            ' rest are still deleted.
            For i = 1 To filenamelist.Count
                Try
                    IO.File.Delete(filenamelist.Item(i))
                Catch ex As Exception
                    MessageBox.Show(filenamelist.Item(i) + " has not been deleted: " + ex.Message, "File not deleted!")
                End Try
            Next

        End If

        ' Walks the folders from the last entry to the first; a non-recursive Delete throws on a
        ' folder that still holds anything, and that folder is reported and kept.
        For i = frmMain.foldernamelist.Count To 1 Step -1

            Try
                IO.Directory.Delete(frmMain.foldernamelist.Item(i))
            Catch ex As Exception
                MessageBox.Show(frmMain.foldernamelist.Item(i) + " has not been deleted because it contains files.", "Folder not deleted!")
            End Try

        Next

        ' Emptied so that the same folders are not offered for deletion again.
        frmMain.foldernamelist = New Collection

        Me.Close()

    End Sub

End Class
