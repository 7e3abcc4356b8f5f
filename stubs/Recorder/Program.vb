' Starts the recorder stand-in: Recorder.exe ADDRESS PORT TYPE [EVENTS-FILE]
Module Program
    Sub Main(Args As String())
        If Args.Length < 3 Then
            Console.WriteLine("Recorder.exe ADDRESS PORT TYPE(E1..E4) [EVENTS-FILE]")
            Environment.Exit(2)
        End If
        Dim rejestrator As New Rejestrator(Args(0), CInt(Args(1)), Args(2), If(Args.Length > 3, Args(3), Nothing))
        rejestrator.Start()
        Console.WriteLine("DS-24xx stand-in " & Args(2) & " at " & Args(0) & ":" & Args(1) & "; Enter ends it.")
        If Console.ReadLine() Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        rejestrator.Zatrzymaj()
    End Sub
End Module
