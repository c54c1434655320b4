' Stand-in for the seven shopping sites that frmMain searches, which no machine here reaches. It
' listens on 127.0.0.1, on the port given on its command line, as the program's HTTP proxy, and
' answers each site's search address with a results page from catalog.txt, each result's link
' with a product page, and anything else with 404.
Module Program

    ''' <summary>
    ''' Each site: its key in catalog.txt, its host, the pattern that takes the keywords out of its
    ''' search address, and the element that frmMain scrolls to, before the results.
    ''' </summary>
    ReadOnly Sites As (Key As String, Host As String, Search As String, Marker As String)() = {
        ("amazon", "www.amazon.com", "^/gp/search\?(.*&)?keywords=([^&]*)", "<table><tr><td class=""resultCount"">{0}</td></tr></table>"),
        ("cnet", "shopper.cnet.com", "^/4144-5_9-0\.html\?(.*&)?query=([^&]*)", "<div class=""pagination clearfix"">{0}</div>"),
        ("pricerunner", "www.pricerunner.com", "^/search\?(.*&)?q=([^&]*)", "<table><tr class=""rulesheader""><td>{0}</td></tr></table>"),
        ("mysimon", "www.mysimon.com", "^/5/()([^/]*)\.html$", "<div class=""resultsHeader"">{0}</div>"),
        ("pricewatch", "castle.pricewatch.com", "^/s/search\.asp\?(.*&)?s=([^&]*)", "<p><b class=""llight"">{0}</b></p>"),
        ("nextag", "www.nextag.com", "^/()([^/]*)/search-html$", "<div class=""sr-rows-container"">{0}</div>"),
        ("ebay", "search.ebay.com", "^/search/search\.dll\?(.*&)?satitle=([^&]*)", "<table><tr><td class=""ebcTtl"">{0}</td></tr></table>")}

    ''' <summary>The Amazon page's chrome, which StripDown_Amazon hides: {0} stands for the results.</summary>
    Const AmazonPage As String = "<table id=""subnavAndSearchTable""><tr><td>Departments</td></tr></table>" &
        "<table class=""tabs""><tr><td>All Products</td></tr></table><table id=""a9searchBoxTable""><tr><td>Search box</td></tr></table>" &
        "<table class=""howsMySearchTable""><tr><td>How's my search?</td></tr></table><table><tr><td width=""200"">Refine your search</td></tr></table>" &
        "<table class=""gradientTable""><tr><td>Sponsored links</td></tr></table><table class=""tigerTableAdv""><tr><td>Advertisement</td></tr></table>" &
        "{0}<div class=""searchTipsDiv"">Search tips</div><div class=""seeMoreResults"">See more results</div>" &
        "<table id=""rhf_table""><tr><td>Recently viewed</td></tr></table><table bgcolor=""#999999""><tr><td>Bottom bar</td></tr></table>" &
        "<table class=""bottomNavLinks""><tr><td>Help</td></tr></table><table class=""bottomNavLinks""><tr><td>Your account</td></tr></table>" &
        "<table class=""bottomNavLinks""><tr><td>Shipping</td></tr></table><table class=""bottomNavLinks""><tr><td>Returns</td></tr></table>" &
        "<table class=""bottomNavLinks""><tr><td>Gift cards</td></tr></table><center class=""tiny"">Conditions of use</center>"

    ReadOnly Catalog As String()() = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "catalog.txt")).Select(Function(Line) Line.Split("|"c)).ToArray()

    Sub Main(ByVal Args As String())
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, CInt(Args(0)))
        Listener.Start()
        Do
            Dim Client As Net.Sockets.TcpClient = Listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(Client))
        Loop
    End Sub

    ''' <summary>Reads one request in proxy form, with the whole address in its request line, and answers it.</summary>
    Sub Serve(ByVal Client As Net.Sockets.TcpClient)
        Using Stream As Net.Sockets.NetworkStream = Client.GetStream(), Reader As New IO.StreamReader(Stream)
            Dim Request As String = Reader.ReadLine()
            If Request Is Nothing Then Return
            Dim Address As String = Request.Split(" "c)(1)
            Do While Reader.ReadLine() <> ""
            Loop
            Dim Page As String = Answer(New Uri(Address))
            Dim Body As Byte() = Text.Encoding.UTF8.GetBytes(If(Page, "<html><body><h1>404 Not Found</h1></body></html>"))
            Dim Head As Byte() = Text.Encoding.ASCII.GetBytes(If(Page Is Nothing, "HTTP/1.1 404 Not Found", "HTTP/1.1 200 OK") & vbCrLf &
                "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & Body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            Stream.Write(Head, 0, Head.Length)
            Stream.Write(Body, 0, Body.Length)
        End Using
    End Sub

    ''' <summary>The page at that address, or Nothing where there is none.</summary>
    Function Answer(ByVal Address As Uri) As String
        Dim Site = Sites.FirstOrDefault(Function(Known) Known.Host = Address.Host)
        If Site.Host Is Nothing Then Return Nothing
        Dim Found As Match = Regex.Match(Address.PathAndQuery, Site.Search)
        If Found.Success Then
            Dim Keywords As String() = Uri.UnescapeDataString(Found.Groups(2).Value.Replace("+", " ")).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim Results As New Text.StringBuilder
            Dim Count As Integer = 0
            For Index As Integer = 0 To Catalog.Length - 1
                Dim Product As String() = Catalog(Index)
                If Carries(Product, Site.Key) AndAlso Keywords.All(Function(Keyword) Product(1).IndexOf(Keyword, StringComparison.OrdinalIgnoreCase) >= 0) Then
                    Results.AppendFormat("<tr><td><a href=""/product/{0}"">{1}</a></td><td>{2}</td></tr>", Index, Net.WebUtility.HtmlEncode(Product(1)), Product(2))
                    Count += 1
                End If
            Next
            Dim Listing As String = String.Format(Site.Marker, Count & " results for " & Net.WebUtility.HtmlEncode(String.Join(" ", Keywords))) & "<table>" & Results.ToString() & "</table>"
            Return Html(Site.Host, If(Site.Key = "amazon", String.Format(AmazonPage, Listing), Listing))
        End If
        Found = Regex.Match(Address.AbsolutePath, "^/product/(\d+)$")
        Dim Linked As String() = If(Found.Success, Catalog.ElementAtOrDefault(CInt(Found.Groups(1).Value)), Nothing)
        If Linked IsNot Nothing AndAlso Carries(Linked, Site.Key) Then
            Return Html(Site.Host, "<h1>" & Net.WebUtility.HtmlEncode(Linked(1)) & "</h1><p>" & Linked(2) & "</p>")
        End If
        Return Nothing
    End Function

    ''' <summary>Whether the site with that key carries the catalog's product.</summary>
    Function Carries(ByVal Product As String(), ByVal Key As String) As Boolean
        Return Product(0).Split(" "c).Contains(Key)
    End Function

    Function Html(ByVal Title As String, ByVal Body As String) As String
        Return "<html><head><title>" & Title & "</title></head><body><h2>" & Title & "</h2>" & Body & "</body></html>"
    End Function

End Module
