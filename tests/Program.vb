''' <summary>
''' Runs every test of this assembly's Tests module in order and ends with "N passed, N failed".
''' </summary>
Module Program
    <STAThread()> Sub Main()
        File.Copy(Path.Combine(Application.StartupPath, "shipped.ini"), Path.Combine(Application.StartupPath, "dpfcfg.ini"), True)
        Environment.SetEnvironmentVariable("STUB_LOG", Path.Combine(Path.GetTempPath(), "dpf_stub.log"))
        File.Delete(Environment.GetEnvironmentVariable("STUB_LOG"))
        Dim passed, failed As Integer
        For Each test As MethodInfo In GetType(Tests).GetMethods(BindingFlags.Public Or BindingFlags.Static)
            If test.DeclaringType IsNot GetType(Tests) Then Continue For
            Console.Out.Flush()
            forget_answers()
            Try
                test.Invoke(Nothing, Nothing)
                passed += 1
                Console.WriteLine("PASS " & test.Name)
            Catch ex As TargetInvocationException
                failed += 1
                Console.WriteLine("FAIL " & test.Name & ": " & ex.InnerException.ToString)
            End Try
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        close_all()
        Console.Out.Flush()
        'Ends at once: at shutdown Mono's finalizers fail on the spent dialogs of closed windows
        _exit(If(failed = 0, 0, 1))
    End Sub

    <Runtime.InteropServices.DllImport("libc")> Private Sub _exit(ByVal status As Integer)
    End Sub

    Public Sub check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception("expected " & what)
    End Sub

    Public Sub same(ByVal expected As Object, ByVal actual As Object, ByVal what As String)
        If Not Object.Equals(expected, actual) Then Throw New Exception(what & ": expected <" & CStr(expected) & "> but was <" & CStr(actual) & ">")
    End Sub
End Module
