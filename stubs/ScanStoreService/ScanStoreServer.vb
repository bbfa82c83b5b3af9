' Stand-in for the scan archive's SOAP web service (ScanStore.asmx), which can't be had here.
' It serves the six operations of the proxy in src/net/scanstore/www/Reference.vb over
' HttpListener, from a data folder: accounts.xml (AccountName, Password), scans.xml (ImageId,
' ReferenceNo, Description, ScanDate, FileName) and the image files that scans.xml names.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Xml.Serialization

Public Class ScanStoreServer
    Public Const DefaultPrefix As String = "http://localhost:80/ScanStoreOnline/"
    Private Const NS As String = "http://tempuri.org/ScanStoreOnline/ScanStore"
    Private Const SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const COOKIE As String = "ScanStoreSession"

    Private ReadOnly msFolder As String
    Private ReadOnly moListener As New HttpListener
    ''' <summary>Logged-in sessions: cookie value to account name.</summary>
    Private ReadOnly moSessions As New Dictionary(Of String, String)

    Public Sub New(ByVal sDataFolder As String, Optional ByVal sPrefix As String = DefaultPrefix)
        msFolder = sDataFolder
        moListener.Prefixes.Add(sPrefix)
    End Sub

    Public Sub Start()
        moListener.Start()
        moListener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Public Sub [Stop]()
        moListener.Close()
    End Sub

    Private Sub OnRequest(ByVal ar As IAsyncResult)
        Dim oContext As HttpListenerContext
        Try
            oContext = moListener.EndGetContext(ar)
            moListener.BeginGetContext(AddressOf OnRequest, Nothing)
        Catch ex As Exception
            Return ' the listener was stopped
        End Try
        SyncLock moSessions
            Answer(oContext)
        End SyncLock
    End Sub

    Private Sub Answer(ByVal oContext As HttpListenerContext)
        Dim oRequest As New XmlDocument
        Dim oNs As New XmlNamespaceManager(oRequest.NameTable)
        Dim oCall As XmlElement
        Dim oCookie As Cookie = oContext.Request.Cookies(COOKIE)
        Dim sSession As String = If(oCookie Is Nothing, Nothing, oCookie.Value)
        Dim sAccount As String = Nothing
        Dim oResult As Object = Nothing
        Dim sFault As String = Nothing

        oRequest.Load(oContext.Request.InputStream)
        oNs.AddNamespace("soap", SOAP)
        oCall = CType(oRequest.SelectSingleNode("/soap:Envelope/soap:Body/*", oNs), XmlElement)
        If sSession IsNot Nothing Then moSessions.TryGetValue(sSession, sAccount)

        Try
            Select Case oCall.LocalName
                Case "Ping"
                    oResult = True
                Case "Abandon"
                    If sSession IsNot Nothing Then moSessions.Remove(sSession)
                Case "Authenticate"
                    oResult = Authenticate(Param(oCall, "sAccountName"), Param(oCall, "sPassword"))
                    If sSession IsNot Nothing Then moSessions.Remove(sSession)
                    If oResult IsNot Nothing Then
                        sSession = Guid.NewGuid().ToString("N")
                        moSessions(sSession) = CStr(CType(oResult, DataSet).Tables(0).Rows(0)("AccountName"))
                        oContext.Response.AppendHeader("Set-Cookie", COOKIE & "=" & sSession & "; path=/")
                    End If
                Case "AuthenticateSerialNo"
                    ' A licence check: this stand-in refuses every serial number.
                    oResult = Nothing
                Case "Search"
                    If sAccount Is Nothing Then Throw New ApplicationException("The session is not logged in.")
                    oResult = Search(ReadDataSet(oCall("oInDS", NS)))
                Case "GetImage"
                    If sAccount Is Nothing Then Throw New ApplicationException("The session is not logged in.")
                    oResult = GetImage(CInt(Param(oCall, "iImageId")))
                Case Else
                    Throw New ApplicationException("Unknown operation " & oCall.LocalName & ".")
            End Select
        Catch ex As Exception
            sFault = ex.Message
        End Try
        Reply(oContext.Response, oCall.LocalName, oResult, sFault)
    End Sub

    Private Shared Function Param(ByVal oCall As XmlElement, ByVal sName As String) As String
        Dim oParam As XmlElement = oCall(sName, NS)
        Return If(oParam Is Nothing, "", oParam.InnerText)
    End Function

    Private Function Load(ByVal sFile As String) As DataTable
        Dim oDS As New DataSet
        oDS.ReadXml(Path.Combine(msFolder, sFile))
        Return oDS.Tables(0)
    End Function

    Private Function Authenticate(ByVal sAccount As String, ByVal sPassword As String) As DataSet
        For Each oRow As DataRow In Load("accounts.xml").Rows
            If CStr(oRow("AccountName")) = sAccount AndAlso CStr(oRow("Password")) = sPassword Then
                Dim oDS As New DataSet("Account")
                oDS.Tables.Add("Account").Columns.Add("AccountName")
                oDS.Tables(0).Rows.Add(sAccount)
                Return oDS
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>The scans whose ReferenceNo is the payload's (first table, first row).</summary>
    Private Function Search(ByVal oInDS As DataSet) As DataSet
        Dim sReference As String = CStr(oInDS.Tables(0).Rows(0)("ReferenceNo"))
        Dim oDS As New DataSet("Results")
        Dim oTable As DataTable = oDS.Tables.Add("Scans")
        oTable.Columns.Add("ImageId", GetType(Integer))
        oTable.Columns.Add("Description", GetType(String))
        oTable.Columns.Add("ScanDate", GetType(Date))
        For Each oRow As DataRow In Load("scans.xml").Rows
            If CStr(oRow("ReferenceNo")) = sReference Then
                oTable.Rows.Add(CInt(oRow("ImageId")), oRow("Description"), Date.Parse(CStr(oRow("ScanDate")), Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return oDS
    End Function

    Private Function GetImage(ByVal iImageId As Integer) As DataSet
        For Each oRow As DataRow In Load("scans.xml").Rows
            If CInt(oRow("ImageId")) = iImageId Then
                Dim oDS As New DataSet("Image")
                Dim oTable As DataTable = oDS.Tables.Add("Image")
                oTable.Columns.Add("ImageId", GetType(Integer))
                oTable.Columns.Add("FileName", GetType(String))
                oTable.Columns.Add("Image", GetType(Byte()))
                oTable.Rows.Add(iImageId, oRow("FileName"), File.ReadAllBytes(Path.Combine(msFolder, CStr(oRow("FileName")))))
                Return oDS
            End If
        Next
        Throw New ApplicationException("No image has the id " & iImageId & ".")
    End Function

    Private Shared Function ReadDataSet(ByVal oElement As XmlElement) As DataSet
        Dim oSerializer As New XmlSerializer(GetType(DataSet), New XmlRootAttribute(oElement.LocalName) With {.Namespace = NS})
        Return CType(oSerializer.Deserialize(New XmlNodeReader(oElement)), DataSet)
    End Function

    ''' <summary>The SOAP 1.1 response: OperationResponse with OperationResult, or a fault.</summary>
    Private Shared Sub Reply(ByVal oResponse As HttpListenerResponse, ByVal sOperation As String, ByVal oResult As Object, ByVal sFault As String)
        Dim oBuffer As New MemoryStream
        Using w As XmlWriter = XmlWriter.Create(oBuffer, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
            w.WriteStartElement("soap", "Envelope", SOAP)
            w.WriteStartElement("Body", SOAP)
            If sFault IsNot Nothing Then
                oResponse.StatusCode = 500
                w.WriteStartElement("Fault", SOAP)
                w.WriteElementString("faultcode", "", "soap:Server")
                w.WriteElementString("faultstring", "", sFault)
                w.WriteElementString("detail", "", "")
                w.WriteEndElement()
            Else
                w.WriteStartElement(sOperation & "Response", NS)
                If TypeOf oResult Is Boolean Then
                    w.WriteElementString(sOperation & "Result", NS, XmlConvert.ToString(CBool(oResult)))
                ElseIf oResult IsNot Nothing Then
                    Dim oSerializer As New XmlSerializer(GetType(DataSet), New XmlRootAttribute(sOperation & "Result") With {.Namespace = NS})
                    oSerializer.Serialize(w, oResult)
                End If
                w.WriteEndElement()
            End If
            w.WriteEndElement()
            w.WriteEndElement()
        End Using
        oResponse.ContentType = "text/xml; charset=utf-8"
        oResponse.ContentLength64 = oBuffer.Length
        oResponse.OutputStream.Write(oBuffer.ToArray(), 0, CInt(oBuffer.Length))
        oResponse.Close()
    End Sub
End Class
