' Stand-in for the Internet Explorer DOM (mshtml) that the plug-in's pages are scripted through.
' A plain model over HtmlAgilityPack: only the members that the plug-in calls, and the events
' that the stand-in browser (AxSHDocVw.vb) raises for a click or a mouse move.
Imports HtmlAgilityPack

Namespace mshtml

    Public Class HTMLDocument
        Private ReadOnly mDoc As New HtmlAgilityPack.HtmlDocument
        Private ReadOnly mElements As New Dictionary(Of HtmlNode, HTMLElement)
        Private ReadOnly mWindow As New HTMLWindow
        Friend ReadOnly BaseDirectory As String

        Public Event onmouseover()
        Public Event onmouseout()
        ''' <summary>Raised when the page changes, so that the browser paints it again.</summary>
        Friend Event Changed()

        Friend Sub New(ByVal sHtml As String, ByVal sBaseDirectory As String)
            mDoc.LoadHtml(sHtml)
            BaseDirectory = sBaseDirectory
        End Sub

        Public ReadOnly Property all As HTMLElementCollection
            Get
                Return New HTMLElementCollection(Me)
            End Get
        End Property

        Public ReadOnly Property body As HTMLElement
            Get
                Return Element(mDoc.DocumentNode.SelectSingleNode("//body"))
            End Get
        End Property

        Public ReadOnly Property parentWindow As HTMLWindow
            Get
                Return mWindow
            End Get
        End Property

        Friend Function ElementById(ByVal sId As String) As HTMLElement
            For Each oNode As HtmlNode In mDoc.DocumentNode.Descendants()
                If oNode.Id = sId Then Return Element(oNode)
            Next
            Return Nothing
        End Function

        ''' <summary>The one wrapper of a node, so that handlers stay on the element.</summary>
        Friend Function Element(ByVal oNode As HtmlNode) As HTMLElement
            Dim oElement As HTMLElement = Nothing
            If oNode Is Nothing OrElse oNode.NodeType <> HtmlNodeType.Element Then Return Nothing
            If Not mElements.TryGetValue(oNode, oElement) Then
                If oNode.Name = "div" Then oElement = New HTMLDivElement(Me, oNode) Else oElement = New HTMLElement(Me, oNode)
                mElements.Add(oNode, oElement)
            End If
            Return oElement
        End Function

        Friend Sub OnChanged()
            RaiseEvent Changed()
        End Sub

        Friend Sub OnMouse(ByVal oElement As HTMLElement, ByVal bOver As Boolean)
            mWindow.event.srcElement = oElement
            If bOver Then RaiseEvent onmouseover() Else RaiseEvent onmouseout()
        End Sub
    End Class

    Public Class HTMLElementCollection
        Private ReadOnly mDoc As HTMLDocument

        Friend Sub New(ByVal oDoc As HTMLDocument)
            mDoc = oDoc
        End Sub

        ''' <summary>The element with that id, or Nothing.</summary>
        Default Public ReadOnly Property item(ByVal name As Object) As HTMLElement
            Get
                ' Only ids are matched, and the first match is returned; the real all.item also
                ' matches the name attribute and returns a collection when several elements match.
                Return mDoc.ElementById(CStr(name))
            End Get
        End Property
    End Class

    Public Class HTMLElement
        Private ReadOnly mDoc As HTMLDocument
        Friend ReadOnly Node As HtmlNode
        Private ReadOnly mStyle As HTMLStyle
        Private ReadOnly mRuntimeStyle As HTMLStyle

        Public Event onclick()

        Friend Sub New(ByVal oDoc As HTMLDocument, ByVal oNode As HtmlNode)
            mDoc = oDoc
            Node = oNode
            mStyle = New HTMLStyle(oDoc, oNode.GetAttributeValue("style", ""))
            mRuntimeStyle = New HTMLStyle(oDoc, "")
        End Sub

        Public Property innerText As String
            Get
                Return HtmlEntity.DeEntitize(Node.InnerText)
            End Get
            Set(ByVal value As String)
                Node.RemoveAllChildren()
                Node.AppendChild(Node.OwnerDocument.CreateTextNode(HtmlAgilityPack.HtmlDocument.HtmlEncode(value)))
                mDoc.OnChanged()
            End Set
        End Property

        Public Property innerHTML As String
            Get
                Return Node.InnerHtml
            End Get
            Set(ByVal value As String)
                Node.InnerHtml = value
                mDoc.OnChanged()
            End Set
        End Property

        Public Property className As String
            Get
                Return Node.GetAttributeValue("class", "")
            End Get
            Set(ByVal value As String)
                Node.SetAttributeValue("class", value)
            End Set
        End Property

        Public ReadOnly Property style As HTMLStyle
            Get
                Return mStyle
            End Get
        End Property

        Public ReadOnly Property runtimeStyle As HTMLStyle
            Get
                Return mRuntimeStyle
            End Get
        End Property

        ''' <summary>False when this element has display none; the browser skips what it holds too.</summary>
        Friend ReadOnly Property Displayed As Boolean
            Get
                ' Only the inline style attribute and runtimeStyle count here; stylesheet and
                ' class rules, which Internet Explorer applies, are ignored.
                Return If(mRuntimeStyle.Value("display"), mStyle.Value("display")) <> "none"
            End Get
        End Property

        ''' <summary>As a mouse click: onclick of this element, or of the nearest one that holds it and has a handler.</summary>
        Public Sub click()
            Dim oElement As HTMLElement = Me
            mDoc.parentWindow.event.srcElement = Me
            ' The search stops at the first handler it finds, while in Internet Explorer onclick
            ' bubbles on through every ancestor that has a handler.
            Do Until oElement Is Nothing
                If oElement.onclickEvent IsNot Nothing Then
                    oElement.onclickEvent.Invoke()
                    Return
                End If
                oElement = mDoc.Element(oElement.Node.ParentNode)
            Loop
        End Sub

        ''' <summary>Raises "onmouseover" or "onmouseout" on the document, with this element as the event's source.</summary>
        Public Function fireEvent(ByVal bstrEventName As String) As Boolean
            ' Any name other than onmouseover raises onmouseout, and this element's own handlers
            ' are skipped; the real fireEvent fires the named event on the element itself and
            ' bubbles it up.
            mDoc.OnMouse(Me, bstrEventName = "onmouseover")
            Return True
        End Function
    End Class

    Public Class HTMLDivElement
        Inherits HTMLElement

        Friend Sub New(ByVal oDoc As HTMLDocument, ByVal oNode As HtmlNode)
            MyBase.New(oDoc, oNode)
        End Sub
    End Class

    Public Class HTMLStyle
        Private ReadOnly mDoc As HTMLDocument
        Private ReadOnly mValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal oDoc As HTMLDocument, ByVal sCss As String)
            mDoc = oDoc
            For Each sPart As String In sCss.Split(";"c)
                Dim iColon As Integer = sPart.IndexOf(":"c)
                If iColon > 0 Then mValues(sPart.Substring(0, iColon).Trim()) = sPart.Substring(iColon + 1).Trim()
            Next
        End Sub

        Friend Function Value(ByVal sName As String) As String
            Dim oValue As Object = Nothing
            If mValues.TryGetValue(sName, oValue) Then Return CStr(oValue)
            Return Nothing
        End Function

        Private Sub SetValue(ByVal sName As String, ByVal oValue As Object)
            mValues(sName) = oValue
            mDoc.OnChanged()
        End Sub

        Public Property display As String
            Get
                Return Value("display")
            End Get
            Set(ByVal value As String)
                SetValue("display", value)
            End Set
        End Property

        Public Property textDecoration As String
            Get
                Return Value("text-decoration")
            End Get
            Set(ByVal value As String)
                SetValue("text-decoration", value)
            End Set
        End Property

        Public Property cursor As String
            Get
                Return Value("cursor")
            End Get
            Set(ByVal value As String)
                SetValue("cursor", value)
            End Set
        End Property

        Public Property color As Object
            Get
                Return Value("color")
            End Get
            Set(ByVal value As Object)
                SetValue("color", value)
            End Set
        End Property

        Public Property top As Object
            Get
                Return Value("top")
            End Get
            Set(ByVal value As Object)
                SetValue("top", value)
            End Set
        End Property

        Public Property left As Object
            Get
                Return Value("left")
            End Get
            Set(ByVal value As Object)
                SetValue("left", value)
            End Set
        End Property

        ''' <summary>The number in top, without its unit.</summary>
        Public ReadOnly Property posTop As Single
            Get
                Return CSng(Val(Value("top")))
            End Get
        End Property

        Public ReadOnly Property posLeft As Single
            Get
                Return CSng(Val(Value("left")))
            End Get
        End Property
    End Class

    Public Class HTMLWindow
        ''' <summary>
        ''' One event object lasts as long as the window and keeps the last source element, whereas
        ''' in Internet Explorer window.event is null outside an event handler.
        ''' </summary>
        Private ReadOnly mEvent As New HTMLEventObj

        Public ReadOnly Property [event] As HTMLEventObj
            Get
                Return mEvent
            End Get
        End Property
    End Class

    Public Class HTMLEventObj
        Public Property srcElement As Object
    End Class

End Namespace
