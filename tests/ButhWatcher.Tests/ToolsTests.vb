Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>Clipboard watch, command line, window and text tools, opening things outside.</summary>
Public Class ToolsTests
    Inherits WebTest

    <Test>
    Public Sub ACopiedAddressStartsACrawlWhileClipIsOn()
        Web.Page("/c.html", "<a href=""1.jpg"">1</a>")
        Dim f = Start()
        f.TextBox3.Text = "href=""(?<URL>[^""]+?\.jpg)"""
        f.TextBox4.Text = SaveFolder
        ' CheckBox4 watches the clipboard: text that is not an address starts nothing within half
        ' a second, while a copied URL is put in TextBox1 and crawled.
        f.CheckBox4.Checked = True
        Clipboard.SetText("not an address")
        Pump(500)
        CollectionAssert.IsEmpty(Web.Requests)
        Clipboard.SetText(Web.Url("/c.html"))
        ' Waits until the page was asked for and the run is over, shown by Button1 reading 開始
        ' again.
        Pump(5000, Function() Web.Requests.Count > 0 AndAlso f.Button1.Text = "開始")
        CollectionAssert.AreEqual({"/c.html"}, Web.Requests)
        Assert.AreEqual(Web.Url("/c.html"), f.TextBox1.Text)
    End Sub

    <Test>
    Public Sub TheCommandLineFillsTheFormAndASecondStartHandsItsArgumentsOn()
        Dim f = Start()
        ' Commands holds the command line with the program's name first, then address, page
        ' pattern, item pattern, layers, a True/False flag, name, key word and save folder;
        ' Form1_Shown reads it into the form.
        SetField(f, "Commands", New String() {"ButhWatcher.exe", "http://h/top.html", "<a href=""(?<URL>.+)"">(?<String>.+)</a>", "href=(?<URL>.+\.jpg)", "3", "True", "name", "key", SaveFolder})
        CallPrivate(f, "Form1_Shown", f, EventArgs.Empty)
        Assert.AreEqual("http://h/top.html", f.TextBox1.Text)
        Assert.AreEqual("<a href=""(?<URL>.+)"">(?<String>.+)</a>", f.TextBox19.Text)
        Assert.AreEqual("href=(?<URL>.+\.jpg)", f.TextBox3.Text)
        Assert.AreEqual(3, f.NumericUpDown1.Value)
        ' The True flag turns on CheckBox1, 5, 12 and 18, while CheckBox10 ends up off.
        Assert.AreEqual({True, True, True, True, False}, {f.CheckBox1.Checked, f.CheckBox5.Checked, f.CheckBox12.Checked, f.CheckBox18.Checked, f.CheckBox10.Checked})
        Assert.AreEqual({"name", "key", SaveFolder}, {f.TextBox10.Text, f.TextBox2.Text, f.TextBox4.Text})

        Dim nextStart = Sub(args As String())
                            ' A second start's arguments come without the program name;
                            ' OnStartupNextInstance is called on the application object directly.
                            CallPrivate(ButhWatcher.My.MyProject.Application, "OnStartupNextInstance", New StartupNextInstanceEventArgs(New ReadOnlyCollection(Of String)(args), True))
                        End Sub
        f.CheckBox5.Checked = False
        ' Five arguments are taken: the name box keeps name, the flag False clears CheckBox1, and
        ' CheckBox5, turned off just before, is on again.
        nextStart({"http://h/second.html", "pp", "ii<String>", "2", "False"})
        Assert.AreEqual({"http://h/second.html", "pp", "ii<String>", "name"}, {f.TextBox1.Text, f.TextBox19.Text, f.TextBox3.Text, f.TextBox10.Text})
        Assert.AreEqual(2, f.NumericUpDown1.Value)
        Assert.AreEqual({False, True, True}, {f.CheckBox1.Checked, f.CheckBox5.Checked, f.CheckBox10.Checked})
        ' Each of these is rejected and leaves the form as it was: only four arguments, a busy
        ' form, a layer count that is not a number, and a flag that is neither True nor False.
        nextStart({"http://h/short.html", "pp", "ii", "2"})
        f.Busy = True
        nextStart({"http://h/busy.html", "pp", "ii", "2", "False"})
        f.Busy = False
        nextStart({"http://h/bad.html", "pp", "ii", "x", "False"})
        nextStart({"http://h/bad.html", "pp", "ii", "2", "maybe"})
        Assert.AreEqual("http://h/second.html", f.TextBox1.Text)
        ' With no arguments the only effect is the message that the program is already running.
        Dim shown = New Dialogs().Run(Sub() nextStart({}))
        CollectionAssert.AreEqual({"すでに起動しています"}, shown)
    End Sub

    <Test>
    Public Sub Button7WidensAndNarrowsAndPictureBox8KeepsOnTop()
        Dim f = Start()
        ' Button7 switches the width between 429 and 830. Without CheckBox6 the left edge stays at
        ' 420; with it the right edge stays at 420 + 429 = 849, so the widened form starts at 849
        ' − 830 = 19, and narrowing puts it back at 19 + 830 − 429 = 420.
        f.Location = New Drawing.Point(420, 10)
        f.Button7.PerformClick()
        Assert.AreEqual({830, 420}, {f.Width, f.Location.X})
        f.Button7.PerformClick()
        Assert.AreEqual(429, f.Width)
        f.CheckBox6.Checked = True
        f.Button7.PerformClick()
        Assert.AreEqual({830, 19}, {f.Width, f.Location.X}, "the right edge stays")
        f.Button7.PerformClick()
        Assert.AreEqual({429, 420}, {f.Width, f.Location.X})

        Dim top As Boolean = f.TopMost
        ' PictureBox8 flips TopMost and stores the new value in the Top setting.
        Click(f.PictureBox8)
        Assert.AreEqual(Not top, f.TopMost)
        Assert.AreEqual(Not top, ButhWatcher.My.MySettings.Default.Top)
    End Sub

    ''' <summary>Opens a box's context menu as the keyboard's menu key does.</summary>
    Private Shared Sub OpenMenu(box As Control)
        ' 0x7B is WM_CONTEXTMENU; an lParam of -1 marks a keyboard request, so the menu opens for
        ' the box without a mouse position.
        CallPrivate(box, "WndProc", Message.Create(box.Handle, &H7B, box.Handle, New IntPtr(-1)))
    End Sub

    <Test>
    Public Sub TheContextMenuEditsTheBoxItOpensOnAndALongBoxGrowsAndShrinks()
        Dim f = Start()
        f.TextBox3.Text = String.Join(vbCrLf, {"one", "two", "three", "four", "five"})
        ' Clicking a five-line box grows it to 134 pixels; the menu's Resize item brings it back
        ' to 75.
        Click(f.TextBox3)
        Assert.AreEqual(134, f.TextBox3.Height)
        ' The menu's items act on the box it was opened on: select all, copy the whole text when
        ' nothing is selected, cut the selection, and paste at the caret.
        OpenMenu(f.TextBox3)
        Assert.IsTrue(f.ResizeToolStripMenuItem.Enabled)
        f.ResizeToolStripMenuItem.PerformClick()
        Assert.AreEqual(75, f.TextBox3.Height)
        f.ToolStripMenuItem2.PerformClick()
        Assert.AreEqual(f.TextBox3.Text, f.TextBox3.SelectedText)
        f.TextBox3.SelectionLength = 0
        f.CopyToClipToolStripMenuItem.PerformClick()
        Assert.AreEqual(f.TextBox3.Text, Clipboard.GetText())
        f.TextBox3.Select(0, 3)
        f.ToolStripMenuItem1.PerformClick()
        Assert.AreEqual("one", Clipboard.GetText())
        StringAssert.StartsWith(vbCrLf & "two", f.TextBox3.Text)
        Clipboard.SetText("zero")
        f.TextBox3.Select(0, 0)
        f.PasteToolStripMenuItem.PerformClick()
        StringAssert.StartsWith("zero" & vbCrLf & "two", f.TextBox3.Text)
        ' Closing the menu keeps it from staying open into the next test.
        f.ContextMenuStrip1.Close()
    End Sub

    <Test>
    Public Sub TheFontDialogsSetTheFormAndTextFonts()
        Dim f = Start()
        ' Yes answers the question before the font dialog, and that dialog is accepted with the
        ' font it opens with.
        Dim dialogs As New Dialogs With {.Answers = {DialogResult.Yes}, .OnForm = Sub(dialog) dialog.AcceptButton.PerformClick()}
        dialogs.Run(Sub() Click(f.PictureBox10))
        StringAssert.StartsWith("フォントを 「 ", dialogs.Texts.Single())
        Dim chosen As String = ButhWatcher.My.MySettings.Default.Font.Name
        ' The chosen face goes both to the form font and to the text font; the button is sized 12
        ' and the text boxes 11.
        Assert.AreEqual({chosen, chosen}, {ButhWatcher.My.MySettings.Default.TexFont.Name, f.TextBox1.Font.Name})
        Assert.AreEqual({12.0F, 11.0F}, {f.Button1.Font.Size, f.TextBox1.Font.Size})
        OpenMenu(f.TextBox12)
        ' The menu's Font item opened on TextBox12 sets that box's font, here at size 9.
        dialogs.Run(Sub() f.FontToolStripMenuItem.PerformClick())
        Assert.AreEqual(9.0F, f.TextBox12.Font.Size)
        f.ContextMenuStrip1.Close()
    End Sub

    <Test>
    Public Sub ThePatternStepButtonsSelectEachLineInTurn()
        Dim f = Start()
        f.TextBox19.Text = "ab" & vbCrLf & "cd" & vbCrLf & "ef"
        Dim steps As New List(Of String)
        ' Button8 selects the next line of TextBox19 on each press and wraps from the last back to
        ' the first; a one-line box gets its whole text selected.
        For n As Integer = 1 To 4
            f.Button8.PerformClick()
            steps.Add(f.TextBox19.SelectedText)
        Next
        CollectionAssert.AreEqual({"ab", "cd", "ef", "ab"}, steps)
        f.TextBox19.Text = "xy"
        f.Button8.PerformClick()
        Assert.AreEqual("xy", f.TextBox19.SelectedText)
    End Sub

    <Test>
    <SetCulture("ja-JP")>
    Public Sub TheCharsetChoiceDecidesHowAPageIsRead()
        ' The page is Shift_JIS bytes sent as text/html with no charset, so only the meta tag or
        ' the chosen setting tells how to read it.
        Dim sjis As Encoding = Encoding.GetEncoding("shift_jis")
        Web.Files("/j.html") = sjis.GetBytes("<meta charset=""Shift_JIS""><title>日本</title><a href=""1.jpg"">1</a>")
        Web.Types("/j.html") = "text/html"
        Dim f = Start()
        f.TextBox1.Text = Web.Url("/j.html")
        f.TextBox3.Text = "href=""(?<URL>[^""]+?\.jpg)"""
        f.TextBox4.Text = SaveFolder
        f.TextBox10.Text = "j"
        f.CheckBox1.Checked = True
        Click(f.PictureBox11)
        ' With the first charset entry the title reads as 日本, and the first folder line ends in
        ' \日本.
        f.ComboBox1.SelectedIndex = 0
        f.Button1.PerformClick()
        ' Choosing utf-8 stores it in CharactorSet and turns AutoCharset off.
        f.ComboBox1.SelectedItem = "utf-8"
        Assert.AreEqual({"utf-8", "False"}, {ButhWatcher.My.MySettings.Default.CharactorSet, ButhWatcher.My.MySettings.Default.AutoCharset.ToString})
        ' The same bytes are served under a new address; read as UTF-8 the title comes out
        ' differently, so the last folder line differs from the first.
        Web.Files("/k.html") = Web.Files("/j.html")
        Web.Types("/k.html") = "text/html"
        f.TextBox1.Text = Web.Url("/k.html")
        f.Button1.PerformClick()
        Dim folders = File.ReadAllLines(OutFile("j_TargetURL.txt")).Where(Function(line) line.StartsWith("【SaveFolder】")).ToArray()
        Assert.AreEqual("【SaveFolder】= " & SaveFolder & "\日本", folders(0))
        Assert.AreNotEqual(folders(0), folders(folders.Length - 1))
    End Sub

    ''' <summary>Stands in for the desktop's opener: a script that notes what it was asked to open.</summary>
    Private Function FakeOpener() As String
        ' Puts a shell script named xdg-open at the front of PATH; it appends each path it is
        ' given to opened.txt, so the form's opening of a folder or file can be checked.
        Dim bin As String = Path.Combine(Work, "bin")
        Directory.CreateDirectory(bin)
        Dim opened As String = Path.Combine(Work, "opened.txt")
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return opened
    End Function

    <Test>
    Public Sub TheFolderAndTheListOpenOutsideAndTheHelperStartsWithTheTopURL()
        ' PATH is saved here and put back in Finally so later tests find the real xdg-open.
        Dim path0 As String = Environment.GetEnvironmentVariable("PATH")
        Try
            Dim opened As String = FakeOpener()
            Dim f = Start()
            f.TextBox4.Text = SaveFolder
            f.Folder = SaveFolder
            f.TextBox10.Text = "site"
            File.WriteAllText(OutFile("site_TargetURL.txt"), "")
            ' Button3 opens the save folder and Button2 the list file, and the paths reach the
            ' opener with forward slashes.
            f.Button3.PerformClick()
            Pump(5000, Function() File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 1)
            f.Button2.PerformClick()
            Pump(5000, Function() File.ReadAllLines(opened).Length = 2)
            CollectionAssert.AreEqual({Work & "/C:/out", Work & "/C:/out/site_TargetURL.txt"}, File.ReadAllLines(opened))
            f.TextBox10.Text = "none"
            ' When the list file and the folder are missing, each button shows a message instead
            ' of opening anything.
            f.TextBox4.Text = Work & "/C:\none"
            Dim dialogs As New Dialogs
            dialogs.Run(AddressOf f.Button2.PerformClick)
            dialogs.Run(AddressOf f.Button3.PerformClick)
            CollectionAssert.AreEqual({"none_TargetURL.txt が存在しません。", SaveFolder & " が存在しません。"}, dialogs.Texts)

            ' The helper script writes its first argument to helper.exe.txt; PictureBox12 runs the
            ' AidApplication setting with TextBox1's address, its {3} prefix removed.
            Dim helper As String = Path.Combine(Work, "helper.exe")
            File.WriteAllText(helper, "#!/bin/sh" & vbLf & "echo ""$1"" > '" & helper & ".txt'" & vbLf)
            Process.Start("chmod", "+x " & helper).WaitForExit()
            ButhWatcher.My.MySettings.Default.AidApplication = helper
            f.TextBox1.Text = "{3}http://h/p1.html"
            Click(f.PictureBox12)
            Pump(5000, Function() File.Exists(helper & ".txt"))
            Assert.AreEqual("http://h/p1.html", File.ReadAllText(helper & ".txt").Trim())
            ' A missing helper gives a message naming the helper program.
            ButhWatcher.My.MySettings.Default.AidApplication = helper & ".missing"
            dialogs.Texts.Clear()
            dialogs.Run(Sub() Click(f.PictureBox12))
            CollectionAssert.AreEqual({"ButhTub.exeがみつかりません。"}, dialogs.Texts)
            Assert.IsTrue(f.Timer1.Enabled, "the clipboard watch goes on")
        Finally
            Environment.SetEnvironmentVariable("PATH", path0)
        End Try
    End Sub

    <Test>
    Public Sub TheChosenFolderAndListFileTakeTheProgramsPathForm()
        Dim f = Start()
        Dim accept As New Dialogs With {.OnForm = Sub(dialog) dialog.AcceptButton.PerformClick()}
        ' Folder is the dialog's starting folder; accepting it fills TextBox4 with the path in
        ' backslash form, which still names an existing folder.
        f.Folder = Work & "/C:/out"
        accept.Run(Sub() Click(f.PictureBox1))
        Assert.AreEqual(SaveFolder.Replace("/", "\"), f.TextBox4.Text)
        Assert.IsTrue(Directory.Exists(f.TextBox4.Text))
        Dim list As String = Path.Combine(Work, "list.txt")
        File.WriteAllText(list, "")
        f.CheckBox3.Checked = True
        f.TextBox9.Text = list
        ' The list file chosen in the dialog comes back with backslashes in TextBox9, and its
        ' folder is stored in sourceFolder.
        accept.Run(Sub() Click(f.PictureBox3))
        Assert.AreEqual(list.Replace("/", "\"), f.TextBox9.Text)
        Assert.AreEqual(Work.Replace("/", "\"), ButhWatcher.My.MySettings.Default.sourceFolder)
    End Sub

    <Test>
    Public Sub HelpAndDroppedTextFillTheBoxes()
        Dim f = Start()
        ' PictureBox4 shows the help text in a single message box.
        Dim shown = New Dialogs().Run(Sub() Click(f.PictureBox4))
        StringAssert.StartsWith("　URL、String、Word、Keyのキャプチャと部分置換", shown.Single())
        ' The DragDrop handlers are called by name through reflection, which matches case, so
        ' textBox1 is spelled as the handler is.
        Dim drop = Sub(box As String, data As DataObject) CallPrivate(f, box & "_DragDrop", Nothing, New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Dim link As New DataObject(DataFormats.Text, "http://h/dropped.html")
        f.TextBox1.Text = ""
        drop("textBox1", link)
        Assert.AreEqual("", f.TextBox1.Text, "plain text is no address")
        ' TextBox1 fills only once the drop carries a UniformResourceLocator entry.
        link.SetData("UniformResourceLocator", "http://h/dropped.html")
        drop("textBox1", link)
        Assert.AreEqual("http://h/dropped.html", f.TextBox1.Text)
        ' TextBox2 takes plain text, and TextBox9 the path of a dropped file.
        drop("TextBox2", New DataObject(DataFormats.Text, "word"))
        Assert.AreEqual("word", f.TextBox2.Text)
        Dim list As String = Path.Combine(Work, "list.txt")
        File.WriteAllText(list, "")
        drop("TextBox9", New DataObject(DataFormats.FileDrop, {list}))
        Assert.AreEqual(list, f.TextBox9.Text)
    End Sub

End Class
