Imports System.IO
Imports ButhWatcher.My

''' <summary>Start and close.</summary>
Public Class StartTests
    Inherits FormTest

    <Test>
    Public Sub ClosingKeepsTheSettingsAndTheVisitedPagesForTheNextStart()
        Dim f = Start()
        ' Label34 starts at 8, and clicking it makes it 16, which the next start shows.
        Assert.AreEqual("Items=0", f.Label17.Text, "Form1_Load ran to its end")
        Assert.AreEqual("8", f.Label34.Text)
        f.CheckBox9.Checked = True
        f.TextBox4.Text = SaveFolder
        CallPrivate(f, "Label34_Click", f.Label34, EventArgs.Empty)
        CallPrivate(f, "HashTable", "http://127.0.0.1/seen.html")
        f.Close()
        ' What the application's shutdown does with SaveMySettingsOnExit set.
        MySettings.Default.Save()
        ' Reload reads the saved values back, as a new start would.
        MySettings.Default.Reload()
        ' Closing wrote the duplicate table to Hash.dat in the working folder; the next start
        ' reads it, so seen.html is no longer new.
        Assert.IsTrue(File.Exists("Hash.dat"))

        f = Start()
        Assert.IsTrue(f.CheckBox9.Checked)
        Assert.AreEqual(SaveFolder, f.TextBox4.Text)
        Assert.AreEqual("16", f.Label34.Text)
        Assert.AreEqual("", f.TextBox8.Text)
        Assert.IsFalse(CallPrivate(f, "HashCheck", "http://127.0.0.1/seen.html"))
    End Sub

End Class
