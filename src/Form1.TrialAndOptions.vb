' Runs pattern trials for the main form and keeps its option controls consistent with each other.
' The trial handler picks one of five targets from the focused text box or the last PatID, may ask
' Form3 for keywords and shift widths, and in most cases fetches the page at TextBox1 into a
' StringBuilder. It then lists regex hits in Form2 and writes Form2's answer back into the target
' box and its sRKey field. checkPat strips the outer parentheses that SubFolder, ChildFolder and
' KeyWord patterns carry, and the trial restores them afterwards. The CheckedChanged handlers
' enable or disable dependent controls, several repeating one shared test for TextBox2, and Newing
' resets every control before copying checkbox states into the Use flags.
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one trial of a pattern against the live page, in this order: choose the target (PatID)
    ''' and its saved word text, unwrap a bracketed pattern, optionally ask Form3, fetch into sb,
    ''' list candidates in Form2, and write Form2's Tag back. Timer1 is stopped before the fetch,
    ''' and each exit after that point starts it again.
    ''' </summary>
    Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
        '●トライアル検証

        If Busy Then Exit Sub
        Halt = False
        Dim frm2 As New Form2
        Dim frm3 As New Form3

        Dim KeyWord As String = ""
        Dim matchR As MatchCollection

        Dim sourcePtn As String
        Dim WordText As String
        Dim chPat As String
        ' Defaults used when Form3 is skipped: word text, ShiftF, ShiftR, then flags kept as
        ' strings; Fields(3) "False" selects tag matching and Fields(4) "False" ends each match at
        ' the tag's closing >.
        Dim Fields() As String = {".jpg", "0", "0", "False", "False", "False"}
        ' Starts as "initial" with room for 10000 characters; it is handed to WebAccessAsync, and
        ' all matching below runs on its text.
        Dim sb As New StringBuilder("initial", 10000)
        Dim MultiItem As Boolean
        ' Default word list for when Form3 is skipped; WordList(0) is the main keyword and
        ' WordList(1), when present, the second one.
        Dim WordList() As String = {".jpg", "OR", ".gif"}
        Dim OrMode As Boolean = False
        Dim Listed As Integer = 0
        ' The focused box picks the target: the PageURL boxes give PatID 1, ItemURL 2, SubFolder
        ' 3, ChildFolder 4 and KeyWord 5, each with its own saved word text in My.Settings.
        If TextBox19.Focused Or TextBox13.Focused Or TextBox14.Focused Then
            WordText = My.Settings.Ext
            frm3.Label5.Text = "PageURL"
            PatID = 1
        ElseIf TextBox3.Focused Or TextBox15.Focused Or TextBox16.Focused Then
            WordText = My.Settings.Ext2
            frm3.Label5.Text = "ItemURL"
            PatID = 2
        ElseIf TextBox12.Focused Then
            WordText = My.Settings.Ext3
            frm3.Label5.Text = "SubFolder"
            PatID = 3
        ElseIf TextBox5.Focused Then
            WordText = My.Settings.Ext4
            frm3.Label5.Text = "ChildFolder"
            PatID = 4
        ElseIf TextBox2.Focused Then
            WordText = My.Settings.Ext5
            frm3.Label5.Text = "KeyWord"
            PatID = 5
        Else
            ' With no target box focused, the PatID left by the previous trial is reused, and an
            ' unset or unknown value falls back to PageURL.
            Select Case PatID
                Case 1
                    WordText = My.Settings.Ext
                    frm3.Label5.Text = "PageURL"
                Case 2
                    WordText = My.Settings.Ext2
                    frm3.Label5.Text = "ItemURL"
                Case 3
                    WordText = My.Settings.Ext3
                    frm3.Label5.Text = "SubFolder"
                Case 4
                    WordText = My.Settings.Ext4
                    frm3.Label5.Text = "ChildFolder"
                Case 5
                    WordText = My.Settings.Ext5
                    frm3.Label5.Text = "KeyWord"
                Case Else
                    WordText = My.Settings.Ext
                    frm3.Label5.Text = "PageURL"
                    PatID = 1
            End Select
        End If
        chPat = ""
        MultiItem = False
        ' Targets 3 to 5 need a bracketed pattern; checkPat returns it without the outer
        ' parentheses, e.g. "(\d+)" gives "\d+", or returns an empty string after a message, which
        ' ends the trial.
        If PatID = 3 Then
            chPat = checkPat(TextBox12.Text)
            If chPat = "" Then Exit Sub
        ElseIf PatID = 4 Then
            chPat = checkPat(TextBox5.Text)
            If chPat = "" Then Exit Sub
            If CheckBox20.Checked Then
                MultiItem = True
            End If
        ElseIf PatID = 5 Then
            chPat = checkPat(TextBox2.Text)
            If chPat = "" Then Exit Sub
            ' KeyWord lists only the page URL, so it never goes through Form3.
            MultiItem = True
        End If
        ' KeyWord, and ChildFolder with CheckBox20, skip the Form3 step, so KeyWord stays empty
        ' and Fields keeps its initial values.
        If MultiItem = False Then
            ShiftF = My.Settings.ShiftF

            ShiftR = My.Settings.ShiftR
            ' Form3 receives word text, both shift widths and PatID joined by ※ and its reply is
            ' read in the same way: words, ShiftF, ShiftR, then the flags tested below as
            ' Fields(3) and Fields(4).
            frm3.Tag = WordText & "※" & ShiftF & "※" & ShiftR & "※" & PatID.ToString

            frm3.ShowDialog()

            Fields = frm3.Tag.split("※")

            ' An empty word list from Form3 cancels the trial.
            If Fields(0) = "" Then Exit Sub
            ' Runs of spaces are collapsed so Split gives one entry per word; e.g. ".jpg   OR
            ' .gif" becomes three entries.
            While Fields(0).Contains("  ")
                Fields(0) = Fields(0).Replace("  ", " ")
            End While
            WordList = Fields(0).Split(" ")
            ' Three words need OR or AND in the middle, and the third word moves into slot 1, so
            ' ".jpg and thumb" leaves WordList(1) = "thumb" with OrMode False. Two words act as an
            ' AND pair without an operator; four or more end the trial.
            If WordList.Length = 3 Then

                If WordList(1) = "OR" Or WordList(1) = "or" Then
                    OrMode = True
                    WordList(1) = WordList(2)
                ElseIf WordList(1) = "AND" Or WordList(1) = "and" Then
                    WordList(1) = WordList(2)
                Else
                    Exit Sub
                End If
            ElseIf WordList.Length > 2 Then
                Exit Sub
            End If

            ' Only dots are escaped, so any other regex characters in the keyword act as regex
            ' syntax in the patterns built below.
            KeyWord = WordList(0).Replace(".", "\.")
            ' The cleaned word text and new shift widths are saved so the next Form3 opens with
            ' them; the per-target My.Settings.Ext* value is written once the PatID is confirmed
            ' below.
            WordText = Fields(0)
            My.Settings.ShiftF = Fields(1)
            My.Settings.ShiftR = Fields(2)
            ShiftF = Fields(1)

            ShiftR = Fields(2)
        End If
        ' The URL is kept here and put back into TextBox1 at the end of the trial.
        My.Settings.URL = TextBox1.Text

        '=============================================================================================================================================
        '1行目から取得する場合
        'PageURLから   WordText≒My.Settings.Ext        KeyWorkはTB13
        'ItemURLから   WordText≒My.Settings.Ext2       KeyWordはTB15

        'ChildFolderから   WordText≒My.Settings.Ext4(PatID=4)      KeyWordはTB5,またはTB2

        'UsePageURLがfalseの場合   SubFolderから   WordText≒My.Settings.Ext3(PatID=3)     KeyWordはTB12
        'UsePageURLがTrueの場合　 ItemURLから AddItemURLによって追加された部分を取得する
        '=============================================================================================================================================
        Dim LastNumber() As String = GetLastNumber()
        ' GetLastNumber must return at least two parts; a negative second part ends the trial
        ' before Timer1 is stopped.
        If Long.Parse(LastNumber(1)) < 0 Then
            Exit Sub
        End If

        Dim SRkeyW As String
        ' Form2 starts with the current pattern, the raw text for PageURL and ItemURL or the
        ' unwrapped chPat for the bracketed targets, and SRkeyW takes this target's stored sRKey
        ' along to it.
        Select Case PatID
            Case 1
                frm2.TextBox3.Text = TextBox19.Text
                My.Settings.Ext = WordText
                SRkeyW = sRKey1
            Case 2
                frm2.TextBox3.Text = TextBox3.Text
                My.Settings.Ext2 = WordText
                SRkeyW = sRKey2
            Case 3
                frm2.TextBox3.Text = chPat
                My.Settings.Ext3 = WordText
                SRkeyW = sRKey3
            Case 4
                frm2.TextBox3.Text = chPat
                My.Settings.Ext4 = WordText
                SRkeyW = sRKey4
            Case 5
                frm2.TextBox3.Text = chPat
                My.Settings.Ext5 = WordText
                SRkeyW = sRKey5
            Case Else
                Exit Sub
        End Select

        frm2.Text = "正規表現の作成 ≫ " & TextBox1.Text
        Timer1.Stop()
        ' ChildFolder or KeyWord with CheckBox20 checked does no fetch; every other case fetches
        ' the page at TextBox1 into sb.
        If PatID = 4 Or PatID = 5 Then
            If CheckBox20.Checked Then
                ' Replacing the whole current text ("initial") with the URL leaves sb holding just
                ' TextBox1.Text; the search string is never empty here, which
                ' StringBuilder.Replace requires.
                sb.Replace(sb.ToString, TextBox1.Text)
            Else
                WebAccessAsync(TextBox1.Text, sb, TextBox1.Text)
            End If

        Else
            WebAccessAsync(TextBox1.Text, sb, TextBox1.Text)
        End If

        ' The 404 marker only stops PageURL, ItemURL and SubFolder trials; ChildFolder and KeyWord
        ' continue either way.
        If Not sb.ToString.Contains("404エラー") Or (PatID = 4 Or PatID = 5) Then
            Try
                frm2.ListBox1.Items.Clear()
                'フォーム2に表示するリストを生成する
                If (PatID = 4 And MultiItem = True) Or PatID = 5 Then
                    frm2.ListBox1.Items.Add(TextBox1.Text)
                Else

                    ' Fields(3) "False" matches whole tags containing the keyword; "True" instead
                    ' cuts fixed-width text around each keyword occurrence.
                    If Fields(3) = "False" Then     '一語選択の場合
                        If Fields(4) = "True" Then      '文字列の終わりを拡張子の後ろの">の直前に置く場合
                            ' Captures the keyword's tag plus the text and tag after it; with
                            ' KeyWord "\.jpg", <a href="p.jpg">pic</a> is captured whole, while
                            ' the shorter pattern below stops at the first >.
                            sourcePtn = "(<[^>]+?" & KeyWord & "[^>]*?>[^<]*?<[^>]+?>)"
                        Else
                            sourcePtn = "(<[^>]+?" & KeyWord & "[^>]*?>)"
                        End If
                        ' Each hit is read through Groups(1), the outer capture of the pattern.
                        matchR = PaternMatch(sourcePtn, sb.ToString)
                        '====================================================================================================
                        '①２語選択でAND条件の場合
                        '====================================================================================================
                        If Not OrMode Then
                            ' In AND mode a hit is kept only if it also contains the second word,
                            ' or, when that word starts with ^, only if it lacks the rest; e.g.
                            ' ^thumb drops every hit containing thumb. The second word is compared
                            ' as plain text, so its dots stay unescaped. A single word keeps every
                            ' hit.
                            If matchR.Count > 0 Then
                                For Each ma As Match In matchR
                                    If WordList.Length > 1 Then
                                        If WordList(1).StartsWith("^") Then
                                            If Not ma.Groups(1).Value.Contains(WordList(1).Substring(1)) Then
                                                frm2.ListBox1.Items.Add(ma.Groups(1).Value)
                                                Listed += 1
                                            End If
                                        Else
                                            If ma.Groups(1).Value.Contains(WordList(1)) Then
                                                frm2.ListBox1.Items.Add(ma.Groups(1).Value)
                                                Listed += 1
                                            End If
                                        End If
                                    Else
                                        frm2.ListBox1.Items.Add(ma.Groups(1).Value)
                                        Listed += 1
                                    End If
                                Next
                            End If
                            '====================================================================================================
                            '②２語選択でOR条件の場合
                            '====================================================================================================
                        Else
                            ' OR mode lists every hit for the first word, then runs the same tag
                            ' pattern for the second word and adds only hits not yet listed, so a
                            ' tag matching both appears once.
                            If matchR.Count > 0 Then
                                For Each ma As Match In matchR
                                    frm2.ListBox1.Items.Add(ma.Groups(1).Value)
                                    Listed += 1
                                Next
                            End If
                            If WordList.Length > 1 Then
                                If WordList(1).StartsWith("^") Then
                                    ' Negation is rejected in OR mode. The dialog has only an OK
                                    ' button, so the trial always ends here and Form2 is not
                                    ' shown; Timer1 is started again first.
                                    If MessageBox.Show("ORで2語目のNotは受理できません", "警告", MessageBoxButtons.OK,
                                           MessageBoxIcon.Warning,
                                           MessageBoxDefaultButton.Button1) = DialogResult.OK Then
                                        Timer1.Start()
                                        Exit Sub
                                    End If

                                End If
                                ' Dots are escaped as in the first word.
                                WordList(1) = WordList(1).Replace(".", "\.")
                                If Fields(4) = "True" Then      '文字列の終わりを拡張子の後ろの">の直前に置く場合
                                    sourcePtn = "(<[^>]+?" & WordList(1) & "[^>]*?>[^<]*?<[^>]+?>)"
                                Else
                                    sourcePtn = "(<[^>]+?" & WordList(1) & "[^>]*?>)"
                                End If
                                matchR = PaternMatch(sourcePtn, sb.ToString)

                                If matchR.Count > 0 Then
                                    For Each ma As Match In matchR
                                        ' -1 from FindStringExact means the hit is not in the list
                                        ' yet.
                                        If frm2.ListBox1.FindStringExact(ma.Groups(1).Value) = -1 Then
                                            frm2.ListBox1.Items.Add(ma.Groups(1).Value)
                                            Listed += 1
                                        End If
                                    Next
                                End If
                            End If
                        End If


                        ' Listed counts entries actually added, which can be fewer than the raw
                        ' matches after AND filtering or OR de-duplication.
                        frm2.Label6.Text = Listed.ToString
                    Else    'キーワードを絞り込む場合

                        ' Takes up to ShiftF characters before the keyword and up to ShiftR after
                        ' it, the trailing part crossing line breaks through (?:.|\n); e.g. with 3
                        ' and 2, "abc/x.jpg?q" yields "c/x.jpg?q". Non-numeric widths make the
                        ' pattern invalid, which the Catch below reports.
                        sourcePtn = "(.{0," & ShiftF & "}" & KeyWord & "(?:.|\n){0," & ShiftR & "})"
                        matchR = PaternMatch(sourcePtn, sb.ToString)

                        ' Nothing is filtered in this branch, so the label shows the raw match
                        ' count.
                        frm2.Label6.Text = matchR.Count.ToString

                        If matchR.Count > 0 Then
                            frm2.ListBox1.Items.Clear()

                            For Each ma As Match In matchR
                                frm2.ListBox1.Items.Add(ma.Groups(1).Value)
                            Next
                        End If
                    End If
                End If

                ' The main form is hidden while Form2 is shown modally and shown again when it
                ' closes.
                Me.Visible = False
                ' Form2's Tag carries the escaped first keyword and the stored sRKey, plus the two
                ' condition boxes for PageURL (TextBox13/14) or ItemURL (TextBox15/16).
                Select Case PatID
                    Case 1
                        frm2.Tag = KeyWord & "※" & SRkeyW & "※" & TextBox13.Text & "※" & TextBox14.Text
                    Case 2
                        frm2.Tag = KeyWord & "※" & SRkeyW & "※" & TextBox15.Text & "※" & TextBox16.Text
                    Case 3
                        frm2.Tag = KeyWord & "※" & SRkeyW
                    Case 4
                        frm2.Tag = KeyWord & "※" & SRkeyW
                    Case 5
                        frm2.Tag = KeyWord & "※" & SRkeyW
                    Case Else
                        frm2.Tag = ""
                End Select


                frm2.ShowDialog()
                Me.Visible = True

                ' Form2's reply: Fields(0) the new pattern (empty keeps the old one), Fields(1)
                ' the new sRKey, and in a four-part reply the two condition texts.
                Fields = frm2.Tag.split("※")

                If Fields(0) <> "" Then
                    ' Bracketed targets get their outer parentheses back, undoing checkPat; Form2
                    ' returning "\d+" writes "(\d+)" into the box.
                    If chPat <> "" Then
                        chPat = "(" & Fields(0) & ")"
                    Else
                        chPat = Fields(0)
                    End If
                    Select Case PatID
                        Case 1
                            TextBox19.Text = Fields(0)
                        Case 2
                            TextBox3.Text = Fields(0)
                        Case 3
                            TextBox12.Text = chPat
                        Case 4
                            TextBox5.Text = chPat
                        Case 5
                            TextBox2.Text = chPat
                    End Select

                End If
                ' The sRKey is replaced even when no new pattern came back, so every Form2 reply
                ' needs its second part.
                Select Case PatID
                    Case 1
                        sRKey1 = Fields(1)
                    Case 2
                        sRKey2 = Fields(1)
                    Case 3
                        sRKey3 = Fields(1)
                    Case 4
                        sRKey4 = Fields(1)
                    Case 5
                        sRKey5 = Fields(1)
                End Select
                ' Only a four-part reply updates the condition boxes, and only for PageURL and
                ' ItemURL.
                If Fields.Length = 4 Then
                    Select Case PatID
                        Case 1
                            TextBox13.Text = Fields(2)
                            TextBox14.Text = Fields(3)
                        Case 2
                            TextBox15.Text = Fields(2)
                            TextBox16.Text = Fields(3)

                    End Select
                End If
            Catch ex As Exception
                ' Any exception while building, running or writing back the pattern, including an
                ' invalid regex from the keyword or shift widths, ends up here.
                MessageBox.Show("パターンマッチングに失敗しました" & vbCrLf & vbCrLf &
                                "拡張子、拡張子直後の文字数を確認してください", "報告", MessageBoxButtons.OK)
            End Try
        Else
            MessageBox.Show("htmlの取得に失敗しました。", "報告", MessageBoxButtons.OK)
        End If

        ' Puts back the URL saved before the fetch, and ClippedURL takes the current clipboard
        ' text before Timer1 resumes.
        TextBox1.Text = My.Settings.URL
        ClippedURL = Clipboard.GetText
        Timer1.Start()
        PictureBox7.Focus()

    End Sub
    ''' <summary>
    ''' Accepts only text wrapped in one pair of outer parentheses and returns it without that pair;
    ''' "(a(b))" gives "a(b)". Each rejection shows a message and returns an empty string, which the
    ''' trial treats as cancel. "()" also yields an empty string, with no message, and so ends the
    ''' trial silently.
    ''' </summary>
    Private Function checkPat(RegPat As String) As String
        Dim RtnStr As String = RegPat
        If RtnStr.StartsWith("(") Then
            RtnStr = RtnStr.Substring(1)
            If RtnStr.EndsWith(")") Then
                RtnStr = RtnStr.Substring(0, RtnStr.Length - 1)
                Return RtnStr
            Else
                MessageBox.Show("末尾に ) がありません", "記述エラー", MessageBoxButtons.OK)
                Return ""
            End If
        ElseIf RtnStr.EndsWith(")") Then
            MessageBox.Show("先頭に ( がありません", "記述エラー", MessageBoxButtons.OK)
            Return ""
        Else
            MessageBox.Show("これは正規化パターンではありません", "報告", MessageBoxButtons.OK)
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Strips numbering from line starts. At the very start, a leading digit or hyphen is dropped,
    ''' together with the second character when that is one too. After each LF the next three
    ''' characters are checked and digits and hyphens among them dropped; a CR there is dropped and
    ''' the character after it kept. Example: "12ab" &amp; vbLf &amp; "3-cd" becomes "ab" &amp; vbLf
    ''' &amp; "cd".
    ''' </summary>
    Private Function cancelNumber(str As String) As String
        Dim i, j As Integer
        Dim result As String
        If checkNumber(Mid(str, 1, 1)) Then
            If Not checkNumber(Mid(str, 2, 1)) AndAlso Mid(str, 2, 1) <> "-" Then
                result = Mid(str, 2, 1)
            Else
                result = ""
            End If
        ElseIf Mid(str, 1, 1) = "-" Then
            result = If(checkNumber(Mid(str, 2, 1)) OrElse Mid(str, 2, 1) = "-", "", Mid(str, 2, 1))
        Else
            result = Mid(str, 1, 2)
        End If

        ' Running past the end only appends nothing, because Mid returns an empty string there;
        ' the three checked characters are consumed by advancing i inside the loop.
        For i = 3 To str.Length

            If Mid(str, i, 1) = vbLf Then
                result = result & Mid(str, i, 1)
                For j = 1 To 3
                    i += 1
                    ' Digits and hyphens fall into the two empty branches and are not appended.
                    If checkNumber(Mid(str, i, 1)) Then
                    ElseIf Mid(str, i, 1) = "-" Then
                    ElseIf Mid(str, i, 1) = Chr(13) Then
                        i += 1
                        result = result & Mid(str, i, 1)
                    Else
                        result = result & Mid(str, i, 1)
                    End If
                Next
            Else
                result = result & Mid(str, i, 1)
            End If

        Next
        Return result
    End Function

    ''' <summary>
    ''' Only the first character is tested, through Asc, against '0' to '9'; an empty string counts
    ''' as no digit, which lets cancelNumber look past the end.
    ''' </summary>
    Private Function checkNumber(chr As String) As Boolean
        If chr = "" Then Return False
        If Asc(chr) >= Asc("0") And Asc(chr) < Asc("9") + 1 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Checking enables the subfolder and URL-synthesis options and disables Button2; folder-name
    ''' replacement (CheckBox1) is offered only while subfolder extraction (CheckBox2) is off, and
    ''' TextBox12 is editable only while CheckBox17 is off. Unchecking disables the whole group and
    ''' enables Button2 again.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        'ホストフォルダ
        If CheckBox5.Checked Then
            CheckBox5.ForeColor = Color.MediumBlue

            CheckBox2.Enabled = True            '        サブフォルダ関連
            CheckBox13.Enabled = True           'HtmlURL合成関連
            Button2.Enabled = False

            If CheckBox2.Checked Then

                CheckBox17.Enabled = True
                If CheckBox17.Checked Then
                    TextBox12.Enabled = False
                Else
                    TextBox12.Enabled = True
                End If


                CheckBox1.Enabled = False
            Else
                CheckBox17.Enabled = False
                TextBox12.Enabled = False
                CheckBox1.Enabled = True
            End If
            Button2.Enabled = False
        Else
            CheckBox5.ForeColor = SystemColors.ControlText
            CheckBox1.Enabled = False
            CheckBox2.Enabled = False           '        サブフォルダ関連
            CheckBox17.Enabled = False
            TextBox12.Enabled = False
            CheckBox13.Enabled = False          'HtmlURL合成関連
            Button2.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' With CheckBox19 on, the keyword box TextBox2 takes the place of the pattern box TextBox5;
    ''' with it off, TextBox5 and CheckBox20 are offered. Unchecking disables CheckBox19, so the
    ''' shared test below stops counting it.
    ''' </summary>
    Private Sub CheckBox8_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged
        If CheckBox8.Checked Then
            CheckBox8.ForeColor = Color.MediumBlue
            CheckBox19.Enabled = True
            If CheckBox19.Checked Then
                TextBox5.Enabled = False
                Label4.Enabled = False
                CheckBox20.Enabled = False
                TextBox2.Enabled = True
                Label2.Enabled = True
                Label2.ForeColor = Color.MediumBlue

            Else
                TextBox5.Enabled = True
                Label4.Enabled = True
                CheckBox20.Enabled = True

            End If

        Else
            CheckBox8.ForeColor = SystemColors.ControlText
            CheckBox19.Enabled = False
            TextBox5.Enabled = False
            Label4.Enabled = False
            CheckBox20.Enabled = False
            Label4.Enabled = False
            CheckBox20.Enabled = False
        End If

        ' Shared test, repeated in the CheckBox19, CheckBox2 and CheckBox17 handlers and to be
        ' kept identical: TextBox2 stays enabled only while CheckBox17 or CheckBox19 is enabled
        ' and checked, or CheckBox10 or CheckBox18 is checked.
        If ((CheckBox17.Enabled And CheckBox17.Checked = False) Or Not CheckBox17.Enabled) And
           ((CheckBox19.Enabled And CheckBox19.Checked = False) Or Not CheckBox19.Enabled) And
           CheckBox10.Checked = False And
           CheckBox18.Checked = False Then
            TextBox2.Enabled = False
            Label2.Enabled = False
        End If
        AddChild = CheckBox8.Checked
    End Sub

    ''' <summary>
    ''' Mirrors the CheckBox19 part of CheckBox8's handler, then reruns the shared TextBox2 test,
    ''' here also resetting Label2's colour.
    ''' </summary>
    Private Sub CheckBox19_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox19.CheckedChanged
        If CheckBox19.Checked Then
            TextBox5.Enabled = False
            Label4.Enabled = False
            CheckBox20.Enabled = False
            TextBox2.Enabled = True
            Label2.Enabled = True
            Label2.ForeColor = Color.MediumBlue
            CheckBox19.ForeColor = Color.MediumBlue
        Else
            TextBox5.Enabled = True
            Label4.Enabled = True
            CheckBox20.Enabled = True
            CheckBox19.ForeColor = SystemColors.ControlText
        End If
        If ((CheckBox17.Enabled And CheckBox17.Checked = False) Or Not CheckBox17.Enabled) And
           ((CheckBox19.Enabled And CheckBox19.Checked = False) Or Not CheckBox19.Enabled) And
           CheckBox10.Checked = False And
           CheckBox18.Checked = False Then
            TextBox2.Enabled = False
            Label2.Enabled = False
            Label2.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        '検索
        If CheckBox3.Checked Then
            CheckBox3.ForeColor = Color.Red
            PictureBox3.Enabled = True
            TextBox9.Enabled = True
        Else
            CheckBox3.ForeColor = SystemColors.ControlText
            PictureBox3.Enabled = False
            TextBox9.Enabled = False
        End If
        ' TextBox20 is reset to "-" and given its tooltip on either change.
        TextBox20.Text = "-"
        ToolTip1.SetToolTip(TextBox20, "TopURLの現在地")
    End Sub
    Private Sub CheckBox13_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox13.CheckedChanged
        If CheckBox13.Checked Then
            CheckBox13.ForeColor = Color.MediumBlue

        Else
            CheckBox13.ForeColor = SystemColors.ControlText

        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            CheckBox1.ForeColor = Color.MediumBlue
        Else
            CheckBox1.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub CheckBox16_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox16.CheckedChanged
        If CheckBox16.Checked Then
            CheckBox16.ForeColor = Color.MediumBlue
        Else
            CheckBox16.ForeColor = SystemColors.ControlText
        End If
    End Sub

    ''' <summary>
    ''' Subfolder extraction and folder-name replacement (CheckBox1) exclude each other; with
    ''' CheckBox17 on, TextBox2 is used instead of TextBox12.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged   'サブフォルダ
        If CheckBox2.Checked Then
            CheckBox1.Enabled = False
            CheckBox2.ForeColor = Color.MediumBlue
            CheckBox17.Enabled = True
            If CheckBox17.Checked Then
                TextBox12.Enabled = False
                TextBox2.Enabled = True
                Label2.Enabled = True
                Label2.ForeColor = Color.MediumBlue

            Else
                TextBox12.Enabled = True
            End If

        Else
            CheckBox1.Enabled = True
            CheckBox2.ForeColor = SystemColors.ControlText
            CheckBox17.Enabled = False
            TextBox12.Enabled = False

        End If
        If ((CheckBox17.Enabled And CheckBox17.Checked = False) Or Not CheckBox17.Enabled) And
           ((CheckBox19.Enabled And CheckBox19.Checked = False) Or Not CheckBox19.Enabled) And
           CheckBox10.Checked = False And
           CheckBox18.Checked = False Then
            TextBox2.Enabled = False
            Label2.Enabled = False
        End If
    End Sub

    Private Sub CheckBox17_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox17.CheckedChanged
        'itemURL末尾削除（最右フォルダ）
        If CheckBox17.Checked Then
            ' The checked branch enables TextBox2 directly; only unchecking runs the shared test,
            ' which then depends on CheckBox19, CheckBox10 and CheckBox18 alone.
            TextBox12.Enabled = False
            TextBox2.Enabled = True
            Label2.Enabled = True
            Label2.ForeColor = Color.MediumBlue
            CheckBox17.ForeColor = Color.MediumBlue
        Else
            TextBox12.Enabled = True
            'パターンがトップURLの位置をにらませた状態で、子フォルダはそのショートパス上の位置意味する、子フォルダは孫フォルダのキーワード含有で表され
            '（つまり子フォルダは数字命名ではないということ）
            '孫フォルダから見ると、子フォルダは（トップURLから見たサブフォルダの色合い）の表現となる
            '親階層から見ると下位代表として子階層の中のフルパスが扱われることから子階層はパス全体を含めての表現となる

            If ((CheckBox17.Enabled And CheckBox17.Checked = False) Or Not CheckBox17.Enabled) And
           ((CheckBox19.Enabled And CheckBox19.Checked = False) Or Not CheckBox19.Enabled) And
           CheckBox10.Checked = False And
           CheckBox18.Checked = False Then
                TextBox2.Enabled = False
                Label2.Enabled = False
                Label2.ForeColor = SystemColors.ControlText
            End If
            CheckBox17.ForeColor = SystemColors.ControlText

        End If
    End Sub

    Private Sub CheckBox7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox7.CheckedChanged
        'ファイル以外もコピー
        If CheckBox7.Checked Then
            CheckBox7.ForeColor = Color.MediumBlue

        Else
            CheckBox7.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub CheckBox12_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox12.CheckedChanged
        ' While Initial is set the handler does nothing, leaving UsePageURL and the dependent
        ' controls as they are.
        If Initial Then Exit Sub  '   SubFolderにPatternの入った状態でLoaded

        If CheckBox12.Checked Then  'PageURL取得
            CheckBox12.ForeColor = Color.MediumBlue
            UsePageURL = True                               'おそらく動作要件の設定
            CheckBox7.Enabled = False                       '"""なし"""＋子フォルダ抽出＋対象URL内のhtmlファイルの名前変更
            TextBox13.Enabled = True                        'PageURL取得条件 Key
            TextBox14.Enabled = True                        'PageURL取得条件 Word
            TextBox15.Enabled = True                        'HTML名前変更条件 Key
            TextBox16.Enabled = True                        'HTML名前変更条件 Word
            TextBox19.Enabled = True                        'PageURL取得 GetLink
            CheckBox14.Enabled = True                       'PageURL取得条件 Replace
            CheckBox15.Enabled = True                       'HTML名前変更条件 Replace
            CheckBox18.Enabled = True                       'HTML名前変更条件 GetLink
            ' The form widens only once, guarded by Wide, to 830 scaled pixels, and moves left if
            ' its right edge plus a small margin passes winWidth; with AdjScale 1, winWidth 1920
            ' and X 1200, 2035 exceeds 1920 so X becomes 1085. Unchecking does not narrow it.
            If Wide = False Then
                Wide = True
                Button7.Text = "Close   "
                Me.Width = 830 * AdjScale
                If Me.Location.X + 835 * AdjScale > winWidth Then
                    Me.Location = New Point(CInt(winWidth - 835 * AdjScale), Me.Location.Y)
                End If

            End If
        Else
            CheckBox12.ForeColor = SystemColors.ControlText
            UsePageURL = False
            CheckBox7.Enabled = True
            TextBox13.Enabled = False
            TextBox14.Enabled = False
            TextBox15.Enabled = False
            TextBox16.Enabled = False
            TextBox19.Enabled = False
            CheckBox14.Enabled = False
            CheckBox15.Enabled = False
            CheckBox18.Enabled = False
        End If
    End Sub

    Private Sub CheckBox14_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox14.CheckedChanged

        If CheckBox14.Checked Then
            CheckBox14.ForeColor = Color.MediumBlue

        Else
            CheckBox14.ForeColor = SystemColors.ControlText
        End If

    End Sub

    Private Sub CheckBox15_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox15.CheckedChanged
        If CheckBox15.Checked Then
            CheckBox15.ForeColor = Color.MediumBlue

        Else
            CheckBox15.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        '●重複回避テーブルクリア
        If Busy Then Exit Sub
        ' Only clearing HashURL depends on the answer, and No is the default button; buffers,
        ' channels, the counter and progress bars are reset whichever button is chosen.
        If MessageBox.Show("重複回避テーブルをクリアしていいですか？", "テーブル消去", MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            HashURL.Clear()
            HashNew = True
        End If
        Download.ClearBuffer()
        Download.ClearAllChannel()
        Label16.Text = "0"
        ProgressBar1.Value = 0
        ProgressBar2.Value = 0
        ProgressBar3.Value = 0
        CheckBox16.ForeColor = SystemColors.ControlText
        PictureBox2.BackColor = SystemColors.Control
        Button6.Focus()
    End Sub
    ''' <summary>
    ''' Resets the editor for a new record. Setting Checked runs each CheckedChanged handler whose
    ''' value changes, so dependent enable states are recomputed on the way, and the Use flags are
    ''' copied only at the end, after every box is False.
    ''' </summary>
    Public Sub Newing()
        '●新規登録

        '     編集中のカラム

        '        戻らないところ
        TextBox1.Text = ""                          'パス
        TextBox2.Text = ""                          '子フォルダのキーワード
        TextBox3.Text = ""                          '""OR KeyWord""
        TextBox4.Text = ""
        '        戻る(Group)
        TextBox5.Text = "※（Capture Pattern）or 平文文字列 ※"                          '子フォルダ抽出パターン
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        '        戻る
        TextBox12.Text = "※（Capture Pattern）or 平文文字列 ※"                          'サブフォルダ抽出パターン
        '        戻る(Group)
        TextBox17.Text = ""
        TextBox18.Text = ""
        TextBox19.Text = ""

        '                オプション

        NumericUpDown1.Value = 0                        '深度　　　下層までの深度
        NumericUpDown2.Value = 1                        '最大取得数/URL　１回に取得する個数



        'Checkbox(〜Box|ボタンは除く）

        CheckBox1.Checked = False                   'フォルダ名の置換
        CheckBox2.Checked = False                   'サブフォルダ抽出
        CheckBox3.Checked = False                   'URL検索
        CheckBox4.Checked = False
        CheckBox5.Checked = False                   'ホストをフォルダに落としてからコピー
        CheckBox7.Checked = False                   'ファイル以外もコピー
        CheckBox8.Checked = False                   '子フォルダ抽出
        CheckBox10.Checked = False                   'Item Titleで抽出
        CheckBox11.Checked = False                   'この単語を含む場合

        CheckBox12.Checked = False                   '1段目からの取得
        CheckBox13.Checked = False                   'URL合成
        CheckBox14.Checked = False                   'Page URL取得パターンの置き換え
        CheckBox15.Checked = False                   'Page Title合成パターンの置き換え
        CheckBox16.Checked = False                   '未試行
        CheckBox17.Checked = False                   'itemURL末尾削除
        CheckBox18.Checked = False                   'Page Title(Link)取得時Item名前情報取得
        CheckBox19.Checked = False                   'Page Title で抽出
        CheckBox20.Checked = False                   '子フォルダは複数
        CheckBox21.Checked = False
        TopMost = False
        CheckBox18.Checked = False


        '        Instructions

        If Instruction.Length = 0 Then
            Instruction.Append("No Instruction")
        Else
            Instruction.Replace(Instruction.ToString, "No Instruction")
        End If

        ' Cleared after the text boxes are reset, because their TextChanged handlers set these
        ' flags outside Initial.
        Edit1 = False
        Edit2 = False
        ProgressBar1.Value = 0
        Label16.Text = "0"


        UseDownload = CheckBox5.Checked
        UseTitlename = CheckBox1.Checked
        UseSubFpattern = CheckBox2.Checked
        UsePageURL = CheckBox12.Checked
        UseItemTitle = CheckBox10.Checked
        UsePageTitle = CheckBox18.Checked
        UseItemReplace = CheckBox15.Checked
        UsePageReplace = CheckBox14.Checked
        UseItemWord = CheckBox11.Checked
        UseHtmlOnly = CheckBox7.Checked
    End Sub

    Private Sub PictureBox9_Click(sender As Object, e As EventArgs) Handles PictureBox9.Click
        '●詳細指示

        If Busy Then Exit Sub
        Dim frm4 As New Form4

        frm4.TextBox1.Text = Instruction.ToString
        frm4.ShowDialog()

        ' Only a Tag of "Changed" from Form4 replaces the instruction text; closing any other way
        ' keeps the old text.
        If frm4.Tag = "Changed" Then
            Instruction.Clear().Append(frm4.TextBox1.Text)
        End If

    End Sub
    Private Sub ComboBox1_DropDown(sender As Object, e As EventArgs) Handles ComboBox1.DropDown
        ' The combo box is raised while its list is open, and TextBox10 is raised again when it
        ' closes.
        ComboBox1.BringToFront()
    End Sub

    Private Sub ComboBox1_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox1.DropDownClosed
        TextBox10.BringToFront()
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Index 0 means automatic detection, stored with utf-8 as the charset; any other item
        ' fixes the charset by its name. Both values are saved to My.Settings.
        If ComboBox1.SelectedIndex = 0 Then
            CharactorSet = "utf-8"
            AutoCharset = True
        Else
            CharactorSet = ComboBox1.SelectedItem
            AutoCharset = False
        End If
        My.Settings.AutoCharset = AutoCharset
        My.Settings.CharactorSet = CharactorSet
    End Sub
    Private Sub NumericUpDown2_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown2.ValueChanged
        ' Download.OverTime follows the spinner whenever its value changes, including a reset by
        ' Newing.
        Download.OverTime = NumericUpDown2.Value
    End Sub
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        ' Label1 is highlighted when the path holds |, { and } together; this runs even during
        ' Initial, while Edit1 is set only after loading.
        If TextBox1.Text.Contains("|") AndAlso TextBox1.Text.Contains("{") AndAlso TextBox1.Text.Contains("}") Then
            Label1.BackColor = SystemColors.GradientActiveCaption
        Else
            Label1.BackColor = SystemColors.Control
        End If
        If Initial Then Exit Sub
        Edit1 = True
    End Sub

    Private Sub TextBox3_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged
        ' Timer3 starts on every change, loading included; Edit2 and Pos3text change only outside
        ' Initial.
        Timer3.Start()
        If Initial Then Exit Sub                      ''    Text Load Timing
        Edit2 = True
        Pos3text = 0
    End Sub

    Private Sub TextBox19_TextChanged(sender As Object, e As EventArgs) Handles TextBox19.TextChanged
        Timer3.Start()
        If Initial Then Exit Sub                      ''    Text Load Timing
        Edit2 = True
        Pos19Text = 0
    End Sub

    Private Sub PatternBox_TextChanged(sender As Object, e As EventArgs) Handles TextBox3.TextChanged, TextBox19.TextChanged
        ' Mono's TextBox puts a bare LF where Enter is typed, while the program reads these lines by CRLF.
        Dim box As TextBox = CType(sender, TextBox)
        ' Folding CRLF to LF first keeps existing pairs from doubling; when nothing changed the
        ' handler stops, which also ends the second TextChanged raised by assigning Text below.
        Dim lines As String = box.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        If lines = box.Text Then Exit Sub
        ' The caret moves by the growth in length; "a" & vbLf & "b" with the caret at 3 becomes
        ' four characters, caret 4.
        Dim caret As Integer = box.SelectionStart + lines.Length - box.TextLength
        box.Text = lines
        box.Select(caret, 0)
    End Sub
End Class
