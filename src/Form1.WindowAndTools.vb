' Window and tool handlers for the main form: widening and narrowing the window, growing and
' shrinking three multi-line text boxes, stepping a selection line by line through two pattern
' boxes, font choice, a right-click clipboard menu, a keyword survey, writing a URL shortcut file
' and accepting a dropped source file. Several handlers share form state. The Over1, Over3 and
' Over19 flags are set when a box is enlarged, read by the context menu and cleared by ResizeBox.
' Pos3text and Pos19Text carry the stepping position from one button press to the next. SearchWord
' is raised only around the synthetic Button1 click of the keyword survey and is read by
' DebugHtml.
Imports System.Web
Imports System.IO
Imports System.Text
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One-shot check: the timer stops itself, so it runs once per Start. The scroll bar is shown
    ''' when the last character sits past line index 3, so a five-line text (end on index 4) gets a
    ''' vertical bar and a four-line text does not. ScrollBars is assigned only when the state
    ''' changes.
    ''' </summary>
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        Timer3.Stop()

        If TextBox3.GetLineFromCharIndex(TextBox3.TextLength) > 3 Then
            If Not (TextBox3.ScrollBars = ScrollBars.Vertical) Then
                TextBox3.ScrollBars = ScrollBars.Vertical
            End If
        Else
            If TextBox3.ScrollBars = ScrollBars.Vertical Then
                TextBox3.ScrollBars = ScrollBars.None
            End If
        End If

        If TextBox19.GetLineFromCharIndex(TextBox19.TextLength) > 3 Then
            If Not (TextBox19.ScrollBars = ScrollBars.Vertical) Then
                TextBox19.ScrollBars = ScrollBars.Vertical
            End If
        Else
            If TextBox19.ScrollBars = ScrollBars.Vertical Then
                TextBox19.ScrollBars = ScrollBars.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes an InternetShortcut file (the ini-style .URL format) holding the given URL into
    ''' Download.Folder, choosing a file name not yet taken there.
    ''' </summary>
    Private Sub WriteShortcut(URL As String)
        ' Shortcuts are written only while UseDownload is set.
        If UseDownload = False Then Return
        Dim sw As StreamWriter
        Dim fname As String

        Try
            Dim path As String = Download.Folder
            ' The folder is created, and counted through Download.Increment, only when both
            ' Permission and UseDownload hold.
            If Permission Then
                If UseDownload = True Then
                    If Not IO.Directory.Exists(path) Then
                        My.Computer.FileSystem.CreateDirectory(path)
                        Download.Increment()
                    End If
                End If
            End If
            ' The probe order is web.URL, then web001.URL, web002.URL and so on. Each pass
            ' rebuilds the base name and inserts the counter four characters from the end, which
            ' places it before ".URL". For example, with web.URL present, h=1 gives
            ' path\web001.URL. D3 pads to three digits, and past 999 the counter simply grows to
            ' four.
            Dim h As Integer = 0
            fname = path & "\web.URL"
            While (IO.File.Exists(fname))
                h += 1
                fname = path & "\web.URL"
                fname = fname.Insert(fname.Length - 4, h.ToString("D3"))
            End While
            sw = New StreamWriter(fname, False, Encoding.Default)
            sw.WriteLine("[InternetShortcut]")
            sw.WriteLine("URL=" & URL)
            sw.Close()
        Catch ex As Exception
            ' Any failure here, such as a folder that does not exist because it was not created
            ' above, or a write error, is swallowed, and MesError is cleared rather than set.
            MesError = ""
        End Try

    End Sub

    ''' <summary>
    ''' Toggles between the narrow (429) and wide (830) form widths, scaled by AdjScale. The
    ''' difference, 401, is exactly the shift applied when CheckBox6 is set, so the right edge stays
    ''' put and the panel opens to the left. Example at AdjScale 1: X=300 gives pos=-101, which is
    ''' clamped to 5.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim pos As Integer = Me.Location.X
        If Wide = False Then
            Wide = True
            Button7.Text = "Close   "
            If CheckBox6.Checked Then
                pos = CInt(pos - 401 * AdjScale)
                If pos < 0 Then pos = 5
            End If
            Me.Width = 830 * AdjScale
            ' The overflow check uses the form's current X, not the shifted pos. When the wide
            ' form would pass winWidth, it is pinned so that its right edge lands 835 units short
            ' of the screen width's end, which leaves a 5-unit margin.
            If Me.Location.X + (835 * AdjScale) > winWidth Then pos = CInt(winWidth - (835 * AdjScale))
            Me.Location = (New System.Drawing.Point(pos, Me.Location.Y))
        Else
            Wide = False
            Button7.Text = "Open   "
            Me.Width = 429 * AdjScale
            If CheckBox6.Checked Then
                pos = CInt(pos + 401 * AdjScale)
                Me.Location = New System.Drawing.Point(pos, Me.Location.Y)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The returned position is stored, so the next press selects the following line of TextBox19.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Pos19Text = nextPattern(TextBox19.Text, Pos19Text, 19)
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Pos3text = nextPattern(TextBox3.Text, Pos3text, 3)
    End Sub

    ''' <summary>
    ''' Shared by CheckBox10 and CheckBox18. TextBox2 and Label2 are enabled when either is checked.
    ''' They are disabled only when these two and CheckBox17 and CheckBox19 all count as off, where
    ''' a disabled box counts as off whatever its checked state.
    ''' </summary>
    Private Sub CheckBox10_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox10.CheckedChanged, CheckBox18.CheckedChanged
        If CheckBox10.Checked = True Or CheckBox18.Checked = True Then
            TextBox2.Enabled = True
            Label2.Enabled = True
            Label2.ForeColor = System.Drawing.Color.MediumBlue
        End If
        If CheckBox10.Checked Then
            CheckBox10.ForeColor = System.Drawing.Color.MediumBlue
        Else
            CheckBox10.ForeColor = System.Drawing.SystemColors.ControlText
        End If
        If CheckBox18.Checked Then
            CheckBox18.ForeColor = System.Drawing.Color.MediumBlue
        Else
            CheckBox18.ForeColor = System.Drawing.SystemColors.ControlText
        End If

        If ((CheckBox17.Enabled = True And CheckBox17.Checked = False) Or (CheckBox17.Enabled = False)) And _
                ((CheckBox19.Enabled = True And CheckBox19.Checked = False) Or (CheckBox19.Enabled = False)) And _
                            CheckBox10.Checked = False And CheckBox18.Checked = False Then
            TextBox2.Enabled = False
            Label2.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Selects, in box 3 or 19, the line that starts at PosText and returns where the next line
    ''' starts. CRLF breaks are tried before a lone CR. Example: for "ab" CRLF "cd", start 0 finds
    ''' CRLF at 2, selects 2 characters and returns 4. Start 4 finds no break, so it selects "cd"
    ''' and returns 0, and the next press wraps to the top.
    ''' </summary>
    Private Function nextPattern(Pat As String, PosText As Integer, Num As Integer) As Integer
        Dim Posi As Integer = PosText
        Dim pLength As Integer

        ' A start at or beyond the end, which happens after the last line was selected from a text
        ' ending in a break or when the text was shortened since the last press, begins again from
        ' 0. A break at index 0, an empty first line, counts as found.
        If PosText >= Pat.Length Then PosText = 0
        If Pat.IndexOf(ControlChars.CrLf, PosText) > -1 Then
            Posi = Pat.IndexOf(ControlChars.CrLf, PosText)
            If Posi = -1 Then
                pLength = Pat.Length - PosText
            Else
                pLength = Posi - PosText
            End If
            Posi += 2
        ElseIf Pat.IndexOf(vbCr, PosText) > -1 Then
            Posi = Pat.IndexOf(vbCr, PosText)
            If Posi = -1 Then
                pLength = Pat.Length - PosText
            Else
                pLength = Posi - PosText
            End If
            Posi += 1
        Else
            ' With no further break, the rest of the text is selected and 0 is returned so
            ' stepping restarts. The inner Else is reached only for an empty text: the start
            ' resets to 0, nothing is found, and an empty selection at 0 results.
            If PosText < Pat.Length Then
                pLength = Pat.Length - PosText
                Posi = 0
            Else
                If Pat.IndexOf(vbCr, 0) > 0 Then
                    Posi = 0
                    pLength = Pat.IndexOf(vbCr, 0)
                Else
                    Posi = 0
                    pLength = Pat.Length
                End If
            End If
        End If
        ' Any Num other than 3 is routed to TextBox19.
        If Num = 3 Then
            Tex3Caret(PosText, pLength)
        Else
            Tex19Caret(PosText, pLength)
        End If
        Return Posi

    End Function

    ''' <summary>
    ''' When the match starts at 0, the caret is first moved to the top and scrolled there. The span
    ''' is then selected and scrolled into view. Focus is needed because a TextBox hides its
    ''' selection while unfocused with the default HideSelection.
    ''' </summary>
    Private Sub Tex3Caret(PatPos As Integer, PatLength As Integer)
        If PatPos = 0 Then TextBox3.SelectionStart() = 0 : TextBox3.ScrollToCaret()

        TextBox3.SelectionStart() = PatPos
        TextBox3.SelectionLength() = PatLength
        TextBox3.ScrollToCaret()
        TextBox3.Focus()
    End Sub
    ''' <summary>
    ''' Same as Tex3Caret, for TextBox19.
    ''' </summary>
    Private Sub Tex19Caret(PatPos As Integer, PatLength As Integer)
        If PatPos = 0 Then TextBox19.SelectionStart() = 0 : TextBox19.ScrollToCaret()
        TextBox19.SelectionStart() = PatPos
        TextBox19.SelectionLength() = PatLength
        TextBox19.ScrollToCaret()
        TextBox19.Focus()
    End Sub

    ''' <summary>
    ''' Flips the always-on-top state, marks it by the picture box colour and persists it in
    ''' My.Settings.Top. DoEvents lets the colour change paint at once.
    ''' </summary>
    Private Sub PictureBox8_Click(sender As Object, e As System.EventArgs) Handles PictureBox8.Click
        If TopMost Then
            TopMost = False
            PictureBox8.BackColor = System.Drawing.SystemColors.Window
        Else
            TopMost = True
            PictureBox8.BackColor = System.Drawing.Color.Aquamarine
        End If
        My.Settings.Top = TopMost
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Overwrites html.txt in Folder with the given HTML, except while the keyword survey runs.
    ''' </summary>
    Private Sub DebugHtml(html As StringBuilder)
        If SearchWord Then Return
        Dim objstream As StreamWriter
        objstream = New StreamWriter(Folder & "\html.txt", False, Encoding.Default)
        objstream.Write(html.ToString)
        objstream.Close()
    End Sub

    ''' <summary>
    ''' Caps the control at 9: reaching 10 sets it back to 9, which raises this handler once more,
    ''' and the second call sees 9 and stops.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        If NumericUpDown1.Value = 10 Then NumericUpDown1.Value = 9
    End Sub

    ''' <summary>
    ''' Resets settings through Newing after confirmation, but keeps CheckBox7, which also picks
    ''' which default URL pattern goes into TextBox19.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If Busy Then Return
        Dim ANS As Integer = MessageBox.Show("現在の設定内容がリセットされます" & ControlChars.CrLf & vbCrLf _
                                             & "　　　よろしいですか？", "確認", MessageBoxButtons.OKCancel, _
                                                         MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If ANS = DialogResult.OK Then
            Dim CH7 As Boolean = CheckBox7.Checked
            Newing()
            CheckBox7.Checked = CH7
            CheckBox18.Checked = False
            If CheckBox7.Checked Then
                TextBox19.Text = OriginURLwhtml
            Else
                TextBox19.Text = OriginURLwohtml
            End If
            CheckBox10.Checked = False
            TextBox3.Text = OriginItemURL
            ' The default regex pairs match a whole line and prefix it with ../../; for example,
            ' "a/b" becomes "../../a/b".
            TextBox13.Text = "^(.+?)+$"
            TextBox14.Text = "../../$&"
            TextBox15.Text = "^(.+?)+$"
            TextBox16.Text = "../../$&"
        End If

    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        If Busy Then Return
        ' A Shift-click opens the chosen file instead of browsing. The stored path uses
        ' backslashes, so it is turned into a quoted, slash-separated path for xdg-open.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            If File.Exists(TextBox9.Text) Then
                Process.Start("xdg-open", """" & TextBox9.Text.Replace("\", "/") & """")  ' Mono opens it through the desktop's opener
            Else
                MessageBox.Show(TextBox9.Text & " が存在しません。", "Error", MessageBoxButtons.OK, _
                                                MessageBoxIcon.Exclamation)
            End If
        Else
            OpenFileDialog1.FileName = TextBox9.Text
            OpenFileDialog1.InitialDirectory = sourceFolder
            OpenFileDialog1.DereferenceLinks = False
            OpenFileDialog1.Filter = "テキストファイル|*.txt"
            OpenFileDialog1.CheckFileExists = True
            Dim Ans As DialogResult = OpenFileDialog1.ShowDialog()
            If Ans = DialogResult.OK Then
                TextBox9.Text = OpenFileDialog1.FileName.Replace("/", "\")  ' Mono answers with "/"
                My.Settings.FFname = TextBox9.Text
                ' The source folder is everything before the last backslash; "dir\sub\list.txt"
                ' gives "dir\sub". Both the file and the folder are persisted so the dialog starts
                ' there next time.
                sourceFolder = TextBox9.Text.Substring(0, TextBox9.Text.LastIndexOf("\"))
                My.Settings.sourceFolder = sourceFolder
            End If
        End If
    End Sub

    ''' <summary>
    ''' The font dialog is pinned to size 9, because only the face name is used: setFont applies it
    ''' at fixed sizes. On request, the same face also goes to the text boxes through SetFont2 and
    ''' is saved as TexFont.
    ''' </summary>
    Private Sub PictureBox10_Click(sender As Object, e As EventArgs) Handles PictureBox10.Click
        If Busy Then Return
        Dim fontD As New FontDialog
        With fontD
            .ShowColor = False
            .MinSize = 9
            .MaxSize = 9
            .Font = My.Settings.Font
            .FixedPitchOnly = False
            .FontMustExist = True
            .Color = TextBox1.ForeColor
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                My.Settings.Font = .Font
                setFont()
                Dim Ans As Integer = MessageBox.Show("フォントを 「 " & .Font.Name & " 」 に変更します。" & ControlChars.CrLf & ControlChars.CrLf _
                                                  & "Top URL欄 / Pattern欄のフォントも変更しますか？", "フォントの変更", _
                                                      MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                If Ans = DialogResult.Yes Then
                    My.Settings.TexFont = .Font
                    SetFont2(.Font)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies the face in My.Settings.Font to the form's direct child controls, with sizes and
    ''' styles chosen by control type and name. Controls inside containers are not visited. The type
    ''' test is exact, so subclasses fall through to the final Else.
    ''' </summary>
    Private Sub setFont()
        Dim fobj As Control

        myFont = My.Settings.Font

        For Each fobj In Me.Controls
            If fobj.GetType().Equals(GetType(TextBox)) Then
                ' These text boxes are skipped here because SetFont2 sizes them from the separate
                ' TexFont setting.
                If fobj.Name = "TextBox1" Or fobj.Name = "TextBox2" Or fobj.Name = "TextBox3" _
                    Or fobj.Name = "TextBox5" Or fobj.Name = "TextBox12" Or fobj.Name = "TextBox19" _
                    Or fobj.Name = "TextBox13" Or fobj.Name = "TextBox14" Or fobj.Name = "TextBox15" _
                    Or fobj.Name = "TextBox16" Then
                Else
                    fobj.Font = New Font(myFont.Name, 9)
                End If
            ElseIf fobj.GetType().Equals(GetType(CheckBox)) Then
                If fobj.Name = "CheckBox17" Or fobj.Name = "CheckBox19" Then
                    fobj.Font = New Font(myFont.Name, 8)
                Else
                    fobj.Font = New Font(myFont.Name, 9, FontStyle.Bold)
                End If
            ElseIf fobj.GetType().Equals(GetType(Button)) Then
                If fobj.Name = "Button1" Then
                    fobj.Font = New Font(myFont.Name, 12)
                Else
                    fobj.Font = New Font(myFont.Name, 9, FontStyle.Bold)
                End If
            ElseIf fobj.GetType().Equals(GetType(Label)) Then
                Select Case fobj.Name
                    Case "Label13"
                        fobj.Font = New Font(myFont.Name, 9)
                    Case "Label26", "Label36"
                        fobj.Font = New Font(myFont.Name, 9, FontStyle.Underline)
                    Case "Label4", "Label9"
                        fobj.Font = New Font(myFont.Name, 8, FontStyle.Bold)
                    Case "Label21", "Label22", "Label23", "Label29"
                        fobj.Font = New Font(myFont.Name, 7, FontStyle.Bold)
                    Case "Label33", "Label34", "Label35", "Label38", "Label39", "Label40"
                        fobj.Font = New Font(myFont.Name, 7)
                    Case "Label12", "Label14", "Label43", "Label45"
                        ' These four labels always get a fixed face at 9.75, whatever font was
                        ' chosen.
                        fobj.Font = New Font("MeiryoKe_Gothic", 9.75)
                    Case Else
                        fobj.Font = New Font(myFont.Name, 9, FontStyle.Bold)
                End Select
            ElseIf fobj.GetType().Equals(GetType(NumericUpDown)) Then
                fobj.Font = New Font(myFont.Name, 9, FontStyle.Bold)
            Else
                fobj.Font = New Font(myFont.Name, 9)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only the face name of TexFont is used. Each box keeps a fixed size (11, 10 or 9), and these
    ''' sizes match the ones FontToolStripMenuItem pins in its dialog.
    ''' </summary>
    Private Sub SetFont2(TexFont As Font)
        TextBox1.Font = New Font(TexFont.Name, 11)
        TextBox3.Font = New Font(TexFont.Name, 10)
        TextBox19.Font = New Font(TexFont.Name, 10)
        TextBox2.Font = New Font(TexFont.Name, 9)
        TextBox5.Font = New Font(TexFont.Name, 9)
        TextBox12.Font = New Font(TexFont.Name, 9)
        TextBox13.Font = New Font(TexFont.Name, 9)
        TextBox14.Font = New Font(TexFont.Name, 9)
        TextBox15.Font = New Font(TexFont.Name, 9)
        TextBox16.Font = New Font(TexFont.Name, 9)
    End Sub

    ''' <summary>
    ''' The Resize item is enabled only when the menu opens on a box that is currently enlarged, as
    ''' its Over flag records.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening1(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim TextC As Control = ContextMenuStrip1.SourceControl
        ResizeToolStripMenuItem.Enabled = False
        If TextC.Name = "TextBox1" AndAlso Over1 Then
            ResizeToolStripMenuItem.Enabled = True
        ElseIf TextC.Name = "TextBox3" AndAlso Over3 Then
            ResizeToolStripMenuItem.Enabled = True
        ElseIf TextC.Name = "TextBox19" AndAlso Over19 Then
            ResizeToolStripMenuItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The dialog size is pinned to the size of the box that was right-clicked. Boxes not listed
    ''' here get no dialog. On OK, the face is applied to all ten text boxes through SetFont2, not
    ''' only the clicked one.
    ''' </summary>
    Private Sub FontToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FontToolStripMenuItem.Click
        Dim fontDi As New FontDialog
        Dim PointSize As Integer

        Dim TextC As Control = ContextMenuStrip1.SourceControl
        PointSize = 0
        Select Case TextC.Name
            Case "TextBox1"
                PointSize = 11
            Case "TextBox3", "TextBox19"
                PointSize = 10
            Case "TextBox2", "TextBox5", "TextBox12"
                PointSize = 9
        End Select

        If PointSize = 0 Then Return
        With fontDi
            .ShowColor = False
            .MinSize = PointSize
            .MaxSize = PointSize
            .Font = My.Settings.TexFont
            .FixedPitchOnly = False
            .FontMustExist = True
            .Color = TextBox1.ForeColor
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                My.Settings.TexFont = .Font
                SetFont2(.Font)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Copies the selection, or the whole text when nothing is selected.
    ''' </summary>
    Private Sub CopyToClipToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToClipToolStripMenuItem.Click
        Dim TextB As TextBox = ContextMenuStrip1.SourceControl
        If TextB.SelectionLength > 0 Then
            TextB.Copy()
        Else
            My.Computer.Clipboard.SetText(TextB.Text)
        End If
    End Sub

    ''' <summary>
    ''' Pastes only when the clipboard holds text, so other clipboard formats are ignored.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        Dim TextB As TextBox = ContextMenuStrip1.SourceControl
        Dim oDataObj As IDataObject

        oDataObj = Clipboard.GetDataObject()
        If (oDataObj Is Nothing) = False Then
            If (oDataObj.GetDataPresent(DataFormats.Text)) Then
                TextB.Paste()
            End If
        End If

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        Dim TextB As TextBox = ContextMenuStrip1.SourceControl
        If TextB.SelectionLength > 0 Then TextB.Cut()
    End Sub

    ''' <summary>
    ''' Select-all from the menu. Focus is needed so the selection is shown.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Dim TextB As TextBox = ContextMenuStrip1.SourceControl
        TextB.SelectionStart = 0
        TextB.SelectionLength = TextB.Text.Length
        TextB.Focus()
    End Sub

    ''' <summary>
    ''' Runs the keyword survey. After confirmation, it sets SearchWord and clears the Words,
    ''' WordsNum and WordsCount results, then runs a Button1 click synchronously. After that click
    ''' returns, SearchWord is lowered and the collected words are reported. The button stays red
    ''' while the survey runs.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If Busy Then Return
        Dim Ans As Integer = MessageBox.Show("これからパターンに使用するキーワードを調査します。" & ControlChars.CrLf _
                                                & ControlChars.CrLf & "PageURL欄に<Key>のGroup名のパターンが必要です。" _
                                                & ControlChars.CrLf & "階層を辿るには同欄に<URL>のGroup名のパターンが必要です。" _
                                                & ControlChars.CrLf & ControlChars.CrLf & "ダウンロードはせず、" _
                                                & "ItemURL欄は使用しません。" & ControlChars.CrLf & ControlChars.CrLf _
                                                & "　　　　　　　　　　　　　　　　　始めていいですか？" _
                                                , "キーワード調査", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        ' vbCancel and DialogResult.Cancel share the value 2, so this comparison matches the
        ' Cancel answer.
        If Ans = vbCancel Then Return

        Button10.BackColor = System.Drawing.Color.Red
        Button10.ForeColor = System.Drawing.Color.White
        Dim FileN As String
        ' The output name defaults to URL_List, so an empty TextBox10 gives
        ' Folder\URL_List_Keywords.txt.
        If TextBox10.Text = "" Then
            FileN = "URL_List"
        Else
            FileN = TextBox10.Text
        End If

        SearchWord = True
        WordsCount = 0
        ReDim Words(0)
        ReDim WordsNum(0)

        Button1.PerformClick()
        SearchWord = False

        If WordsCount > 0 Then
            Dim buf As String = ""
            ' Fewer than 20 words are listed in the dialog and saved only on Yes. With 20 or more,
            ' the list is saved without asking and only the path is shown.
            If WordsCount < 20 Then
                Dim i As Integer
                For i = 0 To WordsCount - 1
                    buf &= "  " & WordsNum(i).ToString & vbTab & Words(i) & ControlChars.CrLf
                Next
                buf = " " & WordsCount.ToString & " 個のキーワードが見つかりました。" & vbCrLf _
                                                    & vbCrLf & "  頻度" & vbTab & "キーワード" & vbCrLf & buf _
                                             & vbCrLf & Folder & "\" & FileN & "_Keywords.txt" & vbCrLf _
                                                  & "に保存しますか?"

                Ans = MessageBox.Show(buf, "キーワードの調査", MessageBoxButtons.YesNo)
                If Ans = DialogResult.Yes Then
                    saveWord(FileN)
                End If
            Else
                saveWord(FileN)
                buf = "見つかったキーワードは 20個以上あります。" & vbCrLf & vbCrLf
                buf &= Folder & "\" & FileN & "_Keywords.txt" & vbCrLf & "に保存しました。"
                Ans = MessageBox.Show(buf, "キーワードの調査", MessageBoxButtons.OK)
            End If
        End If
        Button10.BackColor = System.Drawing.SystemColors.Control
        Button10.UseVisualStyleBackColor = True
        Button10.ForeColor = System.Drawing.SystemColors.ControlText

    End Sub

    ''' <summary>
    ''' Overwrites Folder\&lt;name&gt;_Keywords.txt. The header is followed by an empty line,
    ''' because the text already ends in CRLF before WriteLine adds its own. Each following line
    ''' holds a count, a tab and a word, in array order.
    ''' </summary>
    Private Sub saveWord(Fname As String)
        Dim sw As StreamWriter
        sw = New StreamWriter(Folder & "\" & Fname & "_Keywords.txt", False, System.Text.Encoding.Default)
        sw.WriteLine("***** Keyword List *****" & vbCrLf)
        Dim i As Integer
        For i = 0 To WordsCount - 1
            sw.WriteLine(WordsNum(i).ToString & vbTab & Words(i))
        Next
        sw.Close()
    End Sub

    ''' <summary>
    ''' Toggles Jump and shows its state by the image and the background colour.
    ''' </summary>
    Private Sub PictureBox11_Click(sender As Object, e As EventArgs) Handles PictureBox11.Click
        If Jump = True Then
            PictureBox11.Image = ThroughOff
            PictureBox11.BackColor = System.Drawing.SystemColors.Control
            Jump = False
        Else
            PictureBox11.Image = ThroughOn
            PictureBox11.BackColor = System.Drawing.Color.Yellow
            Jump = True
        End If
    End Sub

    ''' <summary>
    ''' A click grows the box to 123 (scaled) when its text runs past four lines. Over1 records this
    ''' so that the Resize menu item and ResizeBox can undo it.
    ''' </summary>
    Private Sub TextBox1_Click(sender As Object, e As EventArgs) Handles TextBox1.Click
        If TextBox1.GetLineFromCharIndex(TextBox1.TextLength) > 3 Then
            TextBox1.Height = CInt(123 * AdjScale)
            Over1 = True
        End If
    End Sub

    ''' <summary>
    ''' Boxes 3 and 19 grow their stepping buttons to the same height, so each button stays level
    ''' with its box.
    ''' </summary>
    Private Sub TextBox3_Click(sender As Object, e As EventArgs) Handles TextBox3.Click
        If TextBox3.GetLineFromCharIndex(TextBox3.TextLength) > 3 Then
            TextBox3.Height = CInt(134 * AdjScale)
            Button9.Height = CInt(134 * AdjScale)
            Over3 = True
        End If
    End Sub

    Private Sub TextBox19_Click(sender As Object, e As EventArgs) Handles TextBox19.Click
        If TextBox19.GetLineFromCharIndex(TextBox19.TextLength) > 3 Then
            TextBox19.Height = CInt(134 * AdjScale)
            Button8.Height = CInt(134 * AdjScale)
            Over19 = True
        End If
    End Sub

    ''' <summary>
    ''' A double-click on any of the three boxes shrinks every enlarged box, not only the one
    ''' clicked.
    ''' </summary>
    Private Sub TextBox3_DoubleClick(sender As Object, e As EventArgs) Handles TextBox1.DoubleClick, TextBox3.DoubleClick, TextBox19.DoubleClick
        ResizeBox()
    End Sub

    Private Sub ResizeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ResizeToolStripMenuItem.Click
        ResizeBox()
    End Sub

    ''' <summary>
    ''' Returns each enlarged box, and its stepping button, to height 75 (scaled), then selects the
    ''' first line and scrolls to the top. When a text has no CRLF, the -1 length throws and is
    ''' caught. The height and the flag are already reset by then, so the shrink still takes effect.
    ''' </summary>
    Private Sub ResizeBox()
        If Over1 Then
            Try
                TextBox1.Height = CInt(75 * AdjScale)
                Over1 = False
                TextBox1.SelectionStart = 0
                TextBox1.SelectionLength = TextBox1.Text.IndexOf(ControlChars.CrLf)
                TextBox1.ScrollToCaret()
            Catch ex As Exception
            End Try
        End If
        If Over3 Then
            Try
                TextBox3.Height = CInt(75 * AdjScale)
                Button9.Height = CInt(75 * AdjScale)
                Over3 = False
                TextBox3.SelectionStart = 0
                TextBox3.SelectionLength = TextBox3.Text.IndexOf(ControlChars.CrLf)
                TextBox3.ScrollToCaret()
            Catch ex As Exception
            End Try
        End If
        If Over19 Then
            Try
                TextBox19.Height = CInt(75 * AdjScale)
                Button8.Height = CInt(75 * AdjScale)
                Over19 = False
                TextBox19.SelectionStart = 0
                TextBox19.SelectionLength = TextBox19.Text.IndexOf(ControlChars.CrLf)
                TextBox19.ScrollToCaret()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Persists the option that Button7 reads to decide whether widening shifts the window left.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        My.Settings.Open = CheckBox6.Checked
    End Sub

    ''' <summary>
    ''' Only file drops are accepted, shown with the copy cursor. Any other data is refused.
    ''' </summary>
    Private Sub TextBox9_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles TextBox9.DragEnter
        '' データがファイルである場合は、コピーとする 
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Only the first dropped item is used, and only if it is an existing file. A dropped folder
    ''' fails File.Exists and is ignored.
    ''' </summary>
    Private Sub TextBox9_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles TextBox9.DragDrop
        '' e.Dataの型をFileDrop型にしてファイル名を取得する
        Dim fileName As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

        If File.Exists(fileName(0)) Then
            TextBox9.Text = fileName(0)
        End If
    End Sub

End Class
