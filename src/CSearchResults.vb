Imports System.IO
Imports System.Text
Imports mshtml

''' <summary>
''' Lists the found scans in summary.html's results panel; a click on a scan fetches its image
''' and shows it below the list.
''' </summary>
Friend Class CSearchResults

    Private moDS As DataSet
    Private moDoc As HTMLDocument
    Private moScanStore As CScanStore
    Private moForm As frmSearchResults
    ''' <summary>
    ''' renderPanel sets this field, and showImage hands it to HideShowPanels, so the panel exists
    ''' before any click can reach showImage.
    ''' </summary>
    Private moPanel As HTMLDivElement

    Public Sub New(ByVal oDS As DataSet, ByVal oDoc As HTMLDocument, ByVal oScanStore As CScanStore, ByVal oForm As frmSearchResults)
        moDS = oDS
        moDoc = oDoc
        moScanStore = oScanStore
        moForm = oForm
    End Sub

    ''' <summary>
    ''' One line a scan, its description and date, in the order the service returned them.
    ''' </summary>
    Public Sub renderPanel()
        Dim s As New StringBuilder
        ' The page must hold a div with the id ResultsPanel; otherwise the cast gives Nothing and
        ' the innerHTML assignment below throws.
        moPanel = CType(moDoc.all.item("ResultsPanel"), HTMLDivElement)
        For Each oRow As DataRow In moDS.Tables(0).Rows
            ' Each line's id is "Scan" followed by the image id, so ImageId 42 gives "Scan42",
            ' which the second loop looks up to attach the click.
            s.Append("<div id=Scan" & oRow("ImageId") & " class=scan>")
            s.Append(System.Net.WebUtility.HtmlEncode(CStr(oRow("Description"))))
            ' CStr and CDate throw on a DBNull, so every returned row needs a Description and a
            ' ScanDate.
            s.Append(" - " & CDate(oRow("ScanDate")).ToShortDateString() & "</div>")
        Next
        ' This is the empty placeholder that showImage fills with the fetched image.
        s.Append("<div id=ScanView></div>")
        moPanel.innerHTML = s.ToString()

        ' Handlers are attached in a second pass because the elements exist only after innerHTML
        ' has been set.
        For Each oRow As DataRow In moDS.Tables(0).Rows
            ' The id is declared inside the loop, so each lambda captures its own id rather than
            ' the last one.
            Dim iImageId As Integer = CInt(oRow("ImageId"))
            AddHandler moDoc.all.item("Scan" & iImageId).onclick, Sub() showImage(iImageId)
        Next
    End Sub

    Private Sub showImage(ByVal iImageId As Integer)
        Dim oRow As DataRow
        Dim sPath As String

        ' The call with True is paired with the call with False in Finally, so the panels are
        ' restored even when the fetch or the write fails.
        moForm.HideShowPanels(moPanel, True)
        Try
            oRow = moScanStore.GetImage(iImageId).Tables(0).Rows(0)
            ' The file is written under the name the service gives, in the application directory,
            ' and replaces any file there with the same name; the img tag then points to that
            ' absolute path.
            sPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, CStr(oRow("FileName")))
            File.WriteAllBytes(sPath, CType(oRow("Image"), Byte()))
            moDoc.all.item("ScanView").innerHTML = "<img src='" & sPath & "'>"
        Catch ex As Exception
            MsgBox("Error retrieving image." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Information, Utils.AppTitle)
        Finally
            moForm.HideShowPanels(moPanel, False)
        End Try
    End Sub

End Class
