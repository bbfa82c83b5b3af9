Imports Eltelix.PIA.RE7.BBInterfaces
Imports Eltelix.PIA.RE7.ConstitData

''' <summary>
''' What the host calls: the scans of a record, or the options of the plug-in.
''' </summary>
Public Class CPlugin

    Public Sub ShowScans(ByVal oRec As CRecord, ByVal oSC As IBBSessionContext)
        Using frm As New frmSearchResults(oRec, oSC)
            frm.ShowDialog()
        End Using
    End Sub

    Public Sub ShowOptions(ByVal oSC As IBBSessionContext)
        Using frm As New frmOptions(oSC)
            frm.ShowDialog()
        End Using
    End Sub

End Class
