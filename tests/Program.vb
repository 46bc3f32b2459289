''' <summary>
''' Runs each public test of FormTests on this thread, in a scratch working folder, and ends with
''' the line "N passed, N failed"; the exit code is 1 when a test failed.
''' </summary>
Module Program
    <STAThread>
    Function Main() As Integer
        Dim passed As Integer, failed As Integer
        Directory.SetCurrentDirectory(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fastframes-tests")).FullName)
        For Each test As MethodInfo In GetType(FormTests).GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
            Try
                test.Invoke(Nothing, Nothing)
                passed += 1
                Console.WriteLine("passed: " & test.Name)
            Catch ex As TargetInvocationException
                failed += 1
                Console.WriteLine("FAILED: " & test.Name & ": " & ex.InnerException.ToString())
            End Try
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function
End Module
