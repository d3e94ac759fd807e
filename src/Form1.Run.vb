' Runs the form's fetching work, either for the single address in TextBox1 or for each entry of a
' list file, and steers it with the Halt, Escape, FileMode and Busy flags that Button1 clicks
' change while long loops call Application.DoEvents. Button1_Click hands each address to
' DownloadMain. DownloadMain saves the full text to My.Settings.URL before GetLastNumber, because
' GetLastNumber replaces TextBox1 with only the URL part of a "{end|pattern}url" range. It then
' fills the pattern arrays, copies checkbox states into flags, and lets setChildFlder fix
' SaveFolder. Next it calls DownloadItems for the first address and for each number of the range.
' TextBox1, TextBox2 and TextBox4 are overwritten during a run and written back at its end.
Imports System.Runtime.InteropServices.Marshal
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Web
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button1's text is also its state: "開始" starts a run, "中断" is shown while running, and in
    ''' list mode a first stop turns it into "抜出". Stop clicks reach this handler during a run only
    ''' through the DoEvents calls in the loops below.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Handled before the folder check and before any flag is touched, so Shift+Ctrl works even
        ' while a run is busy.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift And (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            Download.StartDownload() 'RDC保留中のファイルを再送
            Exit Sub
        End If

        ' The folder must contain ":\", so only a drive-qualified path passes; a path such as
        ' "\\server\share" is refused here.
        If TextBox4.Text.IndexOf(":\") = -1 Then
            MessageBox.Show("保存フォルダ指定にドライブ情報がありません" & vbCrLf &
                            "作業は中断します。", "フォルダ指定", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Both flags are read again on every click, stop clicks included, so the state of
        ' CheckBox3 at the moment of the click decides how a stop is handled.
        FileMode = CheckBox3.Checked
        AddChild = CheckBox8.Checked

        If Button1.Text = "中断" Then '後続ソースの中止
            'ソース継続モード

            If FileMode = True Then
                Button1.Text = "抜出"
                Escape = True
                Halt = False
            Else
                ' In single mode Halt ends DownloadMain's range loop after the current number, and
                ' the address box shows the saved address again at once.
                Halt = True
                Escape = False
                Download.Halt = True  '後続バッファリングファイルの中止
                TextBox1.Text = My.Settings.URL
            End If
            Exit Sub

        ElseIf Button1.Text = "抜出" Then
            'ソース継続モード
            Button1.Text = "中止"
            ' A second stop in list mode sets Halt, which ends both the current range and the list
            ' loop.
            Halt = True
            Escape = False
            Download.Halt = True  '後続バッファリングファイルの中止
            TextBox1.Text = My.Settings.URL
            Exit Sub
        Else
            ' A start click clears both flags so that no stop from an earlier run survives.
            Halt = False
            Escape = False
        End If

        ' Busy keeps a click that arrives through DoEvents during a run from starting a second
        ' run.
        If Busy = True Then Exit Sub
        Button1.BackColor = Color.Yellow
        Label9.ForeColor = SystemColors.ControlText
        Dim orgFolder As String
        Dim line As String
        orgFolder = TextBox4.Text
        ' Lcnt counts the lines starting with "http" read so far and is shown together with Fmax
        ' as "Lcnt/Fmax".
        Lcnt = 0
        Download.SelfRefer = CheckBox9.Checked
        If FileMode = True Then 'ソース継続モード
            If File.Exists(TextBox9.Text) = False Then
                MessageBox.Show("ソースファイルが存在しません" & vbCrLf &
                    "作業は中断します。", "異常ファイル", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Button1.BackColor = SystemColors.Control
                Button1.UseVisualStyleBackColor = True
                Exit Sub
            End If
            ' Only the shown folder loses its trailing backslash; orgFolder was read before this
            ' and is what the end of the run writes back.
            If TextBox4.Text.EndsWith("\") Then
                TextBox4.Text = TextBox4.Text.Substring(0, TextBox4.Text.Length - 1)
            End If

            EnableReplaceText(False)

            Try
                ' The first pass counts lines starting with "http" up to the first empty line,
                ' which is also where the second pass stops. Lines starting with "{" are processed
                ' but counted neither in Fmax nor in Lcnt.
                Fmax = 0
                ' Encoding.Default is the system ANSI code page, so the list file is read in that
                ' encoding.
                Dim objsr As New StreamReader(TextBox9.Text, System.Text.Encoding.Default)
                Do Until objsr.Peek() < 0
                    line = objsr.ReadLine
                    If line = "" Then Exit Do
                    If line.StartsWith("http") = True Then Fmax += 1
                Loop
                objsr.Close()
                Button1.Text = "中断"
                Halt = False
                Escape = False
                Download.Halt = False
                Busy = True
                ' DoEvents lets the new button text paint and lets stop clicks come in.
                Application.DoEvents()
                TextBox1.Text = ""

                TextBox20.Text = Lcnt.ToString & "/" & Fmax
                ToolTip1.SetToolTip(TextBox20, Lcnt.ToString & "/" & Fmax)

                ' Read from a copy in memory, so an exception below leaves the list file unlocked.
                Dim objsr1 As New StreamReader(New MemoryStream(File.ReadAllBytes(TextBox9.Text)), System.Text.Encoding.Default)
                ' The body runs at least once. On an empty file ReadLine gives Nothing, and the
                ' call on line ends in the Catch below.
                Do

                    Button1.BackColor = Color.Yellow
                    line = objsr1.ReadLine()
                    ' Lcnt is increased before the empty-line check, so the counter shown matches
                    ' the entry being worked on.
                    If line.StartsWith("http") = True Then Lcnt += 1

                    If line = "" Then Exit Do

                    ' An "http" or "{" line is placed in TextBox1, where DownloadMain reads it.
                    ' "Child=" lines set the folder for the entries that follow. A line naming an
                    ' existing file is loaded as settings with Newing and LoadSetting, and
                    ' FileMode is set back to True so the list keeps running. Any other line is
                    ' skipped.
                    If line.StartsWith("http") = True Or line.StartsWith("{") = True Then
                        TextBox1.Text = line
                        TextBox20.Text = Lcnt.ToString & "/" & Fmax
                        ToolTip1.SetToolTip(TextBox20, Lcnt.ToString & "/" & Fmax)
                        DownloadMain()
                    Else
                        If line.StartsWith("Child=") = True Then
                            If line.Substring(6).Length > 0 Then
                                ' For example, orgFolder "D:\dl" and the line "Child=abc" give
                                ' "D:\dl\abc"; a bare "Child=" goes back to orgFolder.
                                TextBox4.Text = orgFolder & "\" & line.Substring(6)
                            Else
                                TextBox4.Text = orgFolder
                            End If
                        Else
                            If File.Exists(line) = True Then
                                Newing()
                                LoadSetting(line)
                                FileMode = True
                            End If
                        End If
                    End If
                    ' The flags are checked only between entries; DownloadMain returns first.
                    If Halt = True Then Exit Do
                    If Escape = True Then Exit Do
                Loop While objsr1.Peek() > -1

                objsr1.Close()

                ' Held items are sent once after the whole list: StartDownload is called every 100
                ' ms until Download.BufferCount reaches 0, with DoEvents keeping the form
                ' responsive.
                Do Until Download.BufferCount = 0
                    Download.StartDownload()
                    Thread.Sleep(100)
                    Application.DoEvents()
                Loop

            Catch ex As Exception
                ' In list mode an exception shows no message: MesError is cleared and the run goes
                ' straight to restoring the boxes.
                MesError = ""
            End Try

            ' Puts back the address and folder that were shown before the list ran.
            TextBox1.Text = My.Settings.URL
            TextBox4.Text = orgFolder
            Button1.Text = "開始"

            Button1.Focus()
            EnableReplaceText(True)
        Else
            ' Single-address path; DownloadMain itself sets the button to "中断".
            EnableReplaceText(False)
            Try
                Busy = True
                DownloadMain()
            Catch ex As Exception
                MesError = ""
                ' An error outside DownloadMain's own Try is shown, and the address box and the
                ' button are put back as DownloadMain would.
                MessageBox.Show("作業は中断しました。" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TextBox1.Text = My.Settings.URL
                Button1.Text = "開始"
            End Try
            EnableReplaceText(True)
            ' After a single run the position box goes back to "-" with its default tooltip.
            TextBox20.Text = "-"
            ToolTip1.SetToolTip(TextBox20, "TopURLの現在地")
        End If
        ' SearchWord is cleared after every run; DownloadMain uses it to choose which group name
        ' the page pattern must contain.
        SearchWord = False
        ProgressBar1.Value = 0
        Busy = False

        ' The normal button color comes back only when Download reports no channel in use and
        ' nothing buffered; otherwise the yellow stays to show work is left.
        If Download.DownloadChannel = 0 Then
            If Download.BufferCount = 0 Then
                Button1.BackColor = SystemColors.Control
                Button1.UseVisualStyleBackColor = True
            End If
        End If

    End Sub


    ''' <summary>
    ''' Runs one address from TextBox1, either a plain URL or a "{...}" range. In list mode every
    ''' validation failure returns silently so the list can go on; in single mode it shows a message
    ''' and copies the clipboard text into ClippedURL.
    ''' </summary>
    Private Sub DownloadMain()

        Dim SiteFolder As String
        Dim LastNumber() As String
        Dim From_to() As Long = {0, 0}
        Dim PatternText As String
        Dim PreURL As String
        Dim AfterURL As String
        Dim RangeStep As Integer
        Dim targetURL As String
        Dim bkFolder As String
        Dim bkSubKey As String
        Dim i As Integer
        Dim LoopCount As Integer

        bkFolder = TextBox4.Text
        bkSubKey = TextBox2.Text
        targetURL = ""
        If TextBox1.Text.StartsWith("http") = False And TextBox1.Text.StartsWith("{") = False Then
            If FileMode = True Then Exit Sub
            MessageBox.Show("正しいURLを入力してください。" & vbCrLf &
                            "作業は中断します。", "異常URL", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ClippedURL = Clipboard.GetText
            Button1.BackColor = SystemColors.Control
            Button1.UseVisualStyleBackColor = True
            Exit Sub
        End If

        ' With the page-URL option on, a non-empty page pattern must contain the group "?<URL>",
        ' or "?<Key>" when SearchWord is set; an empty pattern passes.
        If CheckBox12.Checked = True AndAlso SearchWord = False Then
            If TextBox19.Text <> "" AndAlso TextBox19.Text.Contains("?<URL>") = False Then
                If FileMode = True Then Exit Sub
                MessageBox.Show("Page パターンに ?<URL> がありません。" & vbCrLf &
                            "修正してください。", "異常URL", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ClippedURL = Clipboard.GetText
                Button1.BackColor = SystemColors.Control
                Button1.UseVisualStyleBackColor = True
                Exit Sub
            End If
        ElseIf CheckBox12.Checked = True Then
            If TextBox19.Text <> "" AndAlso TextBox19.Text.Contains("?<Key>") = False Then
                If FileMode = True Then Exit Sub
                MessageBox.Show("Page パターンに ?<Key> がありません。" & vbCrLf &
                            "修正してください。", "異常URL", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ClippedURL = Clipboard.GetText
                Button1.BackColor = SystemColors.Control
                Button1.UseVisualStyleBackColor = True
                Exit Sub
            End If
        End If

        PictureBox2.BackColor = SystemColors.Control

        ' Saved before GetLastNumber strips TextBox1 down to the URL part; every exit path below
        ' writes this full text back.
        My.Settings.URL = TextBox1.Text
        LastNumber = GetLastNumber()
        Try
            ' For a plain URL GetLastNumber gives "-1" and "0", so From_to becomes {-1, 0}: no
            ' range, but not an error either. Full-width digits make Long.Parse throw, and the end
            ' is set to -99.
            From_to(0) = Long.Parse(LastNumber(0))
            From_to(1) = Long.Parse(LastNumber(1))
        Catch ex As Exception
            MessageBox.Show("連番開始数字、終了数字に不具合があります。" & vbCrLf &
                            "全角数字の可能性があります、作業は中断します。", "連番不正", MessageBoxButtons.OK, MessageBoxIcon.Error)
            From_to(1) = -99
        End Try

        ' A negative end means there is no usable range, either an error code from GetLastNumber
        ' or a parse failure, so the run stops and the form is put back.
        If From_to(1) < 0 Then
            TextBox1.Text = My.Settings.URL
            Button1.Text = "開始"
            Button1.Focus()
            EnableReplaceText(True)
            Exit Sub
        End If


        ' The step from the pattern has its sign turned when counting down. For example, start 10,
        ' end 4 and step "2" give RangeStep -2, and the loop visits 8, 6 and 4.
        If LastNumber(5) <> "" Then
            RangeStep = CInt(Long.Parse(LastNumber(5)))
            If From_to(0) > From_to(1) Then RangeStep = -1 * RangeStep
        Else
            RangeStep = If(From_to(0) > From_to(1), -1, 1)
        End If

        ' The box shows "current/end" in single mode and "Lcnt/Fmax-current/end" in list mode; a
        ' negative start means no range, so only "-" or the list count is shown.
        If FileMode = False Then
            If From_to(0) >= 0 Then
                TextBox20.Text = From_to(0).ToString & "/" & From_to(1)
                ToolTip1.SetToolTip(TextBox20, From_to(0).ToString & "/" & From_to(1))
            Else
                TextBox20.Text = "-"
                ToolTip1.SetToolTip(TextBox20, "TopURLの現在地")
            End If
        Else
            If From_to(0) >= 0 Then
                TextBox20.Text = Lcnt.ToString & "/" & Fmax & "-" & From_to(0).ToString & "/" & From_to(1)
                ToolTip1.SetToolTip(TextBox20, Lcnt.ToString & "/" & Fmax & "-" & From_to(0).ToString & "/" & From_to(1))
            Else
                TextBox20.Text = Lcnt.ToString & "/" & Fmax
                ToolTip1.SetToolTip(TextBox20, Lcnt.ToString & "/" & Fmax)
            End If

        End If

        ' In list mode Button1_Click has already set the button text and the flags.
        If FileMode = False Then
            Button1.Text = "中断"
            Halt = False
            Download.Halt = False
            Application.DoEvents()
        End If

        EnableReplaceText(False)

        ' SiteFolder is the name passed to Debug, "URL_List" when TextBox10 is empty.
        If TextBox10.Text = "" Then
            SiteFolder = "URL_List"
        Else
            SiteFolder = TextBox10.Text
        End If
        ' Download's per-run settings are reset before any item is queued for this address.
        Download.DownloadNum = 0
        Download.NewFolder = 0
        Download.FailedStop = False
        Download.OverTime = Convert.ToInt32(NumericUpDown2.Value)

        Download.UserAgent = U_Agent


        C_URL = 0
        ' One trailing line break is cut off before the text is split on vbCrLf, and blank lines
        ' are skipped. For example, "a" CrLf CrLf "b" CrLf gives PagePatArray {a, b} and
        ' PagePatNum 2. An empty pattern leaves the old array in place, so PagePatNum, not the
        ' array length, tells how many entries are current.
        If TextBox19.Text.EndsWith(vbCrLf) = True Then
            PatternText = TextBox19.Text.Substring(0, TextBox19.Text.Length - 2)
        ElseIf TextBox19.Text.EndsWith(vbCr) = True Then
            PatternText = TextBox19.Text.Substring(0, TextBox19.Text.Length - 1)
        Else
            PatternText = TextBox19.Text
        End If
        Dim PageLines() As String = Split(PatternText, vbCrLf)
        PagePatNum = 0
        For i = 0 To PageLines.Length - 1
            If PageLines(i) <> "" Then
                ReDim Preserve PagePatArray(PagePatNum)
                PagePatArray(PagePatNum) = PageLines(i)
                PagePatNum += 1
            End If
        Next
        If PatternText = "" Then
            PagePatNum = 0
        End If
        '連番を外してのpatternを設定
        If TextBox3.Text.EndsWith(vbCrLf) = True Then
            PatternText = TextBox3.Text.Substring(0, TextBox3.Text.Length - 2)
        ElseIf TextBox3.Text.EndsWith(vbCr) = True Then
            PatternText = TextBox3.Text.Substring(0, TextBox3.Text.Length - 1)
        Else
            PatternText = TextBox3.Text
        End If
        Dim ItemLines() As String = Split(PatternText, vbCrLf)
        ItemPatNum = 0
        For i = 0 To ItemLines.Length - 1
            If ItemLines(i) <> "" Then
                ReDim Preserve ItemPatArray(ItemPatNum)
                ItemPatArray(ItemPatNum) = ItemLines(i)
                ItemPatNum += 1
            End If
        Next
        If PatternText = "" Then
            ItemPatNum = 0
        End If

        ' The checkbox states are copied into flags so the rest of the run reads fixed values even
        ' if boxes are clicked during DoEvents.
        TotalNumber = 0
        UseDownload = CheckBox5.Checked
        UseTitlename = CheckBox1.Checked
        UseSubFpattern = CheckBox2.Checked
        UsePageURL = CheckBox12.Checked
        UseItemTitle = CheckBox10.Checked
        UsePageTitle = CheckBox18.Checked
        UseItemReplace = CheckBox15.Checked      '禁則文字の置換処理
        UsePageReplace = CheckBox14.Checked      '禁則文字の置換処理
        UseItemWord = CheckBox11.Checked
        UseHtmlOnly = CheckBox7.Checked
        UseSubkey = CheckBox17.Checked
        UseChildkey = CheckBox19.Checked
        LimitLayer = Convert.ToInt32(NumericUpDown1.Value)


        If UsePageTitle = True Or UseItemTitle = True Or UseChildkey = True Or UseSubkey = True Then
            If TextBox2.Text.StartsWith("(") = True Then
                Dim SubkeyPattern As String
                SubkeyPattern = TextBox2.Text.Substring(1)
                SubkeyPattern = SubkeyPattern.Substring(0, SubkeyPattern.Length - 1)

                Dim mc As MatchCollection
                mc = PaternMatch(SubkeyPattern, TextBox1.Text)   '連番指定のパターン

                If mc.Count > 0 Then
                    TextBox2.Text = mc(0).Groups(1).Value
                Else
                    TextBox2.Text = ""
                End If

                ' Refresh paints the new key at once, since no DoEvents runs here.
                Me.Refresh()
            End If
        End If

        Folder = TextBox4.Text
        ' When downloading is off, a header line for this address is logged through Debug under
        ' SiteFolder.
        If UseDownload = False Then
            Debug("***** " & TextBox10.Text & " ***** NewURL" & vbCrLf, True, SiteFolder, 0)
        End If

        Try
            WebTitle = ""

            Dim originalURL As String
            originalURL = TextBox1.Text
            targetURL = TextBox1.Text
            LoopCount = 0
            resultD = 0

            ' Sets SaveFolder, which every page of the range reuses, also when the first page was
            ' already visited.
            setChildFlder(bkFolder, targetURL)
            ' Only when HashCheck returns True is the first address passed to DownloadItems. The
            ' folder is created from TextBox4 as setChildFlder left it.
            If HashCheck(TextBox1.Text) = True Then

                If Permission = True AndAlso UseDownload = True Then
                    If Directory.Exists(TextBox4.Text) = False Then
                        My.Computer.FileSystem.CreateDirectory(TextBox4.Text)
                    End If
                End If

                DownloadItems(TextBox1.Text, 0, TextBox1.Text, SaveFolder)
            End If

            ' The range runs only when both start and end are non-negative and no stop came in, so
            ' a plain URL (start -1) ends after its first page.
            If From_to(0) >= 0 AndAlso From_to(1) >= 0 AndAlso Halt = False Then

                PreURL = originalURL.Substring(0, originalURL.LastIndexOf(LastNumber(2))) & LastNumber(2)
                AfterURL = originalURL.Substring(PreURL.Length + LastNumber(0).Length)

                ' The loop starts one step past the start number, because the start page was
                ' handled above.
                For ff As Integer = CInt(From_to(0) + RangeStep) To CInt(From_to(1)) Step RangeStep

                    If FileMode = False Then
                        TextBox20.Text = ff.ToString & "/" & From_to(1)
                        ToolTip1.SetToolTip(TextBox20, ff.ToString & "/" & From_to(1))
                    Else
                        TextBox20.Text = Lcnt.ToString & "/" & Fmax & "-" & ff.ToString & "/" & From_to(1)
                        ToolTip1.SetToolTip(TextBox20, Lcnt.ToString & "/" & Fmax & "-" & ff.ToString & "/" & From_to(1))
                    End If
                    Application.DoEvents()
                    WebTitle = ""

                    targetURL = PreURL & ff.ToString & AfterURL
                    ' TextBox4 is put back to SaveFolder on every page. TextBox1 shows the current
                    ' URL, which is the text HashCheck reads.
                    TextBox4.Text = SaveFolder
                    TextBox1.Text = targetURL
                    If HashCheck(TextBox1.Text) = True Then
                        DownloadItems(targetURL, 0, targetURL, SaveFolder)
                    End If

                    ' Halt is set by stop clicks handled during the DoEvents above and is checked
                    ' after each page.
                    If Halt = True Then Exit For


                    LoopCount += 1

                    ' When downloading, a nonzero resultD after a page is reset to 0 and LoopCount
                    ' to -1 before the next number.
                    If UseDownload = True Then
                        If resultD = 0 Then
                        Else
                            resultD = 0
                            LoopCount = -1
                        End If

                    End If

                Next

                If FileMode = False Then
                    TextBox20.Text = "-"
                    ToolTip1.SetToolTip(TextBox20, "TopURLの現在地")
                End If
            End If
        Catch ex As Exception
            ' On an exception the form comes to the front and the message shows the failing URL.
            ' Halt is also set, so a list run stops too.
            Me.BringToFront()
            MessageBox.Show("再起ダウンロードで異常が発生しました。" & vbCrLf &
                          "作業は中断しました。" & vbCrLf & targetURL, "異常動作", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Halt = True
        End Try

        'DDDD　都度して　DDDD
        Label38.Text = "N"
        Label38.Location = New Point(159, 158)

        PictureBox2.BackColor = SystemColors.Control

        ' Shows the address with its range prefix again.
        TextBox1.Text = My.Settings.URL

        ' In single mode the held items are sent here, with StartDownload called about every 300
        ' ms; in list mode Button1_Click does this once after the whole list.
        If FileMode = False Then
            Do Until Download.BufferCount = 0
                Download.StartDownload()
                Thread.Sleep(100)
                Button1.BackColor = SystemColors.Control
                Button1.UseVisualStyleBackColor = True
                Application.DoEvents()
                Thread.Sleep(200)
                Application.DoEvents()

            Loop

            EnableReplaceText(True)
            Button1.Text = "開始"
        End If
        ' Undoes the key match and the child folder so the next entry or run starts from the
        ' values that were shown on entry.
        TextBox2.Text = bkSubKey
        TextBox4.Text = bkFolder
        Me.Refresh()
        Button1.Focus()

    End Sub


    ''' <summary>
    ''' Gives the name used for files and, as a side effect, sets WebTitle for the window. Both are
    ''' empty when UseTitlename is off. When the page has no title, TextBox12 is used instead, but
    ''' only if UseSubFpattern is on and UseSubkey is off: as "(pattern)" it is matched against the
    ''' HTML, otherwise its text is used as it is.
    ''' </summary>
    Private Function getWebTitle(ByVal htmlString As System.Text.StringBuilder, ByVal topChr As String) As String
        Dim htmlTitle As String = ""
        Dim mc As MatchCollection
        Dim patternTitle As String

        If UseTitlename = True Then
            ' The first group takes the text before "</title>" that holds no "<"; for example,
            ' "<title>Abc</title>" gives "Abc". The text is cut to 45 characters before
            ' CheckFileName runs.
            patternTitle = "<title.*>([^<]+?)</title>"
        Else
            WebTitle = ""
            Return ""
        End If

        mc = PaternMatch(patternTitle, htmlString.ToString)
        If mc.Count > 0 Then

            htmlTitle = mc(0).Groups(1).Value
            If htmlTitle.Length > 45 Then
                htmlTitle = htmlTitle.Substring(0, 45)
            End If
            htmlTitle = CheckFileName(htmlTitle)

        Else
            If UseSubFpattern = True And UseSubkey = False Then
                If TextBox12.Text <> "" Then

                    If TextBox12.Text.StartsWith("(") = True Then
                        patternTitle = TextBox12.Text.Substring(1)
                        patternTitle = patternTitle.Substring(0, patternTitle.Length - 1)
                        mc = PaternMatch(patternTitle, htmlString.ToString)
                        If mc.Count > 0 Then
                            htmlTitle = mc(0).Groups(1).Value
                            htmlTitle = CheckFileName(htmlTitle)
                        End If
                    Else
                        htmlTitle = TextBox12.Text
                    End If

                End If
            End If

        End If

        'DDDD　ウインドゥタイトル用コード　DDDD
        If htmlTitle <> "" AndAlso (UseTitlename = True OrElse UseSubFpattern = True) Then

            Dim selWord As String = htmlTitle
            Dim onetext As String
            Dim textlen As Int32 = selWord.Length
            Dim newtext As String = ""

            ' Builds the window-title text. A character with a positive Asc is kept only in
            ' 0x30–0x3E, 0x40–0x7E or 0xA1–0xDF, so for example "A b/1" becomes "Ab1". Any other
            ' character is kept unless its AscW falls in one of the listed ranges.
            For I As Int32 = 1 To textlen
                onetext = Mid(selWord, I, 1)
                If Asc(onetext) > 0 Then
                    If (Asc(onetext) >= &H30 And Asc(onetext) <= &H3E) Or
                     (Asc(onetext) >= &H40 And Asc(onetext) <= &H7E) Or
                     (Asc(onetext) >= &HA1 And Asc(onetext) <= &HDF) Then
                        newtext = newtext & onetext
                    End If
                Else
                    If (AscW(onetext) >= 34112 And AscW(onetext) <= 34974) Or (AscW(onetext) >= 60224 And AscW(onetext) <= 61436) Or
                    (AscW(onetext) >= 61504) Then
                    Else
                        newtext = newtext & onetext
                    End If

                End If
            Next
            ' WebTitle gets topChr in front of the filtered text, while the returned name stays
            ' unfiltered.
            WebTitle = topChr & newtext

        Else
            WebTitle = ""
        End If

        'DDDD　ファイル名用コード　DDDD
        Return htmlTitle


    End Function


    ''' <summary>
    ''' With AddChild on, it picks TextBox4 as Origin plus a subfolder. The subfolder is the key in
    ''' TextBox2 when UseChildkey is on; otherwise it comes from TextBox5, either the first group of
    ''' a "(pattern)" match or its fixed text. It then copies TextBox4 to SaveFolder and creates the
    ''' folder when Permission and UseDownload allow.
    ''' </summary>
    Private Sub setChildFlder(ByVal Origin As String, ByVal TargetURL As String)

        ' The builder is passed to WebAccessAsync and its contents are matched after that; if they
        ' were left unchanged, the pattern would run over the word "initial".
        Dim PageHtml As New StringBuilder("initial", 5000)

        If AddChild = True Then
            If UseChildkey = True Then
                If TextBox2.Text <> "" Then
                    TextBox4.Text = Origin & "\" & TextBox2.Text
                Else
                    TextBox4.Text = Origin
                End If
            ElseIf TextBox5.Text <> "" Then
                If TextBox5.Text.StartsWith("(") = True Then

                    If TargetURL.StartsWith("{") = True Then
                        TargetURL = TargetURL.Substring(1, TargetURL.IndexOf("}") - 1)
                    End If

                    Dim ChildPattern As String
                    ChildPattern = TextBox5.Text.Substring(1)
                    ChildPattern = ChildPattern.Substring(0, ChildPattern.Length - 1)
                    Dim mc As MatchCollection
                    ' CheckBox20 chooses whether the pattern runs over the URL itself or over the
                    ' fetched page.
                    If CheckBox20.Checked = True Then
                        mc = PaternMatch(ChildPattern, TargetURL)
                    Else
                        WebAccessAsync(TargetURL, PageHtml, TargetURL)
                        mc = PaternMatch(ChildPattern, PageHtml.ToString)
                    End If
                    ' The first group of the first match names the subfolder; with no match the
                    ' files go to Origin itself.
                    If mc.Count > 0 Then
                        TextBox4.Text = Origin & "\" & mc(0).Groups(1).Value
                    Else
                        TextBox4.Text = Origin

                    End If
                Else
                    TextBox4.Text = Origin & "\" & TextBox5.Text
                End If


            Else
                TextBox4.Text = Origin
            End If
            Me.Refresh()
        End If

        ' SaveFolder follows TextBox4 even when AddChild is off and the box was left untouched.
        SaveFolder = TextBox4.Text

        If Permission = True AndAlso UseDownload = True Then
            If Directory.Exists(TextBox4.Text) = False Then
                My.Computer.FileSystem.CreateDirectory(TextBox4.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Locks the setting boxes during a run and unlocks them after it. TextBox12 opens only when
    ''' UseSubFpattern, as last copied by DownloadMain, is on. TextBox9 is set twice, and the
    ''' CheckBox3 branch wins, so the list-file box and PictureBox3 open only in list mode.
    ''' </summary>
    Private Sub EnableReplaceText(ByVal Status As Boolean)

        TextBox4.Enabled = Status
        TextBox6.Enabled = Status
        TextBox7.Enabled = Status
        TextBox8.Enabled = Status
        TextBox9.Enabled = Status
        TextBox13.Enabled = Status
        TextBox14.Enabled = Status
        TextBox15.Enabled = Status
        TextBox16.Enabled = Status
        TextBox17.Enabled = Status
        TextBox18.Enabled = Status
        If UseSubFpattern = True Then
            TextBox12.Enabled = Status
        Else
            TextBox12.Enabled = False
        End If


        If CheckBox3.Checked = True Then
            PictureBox3.Enabled = Status
            TextBox9.Enabled = Status
        Else
            PictureBox3.Enabled = False
            TextBox9.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Reads a range written as "{end}url" or "{end|pattern}url" and replaces TextBox1 with the URL
    ''' part. The result slots are: 0 the start number, 1 the end number or a negative error code, 2
    ''' the text before the number, 3 the number, 4 the text after it, and 5 the step. An address
    ''' without "{" gives start "-1" and end "0".
    ''' </summary>
    Private Function GetLastNumber() As String()
        Dim NumberPattern As String
        Dim Bar As Integer
        Dim KugiRight As Integer
        Dim Kakko As Integer
        Dim EndNumber As Long
        Dim NoPattern As Boolean
        Dim GroupJoin As Integer
        Dim start_end(5) As String
        Dim UrlPart As String

        ' These defaults are what is returned when checkPattern rejects the prefix, and in that
        ' case no message is shown.
        start_end(0) = "-1"
        start_end(1) = "-99"
        start_end(2) = "Nothing"
        start_end(3) = ""
        start_end(4) = ""
        start_end(5) = ""

        If TextBox1.Text.StartsWith("{") = False Then
            EndNumber = 0
            start_end(1) = EndNumber.ToString
            Return start_end
        End If

        Try
            KugiRight = TextBox1.Text.IndexOf("}")
            If checkPattern(TextBox1.Text.Substring(0, KugiRight + 1)) = False Then
                Return start_end
            End If
            Bar = TextBox1.Text.IndexOf("|")

            UrlPart = TextBox1.Text.Substring(KugiRight + 1)
            If KugiRight > 0 AndAlso Bar > 0 AndAlso Bar < KugiRight Then
                NumberPattern = TextBox1.Text.Substring(Bar + 1, KugiRight - Bar - 1)
                ' The step is read only after the third ")(". For "(a)(\d+)(b)(2)" the step is "2"
                ' and the pattern keeps the first three groups. With fewer than three, the step is
                ' 1; a search that found nothing is not started again from the beginning.
                GroupJoin = NumberPattern.IndexOf(")(", 0)
                If GroupJoin > -1 Then GroupJoin = NumberPattern.IndexOf(")(", GroupJoin + 1)
                If GroupJoin > -1 Then GroupJoin = NumberPattern.IndexOf(")(", GroupJoin + 1)

                If GroupJoin > -1 Then
                    Kakko = NumberPattern.IndexOf(")", GroupJoin + 1)
                    start_end(5) = NumberPattern.Substring(GroupJoin + 2, Kakko - GroupJoin - 2)
                    NumberPattern = NumberPattern.Substring(0, GroupJoin + 1)
                Else
                    start_end(5) = 1
                End If

                Dim mc As MatchCollection
                mc = PaternMatch(NumberPattern, UrlPart)   '連番指定のパターン
                If mc.Count > 0 Then
                    start_end(2) = mc(0).Groups(1).Value
                    start_end(3) = mc(0).Groups(2).Value
                    start_end(4) = mc(0).Groups(3).Value
                End If
                KugiRight = Bar
                NoPattern = False
            Else
                '連番指定がパターン指定がない場合（}| がないか）
                NumberPattern = "(\d+)"
                NoPattern = True
            End If

            ' A missing closing position, or text that is not a number, gives -99.
            If KugiRight > 0 Then
                Try
                    EndNumber = Long.Parse(TextBox1.Text.Substring(1, KugiRight - 1))
                Catch ex As Exception
                    EndNumber = -99
                End Try

            Else
                EndNumber = -99
            End If


            ' DownloadMain has already saved the full text, so the range prefix can be dropped
            ' here.
            TextBox1.Text = UrlPart

            ' With an end of 0 nothing is located and the start stays "-1", so no range runs.
            If EndNumber > 0 Then
                Dim mc As MatchCollection

                mc = PaternMatch(NumberPattern, TextBox1.Text)   '連番指定のパターン
                ' Exactly one match is required: none gives -77 and several give -88. An empty
                ' pattern, where the bar sits right before "}", is tested before the count of
                ' several matches so it gets its own code, -66.
                If mc.Count = 1 Then
                    If NoPattern Then
                        start_end(0) = mc(0).Groups(1).Value
                        KugiRight = TextBox1.Text.IndexOf(start_end(0))
                        If KugiRight > 0 Then
                            If KugiRight > 24 Then
                                start_end(2) = TextBox1.Text.Substring(KugiRight - 10, 10)
                            ElseIf KugiRight > 12 Then
                                start_end(2) = TextBox1.Text.Substring(KugiRight - 5, 5)
                            Else
                                start_end(2) = TextBox1.Text.Substring(KugiRight - 3, 3)
                            End If
                            start_end(3) = start_end(0)
                            If TextBox1.Text.Length - KugiRight > 7 Then
                                start_end(4) = TextBox1.Text.Substring(KugiRight + 1, 5)
                            ElseIf TextBox1.Text.Length - KugiRight > 1 Then
                                start_end(4) = TextBox1.Text.Substring(KugiRight + 1, TextBox1.Text.Length - KugiRight - 1)
                            Else
                                start_end(4) = ""
                            End If
                        End If

                    Else
                        ' With a pattern, the start number is the second group.
                        start_end(0) = mc(0).Groups(2).Value
                    End If
                ElseIf NumberPattern = "" Then
                    EndNumber = -66
                ElseIf mc.Count > 1 Then
                    EndNumber = -88
                Else
                    EndNumber = -77
                End If

            End If

        Catch ex As Exception
            ' Any exception, such as a substring past the text, is reported as "no number found".
            EndNumber = -77
        End Try

        ' Each code shows its own message here; the early return after checkPattern never reaches
        ' this point.
        If EndNumber < 0 Then
            If EndNumber = -99 Then
                MessageBox.Show("連番指定の {  } から数字を取得できません。" & vbCrLf &
                                "連番指定を見直してください。", "Error", MessageBoxButtons.OK,
                                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            ElseIf EndNumber = -88 Then
                MessageBox.Show("URLの中の数字が複数検出されます。" & vbCrLf &
                                "URLに複数の数字がある場合パターン指定が必要です。" & vbCrLf &
                                "連番指定を見直してください。", "Error", MessageBoxButtons.OK,
                                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            ElseIf EndNumber = -77 Then
                MessageBox.Show("URLの中に数字が見つかりません。" & vbCrLf &
                                "連番指定のパターン指定を見直してください。", "Error", MessageBoxButtons.OK,
                                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            ElseIf EndNumber = -66 Then
                MessageBox.Show("｜のあとにパターンの指定がありません。" & vbCrLf &
                                "連番指定を見直してください。", "Error", MessageBoxButtons.OK,
                                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If

        End If


        ' Slot 1 carries the end number, or the code that DownloadMain treats as a stop.
        start_end(1) = EndNumber.ToString
        Return start_end
    End Function
End Class
