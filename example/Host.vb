' The host's part, and no more: builds a constituent record from the command line and opens its
' scans, or with --options the plug-in's options.
'   Host.exe "Record Name" ConstituentID
'   Host.exe --options
Imports Eltelix.PIA.RE7.BBInterfaces
Imports Eltelix.PIA.RE7.ConstitData

Module Host
    Private Class CSessionContext
        Implements IBBSessionContext
    End Class

    <STAThread>
    Sub Main(ByVal args() As String)
        Dim oPlugin As New ScanStoreWSE.CPlugin
        If args.Length > 0 AndAlso args(0) = "--options" Then
            oPlugin.ShowOptions(New CSessionContext)
        ElseIf args.Length = 2 Then
            Dim oRec As New CRecord With {.CanBeSaved = True}
            oRec.Fields(ERECORDSFields.Record_Name) = args(0)
            oRec.Fields(ERECORDSFields.Constituent_ID) = args(1)
            oPlugin.ShowScans(oRec, New CSessionContext)
        Else
            Console.WriteLine("Usage: Host.exe ""Record Name"" ConstituentID | Host.exe --options")
        End If
    End Sub
End Module
