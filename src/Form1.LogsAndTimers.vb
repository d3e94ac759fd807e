' Writes URL lists and error text to files in the chosen Folder, handles the form's small UI
' helpers such as sequence-pattern highlighting, URL drag and drop and folder or settings pickers,
' and drives the downloader from timers. Debug and CheckURL share the Log field as a line buffer:
' fragments pile up until one ending in CRLF flushes the whole line to <Fname>_TargetURL.txt.
' Timer1 polls the Download object to restart queued work, refresh progress bars and counters, and
' watch the clipboard for new http URLs to submit through Button1. A failed write sets Halt, which
' silences ErrorLog, and Busy blocks handlers that would change folders or settings during a run.
Imports System.Text.Encoding
Imports System.Text.RegularExpressions
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does nothing while SearchWord is set. Fragments are buffered in Log, which CheckURL also
    ''' uses, so an unfinished fragment from either is written by whichever call next ends with
    ''' CRLF.
    ''' </summary>
    Public Sub Debug(item As String, Newly As Boolean, Fname As String, Layer As Integer) '20181031
        If SearchWord Then Exit Sub
        Dim Dbreak As String = ""
        Try
            ' Newly is the StreamWriter append flag (True appends, False overwrites); a missing
            ' file forces False so the file is simply created.
            If Not File.Exists(Folder & "\" & Fname & "_TargetURL.txt") Then Newly = False
            ' Only a fragment ending in CRLF completes a line, e.g. "abc" then "def" & vbCrLf
            ' writes "abcdef"; Replace also drops any CRLF inside the item, so one call never
            ' writes more than one line.
            If item.EndsWith(vbCrLf) Then
                Log += item.Replace(vbCrLf, "")
                Using Dw As New StreamWriter(Folder & "\" & Fname & "_TargetURL.txt", Newly, System.Text.Encoding.Default)
                    ' Dbreak is empty here, so the line is written without the layer prefix
                    ' CheckURL adds.
                    Dw.WriteLine(Dbreak & Log)
                End Using
                Log = ""
                ' Lets the UI repaint after each line written.
                Application.DoEvents()
            Else
                Log += item
            End If
        Catch ex As Exception
            MessageBox.Show("書き込みに失敗しました。" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Halt = True
        End Try
    End Sub
    ''' <summary>
    ''' Runs only when CheckOut is on and SearchWord is off; shares the Log buffer and target file
    ''' with Debug.
    ''' </summary>
    Public Sub CheckURL(item As String, Newly As Boolean, Fname As String, Layer As Integer) '20181031
        If Not CheckOut Then Exit Sub
        If SearchWord Then Exit Sub
        Dim Dbreak As String = "Ｕ"
        Try
            If Not File.Exists(Folder & "\" & Fname & "_TargetURL.txt") Then Newly = False
            Dim i As Integer
            ' Builds the layer prefix: "Ｕ" plus one "・" per layer, e.g. Layer 2 gives "Ｕ・・"; a
            ' Layer of 0 or less leaves just "Ｕ".
            For i = 1 To Layer
                Dbreak &= "・"
            Next
            If item.EndsWith(vbCrLf) Then
                Log += item.Replace(vbCrLf, "")
                Using Dw As New StreamWriter(Folder & "\" & Fname & "_TargetURL.txt", Newly, System.Text.Encoding.Default)
                    Dw.WriteLine(Dbreak & Log)
                End Using
                Log = ""
            Else
                Log += item
            End If
        Catch ex As Exception
            MessageBox.Show("Log書き込みに失敗しました。", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Halt = True
        End Try
    End Sub
    ''' <summary>
    ''' Skips everything once Halt is set.
    ''' </summary>
    Private Sub ErrorLog(Mes As String, Newly As Boolean)
        If Halt Then Exit Sub
        ' The checkbox turns red on every reported error even when file logging is off, so the
        ' user still sees that something failed.
        CheckBox16.ForeColor = Color.Red
        If Not CheckBox16.Checked Then Exit Sub
        ' CRLF is folded to LF and then split, so each physical line is written separately by
        ' WriteLine, and a lone LF also starts a new line.
        Mes = Mes.Replace(vbCrLf, vbLf)
        ' A failed write is shown as in Debug; Halt then keeps later calls from repeating it.
        Try
            Using Dw As New StreamWriter(Folder & "\ErrorLog.txt", Newly, System.Text.Encoding.Default)
                For Each s As String In Split(Mes, vbLf)
                    Dw.WriteLine(s)
                Next
            End Using
        Catch ex As Exception
            MessageBox.Show("書き込みに失敗しました。" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Halt = True
        End Try
    End Sub
    ''' <summary>
    ''' TextBox1 may hold "{last|(before)(digits)(after)(step)}URL"; clicking the label selects the
    ''' sequence digits inside the URL so the user can check the pattern.
    ''' </summary>
    Private Sub Label1_Click_1(sender As Object, e As EventArgs) Handles Label1.Click
        Dim Pattern As String
        Dim BracesPattern As String = "\{.+?\|(?<Pat>.+)\}"
        Dim Before As String, Digits As String
        Dim BraceEnd As Integer, GroupJoin As Integer
        Dim url As String
        Dim Mc As MatchCollection
        Button1.Focus()
        ' The greedy Pat group runs from the first "|" to the last "}" in the text.
        Mc = Me.PaternMatch(BracesPattern, TextBox1.Text)
        If Mc.Count > 0 Then
            Pattern = Mc.Item(0).Groups("Pat").Value
            If Not checkPattern(Pattern) Then Exit Sub
            ' The URL is everything after the first "}".
            BraceEnd = TextBox1.Text.IndexOf("}")
            url = TextBox1.Text.Substring(BraceEnd + 1)
            ' The third ")(" is the join before the step group; cutting there keeps the first
            ' three groups. With only three groups the third search returns -1 and the pattern
            ' stays whole.
            GroupJoin = Pattern.IndexOf(")(", 0)
            GroupJoin = Pattern.IndexOf(")(", GroupJoin + 1)
            GroupJoin = Pattern.IndexOf(")(", GroupJoin + 1)
            If GroupJoin > -1 Then Pattern = Pattern.Substring(0, GroupJoin + 1)
            Mc = Me.PaternMatch(Pattern, url)
            If Mc.Count > 0 Then
                Before = Mc.Item(0).Groups(1).Value
                Digits = Mc.Item(0).Groups(2).Value
                TextBox1.SelectionStart = TextBox1.Text.IndexOf(Before, BraceEnd) + Before.Length
                TextBox1.SelectionLength = Digits.Length
                TextBox1.ScrollToCaret()
            Else
                TextBox1.SelectionLength = 0
            End If
            TextBox1.Focus()
        End If
        Label1.BackColor = SystemColors.Control
    End Sub
    ''' <summary>
    ''' Returns False after showing the matching message; the caller then stops.
    ''' </summary>
    Private Function checkPattern(Pattern As String) As Boolean
        Dim c As Integer
        Dim Closing As Integer = 0
        Dim Opening As Integer = 0
        ' A pattern that starts with "{" must also end with "}".
        If Pattern.StartsWith("{") Then
            If Not Pattern.EndsWith("}") Then
                MessageBox.Show("連番指定は｛ ｝の中に記述します。", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        ' Without "|" there are no groups to count, so plain patterns pass.
        If Not Pattern.Contains("|") Then Return True
        ' Counts every "(" and ")" character, escaped ones included, one character at a time.
        For c = 1 To Pattern.Length
            If Mid(Pattern, c, 1) = "(" Then Opening += 1 : Continue For
            If Mid(Pattern, c, 1) = ")" Then Closing += 1 : Continue For
        Next
        ' Requires balanced parentheses and exactly 3 or 4 pairs; per the message, three pairs
        ' means the step defaults to +1.
        If Closing <> Opening Or (Closing <> 3 And Closing <> 4) Then
            MessageBox.Show("()を4組使って次のように連番数字を指定してください。" & vbCrLf & vbCrLf _
                        & "{最終数字|(連番前方文字列)(連番数字)(連番後方文字列)(ステップ)}" & vbCrLf _
                        & "ステップ指定の（）が無い時、ステップは＋１となります。", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Accepts only URL drag formats, preferring Link over Copy; when neither format is present
    ''' Effect is left as it was.
    ''' </summary>
    Private Sub textBox1_DragEnter(sender As Object, e As DragEventArgs) Handles TextBox1.DragEnter
        If e.Data.GetDataPresent("UniformResourceLocator") Or e.Data.GetDataPresent("UniformResourceLocatorW") Then
            If (e.AllowedEffect And DragDropEffects.Link) <> 0 Then
                e.Effect = DragDropEffects.Link
            ElseIf (e.AllowedEffect And DragDropEffects.Copy) <> 0 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub textBox1_DragDrop(sender As Object, e As DragEventArgs) Handles TextBox1.DragDrop
        Dim URL As String
        ' Reads the dropped data as text, but the box is only set when a URL format is also
        ' present.
        URL = CType(e.Data.GetData(DataFormats.Text, False), String)
        If e.Data.GetDataPresent("UniformResourceLocator") Or e.Data.GetDataPresent("UniformResourceLocatorW") Then TextBox1.Text = URL
    End Sub
    ''' <summary>
    ''' TextBox2, unlike TextBox1, accepts any plain text.
    ''' </summary>
    Private Sub TextBox2_DragEnter(sender As Object, e As DragEventArgs) Handles TextBox2.DragEnter
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub TextBox2_DragDrop(sender As Object, e As DragEventArgs) Handles TextBox2.DragDrop
        If (e.Data.GetDataPresent(DataFormats.Text)) Then TextBox2.Text = CType(e.Data.GetData(DataFormats.Text), String)
    End Sub
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked Then
            ' Stores the current clipboard as the baseline so text already there is not submitted
            ' once watching starts.
            ClippedURL = Clipboard.GetText()
            CheckBox4.ForeColor = Color.MediumBlue
            ' Timer1 is started in both branches because it also polls downloads and refreshes
            ' progress.
            Me.Timer1.Start()
        Else
            CheckBox4.ForeColor = SystemColors.ControlText
            Me.Timer1.Start()
        End If
    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim answer As DialogResult
        If Busy Then Exit Sub
        FolderBrowserDialog1.Description = "フォルダの選択" & vbCrLf & vbCrLf & Folder
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = Folder
        answer = FolderBrowserDialog1.ShowDialog()
        If answer = Windows.Forms.DialogResult.OK Then
            ' TextBox4 mirrors Folder so the Button3 handler can open it.
            Folder = FolderBrowserDialog1.SelectedPath.Replace("/", "\")  ' Mono answers with "/"
            TextBox4.Text = Folder
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Busy Then Exit Sub
        Dim ListName As String
        ' The list file follows the same "<name>_TargetURL.txt" naming that Debug and CheckURL
        ' write, with "URL_List" when TextBox10 is empty.
        If TextBox10.Text = "" Then
            ListName = "URL_List"
        Else
            ListName = TextBox10.Text
        End If
        If File.Exists(Folder & "\" & ListName & "_TargetURL.txt") Then
            ' Backslashes become "/" and the path is quoted so xdg-open gets one argument even if
            ' it contains spaces.
            Process.Start("xdg-open", """" & (Folder & "\" & ListName & "_TargetURL.txt").Replace("\", "/") & """")  ' Mono opens it through the desktop's opener
        Else
            MessageBox.Show(ListName & "_TargetURL.txt が存在しません。", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        If Busy Then Exit Sub
        MessageBox.Show("　URL、String、Word、Keyのキャプチャと部分置換" & vbCrLf & vbCrLf _
                      & "●キャプチャは常に名前付きキャプチャで、使えるG名称は、" & vbCrLf _
                      & "　<URL> <String> <Child> <Word> <Key> の5つで用途は" & vbCrLf _
                      & "　<URL>　PageURL/ItemURLのURL抽出のG名称" & vbCrLf _
                      & "　<String>　URL判定に用いる文字列抽出のG名称" & vbCrLf _
                      & "　<Child>　Childフォルダ名抽出のG名称" & vbCrLf _
                      & "　<Word>　URL置換に用いる文字列抽出のG名称" & vbCrLf _
                      & "　<Key>　URL識別用文字列の調査・集計のG名称" & vbCrLf _
                      & "●使用例　<a href=""./abc.html"">Thi is a pen.</a> 　の場合" & vbCrLf _
                      & "　　　　　<a\shref=""(<URL>.+html)"".+>(<String>.+)</a>" & vbCrLf _
                      & "　<String>のキャプチャ結果に「KeyWord」あればURL抽出" & vbCrLf _
                      & "　<Child>はChildフォルダ名をキャプチャする" & vbCrLf _
                      & "　<Word>は任意位置をキャプチャし、URL部分置換で使用する" & vbCrLf _
                      & "　<String><Child><Word>は<URL>と同じパターン内に併記する" & vbCrLf _
                      & "　<Key>でURLに絡めて文字列を調査、該当文字列と頻度が得られる" & vbCrLf _
                      & "●パターンの前の数字1or2桁で適用する階層の範囲を指定する" & vbCrLf _
                      & "        0<a\shref= ・・・ 階層0のみ" & vbCrLf _
                      & "        1-<a\shref=・・・ 階層1以降全て" & vbCrLf _
                      & "        23<a\shref=・・・ 階層2～3" & vbCrLf _
                      & "        -4<a\shref=・・・ 階層4まで" & vbCrLf _
                      & "●連番TopURLの指定方法:数字部分が1か所のみ" & vbCrLf _
                      & "        {34}http//japan/tokyo/12.html 　　　 12～34" & vbCrLf _
                      & "　連番TopURLの指定方法Part2:数字部分が複数 正規化表現で指定" & vbCrLf _
                      & "        {連番数字|(前部)(連番部分)(後部)}URL　の書式" & vbCrLf _
                      & "        {34|(3/)(\d+)(\.html)}http://japan/tokyo03/12.html" & vbCrLf _
                      & "●「KeyWord」,「Child」,「SubF」欄の記入ルール" & vbCrLf _
                      & "  平文で記入した時はそのまま利用され" & vbCrLf _
                      & "　（）で括ると（）内は正規化パターンでそのキャプチャ元は" & vbCrLf _
                      & "　KeyWordはTopURLそのもの、ChildはTopURLで得られるhtml、" & vbCrLf _
                      & "　SubFはPageURLで得られるhtmlとなる" _
                      , "パターンマッチ", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    ''' <summary>
    ''' Exceptions are ignored, e.g. a ProgressBar value outside Minimum..Maximum throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub Download_BusyCh(sender As Object, e As ChannelEventArgs) Handles Download.BusyCh
        Try
            ProgressBar2.Value = e.BusyChannel
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Restarts queued downloads, resets Button1's highlight, updates counters and handles the
    ''' clipboard watch on each tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim cur As Integer
        Try
            ' With no active channel, remaining buffered items are restarted by
            ' NextAsyncDownload(-1) after marking Download busy.
            If Download.DownloadChannel = 0 Then
                If Download.BufferCount > 0 Then
                    If Download.BufferRemain Then
                        Download.Busy = True
                        Download.NextAsyncDownload(-1)
                    End If
                Else
                    ' Once the buffer is empty and no run is Busy, the yellow Button1 highlight is
                    ' cleared; the counts are checked again before the reset.
                    If Not Busy Then
                        If Button1.BackColor = Color.Yellow Then
                            If Download.DownloadChannel = 0 AndAlso Download.BufferCount = 0 Then
                                Button1.BackColor = SystemColors.Control
                                Button1.UseVisualStyleBackColor = True
                            End If
                        End If
                    End If
                End If
            End If
            cur = Download.DownloadChannel
            ' The bar is only updated while the live channel count does not exceed the form's
            ' DownloadChannel value.
            If cur <= DownloadChannel Then ProgressBar2.Value = cur
            ProgressBar3.Value = Download.BufferCount
        Catch ex As Exception
            ' Errors are appended (Newly True) to ErrorLog.txt.
            ErrorLog("●Item URL Download Error as Timer1" & vbCrLf & "Folder=" & TextBox4.Text & vbCrLf & ex.Message, True)
        End Try
        ' Shows the created folder count when downloads use title names, otherwise the URL count
        ' C_URL.
        If UseDownload And UseTitlename Then
            Label18.Text = "Folders=" & Download.NewFolder.ToString("N0")
        Else
            Label18.Text = "URLs=" & C_URL.ToString("N0")
        End If
        ' An Aquamarine PictureBox8 keeps the window on top; this tick only sets TopMost, it never
        ' clears it.
        If PictureBox8.BackColor = Color.Aquamarine Then
            If Not Me.TopMost Then Me.TopMost = True
        End If

        If CheckBox4.Checked = False Then Exit Sub
        ' Acts only when the clipboard text changes; the baseline is updated even while Busy, so a
        ' URL copied during a run is skipped, not queued.
        If ClippedURL = Clipboard.GetText() Then Exit Sub
        ClippedURL = Clipboard.GetText()
        If Busy Then Exit Sub
        ' Only text starting with "http" is placed in TextBox1 and submitted through Button1.
        If ClippedURL.StartsWith("http") = False Then Exit Sub
        TextBox1.Text = ClippedURL
        Button1.PerformClick()
    End Sub
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' Passes the Halt flag to the downloader's time check on every Timer2 tick.
        Download.checkTimeover(Halt)
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Directory.Exists(TextBox4.Text) Then
            ' Opens the folder from TextBox4 with the desktop opener, using "/" separators and
            ' quoting.
            Process.Start("xdg-open", """" & TextBox4.Text.Replace("\", "/") & """")  ' Mono opens it through the desktop's opener
        Else
            MessageBox.Show(Folder & " が存在しません。", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub


    Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
        If Busy Then Exit Sub
        Dim edited As Boolean
        Dim fieldName As String = ""
        ' Edit1 and Edit2 mark unsaved changes to the URL and Pattern fields; the prompt defaults
        ' to No so loading never discards them by accident.
        If Me.Edit1 Then
            edited = True
            If Me.Edit2 Then
                fieldName = "URL欄とPattern欄"
            Else
                fieldName = "URL欄"
            End If
        Else
            If Me.Edit2 Then
                edited = True
                fieldName = "Pattern欄"
            End If
        End If
        If edited Then
            If MessageBox.Show(fieldName & "が変更されています" & vbCrLf & "新しい設定を読み込んでいいですか？" & vbCrLf + vbCrLf & _
                               "このまま続けると変更分が失われます", "Title",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub
        End If
        ' Timer1 is paused so the clipboard watch and download polling cannot fire while the
        ' dialog is open; it restarts afterwards whatever the answer.
        Me.Timer1.Stop()
        OpenFileDialog1.InitialDirectory = SettingFolder
        OpenFileDialog1.FileName = TextBox10.Text & ".txt"
        OpenFileDialog1.DereferenceLinks = False
        OpenFileDialog1.Filter = "テキストファイル|*.txt"
        OpenFileDialog1.CheckFileExists = True
        Dim answer As DialogResult = OpenFileDialog1.ShowDialog()
        If answer = Windows.Forms.DialogResult.OK Then
            Dim SettingFile As String
            SettingFile = OpenFileDialog1.FileName.Replace("/", "\")  ' Mono answers with "/"
            ' Strips folder and extension, e.g. "...\set\abc.txt" gives "abc" in TextBox10.
            TextBox10.Text = SettingFile.Substring(SettingFile.LastIndexOf("\") + 1)
            TextBox10.Text = TextBox10.Text.Substring(0, TextBox10.Text.LastIndexOf("."))  '20100514
            ' The chosen folder is kept in My.Settings as the starting point for the next open.
            SettingFolder = SettingFile.Substring(0, SettingFile.LastIndexOf("\"))
            My.Settings.SettingFolder = SettingFolder
            ' Newing runs before LoadSetting, so the file is loaded into a reset form.
            Newing()
            LoadSetting(SettingFile)
            ' The fields now match the loaded file, so the unsaved-change flags are cleared.
            Me.Edit1 = False
            Me.Edit2 = False
        End If
        ' Re-reads the clipboard baseline so anything copied while the dialog was open is not
        ' submitted when Timer1 restarts.
        ClippedURL = Clipboard.GetText()
        Me.Timer1.Start()
    End Sub


End Class
