Imports System.IO

''' <summary>Crawl and list, numbered ranges, list-file mode.</summary>
Public Class CrawlTests
    Inherits WebTest

    ''' <summary>The lines of a list the run wrote, without the byte-order mark.</summary>
    Private Function Listed(Optional name As String = "site_TargetURL.txt") As String()
        ' File.ReadAllLines detects and drops a byte-order mark, so the child list's header line
        ' compares as plain text.
        Return File.ReadAllLines(OutFile(name))
    End Function

    <Test>
    Public Sub ListsTheItemsOfEveryLayerAsAbsoluteAddresses()
        Web.Page("/t/index.html", "<title>Top</title><a href=""./a.html"">a</a><a href=""../u/b.html"">b</a><a href=""/t/s/c.html"">c</a>" &
                 "<a href=""d.html"">d</a><a href=""?p=2"">q</a><a href=""img/0.jpg"">0</a><img src=""top.png"">")
        Web.Page("/t/a.html", "<a href=""1.jpg"">1</a>")
        Web.Page("/u/b.html", "<a href=""../t/img/2.jpg"">2</a>")
        Web.Page("/t/s/c.html", "<a href=""/t/img/3.jpg"">3</a><a href=""e.html"">e</a>")
        Web.Page("/t/d.html", "<a href=""4.jpg"">4</a>")
        Web.Page("/t/s/e.html", "<a href=""5.jpg"">5</a><img src=""deep.png"">")
        ' A leading digit ties a pattern line to one layer. 2src runs only on layer 2 pages, so
        ' deep.png on /t/s/e.html is listed and top.png on the top page is not. 0href runs only on
        ' the top page. With two layers, the chain index, c.html, e.html reaches the deepest
        ' items.
        Dim f = Prepare(Web.Url("/t/index.html"), "href=""(?<URL>[^""]+?\.jpg)""" & vbCrLf & "2src=""(?<URL>[^""]+?\.png)""",
                        "href=""(?<URL>[^""]+?\.html)""" & vbCrLf & "0href=""(?<URL>\?[^""]*)""", 2)
        f.Button1.PerformClick()

        Dim list = Listed()
        For Each item As String In {"/t/img/0.jpg", "/t/1.jpg", "/t/img/2.jpg", "/t/img/3.jpg", "/t/4.jpg", "/t/s/5.jpg", "/t/s/deep.png"}
            CollectionAssert.Contains(list, Web.Url(item))
        Next
        CollectionAssert.DoesNotContain(list, Web.Url("/t/top.png"), "the png pattern is for layer 2 only")
        CollectionAssert.Contains(Web.Requests, "/t/index.html?p=2", "the second page pattern runs on the top page")
        Assert.AreEqual("開始", f.Button1.Text)
    End Sub

    <Test>
    Public Sub TitleAndChildSubfoldersAndTheKeywordFilterShapeTheList()
        Web.Page("/t/index.html", "<title>Top Page</title><a href=""k.html"" title=""kid"">k</a>" &
                 "<a href=""0.jpg"">keep this</a><a href=""x.jpg"">drop</a>")
        Web.Page("/t/k.html", "<title>Kid</title><a href=""1.jpg"">we keep it</a>")
        ' The String group carries the link text that the keyword filter checks, and the Child
        ' group carries a title used as a subfolder name.
        Dim f = Prepare(Web.Url("/t/index.html"), "<a href=""(?<URL>[^""]+?\.jpg)"">(?<String>[^<]*)</a>",
                        "href=""(?<URL>[^""]+?\.html)"" title=""(?<Child>[^""]*)""", 1)
        f.CheckBox1.Checked = True
        f.CheckBox10.Checked = True
        f.TextBox2.Text = "keep"
        ' With the keyword keep, 0.jpg (keep this) and 1.jpg (we keep it) stay and x.jpg (drop)
        ' goes. The folder lines show the title with its space dropped, Top Page to TopPage, and
        ' the child page under its Child name, kid then Kid.
        f.Button1.PerformClick()

        Dim list = Listed()
        CollectionAssert.Contains(list, Web.Url("/t/0.jpg"))
        CollectionAssert.Contains(list, Web.Url("/t/1.jpg"))
        CollectionAssert.DoesNotContain(list, Web.Url("/t/x.jpg"))
        CollectionAssert.Contains(list, "【SaveFolder】= " & SaveFolder & "\TopPage")
        CollectionAssert.Contains(list, "【SaveFolder】= " & SaveFolder & "\kid\Kid")
    End Sub

    <Test>
    Public Sub PatternLinesTypedWithMonosBareLineFeedRunOneByOne()
        Web.Page("/index.html", "<a href=""img/p1.jpg"">1</a><a href=""img/p2.jpg"">2</a><a href=""a.html"">a</a><a href=""b.html"">b</a>")
        Web.Page("/a.html", "<a href=""img/a.jpg"">a</a>")
        Web.Page("/b.html", "<a href=""img/b.jpg"">b</a>")
        ' Mono's TextBox leaves a bare LF where Enter is typed.
        Dim f = Prepare(Web.Url("/index.html"), "href=""(?<URL>[^""]+?p1\.jpg)""" & vbLf & "href=""(?<URL>[^""]+?[ab2]\.jpg)""",
                        "href=""(?<URL>a\.html)""" & vbLf & "href=""(?<URL>b\.html)""", 1)
        ' Each LF-separated line runs as its own pattern. The first matches only p1.jpg, and the
        ' second matches p2.jpg on the top page and a.jpg and b.jpg below it, so all four items
        ' are listed.
        f.Button1.PerformClick()

        Dim list = Listed()
        For Each item As String In {"/img/p1.jpg", "/img/p2.jpg", "/img/a.jpg", "/img/b.jpg"}
            CollectionAssert.Contains(list, Web.Url(item))
        Next
        ' Button9 must select exactly the first pattern line, which holds only if the bare LF is
        ' taken as the line end.
        f.Button9.PerformClick()
        Assert.AreEqual("href=""(?<URL>[^""]+?p1\.jpg)""", f.TextBox3.SelectedText)
    End Sub

    <Test>
    Public Sub ARangeCrawlsEachNumberedPageByItsStep()
        For n As Integer = 1 To 5
            Web.Page("/p" & n & ".html", "<a href=""" & n & ".jpg"">i</a>")
        Next
        ' In {5|(/p)(\d+)(\.html)(2)} the groups locate the number between /p and .html, 5 is the
        ' last number and 2 the step. From p1 the run therefore fetches pages 1, 3 and 5 and
        ' nothing else.
        Dim f = Prepare("{5|(/p)(\d+)(\.html)(2)}" & Web.Url("/p1.html"), "href=""(?<URL>[^""]+?\.jpg)""", "", 0)
        f.Button1.PerformClick()
        CollectionAssert.AreEqual({"/p1.html", "/p3.html", "/p5.html"}, Web.Requests)
        Assert.AreEqual("{5|(/p)(\d+)(\.html)(2)}" & Web.Url("/p1.html"), f.TextBox1.Text)

        ' With the first page already visited, the later pages still go to this run's folder.
        Directory.CreateDirectory(OutFile("next"))
        f.TextBox4.Text = SaveFolder & "\next"
        ' Putting the first page in the duplicate table checks that later numbered pages still
        ' land in the new folder given in TextBox4.
        CallPrivate(f, "HashTable", Web.Url("/p1.html"))
        f.Button1.PerformClick()
        CollectionAssert.Contains(Listed("next/site_TargetURL.txt"), "【SaveFolder】= " & SaveFolder & "\next")
    End Sub

    <Test>
    Public Sub ThePlainRangeFormNeedsTheOnlyNumberOfTheAddress()
        Using local As New Site(80)
            For n As Integer = 1 To 3
                local.Page("/p" & n & ".html", "page")
            Next
            ' Without groups, the range form needs the address to hold a single number. On port 80
            ' the only number is the 1 of p1, so pages 1 to 3 are fetched.
            Dim f = Prepare("{3}http://localhost/p1.html", "href=""(?<URL>[^""]+?\.jpg)""", "", 0)
            f.Button1.PerformClick()
            CollectionAssert.AreEqual({"/p1.html", "/p2.html", "/p3.html"}, local.Requests)
        End Using
        Dim g = CType(ButhWatcher.My.MyProject.Forms.Form1, ButhWatcher.Form1)
        g.TextBox1.Text = "{3}" & Web.Url("/p1.html")
        ' This address holds more than one number, so the plain form stops with a message and
        ' fetches nothing.
        Dim shown = New Dialogs().Run(AddressOf g.Button1.PerformClick)
        StringAssert.StartsWith("URLの中の数字が複数検出されます。", shown.Single())
        CollectionAssert.IsEmpty(Web.Requests)
    End Sub

    <Test>
    Public Sub ARangeWhoseDigitsAreMissingStopsAndRestoresTheAddress()
        Dim top As String = "{3|(/q)(\d+)(\.html)}" & Web.Url("/p1.html")
        ' The (/q) group never matches /p1.html, so no number is found. The run stops before any
        ' request, puts the address back and resets the button.
        Dim f = Prepare(top, "x", "", 0)
        Dim shown = New Dialogs().Run(AddressOf f.Button1.PerformClick)
        StringAssert.StartsWith("URLの中に数字が見つかりません。", shown.Single())
        CollectionAssert.IsEmpty(Web.Requests)
        Assert.AreEqual(top, f.TextBox1.Text)
        Assert.AreEqual("開始", f.Button1.Text)

        ' A step of x is no number, so the run is interrupted, and the address and button are
        ' restored just the same.
        top = "{3|(/p)(\d+)(\.html)(x)}" & Web.Url("/p1.html")
        f.TextBox1.Text = top
        shown = New Dialogs().Run(AddressOf f.Button1.PerformClick)
        StringAssert.StartsWith("作業は中断しました。", shown.Single(), "a step that is no number")
        Assert.AreEqual(top, f.TextBox1.Text)
        Assert.AreEqual("開始", f.Button1.Text)
    End Sub

    <Test>
    Public Sub AListFileRunsItsLinesInOrderIntoTheirFolders()
        For Each name As String In {"a", "b", "c"}
            Web.Page("/" & name & ".html", "<a href=""" & name & ".jpg"">i</a>")
        Next
        Directory.CreateDirectory(OutFile("sub"))
        Dim settings As String = Path.Combine(Work, "other.txt")
        File.WriteAllLines(settings, {"[Setting]other", "[ItemFolder]" & SaveFolder, "[Download]False", "[Layer]0",
                                      "[ItemPattern]href=""(?<URL>[^""]+?\.jpg)""", "[End]"})
        Dim list As String = Path.Combine(Work, "list.txt")
        ' List lines run in order. Child=sub sends b.html into the sub folder, and the settings
        ' file path switches c.html to that file's settings and its own list name.
        File.WriteAllLines(list, {Web.Url("/a.html"), "Child=sub", Web.Url("/b.html"), settings, Web.Url("/c.html")})
        Dim f = Prepare("", "href=""(?<URL>[^""]+?\.jpg)""", "", 0)
        f.CheckBox3.Checked = True
        f.TextBox9.Text = list
        f.Button1.PerformClick()

        CollectionAssert.AreEqual({"/a.html", "/b.html", "/c.html"}, Web.Requests)
        CollectionAssert.Contains(Listed(), Web.Url("/a.jpg"))
        CollectionAssert.DoesNotContain(Listed(), Web.Url("/b.jpg"))
        Dim child = Listed("sub/site_TargetURL.txt")
        Assert.AreEqual("***** site ***** NewURL", child(0))
        CollectionAssert.Contains(child, Web.Url("/b.jpg"))
        CollectionAssert.Contains(Listed("other_TargetURL.txt"), Web.Url("/c.jpg"))
        ' Once the list is done, the save folder box holds its own value again, and the progress
        ' box reads 3/3 for the three addresses.
        Assert.AreEqual(SaveFolder, f.TextBox4.Text)
        Assert.AreEqual("3/3", f.TextBox20.Text)
    End Sub

End Class
