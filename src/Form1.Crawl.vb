' Crawls web pages layer by layer from a start address, either listing the links it finds or
' downloading matching items into a save folder. DownloadItems fetches a page through
' WebAccessAsync, which waits on a WebClient download whose completion handler fills the shared
' htmlAnalysis buffer. It then runs the item regex patterns to list or download files, and the
' page regex patterns to recurse one layer deeper into linked pages. Matched links pass through
' ReplaceItemURL or ReplacePageURL, then RepairURL and a ReWrite function, and CheckLayerLebel
' decides which patterns apply to the current layer. Form fields carry the shared state: Halt
' stops the loops, HashURL records visited pages as MD5 keys, TotalNumber drives the progress bar,
' and Words with WordsNum tally keyword hits in search mode.
Imports System.Threading
Imports System.Text
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'LayerCrowl
    Private Sub DownloadItems(ByVal TargetURL As String, ByVal Layer As Integer,
                                   ByVal Referer As String, ByVal ChildFolder As String)
        ' The starting text is only a placeholder. WebAccessAsync either replaces the whole
        ' contents with the "404エラー" marker or points this ByRef variable at a new builder holding
        ' the fetched page.
        Dim allhtml As New StringBuilder("initial", 10000)
        Dim mc As MatchCollection
        Dim Pattern As String
        Dim Seized_Item As String = ""
        Dim title As String = ""
        Dim Word As String = ""
        Dim ListName As String = ""
        Dim ListURL As String
        Dim URL As String
        Dim ItemChoice As Integer
        Dim ChildPass As Boolean = False
        Dim Renewal As Boolean
        Dim ObtainSearchHit As Integer
        Dim CheckString As Boolean
        Dim ChildName As String = ""

        ' A URL that already contains a percent sign is taken as already escaped, so it is not
        ' escaped a second time.
        If Not TargetURL.Contains("%") Then TargetURL = Uri.EscapeUriString(TargetURL)
        ' These are the starting values for the item address rewrite, set before any match
        ' supplies a Word group. The "※" marker in the two text boxes is where a captured word
        ' goes, and ReWriteItemURL swaps OriginalWord for ReplaceWord.
        OriginalWord = TextBox6.Text.Replace("※", Word)
        ReplaceWord = TextBox7.Text.Replace("※", Word)

        ' RootURL is overwritten on every call, recursive ones included, so it holds the page
        ' currently being crawled rather than the start address.
        RootURL = TargetURL
        '==== Start ====
        If Halt Then
            ' On a stop request the address box goes back to the saved start URL; the same reset
            ' appears at every Halt exit in this method.
            TextBox1.Text = My.Settings.URL
            Exit Sub
        End If
        ' Layers count from zero at the start page, so a child call one layer past LimitLayer
        ' returns here before anything is logged or fetched.
        If Layer > LimitLayer Then Exit Sub

        '** TextBoxにURLを表示する
        If TextBox10.Text = "" Then
            ListName = "URL_List"
        Else
            ListName = TextBox10.Text
        End If
        ' The target and its layer go to CheckURL before the visited check further down, so pages
        ' that are later skipped as already seen still pass through it.
        CheckURL(TargetURL & " Layer" & Layer & vbNewLine, True, ListName, Layer)

        ' Only the start address may itself be a downloadable file; deeper layers reach items only
        ' through item patterns. A start URL ending in one of the Items extensions, with no query,
        ' is listed or downloaded straight into the TextBox4 folder, and the crawl ends.
        If Layer = 0 Then
            If checkItemKinds(TargetURL) Then
                If Not UseDownload Or Not Permission Then
                    'Download対象ファイルの場合
                    Debug("【 Item URL 】= " & TargetURL & vbNewLine, True, ListName, Layer)
                Else 'ダウンロードを行うが、この段階での変更は初めて。
                    If Permission Then
                        Download.Folder = TextBox4.Text
                        If Not Download.Download(TargetURL) Then
                            ErrorLog("●Item URL Download Error at Top:" & TargetURL &
                                     vbNewLine & "Folder=" & TextBox4.Text & vbNewLine & Download.exStatus, True)
                        End If
                    End If
                    ' resultD records how many items this call found; a start address that is
                    ' itself an item counts as one.
                    resultD = 1
                End If
                Exit Sub
            End If
        End If

        ' The crawl runs on the UI thread, so the DoEvents call that follows is what lets the
        ' layer label repaint.
        Label16.Text = Layer.ToString
        Application.DoEvents() 'ラベル用

        ' The visited check comes before the fetch, so a page already registered in HashURL costs
        ' no network request.
        If Not HashCheck(TargetURL) Then Exit Sub ' Hashテーブルに登録されていればExit。

        '** 対象ページ解析用のバッファに読み込む
        WebAccessAsync(TargetURL, allhtml, Referer)
        ' WebAccessAsync leaves this marker in the buffer on a failure, timeout or stop. In
        ' download mode the failed page is registered so later links to it are skipped, and the
        ' counter drops by one as it does for a finished page.
        If allhtml.ToString.Contains("404エラー") Then
            If UseDownload Then HashTable(TargetURL) 'DownloadToの場合は解析済み登録。
            CountDown()
            Application.DoEvents()
            Exit Sub
        End If
        Application.DoEvents() 'CrossThread用

        '*** Webタイトルを取得する
        getWebTitle(allhtml, "\")

        ' When WebTitle is empty or just "\", items are saved directly in the TextBox4 folder;
        ' otherwise they go into a subfolder named by the title.
        If WebTitle = "" Or WebTitle = "\" Then
            Download.Folder = TextBox4.Text
        Else
            Download.Folder = TextBox4.Text & WebTitle
        End If
        
        ' Folder and Referer are set before the item stage. Child calls made in the page stage
        ' overwrite them, which is why all items of this page are handled first.
        Download.Referer = TargetURL

        '*****************************************
        '**** ItemURL 解析
        '*****************************************
        C_URL += 1
        ' Patterns are numbered from 1 here while ItemPatArray is zero-based. In search-word mode
        ' no items are collected at all.
        For ItemChoice = 1 To ItemPatNum
            If SearchWord Then Exit For
            ' CheckLayerLebel returns the pattern without its layer prefix, or an empty string
            ' when the pattern does not apply to this layer.
            Pattern = CheckLayerLebel(ItemPatArray(ItemChoice - 1), Layer)
            If Pattern <> "" Then
                Try
                    ' Regex matching is lazy, so a timeout can surface here when the collection is
                    ' counted or enumerated, not only inside PaternMatch. It is then caught by
                    ' this Try and logged with the pattern, page and folder.
                    mc = PaternMatch(Pattern, allhtml.ToString)
                    If mc.Count > 0 Then 'パターンにマッチするURLがある場合

                        resultD = mc.Count

                        ' The page shortcut and the visited registration happen once per pattern
                        ' that produced matches. A page with no items is registered only at the
                        ' end of the method.
                        If CheckBox13.Checked And UseDownload Then
                            WriteShortcut(TargetURL)
                        End If

                        If UseDownload Then HashTable(TargetURL)

                        ' Listing mode writes a header block with the page, its layer and the
                        ' folder it would save into before listing the item URLs.
                        If Not UseDownload Then
                            Debug("-------------" & vbNewLine, True, ListName, Layer)
                            Debug("【TargetURL】" & Layer.ToString & "= " & TargetURL & vbNewLine, True, ListName, Layer)
                            If UseTitlename Then
                                Debug("【SaveFolder】= " & TextBox4.Text & WebTitle & vbNewLine, True, ListName, Layer)
                            Else
                                Debug("【SaveFolder】= " & TextBox4.Text & vbNewLine, True, ListName, Layer)
                            End If
                            Debug(Layer.ToString & "------------" & vbNewLine, True, ListName, Layer)
                        End If

                        For Each m As Match In mc
                            ' Each item pattern needs a named group URL; if the group is absent
                            ' its value is empty, and ReplaceItemURL passes an empty value back
                            ' unchanged.
                            Seized_Item = m.Groups("URL").Value
                            Seized_Item = ReplaceItemURL(Seized_Item)

                            Renewal = True

                            ' For the title filter, the String group must be non-empty and contain
                            ' the TextBox2 text. With TextBox2 empty, String.Contains("") is true,
                            ' so any non-empty title passes.
                            If UseItemTitle AndAlso Pattern.Contains("<String>") Then
                                title = m.Groups("String").Value
                                If title = "" OrElse Not title.Contains(TextBox2.Text) Then
                                    Renewal = False
                                End If
                            End If
                            ' The Word group changes the rewrite pair for this match and every
                            ' later one on this page, since nothing resets it per match. With
                            ' TextBox6 "※_s" and a Word of "abc", OriginalWord becomes "abc_s".
                            If UseItemWord AndAlso Pattern.Contains("<Word>") Then
                                Word = m.Groups("Word").Value
                                OriginalWord = TextBox6.Text.Replace("※", Word)
                                ReplaceWord = TextBox7.Text.Replace("※", Word)
                            End If

                            If Renewal Then
                                ' Relative links are resolved against the page address before the
                                ' word rewrite, so OriginalWord is matched against the full
                                ' absolute URL.
                                ListURL = RepairURL(Seized_Item, TargetURL)
                                ListURL = ReWriteItemURL(ListURL)
                                ' Without download mode, or without Permission, the item URL is
                                ' only written to the list.
                                If Not UseDownload Or Not Permission Then
                                    Debug(ListURL & vbNewLine, True, ListName, Layer)
                                Else 'ダウンロードを行うが、この段階での変更は初めて。
                                    Application.DoEvents()
                                    If Permission Then
                                        ' A failed download is logged, and the loop moves on to
                                        ' the next item.
                                        If Not Download.Download(ListURL) Then
                                            ErrorLog("●Item URL Download Error at Item:" & TargetURL & vbNewLine &
                                                     "Folder=" & TextBox4.Text & vbNewLine & Download.exStatus, True)
                                        End If
                                    End If
                                End If
                            End If

                            If Halt Then
                                Exit For
                            End If

                            Application.DoEvents()
                        Next
                    End If

                Catch ex As Exception
                    ErrorLog("●Regex (ItemURL) TimeOUt " & Pattern & vbNewLine & "TaregetURL=" & TargetURL &
                             vbNewLine & "Folder=" & TextBox4.Text & vbNewLine & ex.Message, True)
                End Try
            End If

            If Halt Then
                Exit For
            End If

            Application.DoEvents()
        Next

        If Halt Then
            TextBox1.Text = My.Settings.URL
            Exit Sub
        End If

        '****************************************
        '**** PageURL 解析
        '****************************************
        If SearchWord Then '語句解析の場合
            ' In search-word mode the page patterns still run on the last layer so that their Key
            ' groups are counted. The child calls made there return at once at the layer check
            ' near the top.
            If Layer > LimitLayer Then Exit Sub
        Else '通常作業の場合
            If Layer + 1 > LimitLayer Then Exit Sub
        End If
        ' ChildCount is 1-based like ItemChoice. When UsePageURL is off, a single built-in pattern
        ' chosen by UseHtmlOnly is used, and the loop stops after one pass.
        For ChildCount = 1 To PagePatNum
            If UsePageURL Then
                Pattern = CheckLayerLebel(PagePatArray(ChildCount - 1), Layer)
            Else
                If UseHtmlOnly Then
                    Pattern = OriginURLwhtml
                Else
                    Pattern = OriginURLwohtml
                End If
            End If
            If Pattern <> "" Then
                Try
                    mc = PaternMatch(Pattern, allhtml.ToString)

                    ' Every match is added to the progress total up front, including matches the
                    ' title filter later rejects; each followed link is subtracted after its child
                    ' call returns.
                    If mc.Count > 0 Then 'パターンにマッチするURLがある場合
                        '** TotalNumberを計算
                        CountUp(mc.Count)


                        ' Listing mode logs the pattern and every captured URL before any of them
                        ' is followed.
                        If Not UseDownload Then
                            Debug("-------------" & vbNewLine, True, ListName, Layer)
                            Debug("【回帰解析Pattern】= " & Pattern & vbNewLine, True, ListName, Layer)
                            Debug("【TargetURL】" & Layer.ToString & "= " & TargetURL & vbNewLine, True, ListName, Layer)
                            If UseTitlename Then
                                Debug("【SaveFolder】= " & TextBox4.Text & WebTitle & vbNewLine, True, ListName, Layer)
                            Else
                                Debug("【SaveFolder】= " & TextBox4.Text & vbNewLine, True, ListName, Layer)
                            End If
                            Debug(Layer.ToString & "------------" & vbNewLine, True, ListName, Layer)

                            For Each m As Match In mc
                                Debug(m.Groups("URL").Value & vbNewLine, True, ListName, Layer)
                            Next
                        End If

                        For Each m As Match In mc
                            Renewal = True
                            ' This is the same title filter as for items, switched by UsePageTitle
                            ' instead.
                            If UsePageTitle AndAlso Pattern.Contains("<String>") Then
                                title = m.Groups("String").Value
                                If title = "" OrElse Not title.Contains(TextBox2.Text) Then
                                    Renewal = False
                                End If
                            End If

                            ' A Child group names a subfolder for this link. Its value is
                            ' URL-decoded with a leading "\", stripped of unwanted characters
                            ' while the backslash is kept, and appended to ChildFolder in
                            ' TextBox4, which is where the child call takes its save folder. For
                            ' example, "abc%20d" becomes "\abc d" and then "\abcd"; an empty group
                            ' leaves just "\", which makes no subfolder.
                            If Pattern.Contains("<Child>") Then
                                ChildName = ConvertToKanji("\" & m.Groups("Child").Value)
                                If ChildName <> "\" Then
                                    ChildPass = True
                                    ChildName = CheckFileName(ChildName)
                                    TextBox4.Text = ChildFolder & ChildName
                                    Me.Refresh()
                                End If
                            End If

                            If Renewal Then
                                ' Page links go through the regex replace, then resolution against
                                ' this page, then the plain-text rewrite of TextBox17 to
                                ' TextBox18.
                                Seized_Item = m.Groups("URL").Value
                                Seized_Item = ReplacePageURL(Seized_Item)
                                Seized_Item = RepairURL(Seized_Item, TargetURL)
                                '++ここがURL書き換え
                                Seized_Item = ReWritePageURL(Seized_Item)

                                ' The recursion is depth first: each linked page, and every page
                                ' below it, is finished before the next match here. TargetURL
                                ' becomes the child's Referer, and the current TextBox4 text
                                ' becomes its base folder.
                                DownloadItems(Seized_Item, Layer + 1, TargetURL, TextBox4.Text)

                                ' This decrement comes on top of the one the child makes when it
                                ' finishes; CountDown never lets the total drop below zero.
                                CountDown()

                                If Halt Then
                                    Exit For
                                End If
                            End If

                            ' Keyword counting runs for every match, whether or not its link was
                            ' followed. Words and WordsNum are parallel arrays, so index i of
                            ' WordsNum counts Words(i).
                            If Pattern.Contains("<Key>") AndAlso SearchWord Then

                                If m.Groups("Key").Value <> "" Then
                                    CheckString = False
                                    ' The lookup is a linear scan. Its upper bound takes in the
                                    ' spare slot past the last stored word, which holds no value
                                    ' and cannot equal the non-empty key.
                                    For loopKEY = 0 To WordsCount
                                        If Words(loopKEY) = m.Groups("Key").Value Then
                                            WordsNum(loopKEY) += 1
                                            CheckString = True
                                            Exit For
                                        End If
                                    Next
                                    ' A new word grows both arrays by one and keeps a spare slot
                                    ' at the end. With WordsCount 2, the count becomes 3, the
                                    ' arrays get indices 0 to 3, and the word is stored at index 2
                                    ' with a count of 1.
                                    If CheckString = False Then 'まだ登録されていない場合
                                        WordsCount += 1
                                        ReDim Preserve Words(WordsCount)
                                        ReDim Preserve WordsNum(WordsCount)
                                        Words(WordsCount - 1) = m.Groups("Key").Value
                                        WordsNum(WordsCount - 1) = 1
                                    End If
                                End If
                            End If

                            Application.DoEvents()
                            ' The folder set for a Child group is undone after each match, so the
                            ' next link starts again from the parent folder.
                            If ChildPass Then
                                ChildPass = False
                                TextBox4.Text = ChildFolder
                            End If
                        Next 'ここまでがmc.Count
                    End If

                Catch ex As Exception
                    ErrorLog("●Regex (PageURL) TimeOUt " & Pattern & vbNewLine & "TaregetURL=" & TargetURL & vbNewLine & "Folder=" & TextBox4.Text & vbNewLine & ex.Message, True)
                End Try
            End If

            If Halt Then
                Exit For
            End If

            If Not UsePageURL Then
                Exit For
            End If

            Application.DoEvents()
        Next
        If Halt Then
            TextBox1.Text = My.Settings.URL
            Exit Sub
        End If

        ' The page is registered only in download mode, here or when items matched. In listing
        ' mode DownloadItems records nothing, so HashCheck does not stop a page from being visited
        ' again.
        If UseDownload Then HashTable(TargetURL)

        CountDown() '悉皆調査Counter
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Percent escapes are decoded as UTF-8 only when a "%" is present; any other text is returned
    ''' exactly as given.
    ''' </summary>
    Private Function ConvertToKanji(origin As String) As String
        If origin.IndexOf("%") > -1 Then
            Dim enc As Encoding = Encoding.GetEncoding("utf-8")
            origin = System.Web.HttpUtility.UrlDecode(origin, enc)
        End If
        Return origin
    End Function

    ''' <summary>
    ''' Reads an optional layer prefix from the first one or two characters. It returns the rest of
    ''' the pattern when the layer is in range, or an empty string otherwise. "13" or "31" means
    ''' layers 1 to 3, "2-" means layer 2 and above, and "-3" means layer 3 and below. One digit
    ''' followed by anything else means that layer only, and only the digit is stripped, so "2&lt;a
    ''' href" at layer 2 gives "&lt;a href". A pattern that starts with neither a digit nor a hyphen
    ''' is returned whole.
    ''' </summary>
    Private Function CheckLayerLebel(ByVal Pattern As String, ByVal Layer As Integer) As String
        Dim first As String = Mid(Pattern, 1, 1)
        Dim sec As String = Mid(Pattern, 2, 1)
        Dim result As String = Pattern

        ' 48 to 57 are the character codes of "0" to "9", and 45 is the hyphen.
        If Asc(first) >= 48 AndAlso Asc(first) < 58 Then '1は数字か？
            If Asc(sec) >= 48 AndAlso Asc(sec) < 58 Then '2は数字か？
                ' The two-digit range is accepted with its bounds in either order.
                If (Layer >= Integer.Parse(first)) AndAlso (Layer <= Integer.Parse(sec)) Then
                    Return result.Substring(2)
                ElseIf (Layer >= Integer.Parse(sec)) AndAlso (Layer <= Integer.Parse(first)) Then
                    Return result.Substring(2)
                Else
                    Return ""
                End If
            ElseIf Asc(sec) = 45 Then 'ハイフンの場合
                ' Digit then hyphen: both characters are removed and the layer has no upper bound.
                If (Layer >= Integer.Parse(first)) Then
                    Return result.Substring(2)
                Else
                    Return ""
                End If
            ElseIf Asc(sec) >= 58 OrElse Asc(sec) < 48 Then '数字以外の場合
                If Layer = Integer.Parse(first) Then
                    Return result.Substring(1)
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        ElseIf Asc(first) = 45 Then 'ハイフンの場合
            ' Hyphen then digit: the layer must be at most that digit. A hyphen followed by
            ' anything else disables the pattern.
            If Asc(sec) >= 48 AndAlso Asc(sec) < 58 Then '2は数字か？
                If Layer <= Integer.Parse(sec) Then
                    Return result.Substring(2)
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        Else
            Return result
        End If
    End Function

    'ItemURL書き換え用関数
    Private Function ReplaceItemURL(ByVal Input As String) As String
        ' A regex replace with TextBox15 as the pattern and TextBox16 as the replacement, applied
        ' only when both boxes are filled, so the replacement may use group references such as $1.
        If Input = "" Then
            Return Input
        End If

        Dim result As String = Input
        If UseItemReplace Then
            If TextBox15.Text <> "" AndAlso TextBox16.Text <> "" Then
                result = Regex.Replace(Input, TextBox15.Text, TextBox16.Text)
            End If
        End If

        Return result
    End Function

    'PageURL書き換え用関数
    Private Function ReplacePageURL(ByVal Input As String) As String
        ' The same regex replace for page links, using TextBox13 and TextBox14.
        If Input = "" Then
            Return Input
        End If

        Dim result As String = Input
        If UsePageReplace Then
            If TextBox13.Text <> "" AndAlso TextBox14.Text <> "" Then
                result = Regex.Replace(Input, TextBox13.Text, TextBox14.Text)
            End If
        End If

        Return result
    End Function

    Private Function RepairURL(ByVal URL As String, ByVal TargetURL As String) As String
        Dim RePairedURL As String
        Dim header As String
        Dim BackURL As String

        If URL.StartsWith("http") Then
            Return URL
        ElseIf URL.StartsWith("./") Then
            header = URL.Substring(1)
            RePairedURL = TargetURL.Substring(0, TargetURL.LastIndexOf("/")) & header
        ElseIf URL.StartsWith("/") Then
            ' The picture box colour shows that a root-relative link was handled.
            PictureBox2.BackColor = Color.MediumBlue
            If TextBox8.Text = "" Then 'パラメータがない場合
                If URL.IndexOf("/", 1) > 0 Then
                    header = URL.Substring(0, URL.IndexOf("/", 1))
                    ' The search starts at index 8, past the "//" after the scheme, so a host name
                    ' that begins like the segment is not taken for it.
                    If TargetURL.IndexOf(header, 8) > 0 Then
                        BackURL = TargetURL.Substring(0, TargetURL.IndexOf(header, 8))
                        RePairedURL = BackURL & URL
                    Else
                        ' If the segment does not appear, the link is joined to the scheme and
                        ' host, cut at the first "/" after index 8. A page address with no path
                        ' gets the link appended directly.
                        If TargetURL.IndexOf("/", 8) > -1 Then
                            BackURL = TargetURL.Substring(0, TargetURL.IndexOf("/", 8))
                            RePairedURL = BackURL & URL
                        Else
                            RePairedURL = TargetURL & URL
                        End If
                    End If
                Else
                    If TargetURL.IndexOf("/", 8) > -1 Then
                        BackURL = TargetURL.Substring(0, TargetURL.IndexOf("/", 8))
                        RePairedURL = BackURL & URL
                    Else
                        RePairedURL = TargetURL & URL
                    End If

                End If
            Else 'パラメータを設定している場合
                If TextBox8.Text.EndsWith("/") Then
                    RePairedURL = TextBox8.Text & URL.Substring(1)
                Else
                    RePairedURL = TextBox8.Text & URL
                End If
            End If
        ElseIf URL.StartsWith("../") Then
            header = URL
            BackURL = TargetURL
            Do While header.StartsWith("../")
                header = header.Substring(3)
                BackURL = BackURL.Substring(0, BackURL.LastIndexOf("/"))
            Loop
            BackURL = BackURL.Substring(0, BackURL.LastIndexOf("/") + 1)
            RePairedURL = BackURL & header
        ElseIf URL.StartsWith("?") Then
            ' The link replaces the query the page address already has.
            RePairedURL = TargetURL.Split("?"c)(0) & URL
        Else
            RePairedURL = TargetURL.Substring(0, TargetURL.LastIndexOf("/") + 1) & URL
        End If

        Return RePairedURL
    End Function

    'PageURL書き換え用関数
    Private Function ReWritePageURL(ByVal URL As String) As String
        ' A plain, case-sensitive text replacement of TextBox17 by TextBox18, done only when the
        ' search text is filled in; an empty TextBox18 deletes the matched text.
        Dim result As String = URL
        If TextBox17.Text <> "" Then
            result = URL.Replace(TextBox17.Text, TextBox18.Text)
        End If

        Return result
    End Function

    'ItemURL書き換え用関数
    Private Function ReWriteItemURL(ByVal URL As String) As String
        Dim result As String = URL
        ' OriginalWord and ReplaceWord come from the "※" templates filled in by DownloadItems.
        If OriginalWord <> "" Then
            result = URL.Replace(OriginalWord, ReplaceWord)
        End If

        Return result
    End Function

    'obtainWorkコントロールへのカウントアップ,最大数セット
    Private Sub CountUp(num As Integer)
        ' Maximum and Value are both set to the new total, so the bar shows full and then shrinks
        ' as CountDown lowers the value.
        TotalNumber += num
        ProgressBar1.Maximum = TotalNumber
        ProgressBar1.Value = TotalNumber
        Label38.Text = TotalNumber.ToString
        ' The label moves 5 pixels to the left for each extra digit so that it stays
        ' right-aligned; a total of 123 places it at x 152.
        Select Case TotalNumber
            Case Is < 10
                Label38.Location = New Point(162, 158)
            Case Is < 100
                Label38.Location = New Point(157, 158)
            Case Is < 1000
                Label38.Location = New Point(152, 158)
            Case Is < 10000
                Label38.Location = New Point(147, 158)
            Case Else
                Label38.Location = New Point(142, 158)
        End Select
    End Sub
    'obtainWorkコントロールへのダウンカウント
    Private Sub CountDown()
        ' The clamp at zero also keeps Value within the bar's range, since CountUp had already set
        ' Maximum to a total at least this large.
        TotalNumber -= 1
        If TotalNumber < 0 Then TotalNumber = 0
        ProgressBar1.Value = TotalNumber
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Registers a page address as visited. The URL's UTF-8 bytes are hashed with MD5 and written
    ''' as 32 lowercase hex characters without dashes. A True result from HashURL.Add counts as a
    ''' new key and also sets HashNew. With Jump set, nothing is registered and True is returned.
    ''' </summary>
    Private Function HashTable(ByVal URL As String) As Boolean
        If Jump Then Return True

        Dim result As Boolean = True
        Dim byteValue As Byte() = System.Text.Encoding.UTF8.GetBytes(URL)
        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim data As Byte() = md5.ComputeHash(byteValue)
        md5.Clear()
        Dim Key As String = System.BitConverter.ToString(data).ToLower().Replace("-", "")

        If HashURL.Add(Key) Then
            result = True
            HashNew = True
        Else
            result = False
        End If

        Return result
    End Function

    ''' <summary>
    ''' Uses the same key derivation as HashTable but only looks the key up, so True means not yet
    ''' visited. With Jump set, every page counts as unvisited.
    ''' </summary>
    Private Function HashCheck(ByVal URL As String) As Boolean
        If Jump Then Return True
        'Jumpがある場合、処理を中断
        Dim result As Boolean = True
        Dim byteValue As Byte() = System.Text.Encoding.UTF8.GetBytes(URL) 'URLをバイト型配列に変換 
        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim data As Byte() = md5.ComputeHash(byteValue) 'ハッシュ値を求める 
        md5.Clear()
        Dim Key As String = System.BitConverter.ToString(data).ToLower().Replace("-", "")
        If HashURL.Contains(Key) Then
            result = False
        Else
            result = True
        End If

        Return result
    End Function

    ''' <summary>
    ''' Returns True only for an address that starts with "http", ends in "." plus one of the Items
    ''' extensions, and contains none of "=", "&amp;" or "?".
    ''' </summary>
    Private Function checkItemKinds(ByVal LoadPath As String) As Boolean
        Dim result As Boolean = False
        ' Items holds the extensions without the dot; the comparison is case-sensitive.
        For Count = 0 To Items.Length - 1
            If LoadPath.EndsWith("." & Items(Count)) Then
                result = True
                Exit For
            End If
        Next
        If Not LoadPath.StartsWith("http") Then
            result = False
        End If

        If Not checkLinkURL(LoadPath) Then
            result = False
        End If

        Return result
    End Function

    ''' <summary>
    ''' Any of these characters marks a query-style address, which is never treated as a direct
    ''' file.
    ''' </summary>
    Private Function checkLinkURL(ByVal LoadPath As String) As Boolean
        If LoadPath.Contains("=") Then
            Return False
        ElseIf LoadPath.Contains("&") Then
            Return False
        ElseIf LoadPath.Contains("?") Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fetches a page into html and the shared htmlAnalysis buffer, holding the caller while UI
    ''' messages are pumped. The WebClient completion event is delivered on the UI thread through
    ''' DoEvents and sets ObtainStreamComp, which ends the wait loop. With AutoCharset on, a charset
    ''' from the response header or meta tag that differs from the one used causes the page to be
    ''' fetched again with that charset.
    ''' </summary>
    Private Sub WebAccessAsync(ByVal ThisURL As String, ByRef html As StringBuilder, ByVal Referer As String)
        Dim mc As MatchCollection
        Dim Pattern As String
        Dim EncObj As String
        Dim Contenttype As String
        Dim EncSet As Boolean
        If ThisURL = WebURL.ToString Then
            ' The last fetched page is reused without a new request. The caller gets its own copy
            ' of the text, so a later fetch does not change what it sees through html.
            html = New StringBuilder(htmlAnalysis.ToString)
            Exit Sub
        End If

        ' The Referer is escaped the same way as the target and is sent without its query string.
        If Not Referer.Contains("%") Then Referer = Uri.EscapeUriString(Referer)

        Try
            '最初に文字コードを判定してから読み込む
            If Referer.Contains("?") Then
                Referer = Referer.Substring(0, Referer.IndexOf("?"))
            End If
            Dim Count As Integer
            Dim wc As New System.Net.WebClient()
            'イベントハンドラの追加
            AddHandler wc.DownloadStringCompleted,
                       New System.Net.DownloadStringCompletedEventHandler(
                                               AddressOf wcDownloadStringCompleted)
            'Web上のリソースをダウンロードする
            Dim AccessUri As System.Uri = New System.Uri(ThisURL)
            wc.Headers.Add("User-Agent", U_Agent)
            If Referer <> "" Then
                wc.Headers.Add("Referer", Referer)
            End If
            wc.Encoding = Encoding.GetEncoding(CharactorSet)
            wc.DownloadStringAsync(AccessUri)

            'ダウンロードが完了するまで待機する
            ObtainStreamComp = False
            ErrorDownload = False
            Count = 0
            ' The wait gives up after about 3000 passes of a 10 ms sleep, roughly 30 seconds plus
            ' DoEvents time, or at once on Halt. Both cases cancel a busy client and mark the
            ' fetch as failed.
            While Not ObtainStreamComp
                If Count = 1500 Then
                ElseIf Count > 3000 Then
                    If wc.IsBusy Then
                        wc.CancelAsync()
                    End If
                    ErrorDownload = True
                    Exit While
                End If
                Count += 1
                Application.DoEvents()
                Thread.Sleep(10)
                Application.DoEvents()
                If Halt Then
                    If wc.IsBusy Then
                        wc.CancelAsync()
                    End If
                    ErrorDownload = True
                    Exit While
                End If
            End While

            'エラー状態の確認
            If Not ErrorDownload Then
                ' A header charset equal to the current one means no second fetch is needed; any
                ' other charset, or none at all, flags a recheck. The header value is lowercased
                ' for the comparison, but CharactorSet is not.
                Contenttype = wc.ResponseHeaders("Content-Type")
                If Contenttype.IndexOf("charset=") > -1 Then
                    Contenttype = Contenttype.Substring(Contenttype.IndexOf("charset=") + 8)
                    If Contenttype.ToLower = CharactorSet Then
                        EncSet = False
                    Else
                        EncSet = True
                    End If
                Else
                    Contenttype = ""
                    EncSet = True
                End If

                wc.Dispose()

                'charsetのメタタグから文字コードを取得する
                Pattern = "<meta.+?charset=(?:""||')([^""'>]+)(?:""|'|\s|>)"
                ' The meta tag search runs on the page text as decoded with the first charset. The
                ' looser pattern without "<meta" is tried only when no meta tag matches, and the
                ' first capture is used.
                mc = PaternMatch(Pattern, htmlAnalysis.ToString)
                If mc.Count = 0 Then
                    Pattern = "charset=(?:""||')([^""'>]+)(?:""|'|\s|>)"
                    mc = PaternMatch(Pattern, htmlAnalysis.ToString)
                End If
                If mc.Count > 0 Then
                    EncObj = mc.Item(0).Groups(1).Value
                Else
                    EncObj = ""
                End If
            Else
                EncSet = False
                wc.Dispose()
                EncObj = ""
                Contenttype = ""
            End If

            Application.DoEvents()

            '文字コード判定のための再接続処理 
            If (EncSet AndAlso AutoCharset) And Not ErrorDownload Then
                If Contenttype <> "" Then
                    CharactorSet = Contenttype
                Else
                    If EncObj <> "" Then
                        If EncObj.ToLower = CharactorSet.ToLower Then
                            CharactorSet = ""
                        Else
                            CharactorSet = EncObj
                        End If
                    Else
                        CharactorSet = ""
                    End If
                End If
                If CharactorSet <> "" Then
                    'リストにない文字コードだった場合中止する
                    If ComboBox1.FindString(CharactorSet) > 0 Then
                        My.Settings.CharactorSet = CharactorSet

                        wc = New System.Net.WebClient()
                        'イベントハンドラの追加
                        AddHandler wc.DownloadStringCompleted,
                            New System.Net.DownloadStringCompletedEventHandler(AddressOf wcDownloadStringCompleted)
                        'Web上のリソースをダウンロードする
                        AccessUri = New System.Uri(ThisURL)
                        wc.Headers.Add("User-Agent", U_Agent)
                        If Referer <> "" Then
                            wc.Headers.Add("Referer", Referer)
                        End If
                        wc.Encoding = Encoding.GetEncoding(CharactorSet)
                        wc.DownloadStringAsync(AccessUri)

                        'ダウンロードが完了するまで待機する
                        ObtainStreamComp = False
                        ErrorDownload = False
                        Count = 0
                        ' The second wait allows about 6000 passes of a 5 ms sleep, which again
                        ' comes to about 30 seconds.
                        While Not ObtainStreamComp
                            If Count = 3000 Then
                            ElseIf Count > 6000 Then
                                If wc.IsBusy Then
                                    wc.CancelAsync()
                                End If
                                ErrorDownload = True
                                Exit While
                            End If
                            Count += 1
                            Application.DoEvents()
                            Thread.Sleep(5)
                            Application.DoEvents()
                            If Halt Then
                                ErrorDownload = True
                                If wc.IsBusy Then
                                    wc.CancelAsync()
                                End If
                                Exit While
                            End If
                        End While
                        wc.Dispose()
                        Application.DoEvents()
                    End If
                End If
                ' After the detection path runs, the charset goes back to "utf-8" for the next
                ' page. When no recheck was flagged, it is left as it was.
                CharactorSet = "utf-8"
            End If

            'ErrorDownloadの場合も含む
            If ErrorDownload Then
                WebURL.Replace(WebURL.ToString, "Initial")
                html.Replace(html.ToString, "404エラー")
                AccessedURL = "Invalid"
            Else
                WebURL.Replace(WebURL.ToString, ThisURL)
                html = New StringBuilder(htmlAnalysis.ToString)
                AccessedURL = TextBox1.Text
            End If

        Catch ex As Exception
            ' Any exception during the fetch, including an address that cannot be parsed, ends in
            ' the same failure marker.
            html.Replace(html.ToString, "404エラー")
            AccessedURL = "Invalid"
            If AutoCharset Then CharactorSet = "utf-8"
        End Try

    End Sub

    ''' <summary>
    ''' Round-trips the text: it encodes it with EncORG, decodes those bytes as EncObj, and writes
    ''' the result back into the same builder.
    ''' </summary>
    Private Sub ChangeEnc(ByVal shtml As StringBuilder, ByVal EncORG As String, ByVal EncObj As String)
        Dim bytes As Byte()
        bytes = System.Text.Encoding.GetEncoding(EncORG).GetBytes(shtml.ToString)
        shtml.Replace(shtml.ToString, System.Text.Encoding.GetEncoding(EncObj).GetString(bytes))
    End Sub

    ''' <summary>
    ''' Completion handler for both fetches. On success the shared buffer is emptied, given
    ''' placeholder text, and that whole text is replaced by the downloaded string; on cancellation
    ''' or an error the failure marker is written instead.
    ''' </summary>
    Private Sub wcDownloadStringCompleted(sender As Object,
                e As System.Net.DownloadStringCompletedEventArgs)
        Try
            Dim PageEncoding As Encoding = Encoding.GetEncoding(CharactorSet)
            '取得に成功したときは、出力する
            If Not e.Cancelled AndAlso e.Error Is Nothing Then
                htmlAnalysis.Length = 0 '初期化
                htmlAnalysis.Append("Initial")
                htmlAnalysis.Replace(htmlAnalysis.ToString, e.Result)
                ErrorDownload = False
            Else
                '失敗したときは、エラーコードを出力する
                htmlAnalysis.Replace(htmlAnalysis.ToString, "404エラー")
                ErrorDownload = True
            End If
        Catch ex As Exception
            ' Here the marker is appended to whatever the buffer already holds rather than
            ' replacing it.
            htmlAnalysis.Append("404エラー")
            ErrorDownload = True
        Finally
            '終了したことを通知
            ObtainStreamComp = True
            ' WebAccessAsync sets AccessedURL again after its wait, so this value does not last
            ' past a normal fetch.
            AccessedURL = "No URL"
        End Try
    End Sub

    ''' <summary>
    ''' Builds a case-insensitive, multiline regex with a 10-second match timeout. The returned
    ''' collection is evaluated lazily, so a timeout is raised where the caller counts or enumerates
    ''' it.
    ''' </summary>
    Public Function PaternMatch(ByVal Pattern As String, ByVal html As String) As MatchCollection
        Dim mc As MatchCollection

        Try
            Dim options = RegexOptions.IgnoreCase Or RegexOptions.Multiline
            Dim reg = New Regex(Pattern, options, TimeSpan.FromMilliseconds(10000))
            mc = reg.Matches(html)

        Catch ex As Exception
            ' An invalid pattern shows a dialog. Choosing Cancel sets Halt for both the crawl and
            ' the downloader and restores the start address, while OK skips only this pattern.
            If MessageBox.Show("正規表現の解析エラーが発生しました。" & vbNewLine & vbNewLine &
                                "パターン = " & Pattern & vbNewLine &
                                "パターン、パターン名称などを確認してください" & vbNewLine & vbNewLine &
                                "このパターンは飛ばし、作業は継続しますが、" & vbNewLine &
                                "エラーが継続する場合は『キャンセル』で中断することをお勧めします。", "エラー",
                                MessageBoxButtons.OKCancel, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Cancel Then
                Halt = True
                Download.Halt = True
                TextBox1.Text = My.Settings.URL
            End If

            Dim options = RegexOptions.IgnoreCase Or RegexOptions.Multiline
            ' The fallback looks for a digit in text that contains none, so the caller gets an
            ' empty collection and skips the pattern.
            Dim reg = New Regex("\d", options, TimeSpan.FromMilliseconds(1000))
            mc = reg.Matches("PatternAnalysisError")

        End Try

        Return mc
    End Function

    ''' <summary>
    ''' Removes characters unwanted in a folder name, including full-width colon, semicolon, wave
    ''' dash and ideographic space, along with line breaks and tabs. The backslash is kept, so the
    ''' leading "\" that DownloadItems adds survives as a path separator.
    ''' </summary>
    Private Function CheckFileName(ByVal filename As String) As String
        Dim result As String = filename
        result = result.Replace("/", "")
        result = result.Replace(".", "")
        result = result.Replace(",", "")
        result = result.Replace(":", "")
        result = result.Replace(";", "")
        result = result.Replace("*", "")
        result = result.Replace("?", "")
        result = result.Replace("<", "")
        result = result.Replace(">", "")
        result = result.Replace("!", "")
        result = result.Replace("|", "")
        result = result.Replace("&", "")
        result = result.Replace("^", "")
        result = result.Replace("=", "")
        result = result.Replace("：", "")
        result = result.Replace("；", "")
        result = result.Replace("〜", "")
        result = result.Replace(" ", "")
        result = result.Replace("　", "")
        result = result.Replace("""", "")
        result = result.Replace(vbCr, "")
        result = result.Replace(vbLf, "")
        result = result.Replace(vbTab, "")
        Return result
    End Function


End Class
