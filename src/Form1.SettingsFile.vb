' Loads and saves the form's settings as a text file of "[Tag]value" lines, and starts an external
' helper program chosen by the user. The save handler writes every tag in a fixed order ending
' with "[End]", and LoadSetting reads those tags back into the same text boxes, check boxes and
' numeric field. Values that span lines are written with their line breaks, and the loader
' collects them as continuation lines until the next tag. Timer1 is stopped while each dialog or
' launch runs and restarted afterwards, and the Instruction builder and Folder are shared with the
' rest of the form.
Imports System.IO
Imports System.String
Imports System.Text
Imports System.Threading
Imports System.Web


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reads the file line by line, splits each line into tag and value, and assigns the value to
    ''' the control that the matching Case names. Boolean tags go through CBool and "[Layer]"
    ''' through Integer.Parse, so a value that is not "True"/"False" or not a number in the
    ''' control's range throws. Tags that no Case names are skipped. Four tags can span several
    ''' lines: "[PagePattern]", "[ItemPattern]", "[Pattern]" and "[Instruction]". Because
    ''' "[ItemPattern]" and "[Pattern]" both fill TextBox3, whichever comes later in the file wins.
    ''' </summary>
    Private Sub LoadSetting(filename As String)
        Dim stReader As StreamReader
        Dim line As String
        Dim tag As String
        Dim messageText As String
        Dim Repeat As Boolean
        Repeat = False
        ' This resets Instruction to "NoInstruction" so that a file without an [Instruction] tag
        ' does not keep the previously loaded text, even an empty one.
        Instruction.Clear().Append("NoInstruction")
        ' Read from a copy in memory, so a value that throws below leaves the file unlocked.
        stReader = New StreamReader(New MemoryStream(File.ReadAllBytes(filename)), Encoding.Default)
        line = ""
        Do
            ' When Repeat is True, line already holds the tag line that ended a multi-line section,
            ' so it is parsed here instead of being skipped by another read.
            If Repeat = False Then
                line = stReader.ReadLine()
            End If
            Repeat = False

            ' The first line that does not start with "[" ends loading, as does an empty file.
            ' Continuation lines are only consumed inside the multi-line sections.
            If line Is Nothing OrElse line.StartsWith("[") = False Then
                Exit Do
            End If
            ' For "[Layer]3" the "]" is at index 6, so tag is "[Layer]" and messageText is "3". A
            ' line with no "]" gives IndexOf -1, an empty tag and the whole line as messageText,
            ' and the empty tag ends loading.
            tag = line.Substring(0, line.IndexOf("]") + 1)
            messageText = line.Substring(line.IndexOf("]") + 1)

            Select Case tag
                Case "[Setting]"
                    TextBox10.Text = messageText
                Case "[Project]"
                    TextBox9.Text = messageText
                Case "[Home]"
                    TextBox1.Text = messageText
                Case "[KeyWord]"
                    TextBox2.Text = messageText
                Case "[ItemFolder]"
                    TextBox4.Text = messageText
                    ' Besides filling the text box, the item folder value is also stored in the
                    ' form's Folder field.
                    Folder = messageText
                Case "[SubName]"
                    TextBox12.Text = messageText
                Case "[ChildName]"
                    TextBox5.Text = messageText
                Case "[SubGet]"
                    CheckBox2.Checked = CBool(messageText)
                Case "[SubKey]"
                    CheckBox17.Checked = CBool(messageText)
                Case "[ChildKey]"
                    CheckBox19.Checked = CBool(messageText)
                Case "[ChildTop]"
                    CheckBox20.Checked = CBool(messageText)
                Case "[Sub]"
                    CheckBox1.Checked = CBool(messageText)
                Case "[ShortCut]"
                    CheckBox13.Checked = CBool(messageText)
                Case "[Old]"
                    TextBox6.Text = messageText
                Case "[New]"
                    TextBox7.Text = messageText
                Case "[Root]"
                    TextBox8.Text = messageText
                Case "[OldPage]"
                    TextBox17.Text = messageText
                Case "[NewPage]"
                    TextBox18.Text = messageText
                Case "[Clip]"
                    CheckBox4.Checked = CBool(messageText)
                Case "[Download]"
                    CheckBox5.Checked = CBool(messageText)
                Case "[addChild]"
                    CheckBox8.Checked = CBool(messageText)
                Case "[SelfReferer]"
                    CheckBox9.Checked = CBool(messageText)

                Case "[Title]"
                    CheckBox10.Checked = CBool(messageText)
                Case "[Word]"
                    CheckBox11.Checked = CBool(messageText)
                Case "[TitleWord]"
                    CheckBox18.Checked = CBool(messageText)
                Case "[FileMode]"
                    CheckBox3.Checked = CBool(messageText)
                Case "[Ext]"
                    CheckBox12.Checked = CBool(messageText)
                Case "[Select]"
                    CheckBox7.Checked = CBool(messageText)
                Case "[Layer]"
                    NumericUpDown1.Value = Integer.Parse(messageText)
                Case "[CkPage]"
                    CheckBox14.Checked = CBool(messageText)
                Case "[CkItem]"
                    CheckBox15.Checked = CBool(messageText)
                Case "[RepPage1]"
                    TextBox13.Text = messageText
                Case "[RepPage2]"
                    TextBox14.Text = messageText
                Case "[RepItem1]"
                    TextBox15.Text = messageText
                Case "[RepItem2]"
                    TextBox16.Text = messageText

                Case "[PagePattern]"
                    TextBox19.Text = messageText
                    Repeat = False
                    ' Peek is -1 when this tag line was the last one, and then Repeat stays False
                    ' and the outer loop ends. Otherwise the inner loop appends lines until it
                    ' reads a line starting with "[" or reaches the end. The check uses only "[",
                    ' so a pattern line that itself starts with "[" is read back as the next tag.
                    If stReader.Peek() >= 0 Then
                        Do
                            line = stReader.ReadLine()
                            If line.StartsWith("[") = False Then
                                TextBox19.Text &= vbCrLf & "" & line
                            Else
                                Exit Do
                            End If
                        Loop While stReader.Peek() >= 0
                        ' Repeat is set even when the stream ran out on a continuation line, and
                        ' that line then fails the "[" check at the top and ends the loop.
                        Repeat = True
                    End If
                Case "[ItemPattern]"
                    TextBox3.Text = messageText
                    Repeat = False
                    If stReader.Peek() >= 0 Then
                        Do
                            line = stReader.ReadLine()
                            If line.StartsWith("[") = False Then
                                TextBox3.Text &= vbCrLf & "" & line
                            Else
                                Exit Do
                            End If
                        Loop While stReader.Peek() >= 0
                        Repeat = True
                    End If
                Case "[Pattern]"
                    TextBox3.Text = messageText
                    Repeat = False
                    If stReader.Peek() >= 0 Then
                        Do
                            line = stReader.ReadLine()
                            If line.StartsWith("[") = False Then
                                TextBox3.Text &= vbCrLf & "" & line
                            Else
                                Exit Do
                            End If
                        Loop While stReader.Peek() >= 0
                        Repeat = True
                    End If
                Case "[Instruction]"
                    ' Clear replaces the "NoInstruction" placeholder or any earlier text before
                    ' the first line is appended.
                    Instruction.Clear().Append(messageText)
                    Repeat = False
                    ' This loop has no Peek guard, so ReadLine can return Nothing at end of file.
                    ' The IsNot Nothing test covers that case, and the Nothing line then ends the
                    ' outer loop at the top check.
                    Do
                        line = stReader.ReadLine()
                        If line IsNot Nothing AndAlso line.StartsWith("[") = False Then
                            messageText = line
                            Instruction.Append(vbCrLf & "" & messageText)
                        Else
                            Exit Do
                        End If
                    Loop While stReader.Peek() >= 0
                    Repeat = True

                ' "[End]" stops loading even if more tag lines follow it.
                Case "[End]"
                    Exit Do
                Case ""
                    Exit Do
            End Select
            ' A tag line that ended a section is still parsed when it is the last line.
        Loop While Repeat OrElse stReader.Peek() >= 0
        stReader.Close()
    End Sub



    Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
        Dim res As System.Windows.Forms.DialogResult
        ' The Busy check comes before Timer1.Stop, so a click while busy leaves the timer running.
        If Busy = True Then Exit Sub
        Dim filename As String
        Timer1.Stop()
        SaveFileDialog1.InitialDirectory = SettingFolder
        ' The dialog starts from the remembered settings folder, with the current setting name as
        ' the file name.
        SaveFileDialog1.FileName = TextBox10.Text & ".txt"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.RestoreDirectory = True
        SaveFileDialog1.Filter = "txtファイル|*.txt"
        res = SaveFileDialog1.ShowDialog()
        If res = Windows.Forms.DialogResult.OK Then
            ' For "C:\S\abc.txt", SettingFolder becomes "C:\S" and TextBox10 becomes "abc". The
            ' folder is also stored in My.Settings for the next save.
            SettingFolder = SaveFileDialog1.FileName.Replace("/", "\")  ' Mono answers with "/"
            TextBox10.Text = SettingFolder.Substring(SettingFolder.LastIndexOf("\") + 1)
            SettingFolder = SettingFolder.Substring(0, SettingFolder.LastIndexOf("\"))
            TextBox10.Text = TextBox10.Text.Substring(0, TextBox10.Text.LastIndexOf("."))
            My.Settings.SettingFolder = SettingFolder
            Dim stWriter As StreamWriter
            filename = SaveFileDialog1.FileName
            stWriter = New StreamWriter(filename, False, Encoding.Default)
            ' The tags are written in the order LoadSetting expects, one "[Tag]value" per line.
            ' Multi-line text is written with its own line breaks, so its extra lines follow the
            ' tag line and become continuation lines on load.
            stWriter.WriteLine("[Setting]" & TextBox10.Text)
            stWriter.WriteLine("[Project]" & TextBox9.Text)
            stWriter.WriteLine("[Home]" & TextBox1.Text)
            stWriter.WriteLine("[KeyWord]" & TextBox2.Text)
            stWriter.WriteLine("[ItemFolder]" & TextBox4.Text)
            stWriter.WriteLine("[SubName]" & TextBox12.Text)
            stWriter.WriteLine("[ChildName]" & TextBox5.Text)
            stWriter.WriteLine("[SubGet]" & CheckBox2.Checked.ToString)
            stWriter.WriteLine("[SubKey]" & CheckBox17.Checked.ToString)
            stWriter.WriteLine("[ChildKey]" & CheckBox19.Checked.ToString)
            stWriter.WriteLine("[ChildTop]" & CheckBox20.Checked.ToString)
            stWriter.WriteLine("[Sub]" & CheckBox1.Checked.ToString)
            stWriter.WriteLine("[ShortCut]" & CheckBox13.Checked.ToString)
            stWriter.WriteLine("[Old]" & TextBox6.Text)
            stWriter.WriteLine("[New]" & TextBox7.Text)
            stWriter.WriteLine("[Root]" & TextBox8.Text)
            stWriter.WriteLine("[OldPage]" & TextBox17.Text)
            stWriter.WriteLine("[NewPage]" & TextBox18.Text)
            stWriter.WriteLine("[Clip]" & CheckBox4.Checked.ToString)
            stWriter.WriteLine("[Download]" & CheckBox5.Checked.ToString)
            stWriter.WriteLine("[addChild]" & CheckBox8.Checked.ToString)
            stWriter.WriteLine("[SelfReferer]" & CheckBox9.Checked.ToString)

            stWriter.WriteLine("[Title]" & CheckBox10.Checked.ToString)
            stWriter.WriteLine("[Word]" & CheckBox11.Checked.ToString)
            stWriter.WriteLine("[TitleWord]" & CheckBox18.Checked.ToString)
            stWriter.WriteLine("[FileMode]" & CheckBox3.Checked.ToString)
            stWriter.WriteLine("[Ext]" & CheckBox12.Checked.ToString)
            stWriter.WriteLine("[Select]" & CheckBox7.Checked.ToString)
            ' NumericUpDown1.Value is written with ToString and read back with Integer.Parse.
            stWriter.WriteLine("[Layer]" & NumericUpDown1.Value.ToString)
            stWriter.WriteLine("[CkPage]" & CheckBox14.Checked.ToString)
            stWriter.WriteLine("[CkItem]" & CheckBox15.Checked.ToString)
            stWriter.WriteLine("[RepPage1]" & TextBox13.Text)
            stWriter.WriteLine("[RepPage2]" & TextBox14.Text)
            stWriter.WriteLine("[RepItem1]" & TextBox15.Text)
            stWriter.WriteLine("[RepItem2]" & TextBox16.Text)
            stWriter.WriteLine("[PagePattern]" & TextBox19.Text)
            stWriter.WriteLine("[ItemPattern]" & TextBox3.Text)
            stWriter.WriteLine("[Pattern]" & TextBox3.Text)
            ' When no instruction was loaded, the placeholder "NoInstruction" is what gets saved.
            stWriter.WriteLine("[Instruction]" & Instruction.ToString)
            ' "[End]" marks the last tag, and the loader stops when it reads it.
            stWriter.WriteLine("[End]")
            stWriter.Close()
            ' Both edit flags are cleared only after the file has been written and closed.
            Edit1 = False
            Edit2 = False
        End If
        ' ClippedURL is refreshed from the clipboard text whether the dialog was confirmed or
        ' cancelled, just before Timer1 restarts.
        ClippedURL = Clipboard.GetText()
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' A Shift+click lets the user pick the helper executable and stores its path in
    ''' My.Settings.AidApplication. A plain click starts that executable, passing TextBox1's text as
    ''' a single quoted argument.
    ''' </summary>
    Private Sub PictureBox12_Click(sender As Object, e As EventArgs) Handles PictureBox12.Click
        Timer1.Stop()
        Dim AidApplication = My.Settings.AidApplication
        Dim res As System.Windows.Forms.DialogResult
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            If AidApplication <> "" Then
                ' A stored path with a backslash is split at the last one into folder and file
                ' name. A value without one is used as both, so the dialog still opens with
                ' something filled in.
                If AidApplication.Contains("\") = True Then
                    OpenFileDialog1.InitialDirectory = AidApplication.Substring(0, AidApplication.LastIndexOf("\"))
                    OpenFileDialog1.FileName = AidApplication.Substring(AidApplication.LastIndexOf("\") + 1)
                Else
                    OpenFileDialog1.InitialDirectory = AidApplication
                    OpenFileDialog1.FileName = AidApplication
                End If
            End If
            ' With DereferenceLinks off, choosing a shortcut returns the shortcut file's own path
            ' and not its target.
            OpenFileDialog1.DereferenceLinks = False
            OpenFileDialog1.Filter = "実行ファイル|*.exe"
            OpenFileDialog1.CheckFileExists = True
            res = OpenFileDialog1.ShowDialog()
            If res = Windows.Forms.DialogResult.OK Then
                My.Settings.AidApplication = OpenFileDialog1.FileName
            End If
        Else
            Dim mystartinfo As New  _
          System.Diagnostics.ProcessStartInfo()

            ' File.Exists is False for an empty or unset path, so this branch shows an error box
            ' and restarts the timer before leaving.
            If System.IO.File.Exists(AidApplication) = False Then
                MessageBox.Show("ButhTub.exeがみつかりません。", "エラー",
          MessageBoxButtons.OK, MessageBoxIcon.Error)
                Timer1.Start()
                Exit Sub
            End If

            Dim args As String = TextBox1.Text
            Dim BraceEnd As Integer = args.IndexOf("}")
            If BraceEnd > -1 Then args = args.Substring(BraceEnd + 1)
            ' Inner quotes are escaped as \" and the text is wrapped in quotes so the helper
            ' receives it as one argument. For example, a"b is passed as "a\"b".
            args = args.Replace("""", "\""")
            mystartinfo.FileName = AidApplication
            mystartinfo.Arguments = """" & args & """"
            System.Diagnostics.Process.Start(mystartinfo)

        End If
        ' Both branches reach this line, so the timer restarts after choosing a file or after
        ' starting the process.
        Timer1.Start()
    End Sub


End Class
