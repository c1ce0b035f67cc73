Public Class FileList

    Public Event OpenFile(ByVal filename As String)
    ''' <summary>
    ''' These fields are Shared, so every FileList instance works on the same menu and the same
    ''' lists.
    ''' </summary>
    Private Shared file_menu As Menu 'Holds file->filelist menu
    Private Shared no_file_entries As Integer 'Number of file_list entries
    Private Shared filenamelist As New Collection
    Private Shared menuitemlist As New Collection

    Public Sub New(ByVal filemenu As Menu, ByVal num_entries As Integer)

        file_menu = filemenu
        ' This caps how many recent files are shown and saved as fl_item1 to fl_itemN.
        no_file_entries = num_entries
        Call BuildFileList()

    End Sub

    Public Sub BuildFileList()
        Dim nfile As String
        Dim i As Integer
        Dim curmenuitem As MenuItem
        'Builds file menu list from config file
        For i = 1 To no_file_entries
            nfile = ConfigOpt.GetOption("fl_item" & i)
            'Skip empty entries
            If nfile <> "" Then
                'Add the filename to the collection
                filenamelist.Add(nfile, nfile)
                'Add the file to the menu
                curmenuitem = New MenuItem("&" & i & " " & nfile, AddressOf FileListItem_Click)
                file_menu.MenuItems.Add(curmenuitem)
                menuitemlist.Add(curmenuitem)
            End If
        Next i

    End Sub

    Public Sub AddFile(ByVal filename As String)
        Dim fptr, i As Integer
        Dim nfile As String
        Dim curmenuitem As MenuItem

        nfile = filename
        'Check to see if filename exists in list
        'If it does, move it to the top of the list
        If filenamelist.Count > 0 Then
            For i = 1 To filenamelist.Count
                If filenamelist(i).ToString() = nfile Then
                    fptr = i
                End If
            Next i

            ' fptr starts at zero, so zero means the name was not found.
            If fptr > 0 Then 'Exists, move it to the top.
                If filenamelist.Count > 1 Then
                    filenamelist.Remove(fptr)
                    ' The old entry is removed first so its key is free again. Before gets the
                    ' first item's value, which is also its key, so the entry lands at position 1.
                    filenamelist.Add(nfile, nfile, filenamelist(1))
                End If
            Else 'File is not in the list. Add it to the beginning of the list
                Try
                    filenamelist.Add(nfile, nfile, filenamelist(1))
                Catch ex As Exception
                End Try
            End If
        Else 'foolproofing in case we haven't returned the list
            filenamelist.Add(nfile, nfile)
        End If
        'Rebuild menu options
        For Each curmenuitem In menuitemlist
            'Remove each item from the file list menu
            file_menu.MenuItems.Remove(curmenuitem)
        Next
        'Empty the collection of menu items
        menuitemlist = New Collection
        'Add items in the collection
        If no_file_entries > filenamelist.Count Then
            ' Only min(count, no_file_entries) names are shown and saved. For example, 6 names
            ' with 4 entries write fl_item1 to fl_item4.
            fptr = filenamelist.Count
        Else
            fptr = no_file_entries
        End If
        'Put confignames and menu names together
        For i = 1 To fptr
            nfile = filenamelist(i).ToString()
            ConfigOpt.SetOption("fl_item" & i, nfile)
            If nfile <> "" Then
                curmenuitem = New MenuItem("&" & i & " " & nfile, AddressOf FileListItem_Click)
                menuitemlist.Add(curmenuitem)
                'Add the new menu item to the file menu's list
                file_menu.MenuItems.Add(curmenuitem)
            End If
        Next i
        ConfigOpt.Store()
    End Sub

    ''' <summary>
    ''' Every recent-file entry shares this handler. It finds the clicked entry by reference,
    ''' relying on menuitemlist and filenamelist being filled in the same order.
    ''' </summary>
    Private Sub FileListItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cmenu As Integer
        Dim curmenuitem As MenuItem
        curmenuitem = CType(sender, MenuItem)

        For cmenu = 1 To filenamelist.Count
            'Find the item clicked on the menu list
            If menuitemlist(cmenu) Is curmenuitem Then
                'Open the file if it is clicked on (this sub shouldn't get called for other values)
                RaiseEvent OpenFile(filenamelist(cmenu).ToString())
                Exit Sub
            End If
        Next
    End Sub

End Class
