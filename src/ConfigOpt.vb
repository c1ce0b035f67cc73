Imports VB = Microsoft.VisualBasic
Imports System.Environment

Public Class ConfigOpt

    ''' <summary>
    ''' The settings file sits beside the executable, so every run from the same folder shares one
    ''' set of options.
    ''' </summary>
    Private Shared fname As String = Application.StartupPath & "\dpfcfg.ini"
    Private Shared vlist As New Collection 'Collection to store all entries
    Private Shared klist As New Collection 'The keys of vlist, in the same order
    Private Shared initialized As Boolean = False
    Public Shared DPFCurDir As String  'Current directory for default file
    Public Shared ConfigLoaded As Boolean


    Public Shared Function GetOption(ByVal optstring As String) As String
        'Returns a configuration value given the key "optstring"
        If Not initialized Then Initialize() 'Make sure everything is loaded
        Try
            ' A missing key makes Item throw, and the Catch turns that into an empty string.
            ' Callers cannot tell an absent key from an empty value. Leading blanks are stripped
            ' from the value.
            GetOption = LTrim(vlist.Item(optstring))
        Catch
            GetOption = ""
        End Try
    End Function

    Public Shared Sub SetOption(ByVal optstring As String, ByVal value As String)
        'Sets the configuration value given the key "optstring"
        If Not initialized Then Initialize() 'Make sure everything is loaded
        put(optstring, value)
        Store()
    End Sub

    Public Shared Sub Store()
        'Write out config list to file
        'No parameters, no return values
        Dim file_num As Integer
        Dim itm As String
        'Get free file number to write with
        file_num = FreeFile()
        ' Nothing is written unless the file was read on load, so a missing or unreadable file is
        ' never created here.
        If ConfigLoaded Then
            ' Output mode empties the file before the entries are written back.
            FileSystem.FileOpen(file_num, fname, OpenMode.Output)
            'Loop through the keys and write each entry out in standard form
            For Each itm In klist
                FileSystem.PrintLine(file_num, itm & "=" & vlist.Item(itm))
            Next

            FileSystem.FileClose(file_num)
        End If
    End Sub

    Private Shared Sub Initialize()
        Dim ib As Integer
        Dim setting, value As String
        Try
            FileSystem.FileOpen(1, fname, OpenMode.Input)
            ConfigLoaded = True
            Do Until FileSystem.EOF(1)
                'Load configuration entry from file
                setting = FileSystem.LineInput(1)
                'Break the setting into two parts:
                'setting name and actual setting value
                ib = InStr(setting, "=")
                'save the rest of the line after the "=" as the value of the setting
                If ib <> 0 Then 'Make sure there are no errors in the code
                    ' Only the first "=" splits the line. For example, "a=b=c" gives ib 2, so the
                    ' key is "a" and the value is "b=c".
                    value = Microsoft.VisualBasic.Right(setting, Len(setting) - ib)
                    setting = Microsoft.VisualBasic.Left(setting, ib - 1)
                    ' A key repeated in the file keeps its last value.
                    put(setting, value)
                End If
            Loop
            FileSystem.FileClose(1)
            ' This stays False after a failed load, so the next GetOption or SetOption tries the
            ' file again.
            initialized = True
        Catch
            ' The file is closed, so the next try can open it again.
            FileSystem.FileClose(1)
            ConfigLoaded = False

        End Try

    End Sub

    Private Shared Sub put(ByVal key As String, ByVal value As String)
        'Since the Collection object does not have the ability to replace
        'an existing item, an existing key is removed first.
        If vlist.Contains(key) Then
            vlist.Remove(key)
            klist.Remove(key)
        End If
        vlist.Add(value, key)
        klist.Add(key, key)
    End Sub

End Class
