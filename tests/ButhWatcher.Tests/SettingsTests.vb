Imports System.IO

''' <summary>Settings files, the instruction and 初期化.</summary>
Public Class SettingsTests
    Inherits FormTest

    ''' <summary>Accepts a file dialog as the program filled it in.</summary>
    Private Shared Sub Accept(dialog As Form)
        ' AcceptButton is the dialog's OK button, so the file name and folder the program put in
        ' are taken unchanged.
        dialog.AcceptButton.PerformClick()
    End Sub

    <Test>
    Public Sub ASavedSettingsFileBringsEveryBoxBackAndInitialisingResetsThePatterns()
        ' The save and load dialogs start in SettingFolder, so the settings file lands in the work
        ' folder as mine.txt.
        ButhWatcher.My.MySettings.Default.SettingFolder = Work
        Dim f = Start()
        f.TextBox10.Text = "mine"
        f.TextBox1.Text = "http://127.0.0.1/top.html"
        f.TextBox4.Text = SaveFolder
        f.CheckBox12.Checked = True
        f.CheckBox8.Checked = True
        f.NumericUpDown1.Value = 3
        f.TextBox19.Text = "1href=""(?<URL>a.html)""" & vbCrLf & "2href=""(?<URL>b.html)"""
        f.TextBox3.Text = "href=""(?<URL>.+?\.jpg)""" & vbCrLf & "src=""(?<URL>.+?\.png)"""
        ' Form4 gets a two-line instruction and is confirmed; any other modal form here is a file
        ' dialog and is accepted.
        Dim dialogs As New Dialogs With {.OnForm = Sub(dialog)
                                                       Dim edit = TryCast(dialog, ButhWatcher.Form4)
                                                       If edit Is Nothing Then Accept(dialog) : Return
                                                       edit.TextBox1.Text = "first" & vbCrLf & "second"
                                                       edit.Button1.PerformClick()
                                                   End Sub}
        ' PictureBox9 edits the instruction, then PictureBox6 saves; each section's tag sits on
        ' its first line, as [Layer]3 and [Instruction]first show.
        dialogs.Run(Sub() Click(f.PictureBox9))
        dialogs.Run(Sub() Click(f.PictureBox6))
        Dim saved As String() = File.ReadAllLines(Path.Combine(Work, "mine.txt"))
        CollectionAssert.Contains(saved, "[Layer]3")
        CollectionAssert.Contains(saved, "[Instruction]first")

        dialogs.Answers = {DialogResult.OK}
        ' 初期化 (Button4), answered OK, puts the pattern boxes back to the form's OriginItemURL and
        ' OriginURLwohtml, the layer to 0 and the instruction to No Instruction.
        dialogs.Run(Sub() f.Button4.PerformClick())
        Assert.AreEqual(GetField(f, "OriginItemURL"), f.TextBox3.Text)
        Assert.AreEqual(GetField(f, "OriginURLwohtml"), f.TextBox19.Text)
        Assert.AreEqual(0, f.NumericUpDown1.Value)
        Assert.AreEqual("No Instruction", GetField(f, "Instruction").ToString())

        dialogs.Texts.Clear()
        dialogs.Answers = {DialogResult.Yes}
        ' The name is set again before loading, since the load dialog is accepted as the program
        ' fills it in.
        f.TextBox10.Text = "mine"
        dialogs.Run(Sub() Click(f.PictureBox5))
        ' Loading over edited pattern boxes asks first; Yes lets the load go on, and every box,
        ' the layer and the two-line instruction come back.
        StringAssert.StartsWith("Pattern欄が変更されています", dialogs.Texts.Single())
        Assert.AreEqual("mine", f.TextBox10.Text)
        Assert.AreEqual("http://127.0.0.1/top.html", f.TextBox1.Text)
        Assert.AreEqual(SaveFolder, f.TextBox4.Text)
        Assert.IsTrue(f.CheckBox12.Checked)
        Assert.IsTrue(f.CheckBox8.Checked)
        Assert.AreEqual(3, f.NumericUpDown1.Value)
        Assert.AreEqual("1href=""(?<URL>a.html)""" & vbCrLf & "2href=""(?<URL>b.html)""", f.TextBox19.Text)
        Assert.AreEqual("href=""(?<URL>.+?\.jpg)""" & vbCrLf & "src=""(?<URL>.+?\.png)""", f.TextBox3.Text)
        Assert.AreEqual("first" & vbCrLf & "second", GetField(f, "Instruction").ToString())
    End Sub

    <Test>
    Public Sub LoadSettingTakesTagsInAnyOrderAndStopsAtTheFirstUntaggedLine()
        Dim f = Start()
        Dim file As String = Path.Combine(Work, "hand.txt")
        ' Unknown tags are skipped, an untagged line continues a multi-line section such as
        ' ItemPattern, and the untagged line after [Setting] ends reading, so [New] is never seen;
        ' TextBox7 stays empty and the instruction keeps its NoInstruction default.
        IO.File.WriteAllLines(file, {"[Layer]2", "[Unknown]x", "[Old]small", "[ItemPattern]one", "two", "[Setting]hand", "plain line", "[New]never"})
        CallPrivate(f, "LoadSetting", file)
        Assert.AreEqual(2, f.NumericUpDown1.Value)
        Assert.AreEqual("small", f.TextBox6.Text)
        Assert.AreEqual("one" & vbCrLf & "two", f.TextBox3.Text)
        Assert.AreEqual("hand", f.TextBox10.Text)
        Assert.AreEqual("", f.TextBox7.Text)
        Assert.AreEqual("NoInstruction", GetField(f, "Instruction").ToString())

        ' An empty instruction loads, and the next file replaces it; a tag after a section is read
        ' also as the last line.
        IO.File.WriteAllLines(file, {"[Instruction]", "[End]"})
        ' An empty [Instruction] loads as an empty string; the next file, which has no
        ' instruction, brings NoInstruction back and still reads its final [Setting] line.
        CallPrivate(f, "LoadSetting", file)
        Assert.AreEqual("", GetField(f, "Instruction").ToString())
        IO.File.WriteAllLines(file, {"[ItemPattern]three", "[Setting]last"})
        CallPrivate(f, "LoadSetting", file)
        Assert.AreEqual("last", f.TextBox10.Text)
        Assert.AreEqual("NoInstruction", GetField(f, "Instruction").ToString())

        ' Form4 can empty the instruction and fill it again.
        For Each memo As String In {"", "again"}
            ' Each pass gets its own Dialogs and the lambda sees that pass's memo, so Form4 first
            ' empties the instruction and then fills it again.
            Dim edit As New Dialogs With {.OnForm = Sub(dialog)
                                                        CType(dialog, ButhWatcher.Form4).TextBox1.Text = memo
                                                        CType(dialog, ButhWatcher.Form4).Button1.PerformClick()
                                                    End Sub}
            edit.Run(Sub() Click(f.PictureBox9))
        Next
        Assert.AreEqual("again", GetField(f, "Instruction").ToString())
    End Sub

End Class
