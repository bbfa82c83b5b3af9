Partial Class frmSearchResults

    ''' <summary>
    ''' The browser's event sink: hooks the toolbar hover handlers to each document it loads. The
    ''' browser's handler keeps it alive.
    ''' </summary>
    Private Class IEEvents
        Private moForm As frmSearchResults

        Public Sub New(ByVal oBrowser As AxSHDocVw.AxWebBrowser, ByVal oForm As frmSearchResults)
            moForm = oForm
            AddHandler oBrowser.DocumentComplete, AddressOf Me.onDocumentComplete
        End Sub

        Private Sub onDocumentComplete(ByVal sender As Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEvent)
            Dim oDoc As mshtml.HTMLDocument = CType(CType(sender, AxSHDocVw.AxWebBrowser).Document, mshtml.HTMLDocument)
            AddHandler oDoc.onmouseover, AddressOf moForm.toolbarOnmouseover
            AddHandler oDoc.onmouseout, AddressOf moForm.toolbarOnmouseout
        End Sub
    End Class

End Class
