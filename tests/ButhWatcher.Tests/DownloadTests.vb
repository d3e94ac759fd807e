Imports System.IO
Imports System.Threading

''' <summary>
''' Downloads. The licence check refuses, so each test begins behind it by giving Form1
''' the permission itself.
''' </summary>
Public Class DownloadTests
    Inherits WebTest

    ''' <summary>
    ''' These bytes are served for each good image and compared byte for byte with the saved files.
    ''' </summary>
    Private Shared ReadOnly Png As Byte() = Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNk+M9QDwADhgGAWjR9awAAAABJRU5ErkJggg==")

    Private Shadows Function Prepare(url As String) As ButhWatcher.Form1
        Dim f = Start()
        ' TryLogin always returns False, so the private Permission field is set directly before
        ' anything runs.
        SetField(f, "Permission", True)
        f.CheckBox5.Checked = True
        f.CheckBox12.Checked = False
        f.NumericUpDown1.Value = 0
        f.TextBox1.Text = url
        ' One pattern takes both .jpg and .png links from the page.
        f.TextBox3.Text = "href=""(?<URL>[^""]+?\.(jpg|png))"""
        f.TextBox4.Text = SaveFolder
        Return f
    End Function

    ''' <summary>Presses 開始 and waits until every channel is free again; returns the most that were busy.</summary>
    Private Function Run(f As ButhWatcher.Form1) As Integer
        Dim download As ButhWatcher.AsyncDownload = GetField(f, "Download")
        Dim most As Integer = 0
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 20}
        ' The count is sampled every 20 ms on the UI thread, so the result is the busiest moment
        ' seen at a tick, not an exact peak.
        AddHandler timer.Tick, Sub() most = Math.Max(most, download.DownloadChannel)
        timer.Start()
        f.Button1.PerformClick()
        Dim deadline As Date = Now.AddSeconds(20)
        ' DoEvents lets queued messages, the sampling ticks among them, run while waiting. The 20
        ' second deadline bounds the wait if a channel never frees.
        Do While (download.DownloadChannel > 0 OrElse download.BufferCount > 0) AndAlso Now < deadline
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        timer.Dispose()
        Return most
    End Function

    <Test>
    Public Sub DownloadModeSavesTheItemsWithUniqueNamesAndWritesItsLogs()
        Web.Files("/g/a/x.jpg") = Png
        Web.Files("/g/good.png") = Png
        Web.Files("/g/bad.jpg") = Text.Encoding.ASCII.GetBytes("not an image")
        ' bad.jpg is served as text, so it is saved yet logged in CrushedFile.txt. From these four
        ' links the asserts expect Items=3.
        Web.Page("/g/index.html", "<a href=""a/x.jpg"">x</a><a href=""good.png"">g</a><a href=""bad.jpg"">b</a><a href=""../../../../../up.jpg"">u</a>")
        Dim f = Prepare(Web.Url("/g/index.html"))
        f.CheckBox13.Checked = True
        f.CheckBox16.Checked = True
        f.CheckBox21.Checked = True
        Run(f)
        CollectionAssert.AreEqual(Png, File.ReadAllBytes(OutFile("x.jpg")))
        CollectionAssert.AreEqual(Png, File.ReadAllBytes(OutFile("good.png")))
        Assert.IsTrue(File.Exists(OutFile("bad.jpg")))
        Assert.AreEqual("Items=3", f.Label17.Text)
        CollectionAssert.AreEqual({"[InternetShortcut]", "URL=" & Web.Url("/g/index.html")}, File.ReadAllLines(OutFile("web.URL")))
        CollectionAssert.AreEqual({SaveFolder & "\bad.jpg"}, File.ReadAllLines(OutFile("CrushedFile.txt")))
        StringAssert.StartsWith("●Regex (ItemURL) TimeOUt ", File.ReadAllLines(OutFile("ErrorLog.txt"))(0))

        ' The page is in the duplicate table now; Jump fetches it again, and the names stay unique.
        Click(f.PictureBox11)
        ' A second run writes the same items as x-001.jpg and web001.URL instead of overwriting
        ' the first ones.
        Run(f)
        CollectionAssert.AreEqual(Png, File.ReadAllBytes(OutFile("x-001.jpg")))
        Assert.IsTrue(File.Exists(OutFile("web001.URL")))

        ' An error log that cannot be written is reported instead of thrown at the caller.
        File.Delete(OutFile("ErrorLog.txt"))
        Directory.CreateDirectory(OutFile("ErrorLog.txt"))
        ' With a folder where the log file should be, ErrorLog shows a message rather than
        ' throwing.
        Dim shown = New Dialogs().Run(Sub() CallPrivate(f, "ErrorLog", "●Error", True))
        StringAssert.StartsWith("書き込みに失敗しました。", shown.Single())
    End Sub

    ''' <summary>Serves a page linking to the given number of images, each answered after a delay.</summary>
    Private Function SlowImages(count As Integer, delay As Integer) As ButhWatcher.Form1
        Dim links As New Text.StringBuilder
        For n As Integer = 1 To count
            Web.Files("/c/" & n & ".jpg") = Png
            links.Append("<a href=""" & n & ".jpg"">i</a>")
        Next
        Web.Page("/c/index.html", links.ToString)
        Web.Delay = delay
        Return Prepare(Web.Url("/c/index.html"))
    End Function

    <Test>
    Public Sub Label34SwitchesBetweenEightAndSixteenChannels()
        ' Twelve images answered after 150 ms each keep the channels busy long enough for the
        ' sampling to see them.
        Dim f = SlowImages(12, 150)
        Click(f.PictureBox11)
        Click(f.Label34)
        Assert.AreEqual("16", f.Label34.Text)
        ' With 16 channels, all twelve images run at once; back at 8, the cap holds. The two runs
        ' leave 24 files, twelve from each.
        Assert.AreEqual(12, Run(f))
        Click(f.Label34)
        Assert.AreEqual(8, Run(f))
        Assert.AreEqual(24, Directory.GetFiles(OutFile("")).Length)
    End Sub

    <Test>
    Public Sub PressingStartAgainDropsTheDownloadsStillWaiting()
        Dim f = SlowImages(20, 200)
        Dim download As ButhWatcher.AsyncDownload = GetField(f, "Download")
        Dim halt As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler halt.Tick, Sub()
                                  If download.DownloadChannel = 0 Then Return
                                  halt.Stop()
                                  ' Start is pressed again as soon as any download is busy. Only
                                  ' downloads already in the default eight channels finish, and
                                  ' the waiting ones are dropped.
                                  f.Button1.PerformClick()
                              End Sub
        halt.Start()
        Run(f)
        halt.Dispose()
        Assert.LessOrEqual(Directory.GetFiles(OutFile("")).Length, 8)
    End Sub

End Class
