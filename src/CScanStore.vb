Imports Eltelix.PIA.RE7.BBInterfaces
Imports ScanStoreWSE.net.scanstore.www

''' <summary>
''' The scan archive service, over one proxy whose cookies keep the service's session across calls.
''' </summary>
Friend Class CScanStore

    Private moSC As IBBSessionContext
    Private moService As New ScanStore With {.CookieContainer = New System.Net.CookieContainer}

    Public Sub New(ByVal oSC As IBBSessionContext)
        moSC = oSC
    End Sub

    Public Function Ping() As Boolean
        Return moService.Ping()
    End Function

    ''' <summary>
    ''' True when the service knows this account name and password.
    ''' </summary>
    Public Function CanAuthenticate(ByVal sUser As String, ByVal sPassword As String) As Boolean
        Dim oDS As DataSet = moService.Authenticate(sUser, sPassword, SourceApplication.RaisersEdge)
        Return oDS IsNot Nothing AndAlso oDS.Tables.Count > 0 AndAlso oDS.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Logs in with the saved login, then searches; the service refuses a session that is not
    ''' logged in.
    ''' </summary>
    Public Function Search(ByVal oDS As DataSet) As DataSet
        Using oProps As New CScanStorePropertyBag(moSC)
            moService.Authenticate(oProps.UserName, oProps.Password, SourceApplication.RaisersEdge)
        End Using
        Return moService.Search(oDS)
    End Function

    ''' <summary>
    ''' One table with one row: ImageId, FileName and the image's bytes in Image.
    ''' </summary>
    Public Function GetImage(ByVal iImageId As Integer) As DataSet
        Return moService.GetImage(iImageId)
    End Function

End Class
