' The test runner: runs every Public Sub Test_* of this assembly on this one UI thread, each against
' freshly started stand-ins (Srodowisko), and ends with the line "N passed, N failed".
Imports System.Reflection

Module Runner
    <STAThread>
    Function Main(args As String()) As Integer
        Dim passed As Integer = 0, failed As Integer = 0
        ' Types are taken in name order, and only methods that a type declares itself, so the run
        ' order is fixed and a Test_ method inherited by another type runs just once.
        For Each t As Type In GetType(Runner).Assembly.GetTypes().OrderBy(Function(x) x.Name)
            For Each m As MethodInfo In t.GetMethods().Where(Function(x) x.Name.StartsWith("Test_") AndAlso x.DeclaringType Is t)
                Dim nazwa As String = t.Name & "." & m.Name
                If args.Length > 0 AndAlso Not args.Any(Function(a) nazwa.Contains(a)) Then Continue For
                ' One-shot watchdog: due after 180000 ms (3 minutes), with period -1 meaning no
                ' repeat. It fires on a pool thread, so it can still end a test stuck on this
                ' thread, exiting with code 2.
                Dim straz As New Threading.Timer(Sub()
                                                     Console.WriteLine("TIMEOUT " & nazwa)
                                                     Srodowisko.Zatrzymaj()
                                                     Environment.Exit(2)
                                                 End Sub, Nothing, 180000, -1)
                Try
                    Srodowisko.Przygotuj()
                    ' Invoke wraps the test's exception in a TargetInvocationException, so the
                    ' failure report uses its InnerException when there is one.
                    m.Invoke(Activator.CreateInstance(t), Nothing)
                    passed += 1 : Console.WriteLine("PASS " & nazwa)
                Catch ex As Exception
                    failed += 1 : Console.WriteLine("FAIL " & nazwa & ": " & If(ex.InnerException, ex).ToString)
                Finally
                    straz.Dispose()
                    Srodowisko.Sprzataj()
                End Try
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        ' Exit code 0 needs at least one pass and no failure, so a filter that matches no test
        ' gives 1.
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function
End Module
