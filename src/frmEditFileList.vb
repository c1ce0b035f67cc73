''' <summary>
''' Adds and removes file types in the list of its owner, Form5, through newitem and removeitem.
''' </summary>
Public Class frmEditFileList

    Public Event newitem(ByVal file_type As String, ByVal insert_point As Integer)
    Public Event removeitem(ByVal index As Integer)

    Private Sub frmEditFileList_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        show_list()
    End Sub

    'The types as they stand in Form5's list
    Private Sub show_list()
        ListBox1.Items.Clear()
        ' Reads straight from the owner's CheckedListBox1, so Owner must already be a Form5 when
        ' the window is shown; show_list runs again after each raised event to pick up whatever
        ' the handler changed.
        For Each file_type As Object In CType(Owner, Form5).CheckedListBox1.Items
            ListBox1.Items.Add(file_type)
        Next
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim extension As String = txtExtension.Text.Trim.TrimStart("*"c, "."c)
        If extension = "" Then
            MessageBox.Show("Please enter the file type's extension.", "No extension")
            Exit Sub
        End If
        ' "(*.*) - Anything" stays last.
        RaiseEvent newitem("(*." & extension.ToLower & ") - " & txtDescription.Text.Trim, ListBox1.Items.Count - 1)
        txtExtension.Text = ""
        txtDescription.Text = ""
        show_list()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        If ListBox1.SelectedItem = "(*.*) - Anything" Then
            MessageBox.Show("""Anything"" can't be removed.", "Edit file types")
            Exit Sub
        End If
        ' ListBox1 mirrors the owner's list in order, so its selected index is the owner's index
        ' too.
        RaiseEvent removeitem(ListBox1.SelectedIndex)
        show_list()
    End Sub
End Class
