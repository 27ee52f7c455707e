' Test runner: runs every Public Sub whose name starts with "Test" in the modules of this assembly,
' under Mono, and ends with the line "N passed, N failed".
Imports System.Reflection

Module Runner

    <STAThread>
    Function Main(args As String()) As Integer
        ' Stand-in main program for the updater's test: "--sleep N" keeps a process alive N seconds.
        If args.Length = 2 AndAlso args(0) = "--sleep" Then
            Threading.Thread.Sleep(CInt(args(1)) * 1000)
            Return 0
        End If
        Dim passed, failed As Integer
        Dim current As String = "", started As Date = Date.Now
        ' A test that hangs (a window waiting for a user, a loop) fails the run after five minutes.
        Dim watchdog As New Threading.Thread(Sub()
                                                 While True
                                                     Threading.Thread.Sleep(5000)
                                                     If current <> "" AndAlso Date.Now - started > TimeSpan.FromMinutes(5) Then
                                                         Console.WriteLine("FAIL " & current & ": still running after five minutes")
                                                         Console.WriteLine(passed & " passed, " & (failed + 1) & " failed")
                                                         Environment.Exit(1)
                                                     End If
                                                 End While
                                             End Sub) With {.IsBackground = True}
        watchdog.Start()
        For Each t As Type In GetType(Runner).Assembly.GetTypes()
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Static)
                If Not m.Name.StartsWith("Test") OrElse m.GetParameters().Length > 0 Then Continue For
                If args.Length > 0 AndAlso Not m.Name.Contains(args(0)) Then Continue For
                Console.WriteLine("RUN  " & t.Name & "." & m.Name)
                current = t.Name & "." & m.Name : started = Date.Now
                Try
                    m.Invoke(Nothing, Nothing)
                    passed += 1
                    Console.WriteLine("PASS " & t.Name & "." & m.Name)
                Catch ex As TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & t.Name & "." & m.Name & ": " & ex.InnerException.ToString())
                End Try
            Next
        Next
        current = ""
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function

    Sub Check(condition As Boolean, what As String)
        If Not condition Then Throw New Exception("check failed: " & what)
    End Sub

End Module
