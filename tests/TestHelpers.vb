Imports System.IO
Imports System.Reflection
Imports Eltelix.PIA.RE7.BBInterfaces
Imports Eltelix.PIA.RE7.ConstitData

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The scan archive stand-in, on its default address, over a data folder the tests write.</summary>
Public Class ServiceFixture
    Implements IDisposable

    Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "ScanStoreWSE.Tests")
    Private ReadOnly moServer As ScanStoreService.ScanStoreServer
    Private ReadOnly msLogin() As String = {GetSetting("ScanStore", "Login", "UserName"), GetSetting("ScanStore", "Login", "Password")}

    Public Sub New()
        Directory.CreateDirectory(Folder)
        File.WriteAllText(Path.Combine(Folder, "accounts.xml"), "<Accounts><Account><AccountName>ann</AccountName><Password>secret</Password></Account></Accounts>")
        File.WriteAllText(Path.Combine(Folder, "scans.xml"), "<Scans>" &
            "<Scan><ImageId>7</ImageId><ReferenceNo>42</ReferenceNo><Description>Pledge &amp; card</Description><ScanDate>2024-03-01</ScanDate><FileName>seven.bin</FileName></Scan>" &
            "<Scan><ImageId>8</ImageId><ReferenceNo>42</ReferenceNo><Description>Letter</Description><ScanDate>2024-04-12</ScanDate><FileName>eight.bin</FileName></Scan>" &
            "<Scan><ImageId>9</ImageId><ReferenceNo>43</ReferenceNo><Description>Receipt</Description><ScanDate>2023-11-20</ScanDate><FileName>nine.bin</FileName></Scan></Scans>")
        File.WriteAllBytes(Path.Combine(Folder, "seven.bin"), New Byte() {7, 0, 7})
        File.WriteAllBytes(Path.Combine(Folder, "eight.bin"), New Byte() {8})
        moServer = New ScanStoreService.ScanStoreServer(Folder)
        moServer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moServer.Stop()
        SaveLogin(msLogin(0), msLogin(1)) ' the user's own login, as it was
    End Sub
End Class

<CollectionDefinition("Service")>
Public Class ServiceCollection
    Implements ICollectionFixture(Of ServiceFixture)
End Class

Friend Class SessionContext
    Implements IBBSessionContext
End Class

Friend Module UI

    Public Sub SaveLogin(ByVal sUser As String, ByVal sPassword As String)
        SaveSetting("ScanStore", "Login", "UserName", sUser)
        SaveSetting("ScanStore", "Login", "Password", sPassword)
    End Sub

    Public Function Record(ByVal sName As String, ByVal sId As String) As CRecord
        Dim oRec As New CRecord With {.CanBeSaved = True}
        oRec.Fields(ERECORDSFields.Record_Name) = sName
        oRec.Fields(ERECORDSFields.Constituent_ID) = sId
        Return oRec
    End Function

    ''' <summary>
    ''' Runs a modal call. While it runs, each step in turn is given the top visible form until it
    ''' returns True (it has done its part, and closed or opened a form). Returns how many steps ran;
    ''' after 30 seconds every form is closed.
    ''' </summary>
    Public Function WhileOpen(ByVal oModal As Action, ByVal ParamArray oSteps() As Func(Of Form, Boolean)) As Integer
        Dim iStep As Integer = 0
        Dim dEnd As Date = Now.AddSeconds(30)
        Dim bBusy As Boolean = False ' a step that pumps messages is not entered again
        Dim oFailure As Exception = Nothing
        Messages.Clear()
        Using oTimer As New Timer With {.Interval = 100}
            AddHandler oTimer.Tick,
                Sub()
                    Dim oForm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                    If Now > dEnd OrElse oFailure IsNot Nothing Then
                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList() : f.Close() : Next
                    ElseIf Not bBusy AndAlso iStep < oSteps.Length AndAlso oForm IsNot Nothing Then
                        bBusy = True
                        Try
                            If oSteps(iStep)(oForm) Then iStep += 1
                        Catch ex As Exception
                            oFailure = ex
                        End Try
                        bBusy = False
                    End If
                End Sub
            oTimer.Start()
            oModal()
        End Using
        If oFailure IsNot Nothing Then Throw New Exception("Step " & (iStep + 1) & " failed.", oFailure)
        Return iStep
    End Function

    ''' <summary>The texts of the message boxes that AnyMessage closed since WhileOpen began.</summary>
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>A step that keeps the text of a message box and closes it.</summary>
    Public Function AnyMessage() As Func(Of Form, Boolean)
        Return Function(f)
                   Dim oText As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                   If oText Is Nothing Then Return False
                   Messages.Add(CStr(oText.GetValue(f)))
                   f.Close()
                   Return True
               End Function
    End Function

    Public Function Browser(ByVal oForm As Form) As AxSHDocVw.AxWebBrowser
        Return oForm.Controls.OfType(Of AxSHDocVw.AxWebBrowser)().First()
    End Function

    Public Function Doc(ByVal oForm As Form) As mshtml.HTMLDocument
        Return CType(Browser(oForm).Document, mshtml.HTMLDocument)
    End Function

    ''' <summary>True once the results window shows its results.</summary>
    Public Function ShowsResults(ByVal oForm As Form) As Boolean
        Return oForm.Text.StartsWith("Search results for") AndAlso oForm.Visible
    End Function

    ''' <summary>As a mouse click on a control.</summary>
    Public Sub Click(ByVal oControl As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oControl, {EventArgs.Empty})
    End Sub

    ''' <summary>As a mouse click on the link of a LinkLabel, which raises Click and then LinkClicked.</summary>
    Public Sub ClickLink(ByVal oLink As LinkLabel)
        Click(oLink)
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oLink, {New LinkLabelLinkClickedEventArgs(oLink.Links(0))})
    End Sub

    Public Function Find(Of T As Control)(ByVal oForm As Form, ByVal sName As String) As T
        Return CType(oForm.Controls.Find(sName, True).First(), T)
    End Function

End Module
