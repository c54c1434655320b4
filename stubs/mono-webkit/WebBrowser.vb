' Stand-in for a browser engine. Mono's WebBrowser control loads this assembly (mono-webkit) when
' MONO_BROWSER_ENGINE=webkit, in place of the Gecko engine that this machine lacks. It fetches a
' page over HTTP, parses it with HtmlAgilityPack, and shows the page's visible text, with its
' links clickable, in a plain view. It lays nothing out, draws no style and runs no script: the
' interface members that no caller uses do nothing.

''' <summary>
''' The class that Mono creates by name. Visual Basic can't declare IWebBrowser's event
''' CreateNewWindow, whose delegate returns a value, so what Mono gets is a proxy that takes each
''' IWebBrowser and INavigation call to the Browser member of the same name.
''' </summary>
<Engine()> Public Class WebBrowser
    Inherits ContextBoundObject
End Class

<AttributeUsage(AttributeTargets.Class)> Public Class EngineAttribute
    Inherits ProxyAttribute

    Public Overrides Function CreateInstance(ByVal ServerType As Type) As MarshalByRefObject
        Return New Dispatcher().GetTransparentProxy()
    End Function
End Class

Public Class Dispatcher
    Inherits RealProxy
    Implements IRemotingTypeInfo

    Private ReadOnly Engine As New Browser

    ''' <summary>
    ''' A proxy of the interface, not of the class: Mono can't call a proxy of a context-bound class
    ''' from the finalizer thread, where WebBrowser's Dispose calls Shutdown.
    ''' </summary>
    Public Sub New()
        MyBase.New(GetType(IWebBrowser))
    End Sub

    Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

    Public Function CanCastTo(ByVal Target As Type, ByVal Proxy As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
        Return Target Is GetType(IWebBrowser) Or Target Is GetType(INavigation)
    End Function

    ''' <summary>
    ''' Navigation is the proxy itself; a member that Browser lacks does nothing and returns the
    ''' default of its type.
    ''' </summary>
    Public Overrides Function Invoke(ByVal Message As IMessage) As IMessage
        If TypeOf Message Is IConstructionCallMessage Then Return Services.EnterpriseServicesHelper.CreateConstructionReturnMessage(Message, GetTransparentProxy())
        Dim Cal As IMethodCallMessage = Message
        Dim Called As Reflection.MethodInfo = Cal.MethodBase
        Dim Result As Object = If(Called.ReturnType.IsValueType And Called.ReturnType IsNot GetType(Void), Activator.CreateInstance(Called.ReturnType), Nothing)
        Dim Member As Reflection.MethodInfo = GetType(Browser).GetMethod(Cal.MethodName, Called.GetParameters().Select(Function(P) P.ParameterType).ToArray())
        Try
            If Cal.MethodName = "get_Navigation" Then
                Result = GetTransparentProxy()
            ElseIf Member IsNot Nothing Then
                Result = Member.Invoke(Engine, Cal.Args)
            End If
        Catch ex As Reflection.TargetInvocationException
            Return New ReturnMessage(ex.InnerException, Cal)
        End Try
        Return New ReturnMessage(Result, Nothing, 0, Cal.LogicalCallContext, Cal)
    End Function
End Class

''' <summary>
''' The engine behind one WebBrowser control: its navigation and its current document.
''' </summary>
Public Class Browser

    Private Host As Control, View As PageView, Page As Node
    ''' <summary>Counts navigations; a fetch whose number is no longer current is dropped.</summary>
    Private Current As Integer

    Public Event LoadStarted As LoadStartedEventHandler
    Public Event LoadCommited As LoadCommitedEventHandler
    Public Event LoadFinished As LoadFinishedEventHandler
    Public Event StatusChanged As StatusChangedEventHandler

    Public Function Load(ByVal Handle As IntPtr, ByVal Width As Integer, ByVal Height As Integer) As Boolean
        Host = Control.FromHandle(Handle)
        View = New PageView(Me) With {.Dock = DockStyle.Fill}
        Host.Controls.Add(View)
        Show("about:blank", "<html><head></head><body></body></html>")
        Return True
    End Function

    Public ReadOnly Property Document As IDocument
        Get
            Return Page
        End Get
    End Property

    ''' <summary>
    ''' Raises LoadStarted, then, unless Stop was called meanwhile, fetches the page off the window's
    ''' thread and shows it there. A page that can't be fetched becomes a page that says why.
    ''' </summary>
    Public Sub Go(ByVal Url As String)
        Current += 1
        Dim Id As Integer = Current
        RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(Url, ""))
        If Id <> Current Then Return
        RaiseEvent StatusChanged(Me, New StatusChangedEventArgs("Loading " & Url & "...", 0))
        Threading.ThreadPool.QueueUserWorkItem(
            Sub()
                Dim Html As String
                Try
                    Using Client As New Net.WebClient
                        Html = Client.DownloadString(Url)
                    End Using
                Catch ex As System.Exception
                    Html = "<html><body><p>" & Net.WebUtility.HtmlEncode(Url & " could not be loaded: " & ex.Message) & "</p></body></html>"
                End Try
                Host.BeginInvoke(New Action(
                    Sub()
                        If Id <> Current Then Return
                        Show(Url, Html)
                        RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(Url))
                        RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(Url))
                        RaiseEvent StatusChanged(Me, New StatusChangedEventArgs("Done", 0))
                    End Sub))
            End Sub)
    End Sub

    Private Sub Show(ByVal Url As String, ByVal Html As String)
        Dim Parsed As New HtmlAgilityPack.HtmlDocument
        Parsed.LoadHtml(Html)
        Page = New Node(Me, Parsed.DocumentNode) With {.Url = Url}
        View.AutoScrollPosition = Point.Empty
        View.Invalidate()
    End Sub

    Public Sub [Stop]()
        Current += 1
    End Sub

    ''' <summary>Following a link navigates this browser to the link's address.</summary>
    Friend Sub Follow(ByVal Href As String)
        Go(New Uri(New Uri(Page.Url), Href).AbsoluteUri)
    End Sub

    Friend Sub ScrollTo(ByVal Target As HtmlNode)
        View.ScrollTo(Target)
    End Sub

    Friend ReadOnly Property Root As HtmlNode
        Get
            Return Page.Html
        End Get
    End Property

End Class

''' <summary>
''' The plain view inside the control: the page's visible text, a line per block, with links in
''' blue. It is laid out anew from the document each time it is drawn.
''' </summary>
Friend Class PageView
    Inherits ScrollableControl

    Private ReadOnly Browser As Browser
    Private ReadOnly Runs As New List(Of (Text As String, Href As String, Box As Rectangle))
    Private ReadOnly Tops As New Dictionary(Of HtmlNode, Integer)
    Private ReadOnly Underlined As Font
    Private X, Y As Integer

    Public Sub New(ByVal Browser As Browser)
        Me.Browser = Browser
        AutoScroll = True
        BackColor = Color.White
        Underlined = New Font(Font, FontStyle.Underline)
    End Sub

    Private Sub Arrange()
        Runs.Clear() : Tops.Clear() : X = 0 : Y = 0
        Walk(Browser.Root, Nothing)
        AutoScrollMinSize = New Size(0, Y + Font.Height)
    End Sub

    Private Sub Walk(ByVal Node As HtmlNode, ByVal Href As String)
        If Node.NodeType = HtmlNodeType.Text Then
            Dim Text As String = Regex.Replace(HtmlEntity.DeEntitize(Node.InnerText), "\s+", " ").Trim()
            If Text = "" Then Return
            Dim Width As Integer = TextRenderer.MeasureText(Text & " ", Font, Size.Empty, TextFormatFlags.NoPrefix).Width
            If X > 0 And X + Width > ClientSize.Width Then NewLine()
            Runs.Add((Text, Href, New Rectangle(X, Y, Width, Font.Height)))
            X += Width
        ElseIf Node.NodeType <> HtmlNodeType.Comment Then
            If {"head", "script", "style"}.Contains(Node.Name) Then Return
            If Regex.IsMatch(Node.GetAttributeValue("style", ""), "display\s*:\s*none", RegexOptions.IgnoreCase) Then Return
            Dim Block As Boolean = {"br", "p", "div", "table", "tr", "li", "h1", "h2", "h3", "center"}.Contains(Node.Name)
            If Block Then NewLine()
            Tops(Node) = Y
            If Node.Name = "a" Then Href = Node.GetAttributeValue("href", CStr(Nothing))
            For Each Child As HtmlNode In Node.ChildNodes
                Walk(Child, Href)
            Next
            If Block Then NewLine()
        End If
    End Sub

    Private Sub NewLine()
        If X > 0 Then X = 0 : Y += Font.Height
    End Sub

    ''' <summary>Brings the element's text to the top of the view.</summary>
    Public Sub ScrollTo(ByVal Target As HtmlNode)
        Arrange()
        If Tops.ContainsKey(Target) Then AutoScrollPosition = New Point(0, Tops(Target))
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Arrange()
        For Each Run In Runs
            Dim Box As Rectangle = Run.Box
            Box.Offset(AutoScrollPosition)
            TextRenderer.DrawText(e.Graphics, Run.Text, If(Run.Href Is Nothing, Font, Underlined), Box.Location, If(Run.Href Is Nothing, ForeColor, Color.Blue), TextFormatFlags.NoPrefix)
        Next
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        Dim Spot As Point = e.Location - New Size(AutoScrollPosition)
        For Each Run In Runs
            If Run.Href IsNot Nothing AndAlso Run.Box.Contains(Spot) Then Browser.Follow(Run.Href) : Return
        Next
    End Sub

End Class

''' <summary>
''' A node of the page, as its document and as its elements: an HtmlAgilityPack node, read and
''' changed the way Internet Explorer's DOM is, which the program was written for.
''' </summary>
Public Class Node
    Implements IDocument, IElement

    Private ReadOnly Browser As Browser
    Friend ReadOnly Html As HtmlNode

    Public Sub New(ByVal Browser As Browser, ByVal Html As HtmlNode)
        Me.Browser = Browser
        Me.Html = Html
    End Sub

    Public Property Url As String Implements IDocument.Url

    Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
        Get
            Return New Node(Browser, If(Html.Element("html"), Html))
        End Get
    End Property

    ''' <summary>Every element inside this one, in document order.</summary>
    Public ReadOnly Property All As IElementCollection Implements IElement.All
        Get
            Return New Nodes(From Element In Html.Descendants() Where Element.NodeType = HtmlNodeType.Element Select New Node(Browser, Element))
        End Get
    End Property

    Public ReadOnly Property TagName As String Implements IElement.TagName
        Get
            Return Html.Name.ToUpper()
        End Get
    End Property

    ''' <summary>As in Internet Explorer, the name className means the class attribute.</summary>
    Private Shared Function Attribute(ByVal Name As String) As String
        Return If(Name = "className", "class", Name)
    End Function

    Public Function GetAttribute(ByVal Name As String) As String Implements IElement.GetAttribute
        Return Html.GetAttributeValue(Attribute(Name), "")
    End Function

    Public Sub SetAttribute(ByVal Name As String, ByVal Value As String) Implements IElement.SetAttribute
        Html.SetAttributeValue(Attribute(Name), Value)
    End Sub

    Public Property Style As String Implements IElement.Style
        Get
            Return GetAttribute("style")
        End Get
        Set(ByVal Value As String)
            SetAttribute("style", Value)
        End Set
    End Property

    Public Property InnerText As String Implements IElement.InnerText
        Get
            Return HtmlEntity.DeEntitize(Html.InnerText)
        End Get
        Set(ByVal Value As String)
            Html.InnerHtml = Net.WebUtility.HtmlEncode(Value)
        End Set
    End Property

    Public Property InnerHTML As String Implements IElement.InnerHTML
        Get
            Return Html.InnerHtml
        End Get
        Set(ByVal Value As String)
            Html.InnerHtml = Value
        End Set
    End Property

    Public Sub ScrollIntoView(ByVal AlignWithTop As Boolean) Implements IElement.ScrollIntoView
        Browser.ScrollTo(Html)
    End Sub

    Public Overrides Function Equals(ByVal Other As Object) As Boolean Implements INode.Equals
        Return TypeOf Other Is Node AndAlso DirectCast(Other, Node).Html Is Html
    End Function

    Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode, IElement.GetHashCode, IDocument.GetHashCode
        Return Html.GetHashCode()
    End Function

#Region "Members that no caller uses; the Offset values are 0, as nothing is laid out"
    Public ReadOnly Property Offset As Integer Implements IElement.OffsetLeft, IElement.OffsetTop, IElement.OffsetWidth, IElement.OffsetHeight, IElement.ClientWidth, IElement.ClientHeight, IElement.ScrollWidth, IElement.ScrollHeight
    Public Property Scroll As Integer Implements IElement.ScrollLeft, IElement.ScrollTop, IElement.TabIndex
    Public Property Text As String Implements IElement.OuterText, IElement.OuterHTML, INode.Value, INode.LocalName, IDocument.Domain, IDocument.ActiveLinkColor, IDocument.Background, IDocument.BackColor, IDocument.Charset, IDocument.Cookie, IDocument.ForeColor, IDocument.LinkColor, IDocument.Title, IDocument.VisitedLinkColor
    Public Property Disabled As Boolean Implements IElement.Disabled
    Public ReadOnly Property ContentStream As IO.Stream Implements IElement.ContentStream
    Public ReadOnly Property Related As IElement Implements IElement.OffsetParent, IDocument.Active, IDocument.Body
    Public ReadOnly Property Collection As IElementCollection Implements IElement.Children, IDocument.Anchors, IDocument.Applets, IDocument.Forms, IDocument.Images, IDocument.Links
    Public ReadOnly Property Neighbour As INode Implements INode.FirstChild, INode.LastChild, INode.Next, INode.Parent, INode.Previous
    Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
    Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
    Public ReadOnly Property Owner As IDocument Implements INode.Owner
    Public ReadOnly Property Type As NodeType Implements INode.Type
    Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
    Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
    Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
    Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
    Public ReadOnly Property Window As IWindow Implements IDocument.Window
    Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped
    Public Event Unused As NodeEventHandler Implements INode.Click, INode.DoubleClick, INode.KeyDown, INode.KeyPress, INode.KeyUp, INode.MouseDown, INode.MouseEnter, INode.MouseLeave, INode.MouseMove, INode.MouseOver, INode.MouseUp, INode.OnFocus, INode.OnBlur
    Public Sub Idle() Implements IElement.Blur, IElement.Focus
    End Sub
    Public Sub Idle(ByVal Text As String) Implements INode.FireEvent, IDocument.Write
    End Sub
    Public Sub Idle(ByVal EventName As String, ByVal Handler As EventHandler) Implements INode.AttachEventHandler, INode.DetachEventHandler
    End Sub
    Public Sub Idle(ByVal EventName As String, ByVal Handler As [Delegate]) Implements INode.AttachEventHandler, INode.DetachEventHandler
    End Sub
    Public Function HasAttribute(ByVal Name As String) As Boolean Implements IElement.HasAttribute
        Throw New NotSupportedException
    End Function
    Public Function Change(ByVal Child As INode) As INode Implements INode.AppendChild, INode.RemoveChild
        Throw New NotSupportedException
    End Function
    Public Function Change(ByVal Child As INode, ByVal Other As INode) As INode Implements INode.InsertBefore, INode.ReplaceChild
        Throw New NotSupportedException
    End Function
    Public Function AppendChild(ByVal Child As IElement) As IElement Implements IElement.AppendChild
        Throw New NotSupportedException
    End Function
    Public Function Find(ByVal Name As String) As IElement Implements IDocument.CreateElement, IDocument.GetElementById
        Throw New NotSupportedException
    End Function
    Public Function FindAll(ByVal Name As String) As IElementCollection Implements IElement.GetElementsByTagName, IDocument.GetElementsByTagName
        Throw New NotSupportedException
    End Function
    Public Function GetElement(ByVal X As Integer, ByVal Y As Integer) As IElement Implements IDocument.GetElement
        Throw New NotSupportedException
    End Function
    Public Function CreateAttribute(ByVal Name As String) As IAttribute Implements IDocument.CreateAttribute
        Throw New NotSupportedException
    End Function
    Public Function InvokeScript(ByVal Script As String) As String Implements IDocument.InvokeScript
        Throw New NotSupportedException
    End Function
#End Region

End Class

''' <summary>A list of elements, as Mono's HtmlElementCollection reads it.</summary>
Public Class Nodes
    Inherits ArrayList
    Implements IElementCollection

    Public Sub New(ByVal Elements As IEnumerable(Of Node))
        AddRange(Elements.ToList())
    End Sub

    Public Property Element(ByVal Index As Integer) As IElement Implements IElementCollection.Item
        Get
            Return Me(Index)
        End Get
        Set(ByVal Value As IElement)
            Me(Index) = Value
        End Set
    End Property

    Public Property Node(ByVal Index As Integer) As INode Implements INodeList.Item
        Get
            Return Me(Index)
        End Get
        Set(ByVal Value As INode)
            Me(Index) = Value
        End Set
    End Property

    Public Overrides Function GetHashCode() As Integer Implements IElementCollection.GetHashCode, INodeList.GetHashCode
        Return MyBase.GetHashCode()
    End Function

End Class
