' Runs a one-shot product search across up to seven shopping sites, each shown in its own embedded
' browser tab, and tracks progress in a results grid. Clicking Search (or pressing Enter) calls
' RunSearches, which adds a "Pending" row per ticked site, docks that site's browser in a new tab,
' navigates it to a keyword search URL and starts a per-site timer. Each timer polls its browser's
' status text until it starts with "Done", then marks the row finished, scrolls to a results
' marker and records the page URL. A separate timer sets gRequestCompleted once every ticked
' browser is done, after which link clicks on a recorded page are cancelled and opened in the
' system browser through ShellOpen. DOM helpers for finding, hiding and highlighting elements work
' on the flat Document.All collection by index.
Imports WilfridB

Public Class frmMain

    ''' <summary>
    ''' One browser per site, reused for the whole session; RunSearches reparents each into a tab,
    ''' and the constructor subscribes to its NavigatingExtended event.
    ''' </summary>
    Private WithEvents AmazonBrowser As New ExtendedWebBrowser
    Private WithEvents CNETBrowser As New ExtendedWebBrowser
    Private WithEvents PriceRunnerBrowser As New ExtendedWebBrowser
    Private WithEvents MySimonBrowser As New ExtendedWebBrowser
    Private WithEvents PriceWatchBrowser As New ExtendedWebBrowser
    Private WithEvents NexTagBrowser As New ExtendedWebBrowser
    Private WithEvents eBayBrowser As New ExtendedWebBrowser


    ''' <summary>
    ''' Grid row of each site, as returned by ResultsGrid.Rows.Add. -1 means no row was created
    ''' because the site was unticked, so ResultsGrid_CellContentClick never matches it against a
    ''' real row, which is always 0 or more.
    ''' </summary>
    Dim AmazonRowIndex As Integer = -1, CNETRowIndex As Integer = -1, PriceRunnerRowIndex As Integer = -1, MySimonRowIndex As Integer = -1, PriceWatchRowIndex As Integer = -1, NexTagRowIndex As Integer = -1, eBayRowIndex As Integer = -1

    ''' <summary>
    ''' URL each browser showed when its Done timer fired; the NavigatingExtended handlers compare
    ''' the browser's current URL with it to decide whether a navigation is a user click on the
    ''' results page.
    ''' </summary>
    Dim AmazonRestingURL As String, CNETRestingURL As String, PriceRunnerRestingURL As String, MySimonRestingURL As String, PriceWatchRestingURL As String, NexTagRestingURL As String, eBayRestingURL As String

    ''' <summary>
    ''' gRequestCompleted becomes True only when OverallStatus sees every ticked browser done.
    ''' HasSearched is set by RunSearches and blocks any second search for the life of the form.
    ''' </summary>
    Dim gRequestCompleted As Boolean, HasSearched As Boolean

    ''' <summary>
    ''' Each Search* function URL-encodes the keywords with Uri.EscapeDataString and starts a
    ''' navigation without waiting for it; the result arrives later through the Done timers. The
    ''' return value is always 1 and is ignored by RunSearches.
    ''' </summary>
    Function SearchCNET(ByRef TargetWebBrowser As WebBrowser, ByVal Keywords As String)
        TargetWebBrowser.Navigate("http://shopper.cnet.com/4144-5_9-0.html?query=" & Uri.EscapeDataString(Keywords))
        Return (1)

    End Function
    Function SearchAmazon(ByRef TargetWebBrowser As WebBrowser, ByVal Keywords As String)
        TargetWebBrowser.Navigate("http://www.amazon.com/gp/search?ie=UTF8&keywords=" & Uri.EscapeDataString(Keywords) & "&tag=YOUR-AFFILIATE-TAG&index=blended&linkCode=ur2&camp=1789&creative=9325")
        Return (1)

    End Function
    Function SearchPriceRunner(ByRef TargetWebBrowser As WebBrowser, ByVal Keywords As String)
        TargetWebBrowser.Navigate("http://www.pricerunner.com/search?q=" & Uri.EscapeDataString(Keywords))
        Return (1)

    End Function
    Function SearchMySimon(ByRef TargetWebBrowser As WebBrowser, ByVal Keywords As String)
        TargetWebBrowser.Navigate("http://www.mysimon.com/5/" & Uri.EscapeDataString(Keywords) & ".html")
        Return (1)

    End Function
    Function SearchNexTag(ByRef TargetWebBrowser As WebBrowser, ByVal Keywords As String)
        TargetWebBrowser.Navigate("http://www.nextag.com/" & Uri.EscapeDataString(Keywords) & "/search-html")
        Return (1)

    End Function
    Function SearchPriceWatch(ByRef TargetWebBrowser As WebBrowser, ByVal Keywords As String)
        TargetWebBrowser.Navigate("http://castle.pricewatch.com/s/search.asp?s=" & Uri.EscapeDataString(Keywords))
        Return (1)

    End Function
    Function SearchEbay(ByRef TargetWebBrowser As WebBrowser, ByVal Keywords As String)
        TargetWebBrowser.Navigate("http://search.ebay.com/search/search.dll?satitle=" & Uri.EscapeDataString(Keywords))
        Return (1)

    End Function
    ''' <summary>
    ''' Linear scan of Document.All for the first element whose tag name matches case-insensitively
    ''' and whose attribute equals the value exactly. Returns that element's position in
    ''' Document.All, or -1 if none matches, which ClearElement and the ScrollDown functions treat
    ''' as not found.
    ''' </summary>
    Function ReturnTagIndex(ByRef TargetWebBrowser As WebBrowser, ByVal TagName As String, ByVal AttributeName As String, ByVal AttributeValue As String)
        Dim i As Integer
        For i = 0 To TargetWebBrowser.Document.All.Count - 1
            If TargetWebBrowser.Document.All.Item(i).TagName.ToLower = LCase(TagName) Then
                If TargetWebBrowser.Document.All.Item(i).GetAttribute(AttributeName) = AttributeValue Then
                    Return (i)
                End If
            End If
        Next i
        Return (-1)
    End Function
    ''' <summary>
    ''' Hides the element at an index from Document.All by blanking its class and replacing its
    ''' inline style. An index of -1 from a failed ReturnTagIndex is passed straight back without
    ''' touching the document, so lookups can be nested inside this call.
    ''' </summary>
    Function ClearElement(ByRef TargetWebBrowser As WebBrowser, ByVal ElementIndex As Integer)
        If ElementIndex = -1 Then
            Return (-1)
        Else
            ' Clearing the class matters for repeated lookups: an element found by className no
            ' longer matches afterwards, so the next identical search finds the next such element.
            TargetWebBrowser.Document.All.Item(ElementIndex).SetAttribute("className", "")
            ' Assigning Style replaces the whole inline style, so any earlier inline styling on
            ' the element is dropped, not merged.
            TargetWebBrowser.Document.All.Item(ElementIndex).Style = " display:none;"
            Return (1)
        End If
    End Function


    ''' <summary>
    ''' Highlights price-like text in place by walking every element of the document. An element
    ''' qualifies only when its text is non-empty, shorter than 10 characters and equal to its inner
    ''' HTML, meaning it holds plain text with no child markup. For example "$12.99" (6 characters,
    ''' no tags) matches the first pattern and is restyled; "&lt;b&gt;$12.99&lt;/b&gt;" inside a
    ''' span fails on the span because its HTML differs from its text, but the inner b element
    ''' itself can still qualify.
    ''' </summary>
    Function EnlargePrices(ByRef TargetWebBrowser As WebBrowser)
        Dim i As Integer
        Dim ElementText As String
        Dim ElementHtml As String
        For i = 0 To TargetWebBrowser.Document.All.Count - 1
            ElementText = TargetWebBrowser.Document.All.Item(i).InnerText
            ElementHtml = TargetWebBrowser.Document.All.Item(i).InnerHtml
            'Match a basic price to capture and enlarge the text only if they don't have other HTML embedded in them
            If ElementText <> "" And Len(ElementText) < 10 And ElementText = ElementHtml Then
                'Try to match price format only.
                If System.Text.RegularExpressions.Regex.IsMatch(ElementText, "^[\$][0-9]+[\.][0-9]+") Or System.Text.RegularExpressions.Regex.IsMatch(ElementText, "^[\$][0-9]+[\.][0-9]+[ ]+[\-][ ]+[\$][0-9]+[\.][0-9]+") Then
                    'try to ensure it doesn't display off screen then display it enlarged.
                    Dim p As System.Drawing.Rectangle = TargetWebBrowser.Document.All.Item(i).OffsetRectangle
                    ' An offset rectangle at (-1, -1) marks an element without a usable layout
                    ' position, so it is skipped rather than enlarged.
                    If p.X = -1 And p.Y = -1 Then
                        Continue For
                    Else
                        TargetWebBrowser.Document.All.Item(i).Style = "font-size: 200%; color: #333333; background-color: #FFFF00; font-weight: bold;"
                    End If
                End If
            End If
        Next i
        ' The return value is always -1 whether or not anything was enlarged.
        Return (-1)
    End Function
    

    ''' <summary>
    ''' Hides fixed page sections by calling ClearElement on the first match of each pattern. Each
    ''' ReturnTagIndex call scans the whole document again, so the cost grows with the number of
    ''' patterns times the number of elements. A pattern with no match is passed on as -1 and simply
    ''' hides nothing.
    ''' </summary>
    Function StripDown_Amazon(ByRef TargetWebBrowser As WebBrowser)
        'Top toolbar area
        'This is a experimental function to basically perform a hard-coded strip-down of the Amazon document. However, this is destined to intentionally
        'provide limited use in this fashion to determine the scope for customisation of the 'screen'. This is where an API would be better served.

        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "td", "width", "200"))
        ' Patterns on "id" hit at most one element each here, because this function only ever
        ' hides the first match.
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "id", "subnavAndSearchTable"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "className", "tabs"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "id", "a9searchBoxTable"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "className", "howsMySearchTable"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "id", "rhf_table"))
        'bottom bar
        'When searching for departments, bargraphs etc it makes life more difficult
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "bgcolor", "#999999"))
        ' Repeating this call is what hides several tables: ClearElement blanks the class of each
        ' match, so every call moves on to the next "bottomNavLinks" table, up to four in all.
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "className", "bottomNavLinks"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "className", "bottomNavLinks"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "className", "bottomNavLinks"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "className", "bottomNavLinks"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "center", "className", "tiny"))
        'Results area

        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "className", "gradientTable"))
        'main results frame
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "table", "className", "tigerTableAdv"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "div", "className", "searchTipsDiv"))
        ClearElement(TargetWebBrowser, ReturnTagIndex(TargetWebBrowser, "div", "className", "seeMoreResults"))
        Return (1)
    End Function

    ''' <summary>
    ''' Single-pass version of StripDown_Amazon: each element is tested against every pattern once,
    ''' and every match is hidden, not only the first per pattern. Hiding only changes attributes
    ''' and style, so Document.All keeps its count and order and the index i stays valid throughout
    ''' the loop.
    ''' </summary>
    Function StripDown_Amazon_Optimized(ByRef TargetWebBrowser As WebBrowser)
        Dim i As Long
        For i = 0 To TargetWebBrowser.Document.All.Count - 1

            '**** Top ToolBar

            If MatchPattern(TargetWebBrowser, i, "td", "width", "200") Then ClearElement(TargetWebBrowser, i)
            If MatchPattern(TargetWebBrowser, i, "table", "id", "subnavAndSearchTable") Then ClearElement(TargetWebBrowser, i)
            If MatchPattern(TargetWebBrowser, i, "table", "className", "tabs") Then ClearElement(TargetWebBrowser, i)
            If MatchPattern(TargetWebBrowser, i, "table", "id", "a9searchBoxTable") Then ClearElement(TargetWebBrowser, i)
            If MatchPattern(TargetWebBrowser, i, "table", "className", "howsMySearchTable") Then ClearElement(TargetWebBrowser, i)
            If MatchPattern(TargetWebBrowser, i, "table", "id", "rhf_table") Then ClearElement(TargetWebBrowser, i)
            '**** Bottom Bar
            'When searching for departments, bargraphs etc it makes life more difficult
            If MatchPattern(TargetWebBrowser, i, "table", "bgcolor", "#999999") Then ClearElement(TargetWebBrowser, i)
            ' Unlike the repeated calls in StripDown_Amazon, this one test covers every
            ' "bottomNavLinks" table, however many there are.
            If MatchPattern(TargetWebBrowser, i, "table", "className", "bottomNavLinks") Then ClearElement(TargetWebBrowser, i)
            If MatchPattern(TargetWebBrowser, i, "center", "className", "tiny") Then ClearElement(TargetWebBrowser, i)
            '***** Results Area
            If MatchPattern(TargetWebBrowser, i, "table", "className", "gradientTable") Then ClearElement(TargetWebBrowser, i)
            'main results frame
            If MatchPattern(TargetWebBrowser, i, "table", "className", "tigerTableAdv") Then ClearElement(TargetWebBrowser, i)
            '**** Fooer bar (Not much here at all)
            If MatchPattern(TargetWebBrowser, i, "div", "className", "searchTipsDiv") Then ClearElement(TargetWebBrowser, i)
            ' An element matching several patterns is passed to ClearElement more than once, which
            ' has the same outcome as once. The return value is always -1.
            If MatchPattern(TargetWebBrowser, i, "div", "className", "seeMoreResults") Then ClearElement(TargetWebBrowser, i)
        Next i
        Return (-1)

    End Function


    'Return a boolean whether the HTML element at this location has Tag, Attribute and Value pairs provided.
    Function MatchPattern(ByRef TargetWebBrowser As WebBrowser, ByVal SelectedDOMItem As Integer, ByVal TagName As String, ByVal AttributeName As String, ByVal AttributeValue As String) As Boolean

        ' Both comparisons use VB And, so the attribute is read even when the tag name already
        ' differs; the tag comparison is case-insensitive, the attribute comparison is exact.
        If TargetWebBrowser.Document.All.Item(SelectedDOMItem).TagName.ToLower = LCase(TagName) And TargetWebBrowser.Document.All.Item(SelectedDOMItem).GetAttribute(AttributeName) = AttributeValue Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Sets up and starts every ticked search, and must run at most once, which SearchMain_Click
    ''' enforces through HasSearched. All grid rows are added first so their indexes are known
    ''' before any tab or timer refers to them.
    ''' </summary>
    Function RunSearches(ByVal sSearchText As String)
        HasSearched = True
        ' Icon 0 and "Pending" mark a site not started yet; the Done timers later switch the row
        ' to icon 1 and "Finished".
        If Amazon.Checked Then AmazonRowIndex = ResultsGrid.Rows.Add(ResultIcons.Images(0), "Amazon", "Pending", "")
        If CNET.Checked Then CNETRowIndex = ResultsGrid.Rows.Add(ResultIcons.Images(0), "CNET Shopper", "Pending", "")
        If PriceRunner.Checked Then PriceRunnerRowIndex = ResultsGrid.Rows.Add(ResultIcons.Images(0), "PriceRunner", "Pending", "")
        If MySimon.Checked Then MySimonRowIndex = ResultsGrid.Rows.Add(ResultIcons.Images(0), "MySimon", "Pending", "")
        If PriceWatch.Checked Then PriceWatchRowIndex = ResultsGrid.Rows.Add(ResultIcons.Images(0), "PriceWatch", "Pending", "")
        If NexTag.Checked Then NexTagRowIndex = ResultsGrid.Rows.Add(ResultIcons.Images(0), "NexTag", "Pending", "")
        If eBay.Checked Then eBayRowIndex = ResultsGrid.Rows.Add(ResultIcons.Images(0), "eBay", "Pending", "")
        ResultsPanel.Visible = True

        ' The same block repeats for each site: a new tab whose Name is later used by SelectTab,
        ' the site's browser docked into it, the grid row set to "Searching...", navigation
        ' started and the site's Done timer enabled. Enabling the timer after Navigate means its
        ' first tick sees the navigation already under way.
        If Amazon.Checked Then
            Dim AmazonPage As New TabPage()
            AmazonPage.Text = "Amazon"
            ' This Name must equal the string in ResultsGrid_CellContentClick's SelectTab call, or
            ' the View link cannot bring this tab forward.
            AmazonPage.Name = "Amazon"
            AmazonBrowser.Parent = AmazonPage
            AmazonBrowser.Dock = DockStyle.Fill
            MainTabset.TabPages.Add(AmazonPage)
            AmazonBrowser.Show()
            ResultsGrid.Rows(AmazonRowIndex).Cells(2).Value = "Searching..."
            SearchAmazon(AmazonBrowser, sSearchText)
            AmazonDone.Enabled = True
        End If


        If CNET.Checked Then
            Dim CNETPage As New TabPage()
            CNETPage.Text = "CNET"
            CNETPage.Name = "CNET"
            CNETBrowser.Parent = CNETPage
            CNETBrowser.Dock = DockStyle.Fill
            MainTabset.TabPages.Add(CNETPage)
            CNETBrowser.Show()
            ResultsGrid.Rows(CNETRowIndex).Cells(2).Value = "Searching..."
            SearchCNET(CNETBrowser, sSearchText)
            CNETDone.Enabled = True
        End If

        If PriceRunner.Checked Then
            Dim PriceRunnerPage As New TabPage()
            PriceRunnerPage.Text = "PriceRunner"
            PriceRunnerPage.Name = "PriceRunner"
            PriceRunnerBrowser.Parent = PriceRunnerPage
            PriceRunnerBrowser.Dock = DockStyle.Fill
            MainTabset.TabPages.Add(PriceRunnerPage)
            PriceRunnerBrowser.Show()
            ResultsGrid.Rows(PriceRunnerRowIndex).Cells(2).Value = "Searching..."
            SearchPriceRunner(PriceRunnerBrowser, sSearchText)
            PriceRunnerDone.Enabled = True
        End If

        If MySimon.Checked Then
            Dim MySimonPage As New TabPage()
            MySimonPage.Text = "MySimon"
            MySimonPage.Name = "MySimon"
            MySimonBrowser.Parent = MySimonPage
            MySimonBrowser.Dock = DockStyle.Fill
            MainTabset.TabPages.Add(MySimonPage)
            MySimonBrowser.Show()
            ResultsGrid.Rows(MySimonRowIndex).Cells(2).Value = "Searching..."
            SearchMySimon(MySimonBrowser, sSearchText)
            MySimonDone.Enabled = True
        End If

        If PriceWatch.Checked Then
            Dim PricewatchPage As New TabPage()
            PricewatchPage.Text = "PriceWatch"
            PricewatchPage.Name = "PriceWatch"
            PriceWatchBrowser.Parent = PricewatchPage
            PriceWatchBrowser.Dock = DockStyle.Fill
            MainTabset.TabPages.Add(PricewatchPage)
            PriceWatchBrowser.Show()
            ResultsGrid.Rows(PriceWatchRowIndex).Cells(2).Value = "Searching..."
            SearchPriceWatch(PriceWatchBrowser, sSearchText)
            PriceWatchDone.Enabled = True
        End If

        If NexTag.Checked Then
            Dim NexTagPage As New TabPage()
            NexTagPage.Text = "NexTag"
            NexTagPage.Name = "NexTag"
            NexTagBrowser.Parent = NexTagPage
            NexTagBrowser.Dock = DockStyle.Fill
            MainTabset.TabPages.Add(NexTagPage)
            NexTagBrowser.Show()
            ResultsGrid.Rows(NexTagRowIndex).Cells(2).Value = "Searching..."
            SearchNexTag(NexTagBrowser, sSearchText)
            NexTagDone.Enabled = True
        End If

        If eBay.Checked Then
            Dim eBayPage As New TabPage()
            eBayPage.Text = "eBay"
            eBayPage.Name = "eBay"
            eBayBrowser.Parent = eBayPage
            eBayBrowser.Dock = DockStyle.Fill
            MainTabset.TabPages.Add(eBayPage)
            eBayBrowser.Show()
            ResultsGrid.Rows(eBayRowIndex).Cells(2).Value = "Searching..."
            SearchEbay(eBayBrowser, sSearchText)
            eBayDone.Enabled = True
        End If
        ' Once every ticked site has been started, the first tab is relabelled and selected, and
        ' OverallStatus begins watching for all searches to finish.
        Main.Text = "Search Status"

        OverallStatus.Enabled = True
        Main.Select()

        Return (1)

    End Function
    ''' <summary>
    ''' Runs only while HasSearched is False, so the button does nothing after the first successful
    ''' search. Asks for at least one ticked site before checking for keywords, and only a non-empty
    ''' keyword box starts the search and sets the window title.
    ''' </summary>
    Private Sub SearchMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchMain.Click
        If Not HasSearched Then
            If Amazon.Checked = False And CNET.Checked = False And PriceRunner.Checked = False And MySimon.Checked = False And PriceWatch.Checked = False And NexTag.Checked = False And eBay.Checked = False Then
                MsgBox("Please select at least one network to search. Example: Check the 'Amazon' box below.", MsgBoxStyle.Information, "ZenPrices Desktop")
            ElseIf SearchKeywords.Text.Length > 0 Then
                RunSearches(SearchKeywords.Text)
                Me.Text = SearchKeywords.Text
            Else
                MsgBox("Please enter search keyword(s). Examples: 'Shoes', 'Aquos LC-52D62U', 'Dyson Vacuum'", MsgBoxStyle.Information, "ZenPrices Desktop")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns itself off on its first tick, so it fires at most once and does nothing else.
    ''' </summary>
    Private Sub AmazonProcessor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AmazonProcessor.Tick
        AmazonProcessor.Enabled = False

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The NavigatingExtended handlers carry no Handles clause, so they are attached here with
    ''' AddHandler. InitializeComponent must run first because the handlers and the focus call use
    ''' controls and timers it creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        AddHandler AmazonBrowser.NavigatingExtended, AddressOf Me.AmazonBrowser_NavigatingExtended
        AddHandler CNETBrowser.NavigatingExtended, AddressOf Me.CNETBrowser_NavigatingExtended
        AddHandler PriceRunnerBrowser.NavigatingExtended, AddressOf Me.PriceRunnerBrowser_NavigatingExtended
        AddHandler MySimonBrowser.NavigatingExtended, AddressOf Me.MySimonBrowser_NavigatingExtended
        AddHandler PriceWatchBrowser.NavigatingExtended, AddressOf Me.PriceWatchBrowser_NavigatingExtended
        AddHandler NexTagBrowser.NavigatingExtended, AddressOf Me.NexTagBrowser_NavigatingExtended
        AddHandler eBayBrowser.NavigatingExtended, AddressOf Me.eBayBrowser_NavigatingExtended
        SearchKeywords.Select()
    End Sub

    Private Sub Main_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Main.Click

    End Sub


    Private Sub StatusText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Polled by a timer until the Amazon browser reports a status starting with "Done". DoEvents
    ''' lets pending messages be processed before StatusText is read. On completion it swaps in icon
    ''' 1, sets "Finished" and the "View" link text that ResultsGrid_CellContentClick looks for,
    ''' scrolls to the results, records the resting URL and stops its own timer so this runs once.
    ''' </summary>
    Private Sub AmazonDone_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AmazonDone.Tick
        Application.DoEvents()
        If AmazonBrowser.StatusText.StartsWith("Done") Then
            ResultsGrid.Rows(AmazonRowIndex).Cells(0).Value = ResultIcons.Images(1)
            ResultsGrid.Rows(AmazonRowIndex).Cells(2).Value = "Finished"
            ResultsGrid.Rows(AmazonRowIndex).Cells(3).Value = "View"
            ScrollDown_Amazon(AmazonBrowser)
            ' Captured after the scroll so that later navigations away from this URL can be
            ' recognised as user clicks once gRequestCompleted is set.
            AmazonRestingURL = AmazonBrowser.Url.AbsoluteUri
            AmazonDone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same completion sequence as AmazonDone_Tick, for the CNET browser and row, scrolling with
    ''' ScrollDown_CNET.
    ''' </summary>
    Private Sub CNETDone_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CNETDone.Tick
        Application.DoEvents()
        If CNETBrowser.StatusText.StartsWith("Done") Then
            ResultsGrid.Rows(CNETRowIndex).Cells(0).Value = ResultIcons.Images(1)
            ResultsGrid.Rows(CNETRowIndex).Cells(2).Value = "Finished"
            ResultsGrid.Rows(CNETRowIndex).Cells(3).Value = "View"
            ScrollDown_CNET(CNETBrowser)
            CNETRestingURL = CNETBrowser.Url.AbsoluteUri
            CNETDone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same completion sequence as AmazonDone_Tick, for the PriceRunner browser and row.
    ''' </summary>
    Private Sub PriceRunnerDone_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PriceRunnerDone.Tick
        Application.DoEvents()
        If PriceRunnerBrowser.StatusText.StartsWith("Done") Then
            ResultsGrid.Rows(PriceRunnerRowIndex).Cells(0).Value = ResultIcons.Images(1)
            ResultsGrid.Rows(PriceRunnerRowIndex).Cells(2).Value = "Finished"
            ResultsGrid.Rows(PriceRunnerRowIndex).Cells(3).Value = "View"
            ScrollDown_PriceRunner(PriceRunnerBrowser)
            PriceRunnerRestingURL = PriceRunnerBrowser.Url.AbsoluteUri
            PriceRunnerDone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same completion sequence as AmazonDone_Tick, for the MySimon browser and row.
    ''' </summary>
    Private Sub MySimonDone_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MySimonDone.Tick
        Application.DoEvents()
        If MySimonBrowser.StatusText.StartsWith("Done") Then
            ResultsGrid.Rows(MySimonRowIndex).Cells(0).Value = ResultIcons.Images(1)
            ResultsGrid.Rows(MySimonRowIndex).Cells(2).Value = "Finished"
            ResultsGrid.Rows(MySimonRowIndex).Cells(3).Value = "View"
            ScrollDown_MySimon(MySimonBrowser)
            MySimonRestingURL = MySimonBrowser.Url.AbsoluteUri
            MySimonDone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same completion sequence as AmazonDone_Tick, for the PriceWatch browser and row.
    ''' </summary>
    Private Sub PriceWatchDone_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PriceWatchDone.Tick
        Application.DoEvents()
        If PriceWatchBrowser.StatusText.StartsWith("Done") Then
            ResultsGrid.Rows(PriceWatchRowIndex).Cells(0).Value = ResultIcons.Images(1)
            ResultsGrid.Rows(PriceWatchRowIndex).Cells(2).Value = "Finished"
            ResultsGrid.Rows(PriceWatchRowIndex).Cells(3).Value = "View"
            ScrollDown_PriceWatch(PriceWatchBrowser)
            PriceWatchRestingURL = PriceWatchBrowser.Url.AbsoluteUri
            PriceWatchDone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same completion sequence as AmazonDone_Tick, for the NexTag browser and row.
    ''' </summary>
    Private Sub NexTagDone_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NexTagDone.Tick
        Application.DoEvents()
        If NexTagBrowser.StatusText.StartsWith("Done") Then
            ResultsGrid.Rows(NexTagRowIndex).Cells(0).Value = ResultIcons.Images(1)
            ResultsGrid.Rows(NexTagRowIndex).Cells(2).Value = "Finished"
            ResultsGrid.Rows(NexTagRowIndex).Cells(3).Value = "View"
            ScrollDown_NexTag(NexTagBrowser)
            NexTagRestingURL = NexTagBrowser.Url.AbsoluteUri
            NexTagDone.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same completion sequence as AmazonDone_Tick, for the eBay browser and row.
    ''' </summary>
    Private Sub eBayDone_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eBayDone.Tick
        Application.DoEvents()
        If eBayBrowser.StatusText.StartsWith("Done") Then
            ResultsGrid.Rows(eBayRowIndex).Cells(0).Value = ResultIcons.Images(1)
            ResultsGrid.Rows(eBayRowIndex).Cells(2).Value = "Finished"
            ResultsGrid.Rows(eBayRowIndex).Cells(3).Value = "View"
            ScrollDown_eBay(eBayBrowser)
            eBayRestingURL = eBayBrowser.Url.AbsoluteUri
            eBayDone.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Starts from "all done" and clears the flag for any ticked site whose browser status does not
    ''' begin with "Done"; an unticked site never holds it back. It reads the browsers directly
    ''' instead of the per-site timers, so it can finish independently of them.
    ''' </summary>
    Private Sub OverallStatus_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OverallStatus.Tick
        Application.DoEvents()
        Dim vAllDone As Boolean
        vAllDone = True
        If Amazon.Checked And Not AmazonBrowser.StatusText.StartsWith("Done") Then vAllDone = False
        If CNET.Checked And Not CNETBrowser.StatusText.StartsWith("Done") Then vAllDone = False
        If PriceRunner.Checked And Not PriceRunnerBrowser.StatusText.StartsWith("Done") Then vAllDone = False
        If MySimon.Checked And Not MySimonBrowser.StatusText.StartsWith("Done") Then vAllDone = False
        If PriceWatch.Checked And Not PriceWatchBrowser.StatusText.StartsWith("Done") Then vAllDone = False
        If NexTag.Checked And Not NexTagBrowser.StatusText.StartsWith("Done") Then vAllDone = False
        If eBay.Checked And Not eBayBrowser.StatusText.StartsWith("Done") Then vAllDone = False
        If vAllDone Then
            OverallStatus.Enabled = False
            StatusText.Text = "Completed"
            Main.Text = "Result Summary"
            ' From here on the NavigatingExtended handlers may divert link clicks out of the
            ' embedded browsers.
            gRequestCompleted = True
        End If

    End Sub
    ''' <summary>
    ''' Acts only on a cell holding the text "View", which the Done timers place in column 3 once a
    ''' site finishes. The clicked row is matched against the stored row indexes; unticked sites
    ''' hold -1 and can never match.
    ''' </summary>
    Private Sub ResultsGrid_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ResultsGrid.CellContentClick
        If "View".Equals(ResultsGrid.CurrentCell.Value) Then
            Dim SelectedRow As Integer

            SelectedRow = ResultsGrid.CurrentCell.RowIndex
            Select Case SelectedRow
                Case AmazonRowIndex
                    MainTabset.SelectTab("Amazon")
                Case CNETRowIndex
                    MainTabset.SelectTab("CNET")
                Case PriceRunnerRowIndex
                    MainTabset.SelectTab("PriceRunner")
                Case MySimonRowIndex
                    MainTabset.SelectTab("MySimon")
                Case PriceWatchRowIndex
                    MainTabset.SelectTab("PriceWatch")
                Case NexTagRowIndex
                    MainTabset.SelectTab("NexTag")
                Case eBayRowIndex
                    MainTabset.SelectTab("eBay")

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Each ScrollDown function finds the first element marking the start of that site's results
    ''' and scrolls it to the top of the view with ScrollIntoView(True). Returns 1 when the marker
    ''' was found and -1 when not, in which case the page is left where it is.
    ''' </summary>
    Function ScrollDown_CNET(ByRef TargetWebBrowser As WebBrowser)
        Dim ItemIndex As Integer
        ItemIndex = ReturnTagIndex(TargetWebBrowser, "div", "className", "pagination clearfix")
        If ItemIndex <> -1 Then
            TargetWebBrowser.Document.All(ItemIndex).ScrollIntoView(True)
            Return (1)
        Else
            Return (-1)
        End If
    End Function
    ''' <summary>
    ''' Amazon's marker is the first td with class "resultCount".
    ''' </summary>
    Function ScrollDown_Amazon(ByRef TargetWebBrowser As WebBrowser)
        Dim ItemIndex As Integer
        ItemIndex = ReturnTagIndex(TargetWebBrowser, "td", "className", "resultCount")
        If ItemIndex <> -1 Then
            TargetWebBrowser.Document.All(ItemIndex).ScrollIntoView(True)
            Return (1)
        Else
            Return (-1)
        End If
    End Function
    ''' <summary>
    ''' PriceRunner's marker is the first tr with class "rulesheader".
    ''' </summary>
    Function ScrollDown_PriceRunner(ByRef TargetWebBrowser As WebBrowser)
        Dim ItemIndex As Integer
        ItemIndex = ReturnTagIndex(TargetWebBrowser, "tr", "className", "rulesheader")
        If ItemIndex <> -1 Then
            TargetWebBrowser.Document.All(ItemIndex).ScrollIntoView(True)
            Return (1)
        Else
            Return (-1)
        End If
    End Function
    ''' <summary>
    ''' MySimon's marker is the first div with class "resultsHeader".
    ''' </summary>
    Function ScrollDown_MySimon(ByRef TargetWebBrowser As WebBrowser)
        Dim ItemIndex As Integer
        ItemIndex = ReturnTagIndex(TargetWebBrowser, "div", "className", "resultsHeader")
        If ItemIndex <> -1 Then
            TargetWebBrowser.Document.All(ItemIndex).ScrollIntoView(True)
            Return (1)
        Else
            Return (-1)
        End If
    End Function

    ''' <summary>
    ''' PriceWatch's marker is the first b element with class "llight".
    ''' </summary>
    Function ScrollDown_PriceWatch(ByRef TargetWebBrowser As WebBrowser)
        Dim ItemIndex As Integer
        ItemIndex = ReturnTagIndex(TargetWebBrowser, "b", "className", "llight")
        If ItemIndex <> -1 Then
            TargetWebBrowser.Document.All(ItemIndex).ScrollIntoView(True)
            Return (1)
        Else
            Return (-1)
        End If
    End Function

    ''' <summary>
    ''' NexTag's marker is the first div with class "sr-rows-container".
    ''' </summary>
    Function ScrollDown_NexTag(ByRef TargetWebBrowser As WebBrowser)
        Dim ItemIndex As Integer
        ItemIndex = ReturnTagIndex(TargetWebBrowser, "div", "className", "sr-rows-container")
        If ItemIndex <> -1 Then
            TargetWebBrowser.Document.All(ItemIndex).ScrollIntoView(True)
            Return (1)
        Else
            Return (-1)
        End If

    End Function

    ''' <summary>
    ''' eBay's marker is the first td with class "ebcTtl".
    ''' </summary>
    Function ScrollDown_eBay(ByRef TargetWebBrowser As WebBrowser)
        Dim ItemIndex As Integer
        'This works when searching for an item.
        ItemIndex = ReturnTagIndex(TargetWebBrowser, "td", "className", "ebcTtl")
        If ItemIndex <> -1 Then
            TargetWebBrowser.Document.All(ItemIndex).ScrollIntoView(True)
            Return (1)
        Else
            Return (-1)
        End If
    End Function


    ''' <summary>
    ''' Diverts a navigation only when all searches are complete and the browser is still on the URL
    ''' recorded by its Done timer, meaning the user clicked a link on the results page. Navigations
    ''' during the search itself, before either condition holds, proceed inside the tab as normal.
    ''' </summary>
    Private Sub AmazonBrowser_NavigatingExtended(ByVal sender As Object, ByVal e As WebBrowserNavigatingExtendedEventArgs)
        If AmazonRestingURL = AmazonBrowser.Url.AbsoluteUri And gRequestCompleted = True Then
            ' Cancelling keeps the results page in place; the target is handed to ShellOpen to
            ' open outside the application.
            e.Cancel = True
            ShellOpen(e.Url)
        End If
    End Sub
    ''' <summary>
    ''' Same diversion rule as AmazonBrowser_NavigatingExtended, using the CNET browser's resting
    ''' URL.
    ''' </summary>
    Private Sub CNETBrowser_NavigatingExtended(ByVal sender As Object, ByVal e As WebBrowserNavigatingExtendedEventArgs)
        If CNETRestingURL = CNETBrowser.Url.AbsoluteUri And gRequestCompleted = True Then
            e.Cancel = True
            ShellOpen(e.Url)
        End If
    End Sub
    ''' <summary>
    ''' Same diversion rule as AmazonBrowser_NavigatingExtended, using the PriceRunner browser's
    ''' resting URL.
    ''' </summary>
    Private Sub PriceRunnerBrowser_NavigatingExtended(ByVal sender As Object, ByVal e As WebBrowserNavigatingExtendedEventArgs)
        If PriceRunnerRestingURL = PriceRunnerBrowser.Url.AbsoluteUri And gRequestCompleted = True Then
            e.Cancel = True
            ShellOpen(e.Url)
        End If
    End Sub
    ''' <summary>
    ''' Same diversion rule as AmazonBrowser_NavigatingExtended, using the MySimon browser's resting
    ''' URL.
    ''' </summary>
    Private Sub MySimonBrowser_NavigatingExtended(ByVal sender As Object, ByVal e As WebBrowserNavigatingExtendedEventArgs)
        If MySimonRestingURL = MySimonBrowser.Url.AbsoluteUri And gRequestCompleted = True Then
            e.Cancel = True
            ShellOpen(e.Url)
        End If
    End Sub
    ''' <summary>
    ''' Same diversion rule as AmazonBrowser_NavigatingExtended, using the PriceWatch browser's
    ''' resting URL.
    ''' </summary>
    Private Sub PriceWatchBrowser_NavigatingExtended(ByVal sender As Object, ByVal e As WebBrowserNavigatingExtendedEventArgs)
        If PriceWatchRestingURL = PriceWatchBrowser.Url.AbsoluteUri And gRequestCompleted = True Then
            e.Cancel = True
            ShellOpen(e.Url)
        End If
    End Sub
    ''' <summary>
    ''' Same diversion rule as AmazonBrowser_NavigatingExtended, using the NexTag browser's resting
    ''' URL.
    ''' </summary>
    Private Sub NexTagBrowser_NavigatingExtended(ByVal sender As Object, ByVal e As WebBrowserNavigatingExtendedEventArgs)
        If NexTagRestingURL = NexTagBrowser.Url.AbsoluteUri And gRequestCompleted = True Then
            e.Cancel = True
            ShellOpen(e.Url)
        End If
    End Sub
    ''' <summary>
    ''' Same diversion rule as AmazonBrowser_NavigatingExtended, using the eBay browser's resting
    ''' URL.
    ''' </summary>
    Private Sub eBayBrowser_NavigatingExtended(ByVal sender As Object, ByVal e As WebBrowserNavigatingExtendedEventArgs)
        If eBayRestingURL = eBayBrowser.Url.AbsoluteUri And gRequestCompleted = True Then
            e.Cancel = True
            ShellOpen(e.Url)
        End If
    End Sub

    Public Sub ShellOpen(ByVal sTarget As String)
        If sTarget.Contains("javascript:") Then Exit Sub
        If Not (sTarget.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Or sTarget.StartsWith("https://", StringComparison.OrdinalIgnoreCase)) Then Exit Sub
        Dim StartInfo As New ProcessStartInfo
        With StartInfo
            .Verb = "open"
            .WindowStyle = ProcessWindowStyle.Hidden
            .FileName = sTarget
            ' UseShellExecute must be True for the "open" verb to hand a URL, rather than an
            ' executable path, to the shell.
            .UseShellExecute = True
        End With
        Process.Start(StartInfo)
    End Sub

    Private Sub SearchKeywords_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchKeywords.Enter

    End Sub

    ''' <summary>
    ''' Enter in the keyword box presses Search, but only before the first search; after that the
    ''' key is ignored here.
    ''' </summary>
    Private Sub SearchKeywords_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SearchKeywords.KeyUp
        If Not HasSearched Then
            If e.KeyCode = Keys.Enter Then
                SearchMain.PerformClick()
            End If
        End If
    End Sub

End Class
