Imports System.IO

<Collection("Service")>
Public Class SearchResultsTests
    Private ReadOnly moPlugin As New ScanStoreWSE.CPlugin

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts from the fixture's valid
    ''' ann/secret login unless it saves another.
    ''' </summary>
    Public Sub New()
        SaveLogin("ann", "secret")
    End Sub

    ''' <summary>
    ''' The record is always named Ann Lee; sId becomes its Constituent_ID, and the tests show it
    ''' matched against the fixture's ReferenceNo (42 has scans 7 and 8, 43 has 9, 44 has none).
    ''' </summary>
    Private Function ShowScans(ByVal sId As String, ByVal ParamArray oSteps() As Func(Of Form, Boolean)) As Integer
        Return WhileOpen(Sub() moPlugin.ShowScans(Record("Ann Lee", sId), New SessionContext), oSteps)
    End Function

    <Fact>
    Public Sub SearchListsTheRecordsScans()
        Dim sPanel As String = Nothing
        Dim sName As String = Nothing
        Assert.Equal(1, ShowScans("42",
            Function(f)
                ' Returning False while the results window is still loading leaves this step to be
                ' retried on the next 100 ms timer tick.
                If Not ShowsResults(f) Then Return False
                sPanel = Doc(f).all("ResultsPanel").innerText
                sName = Doc(f).all("Constit1").innerText
                f.Close()
                Return True
            End Function))
        ' Dates appear in the current culture's short format, so the expected text is built with
        ' ToShortDateString; the fixture's escaped ampersand shows up decoded.
        Assert.Contains("Pledge & card - " & New Date(2024, 3, 1).ToShortDateString(), sPanel)
        Assert.Contains("Letter - " & New Date(2024, 4, 12).ToShortDateString(), sPanel)
        ' Receipt belongs to reference 43, so its absence shows that only the record's own scans
        ' are listed.
        Assert.DoesNotContain("Receipt", sPanel)
        Assert.Equal("Ann Lee", sName)
    End Sub

    <Fact>
    Public Sub RecordWithNoScansSaysSoAndCloses()
        ' With no scans the plugin shows only a message box and no results window, so a single
        ' AnyMessage step is all that runs.
        Assert.Equal(1, ShowScans("44", AnyMessage()))
        Assert.Equal("No results found for Ann Lee.", Messages.Single())
    End Sub

    <Fact>
    Public Sub WrongLoginReportsTheRefusal()
        SaveLogin("ann", "wrong")
        Assert.Equal(1, ShowScans("42", AnyMessage()))
        Assert.StartsWith("Error processing request.", Messages.Single())
        Assert.Contains("not logged in", Messages.Single())
    End Sub

    <Fact>
    Public Sub ClickingAScanShowsItsImage()
        Dim sView As String = Nothing
        Dim sWait As String = Nothing
        Assert.Equal(1, ShowScans("42",
            Function(f)
                If Not ShowsResults(f) Then Return False
                ' ScanView and WaitPanel are read straight after the click, so the image has been
                ' fetched and written beside the test binaries, under the file name the service
                ' returned, before click returns.
                Doc(f).all("Scan7").click()
                sView = Doc(f).all("ScanView").innerHTML
                sWait = Doc(f).all("WaitPanel").style.display
                f.Close()
                Return True
            End Function))
        Dim sFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "seven.bin")
        Assert.Equal("<img src='" & sFile & "'>", sView)
        Assert.Equal(New Byte() {7, 0, 7}, File.ReadAllBytes(sFile))
        Assert.Equal("none", sWait)
    End Sub

    <Fact>
    Public Sub HelpShowsTheResultsHelpAndRemovesItsFile()
        Dim sHelp As String = Nothing
        Assert.Equal(3, ShowScans("42",
            Function(f)
                If Not ShowsResults(f) Then Return False
                ' Posted so that this step returns before the help window opens; the next step
                ' waits for that window by its title, and the third closes the results window.
                f.BeginInvoke(New Action(Sub() Doc(f).all("Help").click()))
                Return True
            End Function,
            Function(f)
                If f.Text <> "ScanStore - Help" Then Return False
                sHelp = Doc(f).body.innerText
                f.Close()
                Return True
            End Function,
            Function(f)
                f.Close()
                Return True
            End Function))
        Assert.Contains("Click a scan to retrieve its image", sHelp)
        ' The help's file must be gone once both windows have closed.
        Assert.False(File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Results.htm")))
    End Sub

    <Fact>
    Public Sub OptionsOpenFromTheToolbar()
        Assert.Equal(4, ShowScans("42",
            Function(f)
                If Not ShowsResults(f) Then Return False
                f.BeginInvoke(New Action(Sub() Doc(f).all("Options").click()))
                Return True
            End Function,
            Function(f)
                If f.Text <> "ScanStore - Options" Then Return False
                ' OK leads to one message box, which the AnyMessage step reads, before the last
                ' step closes the results window.
                Click(Find(Of LinkLabel)(f, "lblOK"))
                Return True
            End Function,
            AnyMessage(),
            Function(f)
                f.Close()
                Return True
            End Function))
        Assert.Equal("These options will be applied the next time a search is performed.", Messages.Single())
    End Sub

    <Fact>
    Public Sub KeyFilterSwallowsBrowserKeysOnlyInTheBrowser()
        Const WM_KEYDOWN As Integer = &H100
        Const WM_KEYUP As Integer = &H101
        Dim oResults As New List(Of Boolean)
        Dim hBrowser As IntPtr
        ShowScans("42",
            Function(f)
                If Not ShowsResults(f) Then Return False
                ' The results form is its own message filter; calling PreFilterMessage directly
                ' shows which keys it swallows without sending real keystrokes.
                Dim oFilter As IMessageFilter = CType(f, IMessageFilter)
                hBrowser = Browser(f).Handle
                For Each m As Message In {Message.Create(hBrowser, WM_KEYDOWN, New IntPtr(Keys.F5), IntPtr.Zero),
                                          Message.Create(hBrowser, WM_KEYDOWN, New IntPtr(Keys.P), IntPtr.Zero),
                                          Message.Create(hBrowser, WM_KEYDOWN, New IntPtr(Keys.ControlKey), IntPtr.Zero),
                                          Message.Create(hBrowser, WM_KEYDOWN, New IntPtr(Keys.P), IntPtr.Zero),
                                          Message.Create(hBrowser, WM_KEYUP, New IntPtr(Keys.ControlKey), IntPtr.Zero),
                                          Message.Create(f.Handle, WM_KEYDOWN, New IntPtr(Keys.F5), IntPtr.Zero)}
                    oResults.Add(oFilter.PreFilterMessage(m))
                Next
                f.Close()
                Return True
            End Function)
        ' Once the window has closed, its filter is gone from the application.
        Dim mClosed As Message = Message.Create(hBrowser, WM_KEYDOWN, New IntPtr(Keys.F5), IntPtr.Zero)
        oResults.Add(Application.FilterMessage(mClosed))
        ' F5 and Ctrl+P aimed at the browser are swallowed; P alone, the Ctrl messages, F5 sent to
        ' the form itself and any key after the window closes pass through. P counts as Ctrl+P
        ' only after the Ctrl keydown has been passed in, so the order of the messages matters.
        Assert.Equal({True, False, False, True, False, False, False}, oResults.ToArray())
    End Sub

    <Fact>
    Public Sub ToolbarButtonIsHighlightedWhileTheMouseIsOnIt()
        Dim oSeen As New List(Of Object)
        ShowScans("42",
            Function(f)
                If Not ShowsResults(f) Then Return False
                Dim oHighlight As mshtml.HTMLElement = Doc(f).all("toolBarHL")
                ' Hovering over Options shows the highlight and sets its top to 9; leaving hides
                ' it again, as the runtime styles read back show.
                Doc(f).all("Options").fireEvent("onmouseover")
                oSeen.Add(oHighlight.runtimeStyle.display)
                oSeen.Add(oHighlight.runtimeStyle.top)
                Doc(f).all("Options").fireEvent("onmouseout")
                oSeen.Add(oHighlight.runtimeStyle.display)
                f.Close()
                Return True
            End Function)
        Assert.Equal(New Object() {"block", "9", "none"}, oSeen.ToArray())
    End Sub
End Class
