Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>The rules that crawls, ranges and downloads rest on, through Form1's own members.</summary>
Public Class RuleTests
    Inherits FormTest

    ''' <summary>
    ''' Runs GetLastNumber with the given TextBox1 text inside Dialogs, so any error message box is
    ''' answered and kept; message gets that one text, or Nothing when none opened, and
    ''' SingleOrDefault would throw if two did.
    ''' </summary>
    Private Function Range(f As ButhWatcher.Form1, top As String, ByRef message As String) As String()
        f.TextBox1.Text = top
        Dim result As String() = Nothing
        Dim shown = New Dialogs().Run(Sub() result = CallPrivate(f, "GetLastNumber"))
        message = shown.SingleOrDefault()
        Return result
    End Function

    <Test>
    Public Sub GetLastNumberReadsTheRangeOrGivesItsErrorCode()
        Dim f = Start()
        Dim message As String = Nothing
        ' Without a {…} prefix, element 0 is -1 and the rest hold placeholder values. With one, as
        ' on the next line, the elements are the URL's current number (2), the upper bound (12),
        ' then the four groups' captures: the prefix /p, the digits 2, the suffix .html and the
        ' fourth group's 3.
        CollectionAssert.AreEqual({"-1", "0", "Nothing", "", "", ""}, Range(f, "http://h/p1.html", message))
        CollectionAssert.AreEqual({"2", "12", "/p", "2", ".html", "3"}, Range(f, "{12|(/p)(\d+)(\.html)(3)}http://h/p2.html", message))
        ' GetLastNumber also strips the {…} prefix from TextBox1, leaving the plain address.
        Assert.AreEqual("http://h/p2.html", f.TextBox1.Text)
        ' When the fourth group is absent, element 5 falls back to 1.
        Assert.AreEqual("1", Range(f, "{12|(/p)(\d+)(\.html)}http://h/p2.html", message)(5))
        ' Only the captures count: the dot matched outside a group is left out, so the suffix is
        ' html.
        CollectionAssert.AreEqual({"2", "12", "/p", "2", "html", "1"}, Range(f, "{12|(/p)(\d+)\.(html)}http://h/p2.html", message))
        ' message comes from the last call only; a valid range opens no message box.
        Assert.IsNull(message)
        ' Each error puts a negative code in element 1 and shows one message box: -99 when the
        ' braces hold no number.
        Assert.AreEqual("-99", Range(f, "{x}http://h/p1.html", message)(1))
        StringAssert.StartsWith("連番指定の {  } から数字を取得できません。", message)
        ' Without a pattern the URL must hold one run of digits; 12 in the host and 1 in the path
        ' make two, so -88.
        Assert.AreEqual("-88", Range(f, "{3}http://h12/p1.html", message)(1))
        StringAssert.StartsWith("URLの中の数字が複数検出されます。", message)
        ' A pattern that matches nowhere in the URL, with no /q in it, gives -77.
        Assert.AreEqual("-77", Range(f, "{3|(/q)(\d+)(x)}http://h/p1.html", message)(1))
        StringAssert.StartsWith("URLの中に数字が見つかりません。", message)
        ' Fewer than four groups also gives -99, told apart from a bad number only by its message.
        Assert.AreEqual("-99", Range(f, "{3|(/p)(\d+)}http://h/p1.html", message)(1))
        StringAssert.StartsWith("()を4組使って", message)
    End Sub

    <Test>
    Public Sub Label1SelectsTheSerialDigits()
        Dim f = Start()
        ' The pattern (3/)(\d+) matches 3/12 inside tokyo03/12, so the second group's 12 is the
        ' text selected.
        f.TextBox1.Text = "{34|(3/)(\d+)(\.html)}http://japan/tokyo03/12.html"
        Click(f.Label1)
        Assert.AreEqual("12", f.TextBox1.SelectedText)
    End Sub

    <Test>
    Public Sub ALayerPrefixLimitsAPatternToItsLayers()
        Dim f = Start()
        ' CheckLayerLebel gives back the pattern without its layer prefix, x, on the layers it
        ' applies to, and onLayers collects those among 0 to 4. Two digits make an inclusive range
        ' in either order, N- means N and deeper, -N means up to N, one digit means that layer
        ' alone, and no prefix means every layer.
        Dim onLayers = Function(pattern As String) Enumerable.Range(0, 5).Where(Function(layer) CStr(CallPrivate(f, "CheckLayerLebel", pattern, layer)) = "x").ToArray()
        CollectionAssert.AreEqual({1, 2, 3}, onLayers("13x"))
        CollectionAssert.AreEqual({1, 2, 3}, onLayers("31x"))
        CollectionAssert.AreEqual({2, 3, 4}, onLayers("2-x"))
        CollectionAssert.AreEqual({0, 1}, onLayers("-1x"))
        CollectionAssert.AreEqual({2}, onLayers("2x"))
        CollectionAssert.AreEqual({0, 1, 2, 3, 4}, onLayers("x"))
    End Sub

    <Test>
    Public Sub RepairURLMakesEachLinkFormAbsolute()
        Dim f = Start()
        Dim page As String = "http://h.jp/a/b/page.html?x=1"
        Dim repair = Function(link As String) CStr(CallPrivate(f, "RepairURL", link, page))
        Assert.AreEqual("https://o.jp/i.jpg", repair("https://o.jp/i.jpg"))
        Assert.AreEqual("http://h.jp/a/b/i.jpg", repair("./i.jpg"))
        Assert.AreEqual("http://h.jp/a/b/c/i.jpg", repair("/a/b/c/i.jpg"))
        Assert.AreEqual("http://h.jp/z/i.jpg", repair("/z/i.jpg"))
        Assert.AreEqual("http://h.jp/i.jpg", repair("/i.jpg"))
        Assert.AreEqual("http://h.jp/i.jpg", repair("../../i.jpg"))
        Assert.AreEqual("http://h.jp/a/b/page.html?p=2", repair("?p=2"))
        Assert.AreEqual("http://h.jp/a/b/i.jpg", repair("i.jpg"))
        ' With TextBox8 filled, root-relative links resolve against that root instead of the
        ' page's host.
        f.TextBox8.Text = "http://root.jp/"
        Assert.AreEqual("http://root.jp/z/i.jpg", repair("/z/i.jpg"))
    End Sub

    <Test>
    Public Sub ReplaceNeedsItsCheckBoxAndBothBoxesAndRewriteIsPlainText()
        Dim f = Start()
        ' The page pattern matches the whole text and $& puts the whole match back, so p.html
        ' becomes ../../p.html.
        f.TextBox13.Text = "^(.+?)+$"
        f.TextBox14.Text = "../../$&"
        f.TextBox15.Text = "small"
        ' An empty item replacement is not applied at all: small/i.jpg comes back as it was, and
        ' only once TextBox16 holds large is small replaced.
        f.TextBox16.Text = ""
        SetField(f, "UsePageReplace", True)
        SetField(f, "UseItemReplace", True)
        Assert.AreEqual("../../p.html", CallPrivate(f, "ReplacePageURL", "p.html"))
        Assert.AreEqual("small/i.jpg", CallPrivate(f, "ReplaceItemURL", "small/i.jpg"))
        f.TextBox16.Text = "large"
        Assert.AreEqual("large/i.jpg", CallPrivate(f, "ReplaceItemURL", "small/i.jpg"))
        ' With its flag off, ReplacePageURL returns the address untouched even though both boxes
        ' are still filled.
        SetField(f, "UsePageReplace", False)
        Assert.AreEqual("p.html", CallPrivate(f, "ReplacePageURL", "p.html"))

        f.TextBox17.Text = "/thumb/"
        f.TextBox18.Text = "/"
        Assert.AreEqual("http://h/a.html", CallPrivate(f, "ReWritePageURL", "http://h/thumb/a.html"))
        ' OriginalWord is matched as plain text: the brackets in (s) are not a regex group, so the
        ' literal (s) becomes (L).
        SetField(f, "OriginalWord", "(s)")
        SetField(f, "ReplaceWord", "(L)")
        Assert.AreEqual("http://h/(L)/a.jpg", CallPrivate(f, "ReWriteItemURL", "http://h/(s)/a.jpg"))
    End Sub

    <Test>
    Public Sub OnlyAPlainHttpAddressWithAKnownExtensionIsAnItem()
        Dim f = Start()
        ' Only an http or https address ending in a lower-case known extension, with no query,
        ' counts: .JPG, ftp, a ? before the name and .html all fail.
        Dim item = Function(url As String) CBool(CallPrivate(f, "checkItemKinds", url))
        Assert.IsTrue(item("http://h/a.jpg"))
        Assert.IsTrue(item("https://h/a.zip"))
        Assert.IsFalse(item("http://h/a.JPG"))
        Assert.IsFalse(item("ftp://h/a.jpg"))
        Assert.IsFalse(item("http://h/get?a.jpg"))
        Assert.IsFalse(item("http://h/a.html"))
    End Sub

    <Test>
    Public Sub TheWebTitleNamesTheSubfolder()
        Dim f = Start()
        ' getWebTitle returns the folder name built from the page and stores it in WebTitle behind
        ' the given separator; with UseTitlename off it returns an empty string.
        Dim title = Function(html As String) CStr(CallPrivate(f, "getWebTitle", New Text.StringBuilder(html), "\"))
        Assert.AreEqual("", title("<title>No</title>"))
        SetField(f, "UseTitlename", True)
        ' Ch.1: Part 2 loses its dot, colon and spaces, giving Ch1Part2.
        Assert.AreEqual("Ch1Part2", title("<title>Ch.1: Part 2</title>"))
        Assert.AreEqual("\Ch1Part2", GetField(f, "WebTitle"))
        ' A 50-character title is cut to its first 45 characters.
        Assert.AreEqual(New String("x"c, 45), title("<title>" & New String("x"c, 50) & "</title>"))
        Assert.AreEqual("", title("<h1>none</h1>"))
        ' With UseSubFpattern on, TextBox12's inner group supplies the name; a TextBox12 with no
        ' group is returned as it stands, matched or not.
        SetField(f, "UseSubFpattern", True)
        f.TextBox12.Text = "(<h1>([^<]+)</h1>)"
        Assert.AreEqual("Heading", title("<h1>Heading</h1>"))
        f.TextBox12.Text = "plain"
        Assert.AreEqual("plain", title("<h1>none</h1>"))
    End Sub

    <Test>
    Public Sub TheDuplicateTableRegistersOnceAndJumpBypassesIt()
        Dim f = Start()
        ' HashCheck is True for an address not yet in the table; HashTable adds it and is True
        ' only the first time. Keys are case-sensitive, so A.html is new.
        Assert.IsTrue(CallPrivate(f, "HashCheck", "http://h/a.html"))
        Assert.IsTrue(CallPrivate(f, "HashTable", "http://h/a.html"))
        Assert.IsFalse(CallPrivate(f, "HashTable", "http://h/a.html"))
        Assert.IsFalse(CallPrivate(f, "HashCheck", "http://h/a.html"))
        Assert.IsTrue(CallPrivate(f, "HashCheck", "http://h/A.html"))
        ' With Jump on, HashCheck passes even a registered address and HashTable reports True
        ' every time.
        SetField(f, "Jump", True)
        Assert.IsTrue(CallPrivate(f, "HashCheck", "http://h/a.html"))
        Assert.IsTrue(CallPrivate(f, "HashTable", "http://h/b.html"))
        SetField(f, "Jump", False)
        Assert.IsTrue(CallPrivate(f, "HashCheck", "http://h/b.html"), "nothing is registered while Jump is on")
    End Sub

    <Test>
    Public Sub TheBufferHoldsFiftyAndTheFiftiethStartsTheOldest()
        Start()
        Using web As New Site()
            ' Forty-nine queued downloads all return True and none of them starts, so no channel
            ' is busy.
            web.Files("/i.jpg") = {1, 2, 3}
            Dim download As New ButhWatcher.AsyncDownload With {.Folder = SaveFolder, .Referer = "http://127.0.0.1/"}
            For n As Integer = 1 To 49
                Assert.IsTrue(download.Download(web.Url("/i.jpg")))
            Next
            Assert.AreEqual(49, download.BufferCount)
            Assert.AreEqual(0, download.DownloadChannel)
            ' The fiftieth entry starts the oldest one: one leaves as one arrives, so the count
            ' stays 49 and DownloadNum becomes 1.
            download.Download(web.Url("/i.jpg"))
            Assert.AreEqual(49, download.BufferCount)
            Assert.AreEqual(1, download.DownloadNum)
            download.ClearBuffer()
            Assert.AreEqual(0, download.BufferCount)
            ' StartDownload on an empty buffer has nothing to start and returns False.
            Assert.IsFalse(download.StartDownload())
        End Using
    End Sub

    <Test>
    Public Sub AQueryIsStrippedToTheFileName()
        Start()
        Dim download As New ButhWatcher.AsyncDownload
        ' A query after the name is dropped; a name given as a query value after = is taken
        ' instead. get?b.jpg has neither form and throws, which reflection wraps in
        ' TargetInvocationException.
        Assert.AreEqual("photo.jpg", CallPrivate(download, "RestoreQuery", "photo.jpg?w=200"))
        Assert.AreEqual("photo.jpg", CallPrivate(download, "RestoreQuery", "view?file=photo.jpg"))
        Assert.Throws(Of TargetInvocationException)(Sub() CallPrivate(download, "RestoreQuery", "get?b.jpg"))
    End Sub

    <Test>
    Public Sub AnEntryNeedsNoRefererIsNotEscapedTwiceAndABadAddressFreesItsSlot()
        Start()
        Using web As New Site()
            web.Files("/photo") = {1}
            web.Files("/a%20b.jpg") = {2}
            ' A file named photo already sits in the save folder, so the download has to land
            ' beside it as photo-001.
            IO.File.WriteAllBytes(OutFile("photo"), {0})
            ' No Referer is set, yet both entries still download.
            Dim download As New ButhWatcher.AsyncDownload With {.Folder = SaveFolder}
            download.Download(web.Url("/photo"))
            download.Download(web.Url("/a%20b.jpg"))
            Assert.IsTrue(download.StartDownload())
            ' Waits up to five seconds for both transfers to give back their channels.
            Pump(5000, Function() download.DownloadChannel = 0)
            CollectionAssert.AreEqual({1}, IO.File.ReadAllBytes(OutFile("photo-001")))
            ' The %20 is sent as it was, not escaped a second time into %2520.
            CollectionAssert.Contains(web.Requests, "/a%20b.jpg")
            download.Referer = web.Url("/")
            ' Port 99999 is outside the valid port range, so the address cannot be used; the
            ' channel taken for it is given back at once and the count stays 0.
            download.Download("http://127.0.0.1:99999/bad.jpg")
            download.StartDownload()
            Assert.AreEqual(0, download.DownloadChannel)
        End Using
    End Sub

    <Test>
    Public Sub ATransferPastItsTimeLimitIsCancelled()
        Start()
        ' This listener is started but never accepts, so the request gets no answer and the
        ' transfer stays open until the time check cancels it.
        Dim silent As New TcpListener(IPAddress.Loopback, 0)
        silent.Start()
        Try
            Dim port As Integer = CType(silent.LocalEndpoint, IPEndPoint).Port
            Dim download As New ButhWatcher.AsyncDownload With {.Folder = SaveFolder, .Referer = "http://127.0.0.1/"}
            download.Download("http://127.0.0.1:" & port & "/slow.jpg")
            Assert.IsTrue(download.StartDownload())
            Assert.AreEqual(1, download.DownloadChannel)
            ' OverSec sets the limit to one second; the first check comes too early, and the one
            ' after 1.2 seconds cancels the transfer and frees its channel.
            SetField(download, "OverSec", 1.0F)
            download.checkTimeover(False)
            Assert.AreEqual(1, download.DownloadChannel, "still within its time")
            Thread.Sleep(1200)
            download.checkTimeover(False)
            Assert.AreEqual(0, download.DownloadChannel)
        Finally
            ' Stopping the listener in Finally frees its port even when an assert fails.
            silent.Stop()
        End Try
    End Sub

End Class
