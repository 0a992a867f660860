' Runs every public Sub of the test classes on this one UI thread, the way the wizard runs its forms,
' and ends with the line "N passed, N failed".
Module TestRunner

    <STAThread()>
    Function Main() As Integer
        Dim passed As Integer = 0
        Dim failed As Integer = 0
        For Each testClass In GetType(TestRunner).Assembly.GetTypes().Where(Function(t) t.Name.EndsWith("Tests")).OrderBy(Function(t) t.Name)
            For Each test In testClass.GetMethods().Where(Function(m) m.DeclaringType Is testClass)
                Try
                    test.Invoke(Activator.CreateInstance(testClass), Nothing)
                    passed += 1
                    Console.WriteLine("PASS " & testClass.Name & "." & test.Name)
                Catch ex As Reflection.TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & testClass.Name & "." & test.Name & ": " & ex.InnerException.ToString())
                Finally
                    Wizard.CloseAll()
                End Try
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function

    Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception("Expected: " & what)
    End Sub

End Module
