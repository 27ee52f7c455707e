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
        For Each t As Type In GetType(Runner).Assembly.GetTypes()
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Static)
                If Not m.Name.StartsWith("Test") OrElse m.GetParameters().Length > 0 Then Continue For
                If args.Length > 0 AndAlso Not m.Name.Contains(args(0)) Then Continue For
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
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function

    Sub Check(condition As Boolean, what As String)
        If Not condition Then Throw New Exception("check failed: " & what)
    End Sub

End Module
