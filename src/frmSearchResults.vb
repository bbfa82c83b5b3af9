' Runs one search against a scan store for a single record and shows the results in an embedded
' web browser. On its first activation the form loads a blank page and shows a processing panel.
' It then sends a one-row dataset keyed by the record's constituent ID to CScanStore.Search. If
' rows come back, it loads an extracted summary page, fills in the name fields, hooks the page's
' Options and Help elements and hands the dataset and document to CSearchResults for rendering.
' Each navigation is synchronous: NavigateBlocked pumps messages until DocumentComplete supplies
' the new document. While results are shown, a message filter on the browser window drops
' browser-style keys and right clicks, and F1 opens help.
Imports Eltelix.PIA.RE7.ConstitData
Imports Eltelix.PIA.RE7.BBInterfaces
Imports ScanStoreWSE.Utils
Imports mshtml
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Friend Class frmSearchResults
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

#Region " Win32 API Declarations "

    ''' <summary>
    ''' Win32 message ids that PreFilterMessage compares against m.Msg.
    ''' </summary>
    Const WM_KEYDOWN As Integer = &H100
    Const WM_KEYUP As Integer = &H101
    Const WM_SYSKEYDOWN As Integer = &H104
    Const WM_RBUTTONDOWN As Integer = &H204

#End Region

    Private Const HELP_RESULTS As String = "Results.htm"
    ''' <summary>
    ''' Resource name that the help handler extracts to a file and shows.
    ''' </summary>
    Private msHelp As String = HELP_RESULTS

    ''' <summary>
    ''' Set while Backspace is held in the browser, so BeforeNavigate2 cancels any navigation during
    ''' that time.
    ''' </summary>
    Private mbStop As Boolean
    ''' <summary>
    ''' True during the initial search and while HideShowPanels shows the wait panel; the Options
    ''' and Help click handlers do nothing while it is set.
    ''' </summary>
    Private mbBusy As Boolean
    Private mbReadOnly As Boolean

    Private moRec As CRecord
    Private moSC As IBBSessionContext

    Private moDS As Data.DataSet
    Private moDoc As mshtml.HTMLDocument

    ''' <summary>
    ''' Cleared before each navigation and set by DocumentComplete; NavigateBlocked waits on it.
    ''' </summary>
    Private mbLoaded As Boolean = False

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub

    Public Sub New(ByVal oRec As CRecord, ByVal oSC As IBBSessionContext)
        Me.New()

        Me.moRec = oRec
        Me.moSC = oSC

        ' oRec must not be Nothing, since CanBeSaved is read at once.
        mbReadOnly = Not moRec.CanBeSaved
    End Sub
    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        ' The Static flag keeps its value between calls, so the search runs only on the first
        ' activation; later activations, including the Activate call in DocumentComplete, return
        ' at once.
        Static bLoaded As Boolean
        'disable activate logic
        If bLoaded Then Return
        bLoaded = True

        Try
            ' The Finally block clears mbBusy on every path, including errors and early closes.
            mbBusy = True

            'load the IE control with the empty document.
            LoadUIDoc()

            'show the busy document while we do our thing in the background.
            BuildBusyUI()

            ' doSearch has already shown a message when it returns False, for no rows or an error,
            ' so the form just closes.
            If Me.doSearch() Then
                'hide us - we populate this form with the UI.
                Me.Visible = False

                'parse the results into the UI
                ParseAndDisplayResults()
            Else
                'didn't find anything or error, get out of here
                Me.Close()
            End If

        Catch ex As Exception
            Me.Visible = False
            MsgBox(ex.ToString, MsgBoxStyle.Information, AppTitle)
            Me.Close()
        Finally
            mbBusy = False
        End Try

    End Sub

    Private Sub ParseAndDisplayResults()
        Me.Cursor = Cursors.WaitCursor
        ' The filter is added only once results are about to show, and frmSearchResults_Closed
        ' removes it.
        Application.AddMessageFilter(Me) 'removed again when the form closes
        Me.NavigateToSummaryDoc()
        Me.Text = "Search results for " & moRec.Fields(ERECORDSFields.Record_Name)
        Me.setDocValue("Constit1", moRec.Fields(ERECORDSFields.Record_Name))
        Me.setDocValue("Constit2", moRec.Fields(ERECORDSFields.Record_Name))
        Me.wireupEventHandlers()

        ' CSearchResults is created once and kept; it gets the result dataset, the live document,
        ' the scan store and this form, whose HideShowPanels it can call.
        If moSearchResults Is Nothing Then
            moSearchResults = New CSearchResults(Me.moDS, Me.moDoc, Me.moScanStore, Me)
        End If
        moSearchResults.renderPanel()
        Me.Cursor = Cursors.Default
        Me.Visible = True
    End Sub
    ''' <summary>
    ''' With bHide True, the given panel and the title are hidden, the wait panel is shown and the
    ''' form is marked busy; False reverses all three. DoEvents lets the browser repaint before the
    ''' caller carries on.
    ''' </summary>
    Public Sub HideShowPanels(ByVal oCurrentPanel As HTMLDivElement, ByVal bHide As Boolean)
        Dim sHide As String
        Dim sShow As String
        mbBusy = bHide

        If mbBusy Then
            sShow = "block"
            sHide = "none"
        Else
            sShow = "none"
            sHide = "block"
        End If

        'swap the current panel and its title with the wait panel.
        oCurrentPanel.style.display = sHide
        Me.moDoc.all.item("PanelTitle").style.display = sHide
        Me.moDoc.all.item("WaitPanel").style.display = sShow
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub setDocValue(ByVal sID As String, ByVal sValue As String, Optional ByVal bLink As Boolean = False)
        ' A missing element ID or bad value leaves the page unchanged instead of throwing.
        On Error Resume Next 'invalid value
        Me.moDoc.all.item(sID).innerText = sValue
        ' For a link field, a non-empty value is styled as a link and an empty value hides the
        ' element; plain fields only get their text set.
        If Len(sValue) > 0 And bLink Then
            With Me.moDoc.all.item(sID)
                .style.textDecoration = "underline"
                .style.cursor = "hand"
                .style.color = "rgb(66,101,126)"
            End With
        Else
            If bLink Then Me.moDoc.all.item(sID).style.display = "none"
        End If
    End Sub
    Private Sub NavigateToSummaryDoc()
        Dim sPath As String
        ' The images are written out before navigating; extractTextResource returns the path of
        ' the extracted page, which is then loaded synchronously.
        Utils.extractBinaryResource(Me, "main.jpg")
        Utils.extractBinaryResource(Me, "reicon.jpg")
        Utils.extractBinaryResource(Me, "help.jpg")
        Utils.extractBinaryResource(Me, "silverButton.jpg")
        sPath = Utils.extractTextResource(Me, "summary.html")
        Me.NavigateBlocked(sPath)
    End Sub

    Private Sub frmSearchResults_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Errors are ignored so that each cleanup step still runs: releasing the COM record,
        ' removing the message filter and dropping the results renderer.
        On Error Resume Next
        If moRec IsNot Nothing Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(moRec)
            moRec = Nothing
        End If
        Application.RemoveMessageFilter(Me)
        moSearchResults = Nothing
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' IEEvents is given the browser control and this form; the local reference is not kept
        ' here.
        Dim oEvents As IEEvents = New IEEvents(Me.AxWebBrowser1, Me)
    End Sub

    Private Sub LoadUIDoc()
        Me.NavigateBlocked("about:blank")
    End Sub
    Private Sub NavigateBlocked(ByVal s As String)
        ' moDoc is cleared so no caller can use the previous document. The loop blocks the caller
        ' but keeps the message pump running, which lets DocumentComplete fire.
        Me.moDoc = Nothing
        mbLoaded = False
        Me.AxWebBrowser1.Navigate2(s)

        Do
            Application.DoEvents()
        Loop Until mbLoaded
    End Sub
    Private Sub AxWebBrowser1_BeforeNavigate2(ByVal sender As Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_BeforeNavigate2Event) Handles AxWebBrowser1.BeforeNavigate2
        ' Cancelling here while Backspace is held stops the browser from going back a page.
        If mbStop Then e.cancel = True
    End Sub

    Private Sub AxWebBrowser1_DocumentComplete(ByVal sender As Object, ByVal e As AxSHDocVw.DWebBrowserEvents2_DocumentCompleteEvent) Handles AxWebBrowser1.DocumentComplete
        ' Capturing the document and setting mbLoaded ends the wait in NavigateBlocked. Focusing
        ' the browser sends keystrokes to its window, which the message filter matches on.
        Me.moDoc = CType(AxWebBrowser1.Document, mshtml.HTMLDocument)
        mbLoaded = True
        On Error Resume Next
        Me.Activate()
        Me.AxWebBrowser1.Focus()
        On Error GoTo 0

    End Sub

    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        Static mbCtrlDown As Boolean

        Dim Key As Keys
        Dim iHWndFromMessage As Int32

        'Get the virtual key code
        Key = CType(m.WParam.ToInt32 And &HFFFFI, Keys)

        On Error Resume Next

        ' If converting HWnd to Int32 raises an error, which On Error Resume Next records in Err,
        ' the value is read through ToInt64 instead.
        iHWndFromMessage = m.HWnd.ToInt32

        If Err.Number Then

            iHWndFromMessage = CType(m.HWnd.ToInt64, Integer)
        End If

        ' Only messages for the browser's window handle are examined; all others return the
        ' default False and pass through.
        If iHWndFromMessage = Me.AxWebBrowser1.HWND Then

            Select Case m.Msg
                Case WM_KEYDOWN, WM_KEYUP, WM_SYSKEYDOWN

                    Select Case Key
                        Case Keys.F1
                            ' Help opens on key up only, so one F1 press gives one dialog.
                            If m.Msg = WM_KEYUP Then
                                Me.moHelp_onclick()
                            End If

                        Case Keys.BrowserBack, Keys.BrowserFavorites, Keys.BrowserForward _
                        , Keys.BrowserHome, Keys.BrowserRefresh, Keys.BrowserSearch, Keys.BrowserStop _
                        , Keys.RButton, Keys.F5

                            ' Returning True drops the message before the browser sees it.
                            Return True

                        Case Keys.Back
                            If m.Msg = WM_KEYDOWN Then
                                Me.mbStop = True
                            ElseIf m.Msg = WM_KEYUP Then
                                Me.mbStop = False
                            End If

                        Case Keys.ControlKey
                            If m.Msg = WM_KEYDOWN Then
                                mbCtrlDown = True
                            ElseIf m.Msg = WM_KEYUP Then
                                mbCtrlDown = False
                            End If

                        ' Ctrl+F, Ctrl+P and Ctrl+N are dropped, using the Ctrl state tracked
                        ' across calls in mbCtrlDown.
                        Case Keys.F, Keys.P, Keys.N
                            If mbCtrlDown Then
                                Return True
                            End If
                    End Select

                Case WM_SYSKEYDOWN
                    Return True

                ' Dropping the right-button press stops the browser from showing its context menu.
                Case WM_RBUTTONDOWN
                    Return True

                Case Else
                    Return False
            End Select
        End If
    End Function

    ''' <summary>
    ''' Needs moDoc from LoadUIDoc. The animation is written to the application base directory, and
    ''' the page refers to it there by a file URL.
    ''' </summary>
    Private Sub BuildBusyUI()
        Dim s As New System.Text.StringBuilder
        Dim sPath As String

        extractBinaryResource(Me, "processingani.gif")
        s.Append("<CENTER>")
        s.Append("<TABLE height=100% width=100% border=0><TR><TD align=center>")
        s.Append("<DIV style='font-family:tahoma;font-size:14pt;color:rgb(33,60,81)'>Processing Request</DIV>")
        sPath = "file://" & AppDomain.CurrentDomain.BaseDirectory & "\" & "processingani.gif"
        s.Append("<IMG src='" & sPath & "'>")
        s.Append("</TD></TR></TABLE>")
        s.Append("</CENTER>")
        Me.moDoc.body.innerHTML = s.ToString
    End Sub

    Private moScanStore As CScanStore
    Private moSearchResults As CSearchResults
    ''' <summary>
    ''' The scan store is created once and reused. The payload dataset is disposed in Finally, and
    ''' the result is kept in moDS. Returns True only when the first result table has at least one
    ''' row, and False otherwise.
    ''' </summary>
    Private Function doSearch() As Boolean
        Dim oDS As System.Data.DataSet = Nothing
        If moScanStore Is Nothing Then moScanStore = New CScanStore(moSC)

        Try
            oDS = buildSearchPayload(moRec)
            moDS = moScanStore.Search(oDS)
            If moDS IsNot Nothing Then
                If moDS.Tables.Count > 0 AndAlso moDS.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    MsgBox("No results found for " & moRec.Fields(ERECORDSFields.Record_Name) & ".", MsgBoxStyle.Information, Utils.AppTitle)
                End If
            End If
        Catch ex As Exception
            MsgBox("Error processing request." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Information, Utils.AppTitle)
        Finally
            If oDS IsNot Nothing Then
                oDS.Dispose()
                oDS = Nothing
            End If
        End Try
    End Function
    ''' <summary>
    ''' Builds one table with one ReferenceNo column and one row that holds the record's
    ''' Constituent_ID.
    ''' </summary>
    Private Function buildSearchPayload(ByVal oConstit As CRecord) As DataSet
        Dim oDS As New DataSet()
        Dim oDT As DataTable
        Dim oRow As DataRow
        oDT = oDS.Tables.Add()
        With oDT
            .Columns.Add("ReferenceNo")
            oRow = .NewRow()
            oRow.Item("ReferenceNo") = oConstit.Fields(ERECORDSFields.Constituent_ID)
            .Rows.Add(oRow)
        End With
        Return oDS
    End Function
    ''' <summary>
    ''' Because the fields are WithEvents, assigning them hooks their onclick events to the handlers
    ''' below. This must run after the summary page has loaded.
    ''' </summary>
    Private Sub wireupEventHandlers()
        Me.moOptions = CType(Me.AxWebBrowser1.Document.all("Options"), mshtml.HTMLDivElement)
        Me.moHelp = CType(Me.AxWebBrowser1.Document.all("Help"), mshtml.HTMLDivElement)
    End Sub

    Private WithEvents moOptions As HTMLDivElement
    Private WithEvents moHelp As HTMLDivElement

    Private Sub toolbarOnmouseover()
        Dim oDivRoot As HTMLDivElement
        Dim oElement As Object = moDoc.parentWindow.event.srcElement
        Select Case LCase(oElement.className)
            Case "toolbutton"
                oDivRoot = CType(moDoc.all.item("toolBarHL"), HTMLDivElement)
                With oDivRoot
                    .runtimeStyle.top = oElement.style.posTop - 1
                    .runtimeStyle.left = oElement.style.posLeft
                    .runtimeStyle.display = "block"
                End With
        End Select
    End Sub

    Private Sub toolbarOnmouseout()
        Dim oDivRoot As HTMLDivElement
        With moDoc.parentWindow.[event].srcElement
            oDivRoot = CType(moDoc.all.item("toolBarHL"), HTMLDivElement)
            With oDivRoot
                .runtimeStyle.display = "none"
            End With
        End With
    End Sub

    Private Function moOptions_onclick() As Boolean Handles moOptions.onclick
        Dim frmO As frmOptions
        ' A confirmed options change only takes effect on the next search, as the message tells
        ' the user.
        If mbBusy Then Exit Function
        frmO = New frmOptions(moSC)
        frmO.ShowDialog(Me)
        If Not frmO.Canceled Then
            MsgBox("These options will be applied the next time a search is performed.", MsgBoxStyle.Information, Utils.AppTitle)
        End If
        frmO.Dispose()
    End Function

    Private Function moHelp_onclick() As Boolean Handles moHelp.onclick
        ' The Static flag stops a second help dialog from opening, for example through F1, while
        ' one is already open. The extracted help file is deleted after the dialog closes. Errors
        ' from extraction or deletion are ignored.
        Static mbShowingHelp As Boolean
        Dim sPath As String
        Dim frmH As frmHelp

        If mbBusy Then Exit Function

        On Error Resume Next
        sPath = Utils.extractTextResource(Me, msHelp)
        If Not mbShowingHelp Then
            mbShowingHelp = True
            frmH = New frmHelp(sPath)
            frmH.ShowDialog(Me)
            frmH.Dispose()
            Kill(sPath)
            mbShowingHelp = False
        End If

    End Function

End Class
