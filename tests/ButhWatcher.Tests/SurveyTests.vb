Imports System.IO
Imports System.Threading

''' <summary>Stopping a run, the keyword survey and the duplicate table.</summary>
Public Class SurveyTests
    Inherits WebTest

    ''' <summary>
    ''' Item pattern: a link ending in .jpg, captured in the URL group.
    ''' </summary>
    Private Const Jpg As String = "href=""(?<URL>[^""]+?\.jpg)"""

    <Test>
    Public Sub TheSurveyCountsEachKeyAndSavesTheList()
        Web.Page("/k/index.html", "<a href=""a.html"">cat</a><a href=""b.html"">dog</a><a href=""c.html"">cat</a>")
        For Each name As String In {"a", "b", "c"}
            Web.Page("/k/" & name & ".html", "<a href=""d.html"">bird</a>")
        Next
        ' The page pattern's Key group captures each link's text: cat twice and dog once on the
        ' index, and bird once on each of a, b and c.
        Dim f = Prepare(Web.Url("/k/index.html"), Jpg, "<a href=""(?<URL>[^""]+)"">(?<Key>[^<]+)</a>", 1)
        For run As Integer = 1 To 2
            ' Button10 shows two message boxes, answered OK and Yes; the second tells how many
            ' distinct keys were found.
            Dim dialogs As New Dialogs With {.Answers = {DialogResult.OK, DialogResult.Yes}}
            dialogs.Run(Sub() f.Button10.PerformClick())
            StringAssert.Contains("3 個のキーワードが見つかりました。", dialogs.Texts(1))
            ' The list is sorted by count, highest first; the second run gives the same file, so
            ' it is rewritten rather than added to.
            CollectionAssert.AreEqual({"***** Keyword List *****", "", "3" & vbTab & "bird", "2" & vbTab & "cat", "1" & vbTab & "dog"},
                                      File.ReadAllLines(OutFile("site_Keywords.txt")))
        Next
        Assert.IsFalse(File.Exists(OutFile("site_TargetURL.txt")), "a survey lists nothing")
    End Sub

    <Test>
    Public Sub AVisitedPageIsSkippedUntilTheTableIsClearedOrJumpIsOn()
        Web.Page("/v/index.html", "<a href=""1.jpg"">1</a>")
        Dim f = Prepare(Web.Url("/v/index.html"), Jpg, "", 0)
        ' CheckBox5 turns the duplicate table on, so the second press finds the page already
        ' visited and lists nothing.
        f.CheckBox5.Checked = True
        Dim crawled = Function() File.ReadAllLines(OutFile("site_TargetURL.txt")).Count(Function(line) line = Web.Url("/v/1.jpg"))
        f.Button1.PerformClick()
        f.Button1.PerformClick()
        Assert.AreEqual(1, crawled())
        Dim dialogs As New Dialogs With {.Answers = {DialogResult.No}}
        ' Button6 asks before clearing the table, and only Yes clears it, after which the page is
        ' listed a second time.
        dialogs.Run(Sub() f.Button6.PerformClick())
        f.Button1.PerformClick()
        Assert.AreEqual(1, crawled(), "the table stays when the answer is No")
        dialogs.Answers = {DialogResult.Yes}
        dialogs.Run(Sub() f.Button6.PerformClick())
        f.Button1.PerformClick()
        Assert.AreEqual(2, crawled())
        ' PictureBox11 switches Jump on, so each of the next two runs lists the item again: 2
        ' becomes 4.
        Click(f.PictureBox11)
        f.Button1.PerformClick()
        f.Button1.PerformClick()
        Assert.AreEqual(4, crawled())
    End Sub

    ''' <summary>Presses 開始 once for each time given, counted in milliseconds from the run's start.</summary>
    Private Sub RunAndPress(f As ButhWatcher.Form1, ParamArray times() As Integer)
        ' Button1's click runs the whole crawl before returning; the timer still fires during it
        ' because the crawl lets the message loop run, and it presses Button1 once for each time
        ' passed, in order.
        Dim started As Date = Now
        Dim pressed As Integer = 0
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler timer.Tick, Sub()
                                   If pressed < times.Length AndAlso (Now - started).TotalMilliseconds > times(pressed) Then
                                       pressed += 1
                                       f.Button1.PerformClick()
                                   End If
                               End Sub
        timer.Start()
        f.Button1.PerformClick()
        ' Disposing stops the timer so no press is left over for a later run.
        timer.Dispose()
    End Sub

    <Test>
    Public Sub PressingStartAgainHaltsTheCrawl()
        Dim links As String = String.Concat(Enumerable.Range(1, 8).Select(Function(n) "<a href=""" & n & ".html"">p</a>"))
        Web.Page("/s/index.html", links)
        ' Every answer waits 200 ms, so by the press at 500 ms only a few of the nine pages have
        ' been asked for.
        Web.Delay = 200
        Dim f = Prepare(Web.Url("/s/index.html"), Jpg, "href=""(?<URL>[^""]+?\.html)""", 1)
        RunAndPress(f, 500)
        Assert.Less(Web.Requests.Count, 5)
        Assert.AreEqual("開始", f.Button1.Text)
        ' A halted run puts the top address back in TextBox1.
        Assert.AreEqual(Web.Url("/s/index.html"), f.TextBox1.Text)
    End Sub

    <Test>
    Public Sub InListFileModeTheFirstPressLeavesAfterTheLineAndTheSecondHalts()
        Dim links As String = String.Concat(Enumerable.Range(1, 4).Select(Function(n) "<a href=""" & n & ".html"">p</a>"))
        Web.Page("/s/index.html", links)
        Web.Page("/t/index.html", links)
        Web.Delay = 200
        Dim list As String = Path.Combine(Work, "list.txt")
        File.WriteAllLines(list, {Web.Url("/s/index.html"), Web.Url("/t/index.html")})
        Dim f = Prepare("", Jpg, "href=""(?<URL>[^""]+?\.html)""", 1)
        f.CheckBox3.Checked = True
        f.TextBox9.Text = list
        ' In list mode the first press lets the current address finish with all four of its links,
        ' and the second address in the list is never fetched.
        RunAndPress(f, 300)
        CollectionAssert.AreEqual({"/s/index.html", "/s/1.html", "/s/2.html", "/s/3.html", "/s/4.html"}, Web.Requests, "the line in hand ends")
        Web.Requests.Clear()
        ' Presses at 300 and 400 ms: the first leaves after the line, the second halts the run, so
        ' fewer than four requests are made.
        RunAndPress(f, 300, 400)
        Assert.Less(Web.Requests.Count, 4)
        Assert.AreEqual("開始", f.Button1.Text)
    End Sub

End Class
