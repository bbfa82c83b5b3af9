' Starts the scan archive stand-in (ScanStoreServer.vb) until Enter is pressed or the process is
' ended. Arguments: [data folder, by default SampleData beside the program] [listener prefix].
Module Program
    Sub Main(ByVal args() As String)
        Dim sFolder As String = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleData"))
        Dim sPrefix As String = If(args.Length > 1, args(1), ScanStoreServer.DefaultPrefix)
        Dim oServer As New ScanStoreServer(sFolder, sPrefix)
        oServer.Start()
        Console.WriteLine("Scan archive stand-in serving " & sFolder & " at " & sPrefix & "ScanStore.asmx")
        If Console.ReadLine() Is Nothing Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
        oServer.Stop()
    End Sub
End Module
