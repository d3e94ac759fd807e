''' <summary>The pattern trial, Form3 for the words and Form2 for the pattern.</summary>
Public Class TrialTests
    Inherits WebTest

    ''' <summary>
    ''' Two anchors hold .jpg links and one tag holds .png, so the word choices below can pick out
    ''' either anchor, both anchors or all three tags, while the b tag never matches.
    ''' </summary>
    Private Const Page As String = "<a href=""p/1.jpg"">one</a><b>1</b> <a href=""p/thumb2.jpg"">two</a> <img src=""x.png"">"

    ''' <summary>
    ''' Runs a trial on the item pattern box. Form3 gets the words and modes; Form2's list is kept
    ''' and Form2 is answered by onForm2, or cancelled.
    ''' </summary>
    Private Function Trial(f As ButhWatcher.Form1, words As String, Optional shifts As String = "", Optional narrow As Boolean = False,
                           Optional nextTag As Boolean = False, Optional onForm2 As Action(Of ButhWatcher.Form2) = Nothing) As List(Of String)
        ' Form2's list items come first and the Dialogs helper's texts after them, so a rejected
        ' input shows up as its message in place of any tags.
        Dim listed As New List(Of String)
        ' The checked pattern goes into whichever box has focus, so TextBox3 is focused first.
        f.TextBox3.Focus()
        Dim dialogs As New Dialogs With {
            .OnForm = Sub(dialog)
                          If TypeOf dialog Is ButhWatcher.Form3 Then
                              Dim ask = CType(dialog, ButhWatcher.Form3)
                              Assert.AreEqual("ItemURL", ask.Label5.Text)
                              ask.TextBox1.Text = words
                              ' Shifts must hold two space-separated values. With "3 1", TextBox2
                              ' gets 3 and TextBox3 gets 1.
                              If shifts <> "" Then ask.TextBox2.Text = shifts.Split(" "c)(0) : ask.TextBox3.Text = shifts.Split(" "c)(1)
                              ask.CheckBox1.Checked = narrow
                              ask.CheckBox2.Checked = nextTag
                              ask.Button1.PerformClick()
                          Else
                              Dim make = CType(dialog, ButhWatcher.Form2)
                              listed.AddRange(make.ListBox1.Items.Cast(Of String))
                              ' Button3 closes Form2 without applying anything. This is the
                              ' default when a test gives no handler.
                              If onForm2 Is Nothing Then make.Button3.PerformClick() Else onForm2(make)
                          End If
                      End Sub}
        ' Clicking PictureBox7 opens the dialogs, and Run hands each one to OnForm.
        dialogs.Run(Sub() Click(f.PictureBox7))
        listed.AddRange(dialogs.Texts)
        Return listed
    End Function

    ''' <summary>
    ''' TextBox3 starts as "old" so a test can see whether a trial replaced it.
    ''' </summary>
    Private Shadows Function Prepare() As ButhWatcher.Form1
        Web.Page("/t.html", Page)
        Dim f = Start()
        f.TextBox1.Text = Web.Url("/t.html")
        f.TextBox3.Text = "old"
        Return f
    End Function

    <Test>
    Public Sub TheMatchingTagsAreListedAndTheCheckedPatternGoesIntoTheFocusedBox()
        Dim f = Prepare()
        ' The pattern needs a single digit before .jpg, so p/1.jpg matches and thumb2.jpg does
        ' not, which is why Label6 reads 1.
        Dim pattern As String = "href=""(?<URL>p/\d\.jpg)"""
        Dim listed = Trial(f, ".jpg", onForm2:=Sub(make)
                                                    make.TextBox3.Text = pattern
                                                    make.Button1.PerformClick()
                                                    Assert.AreEqual("1", make.Label6.Text)
                                                    make.Button2.PerformClick()
                                                End Sub)
        CollectionAssert.AreEqual({"<a href=""p/1.jpg"">", "<a href=""p/thumb2.jpg"">"}, listed)
        Assert.AreEqual(pattern, f.TextBox3.Text)
        Assert.IsTrue(f.Visible)
        Assert.AreEqual(Web.Url("/t.html"), f.TextBox1.Text)
    End Sub

    <Test>
    Public Sub CancelInEitherDialogChangesNothing()
        Dim f = Prepare()
        f.TextBox15.Text = "from"
        ' With empty words, no request reaches the test server.
        Trial(f, "")
        CollectionAssert.IsEmpty(Web.Requests)
        Trial(f, ".jpg", onForm2:=Sub(make)
                                      make.TextBox3.Text = "new"
                                      make.TextBox2.Text = "changed"
                                      make.Button3.PerformClick()
                                  End Sub)
        Assert.AreEqual("old", f.TextBox3.Text)
        Assert.AreEqual("from", f.TextBox15.Text)
    End Sub

    <Test>
    Public Sub TheWordsAndModesChooseTheTags()
        Dim f = Prepare()
        ' A leading ^ excludes a word, and two spaces act like AND. So the first line keeps only
        ' p/1.jpg and the second keeps only thumb2.
        CollectionAssert.AreEqual({"<a href=""p/1.jpg"">"}, Trial(f, ".jpg AND ^thumb"))
        CollectionAssert.AreEqual({"<a href=""p/thumb2.jpg"">"}, Trial(f, ".jpg  thumb"))
        CollectionAssert.AreEqual({"<a href=""p/1.jpg"">", "<a href=""p/thumb2.jpg"">", "<img src=""x.png"">"}, Trial(f, ".jpg OR .png"))
        ' A negated word after OR is rejected, and its message is returned.
        CollectionAssert.AreEqual({"ORで2語目のNotは受理できません"}, Trial(f, ".jpg OR ^thumb"))
        CollectionAssert.IsEmpty(Trial(f, "a b c d"))
        ' NextTag extends each match through the following closing tag.
        CollectionAssert.AreEqual({"<a href=""p/1.jpg"">one</a>", "<a href=""p/thumb2.jpg"">two</a>"}, Trial(f, ".jpg", nextTag:=True))
        ' Narrow keeps 3 characters before .jpg and 1 after it. For the first anchor that gives
        ' p/1 and a quote, and for the second anchor mb2 and a quote.
        CollectionAssert.AreEqual({"p/1.jpg""", "mb2.jpg"""}, Trial(f, ".jpg", "3 1", narrow:=True))
        ' The first shift value is kept in the ShiftF setting.
        Assert.AreEqual("3", ButhWatcher.My.MySettings.Default.ShiftF)
    End Sub

End Class
