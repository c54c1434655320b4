Imports System.Reflection
Imports WilfridB

''' <summary>
''' The jobs of frmMain, run as the program joins it: both stand-ins running (the README's test
''' command starts them), a search a form, as the program allows one search a run.
''' </summary>
<TestFixture>
Public Class FormTests

    ''' <summary>
    ''' The form under test. Open replaces it and Close disposes whichever form was opened last, so
    ''' a test that opens a second form leaves the first for itself to dispose.
    ''' </summary>
    Private Form As frmMain

    ''' <summary>
    ''' NUnit runs this after every test, including a failing one, so no form from one test stays
    ''' open during the next.
    ''' </summary>
    <TearDown>
    Public Sub Close()
        Form.Dispose()
    End Sub

    ''' <summary>
    ''' With no sites given, the form keeps its own default checks. Otherwise each box is checked
    ''' exactly when its Name is in Sites, so Open("CNET", "eBay") leaves only those two checked.
    ''' </summary>
    Private Function Open(ByVal ParamArray Sites As String()) As frmMain
        Form = New frmMain
        Form.Show()
        If Sites.Length > 0 Then
            ' Every control in FlowCheckboxes is cast to CheckBox, so the panel must hold
            ' checkboxes only.
            For Each Box As CheckBox In Form.FlowCheckboxes.Controls
                Box.Checked = Sites.Contains(Box.Name)
            Next
        End If
        Return Form
    End Function

    ''' <summary>Lets the window run until the condition holds, for 20 seconds at most.</summary>
    Private Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        ' The deadline is fixed once. With 20 ms sleeps, that allows roughly a thousand checks
        ' before the test fails.
        Dim Until As Date = Now.AddSeconds(20)
        Do Until Condition()
            If Now > Until Then Assert.Fail("timed out")
            ' Page loads report back to this thread by posting window messages. Without pumping
            ' them here, the condition could never become true.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Function Search(ByVal Keywords As String, ByVal ParamArray Sites As String()) As frmMain
        Open(Sites)
        Form.SearchKeywords.Text = Keywords
        Form.SearchMain.PerformClick()
        ' Both parts of the condition are evaluated on every pass. A cell whose value is still
        ' Nothing compares as an empty string, so it counts as not yet "View".
        WaitFor(Function() Form.StatusText.Text = "Completed" And Form.ResultsGrid.Rows.Cast(Of DataGridViewRow).All(Function(Row) Row.Cells(3).Value = "View"))
        Return Form
    End Function

    Private Function Browser(ByVal Site As String) As ExtendedWebBrowser
        ' TabPages looks the tab up by Name, such as "MySimon". A site with no tab gives Nothing,
        ' and reading Controls on it throws.
        Return Form.MainTabset.TabPages(Site).Controls(0)
    End Function

    Private Function Elements(ByVal Site As String, ByVal Tag As String) As HtmlElement()
        ' TagName is compared exactly, so callers pass upper-case tags such as "A" or "TABLE".
        Return Browser(Site).Document.All.Cast(Of HtmlElement)().Where(Function(Element) Element.TagName = Tag).ToArray()
    End Function

    Private Function Status(ByVal Row As Integer, ByVal Column As Integer) As Object
        ' Columns used by these tests: 0 is the icon, 1 the site name, 2 the status text, 3 the
        ' link text such as "View".
        Return Form.ResultsGrid.Rows(Row).Cells(Column).Value
    End Function

    Private Shared Function Pixel(ByVal Icon As Bitmap) As Color
        ' Icons are compared by the colour at (8, 8), so each icon must be at least 9 by 9 pixels.
        Return Icon.GetPixel(8, 8)
    End Function

    ''' <summary>Clicks Search, closes the message it shows and returns the message's text.</summary>
    Private Function Message() As String
        Dim Text As String = Nothing
        ' The timer must exist before the click, because PerformClick returns only once the modal
        ' message closes. Its Tick still runs inside the modal loop and closes the message.
        Dim Closer As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler Closer.Tick,
            Sub()
                ' OpenForms is copied first because closing a form while enumerating the live
                ' collection would change that collection.
                For Each Shown As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If Shown IsNot Form Then
                        ' The message's text is read from the shown form's non-public field
                        ' msgbox_text.
                        Text = Shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Shown)
                        Shown.Close()
                    End If
                Next
            End Sub
        Form.SearchMain.PerformClick()
        ' Disposing stops the timer, so it cannot close a form opened later in the test.
        Closer.Dispose()
        Return Text
    End Function

    <Test>
    Public Sub StartShowsTheKeywordsTab()
        Open()
        Assert.AreEqual("Keywords", Form.MainTabset.SelectedTab.Text)
        Assert.AreEqual(New Size(537, 125), Form.Heading.Image.Size)
        Assert.AreEqual(128, Form.SearchKeywords.MaxLength)
        Assert.AreEqual("Search", Form.SearchMain.Text)
        ' By default the first five sites are checked, in this order, while the other two start
        ' unchecked.
        Assert.AreEqual({"Amazon", "CNET", "PriceRunner", "MySimon", "PriceWatch"}, Form.FlowCheckboxes.Controls.Cast(Of CheckBox).Where(Function(Box) Box.Checked).Select(Function(Box) Box.Text).ToArray())
        Assert.AreEqual(7, Form.FlowCheckboxes.Controls.Count)
    End Sub

    <Test>
    Public Sub SearchOpensATabPerCheckedSiteAndFollowsItInTheGrid()
        Open()
        Form.SearchKeywords.Text = "dyson vacuum"
        Form.SearchMain.PerformClick()
        ' These asserts run right after the click, before any page has loaded. They show that the
        ' title, rows and tabs are all set up during the click itself.
        Assert.AreEqual("dyson vacuum", Form.Text)
        ' The CNET row reads "CNET Shopper", while its tab is named just "CNET".
        Assert.AreEqual({"Amazon", "CNET Shopper", "PriceRunner", "MySimon", "PriceWatch"}, Form.ResultsGrid.Rows.Cast(Of DataGridViewRow).Select(Function(Row) Row.Cells(1).Value).ToArray())
        Assert.AreEqual("Searching...", Status(0, 2))
        Assert.AreEqual({"Main", "Amazon", "CNET", "PriceRunner", "MySimon", "PriceWatch"}, Form.MainTabset.TabPages.Cast(Of TabPage).Select(Function(Page) Page.Name).ToArray())
        WaitFor(Function() Form.StatusText.Text = "Completed")
        Assert.AreEqual("Result Summary", Form.Main.Text)
        ' MySimon takes the keywords in its path, with the space escaped as %20.
        Assert.AreEqual("http://www.mysimon.com/5/dyson%20vacuum.html", Browser("MySimon").Url.AbsoluteUri)
        Assert.IsTrue(Elements("PriceWatch", "A").Any(Function(Link) Link.InnerText = "Dyson Vacuum DC25"))
        Form.Dispose()
        ' Left unescaped, & would end the query value, # would start a fragment and % would
        ' misdecode. Any of these would break the echoed "0 results for" text on both sites.
        Search("dyson & vacuum #1 100%", "Amazon", "MySimon")
        For Each Site As String In {"Amazon", "MySimon"}
            Assert.IsTrue(Browser(Site).Document.All.Cast(Of HtmlElement).Any(Function(Element) Element.InnerText = "0 results for dyson & vacuum #1 100%"), Site)
        Next
    End Sub

    <Test>
    Public Sub RowsFinishWithViewAndTheSecondIconAndPagesScrollToTheirMarkers()
        Search("dyson", "Amazon", "CNET")
        For Row As Integer = 0 To 1
            Assert.AreEqual("Finished", Status(Row, 2))
            Assert.AreEqual("View", Status(Row, 3))
            Assert.AreEqual(Pixel(Form.ResultIcons.Images(1)), Pixel(Status(Row, 0)))
        Next
        ' Without this check, the row assert above would pass whichever icon each row showed.
        Assert.AreNotEqual(Pixel(Form.ResultIcons.Images(0)), Pixel(Form.ResultIcons.Images(1)))
        ' Each ScrollDown returns 1 on a page with its site's marker and -1 on a page without it,
        ' as the CNET scroller on the Amazon page shows.
        Assert.AreEqual(1, Form.ScrollDown_Amazon(Browser("Amazon")))
        Assert.AreEqual(1, Form.ScrollDown_CNET(Browser("CNET")))
        Assert.AreEqual(-1, Form.ScrollDown_CNET(Browser("Amazon")))
    End Sub

    <Test>
    Public Sub EnterSearchesOnlyCheckedSitesInCheckboxOrderAndOnlyOnce()
        Open("CNET", "eBay")
        Form.SearchKeywords.Text = "dyson"
        ' OnKeyUp is protected, so it is invoked by reflection to deliver Enter the way a key
        ' release would.
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form.SearchKeywords, {New KeyEventArgs(Keys.Enter)})
        ' Rows follow checkbox order, not the order the sites were named in.
        Assert.AreEqual({"CNET Shopper", "eBay"}, Form.ResultsGrid.Rows.Cast(Of DataGridViewRow).Select(Function(Row) Row.Cells(1).Value).ToArray())
        Assert.AreEqual({"Main", "CNET", "eBay"}, Form.MainTabset.TabPages.Cast(Of TabPage).Select(Function(Page) Page.Name).ToArray())
        WaitFor(Function() Form.StatusText.Text = "Completed")
        Form.SearchKeywords.Text = "shoes"
        Form.SearchMain.PerformClick()
        ' A second search on the same form is ignored: the grid keeps two rows and the title stays
        ' "dyson".
        Assert.AreEqual(2, Form.ResultsGrid.Rows.Count)
        Assert.AreEqual("dyson", Form.Text)
    End Sub

    <Test>
    Public Sub SearchAsksForASiteFirstThenForKeywords()
        Open()
        For Each Box As CheckBox In Form.FlowCheckboxes.Controls
            Box.Checked = False
        Next
        ' Keywords are empty here as well, yet the missing-site message comes first.
        StringAssert.StartsWith("Please select at least one network", Message())
        Form.eBay.Checked = True
        StringAssert.StartsWith("Please enter search keyword(s).", Message())
        Assert.AreEqual(0, Form.ResultsGrid.Rows.Count)
    End Sub

    <Test>
    Public Sub ViewSelectsTheSiteTab()
        Search("dyson", "Amazon", "PriceRunner", "MySimon")
        For Each Column As Integer In {0, 3}
            Form.ResultsGrid.CurrentCell = Form.ResultsGrid.Rows(2).Cells(Column)
            ' The content click is raised directly for the third row. Column 0 leaves the Main tab
            ' selected, while column 3 selects the MySimon tab.
            GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form.ResultsGrid, {New DataGridViewCellEventArgs(Column, 2)})
            Assert.AreEqual(If(Column = 0, "Main", "MySimon"), Form.MainTabset.SelectedTab.Name)
        Next
    End Sub

    <Test>
    Public Sub LinksLoadInTheTabUntilEverySearchHasCompleted()
        Open("MySimon", "PriceWatch")
        Form.SearchKeywords.Text = "dyson"
        Form.SearchMain.PerformClick()
        ' Stopping PriceWatch's load keeps the whole search from completing, so the MySimon link
        ' is followed while the form is still searching.
        Browser("PriceWatch").Stop()
        WaitFor(Function() Status(0, 2) = "Finished")
        Browser("MySimon").Navigate("http://www.mysimon.com/product/2")
        WaitFor(Function() Browser("MySimon").Url.AbsolutePath = "/product/2" And Browser("MySimon").StatusText = "Done")
        ' Before completion, the link loaded inside the tab itself, and the form's status still
        ' isn't "Completed".
        Assert.AreNotEqual("Completed", Form.StatusText.Text)
    End Sub

    <Test>
    Public Sub LinksGoToShellOpenOnceEverySearchHasCompleted()
        Search("dyson", "MySimon")
        Try
            Browser("MySimon").Navigate("http://www.mysimon.com/product/2")
        Catch ex As ComponentModel.Win32Exception
            ' ShellOpen's start of the default browser; it fails under Mono 6.8.
        End Try
        ' About half a second of pumping gives a navigation time to take effect. There is no
        ' condition to wait on, because the expected result is that nothing changes.
        For Wait As Integer = 1 To 25
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
        ' Once every search has completed, the tab stays on its results address instead of
        ' following the link.
        Assert.AreEqual("/5/dyson.html", Browser("MySimon").Url.AbsolutePath)
        Assert.DoesNotThrow(Sub() Form.ShellOpen("http://www.mysimon.com/?javascript:void(0)"))
        Assert.DoesNotThrow(Sub() Form.ShellOpen("file:///etc/passwd"))
    End Sub

    <Test>
    Public Sub StripDownHidesTheAmazonChrome()
        Search("dyson", "Amazon")
        ' The test matches the text "display:none" with no space, so a style written as "display:
        ' none" counts as visible.
        Dim Hidden = Function(Element As HtmlElement) Element.Style.Contains("display:none")
        Form.StripDown_Amazon(Browser("Amazon"))
        Dim Tables As HtmlElement() = Elements("Amazon", "TABLE")
        ' Of the last five tables, the first four are hidden and the final one stays visible until
        ' StripDown_Amazon_Optimized runs.
        Assert.AreEqual({True, True, True, True, False}, Tables.Skip(Tables.Length - 5).Select(Hidden).ToArray())
        Assert.IsTrue(Hidden(Tables.First(Function(Table) Table.Id = "subnavAndSearchTable")))
        Assert.IsTrue(Hidden(Elements("Amazon", "TD").First(Function(Cell) Cell.GetAttribute("width") = "200")))
        Assert.IsTrue(Hidden(Elements("Amazon", "CENTER")(0)))
        Assert.IsFalse(Hidden(Tables.First(Function(Table) Table.InnerHtml.Contains("/product/"))))
        Form.StripDown_Amazon_Optimized(Browser("Amazon"))
        Assert.IsTrue(Hidden(Elements("Amazon", "TABLE").Last()))
    End Sub

    <Test>
    Public Sub EnlargePricesRestylesPriceOnlyLeaves()
        Search("sharp", "CNET")
        ' The heading is given a price-like text to check that only table cells are enlarged.
        Elements("CNET", "H2")(0).InnerHtml = "Price $5"
        Form.EnlargePrices(Browser("CNET"))
        Dim Cells As HtmlElement() = Elements("CNET", "TD")
        ' The enlarged cell's style begins with "font-size: 200%", while the $1,299.00 cell and
        ' the heading keep empty styles.
        StringAssert.StartsWith("font-size: 200%", Cells.First(Function(Cell) Cell.InnerText = "$89.50").Style)
        Assert.AreEqual("", Cells.First(Function(Cell) Cell.InnerText = "$1,299.00").Style)
        Assert.AreEqual("", Elements("CNET", "H2")(0).Style)
    End Sub

End Class
