Imports System.Threading
Imports System.Web.Services.Protocols
Imports ScanStoreWSE.net.scanstore.www

<Collection("Service")>
Public Class ServiceTests
    ''' <summary>
    ''' The cookie container carries the session cookie set by Authenticate into later calls; each
    ''' test's fresh instance starts unauthenticated.
    ''' </summary>
    Private ReadOnly moService As New ScanStore With {.CookieContainer = New System.Net.CookieContainer}

    Private Shared Function Payload(ByVal sReferenceNo As String) As DataSet
        Dim oDS As New DataSet
        oDS.Tables.Add().Columns.Add("ReferenceNo")
        oDS.Tables(0).Rows.Add(sReferenceNo)
        Return oDS
    End Function

    <Fact>
    Public Sub SearchAndImagesNeedALoggedInSession()
        ' Before any login, Search fails with a SOAP fault, while failed logins return Nothing
        ' rather than throwing.
        Assert.Contains("not logged in", Assert.Throws(Of SoapException)(Function() moService.Search(Payload("42"))).Message)
        Assert.Null(moService.Authenticate("ann", "wrong", SourceApplication.RaisersEdge))
        Assert.Null(moService.AuthenticateSerialNo("ann", "secret", SourceApplication.RaisersEdge, "ann", "0000-0000"))
        Assert.Equal("ann", moService.Authenticate("ann", "secret", SourceApplication.RaisersEdge).Tables(0).Rows(0)("AccountName"))

        Dim oScans As DataTable = moService.Search(Payload("42")).Tables(0)
        ' Only reference 42's scans come back, in the order 7 then 8.
        Assert.Equal({7, 8}, oScans.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("ImageId"))).ToArray())
        Assert.Equal(New Date(2024, 4, 12), oScans.Rows(1)("ScanDate"))
        Dim oImage As DataRow = moService.GetImage(8).Tables(0).Rows(0)
        Assert.Equal({"eight.bin", New Byte() {8}}, {oImage("FileName"), oImage("Image")})
        ' An unknown image ID raises a fault even within a logged-in session.
        Assert.Throws(Of SoapException)(Function() moService.GetImage(99))

        ' Abandon ends the session, so the image that just loaded is refused.
        moService.Abandon()
        Assert.Throws(Of SoapException)(Function() moService.GetImage(8))
    End Sub

    <Fact>
    Public Sub AsynchronousFormsAnswer()
        Dim oDone As New ManualResetEvent(False)
        Dim oResult As AuthenticateCompletedEventArgs = Nothing
        Assert.True(moService.EndPing(moService.BeginPing(Nothing, Nothing)))
        ' The handler is attached before the call and sets the event, because the completion is
        ' awaited here with a 10-second limit rather than on a UI loop.
        AddHandler moService.AuthenticateCompleted, Sub(sender, e)
                                                        oResult = e
                                                        oDone.Set()
                                                    End Sub
        moService.AuthenticateAsync("ann", "secret", SourceApplication.RaisersEdge)
        Assert.True(oDone.WaitOne(10000))
        Assert.Equal(1, oResult.Result.Tables(0).Rows.Count)
    End Sub
End Class
