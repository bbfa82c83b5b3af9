' Stand-in for the embedded Internet Explorer control (AxSHDocVw.AxWebBrowser). Not a browser:
' it loads a page into the mshtml stand-in, paints the text of each displayed element on a line
' of its own and each <img> whose file exists, and turns a click or a mouse move over a line into
' that element's events.
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

Namespace AxSHDocVw

    ''' <summary>
    ''' This holds only URL and cancel; the generated interop class also carries pDisp, flags,
    ''' targetFrameName, postData and headers.
    ''' </summary>
    Public Class DWebBrowserEvents2_BeforeNavigate2Event
        Public URL As Object
        Public cancel As Boolean

        Public Sub New(ByVal URL As Object, ByVal cancel As Boolean)
            Me.URL = URL
            Me.cancel = cancel
        End Sub
    End Class

    Public Class DWebBrowserEvents2_DocumentCompleteEvent
        Public URL As Object

        Public Sub New(ByVal URL As Object)
            Me.URL = URL
        End Sub
    End Class

    Public Delegate Sub DWebBrowserEvents2_BeforeNavigate2EventHandler(ByVal sender As Object, ByVal e As DWebBrowserEvents2_BeforeNavigate2Event)
    Public Delegate Sub DWebBrowserEvents2_DocumentCompleteEventHandler(ByVal sender As Object, ByVal e As DWebBrowserEvents2_DocumentCompleteEvent)

    Public Class AxWebBrowser
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        ''' <summary>A painted line: the element it belongs to, where it stands, and its text or image.</summary>
        Private Class Line
            Public Element As mshtml.HTMLElement
            Public Bounds As Rectangle
            Public Text As String
            Public Picture As Image
        End Class

        Private WithEvents moDoc As mshtml.HTMLDocument
        Private moLines As List(Of Line)
        Private moHover As mshtml.HTMLElement

        Public Event BeforeNavigate2 As DWebBrowserEvents2_BeforeNavigate2EventHandler
        Public Event DocumentComplete As DWebBrowserEvents2_DocumentCompleteEventHandler

        Public Sub New()
            BackColor = Color.White
            DoubleBuffered = True
        End Sub

        ''' <summary>
        ''' The saved state is kept but never applied, unlike AxHost, which restores the control's
        ''' state from it.
        ''' </summary>
        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property Document As Object
            Get
                Return moDoc
            End Get
        End Property

        Public ReadOnly Property HWND As Integer
            Get
                Return Handle.ToInt32()
            End Get
        End Property

        ''' <summary>Loads "about:blank" or the page at a path or file:// address.</summary>
        Public Sub Navigate2(ByVal URL As Object)
            ' Only the URL is taken; the real Navigate2 also accepts optional Flags,
            ' TargetFrameName, PostData and Headers.
            Dim e As New DWebBrowserEvents2_BeforeNavigate2Event(URL, False)
            Dim sPath As String = CStr(URL)
            RaiseEvent BeforeNavigate2(Me, e)
            If e.cancel Then Return
            If sPath = "about:blank" Then
                moDoc = New mshtml.HTMLDocument("<html><body></body></html>", "")
            Else
                ' Nothing is fetched over http: any address other than about:blank is read as a
                ' local file path.
                sPath = LocalPath(sPath, "")
                moDoc = New mshtml.HTMLDocument(File.ReadAllText(sPath), Path.GetDirectoryName(sPath))
            End If
            moHover = Nothing
            moDoc_Changed()
            ' DocumentComplete is raised before Navigate2 returns, unlike the real control, which
            ' loads asynchronously and raises it later from the message loop.
            RaiseEvent DocumentComplete(Me, New DWebBrowserEvents2_DocumentCompleteEvent(URL))
        End Sub

        Private Shared Function LocalPath(ByVal sUrl As String, ByVal sBase As String) As String
            If sUrl.StartsWith("file://", StringComparison.OrdinalIgnoreCase) Then sUrl = sUrl.Substring(7)
            Return Path.Combine(sBase, sUrl.Replace("\"c, Path.DirectorySeparatorChar))
        End Function

        Private Sub moDoc_Changed() Handles moDoc.Changed
            If moLines IsNot Nothing Then
                For Each oLine As Line In moLines
                    If oLine.Picture IsNot Nothing Then oLine.Picture.Dispose()
                Next
            End If
            moLines = Nothing
            Invalidate()
        End Sub

        Private Function Lines() As List(Of Line)
            If moLines Is Nothing Then
                moLines = New List(Of Line)
                If moDoc IsNot Nothing Then AddLines(moDoc.body, 0)
            End If
            Return moLines
        End Function

        ''' <summary>Lays out a displayed element and then what it holds, top to bottom; returns the next free y.</summary>
        Private Function AddLines(ByVal oElement As mshtml.HTMLElement, ByVal y As Integer) As Integer
            If oElement Is Nothing OrElse Not oElement.Displayed Then Return y
            Dim oLine As New Line With {.Element = oElement}
            If oElement.Node.Name = "img" Then
                Dim sFile As String = LocalPath(oElement.Node.GetAttributeValue("src", ""), moDoc.BaseDirectory)
                If File.Exists(sFile) Then
                    Try
                        oLine.Picture = Image.FromStream(New MemoryStream(File.ReadAllBytes(sFile)))
                        oLine.Bounds = New Rectangle(0, y, oLine.Picture.Width, oLine.Picture.Height)
                    Catch ex As ArgumentException
                        ' not an image: like a broken image, nothing is painted
                    End Try
                End If
            Else
                Dim s As New System.Text.StringBuilder
                For Each oChild As HtmlAgilityPack.HtmlNode In oElement.Node.ChildNodes
                    If oChild.NodeType = HtmlAgilityPack.HtmlNodeType.Text Then s.Append(oChild.InnerText)
                Next
                oLine.Text = String.Join(" ", HtmlAgilityPack.HtmlEntity.DeEntitize(s.ToString()).Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries))
                If oLine.Text.Length > 0 Then oLine.Bounds = New Rectangle(0, y, Width, Font.Height + 4)
            End If
            If Not oLine.Bounds.IsEmpty Then
                moLines.Add(oLine)
                y = oLine.Bounds.Bottom
            End If
            For Each oChild As HtmlAgilityPack.HtmlNode In oElement.Node.ChildNodes
                y = AddLines(moDoc.Element(oChild), y)
            Next
            Return y
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each oLine As Line In Lines()
                If oLine.Picture IsNot Nothing Then
                    e.Graphics.DrawImage(oLine.Picture, oLine.Bounds)
                Else
                    e.Graphics.DrawString(oLine.Text, Font, Brushes.Black, oLine.Bounds.X + 4, oLine.Bounds.Y + 2)
                End If
            Next
        End Sub

        Private Function ElementAt(ByVal oPoint As Point) As mshtml.HTMLElement
            For Each oLine As Line In Lines()
                If oLine.Bounds.Contains(oPoint) Then Return oLine.Element
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim oElement As mshtml.HTMLElement = ElementAt(e.Location)
            If oElement Is moHover Then Return
            If moHover IsNot Nothing Then moHover.fireEvent("onmouseout")
            moHover = oElement
            If moHover IsNot Nothing Then moHover.fireEvent("onmouseover")
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim oElement As mshtml.HTMLElement = ElementAt(e.Location)
            If oElement IsNot Nothing Then oElement.click()
        End Sub
    End Class

End Namespace
