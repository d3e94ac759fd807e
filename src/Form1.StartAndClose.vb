' Handles the main form's startup and shutdown. The constructor detaches per-control context
' menus. Load restores saved settings from My.Settings into the controls and shared flags, works
' out which options are enabled, and reads the visited-URL history from Hash.dat into HashURL.
' Shown runs after Load and lays command-line arguments over those restored values. While Initial
' is True, the Move handler ignores position changes. On closing, downloads are stopped, control
' values are written back to My.Settings, and the history set is rewritten to Hash.dat when
' HashNew is set.
Imports System.IO
Imports System.Web
Imports System.Text
Imports System.Reflection

Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Stays True until near the end of Form1_Load, so Form1_Move does not save the provisional
    ''' location that Load assigns.
    ''' </summary>
    Dim Initial As Boolean = True

    Dim furoURL As String = ""

    ''' <summary>
    ''' Read once when the form is constructed and read again in Form1_Load.
    ''' </summary>
    Dim ClippedURL As String = Clipboard.GetText()
    Dim WebTitle As String = ""
    ''' <summary>
    ''' The primary screen size is captured once and used in Form1_Load to decide whether the saved
    ''' window position still fits on screen.
    ''' </summary>
    ReadOnly winWidth As Integer = Screen.PrimaryScreen.Bounds.Width
    ReadOnly winHeight As Integer = Screen.PrimaryScreen.Bounds.Height

    'キャラクターセットに関する変数定義
    Dim CharactorSet As String = "UTF-8"
    Dim AutoCharset As Boolean = True

    ''' <summary>
    ''' File extensions kept as a fixed list without leading dots.
    ''' </summary>
    ReadOnly Items As String() = {"jpg", "gif", "png", "bmp", "pdf", "mp4", "mp3", "wmv", "zip"}

    'ダウンロードのチャンネルOPENに関する変数定義
    Friend Busy As Boolean = False
    ''' <summary>
    ''' Keeps one StringBuilder instance for the form's lifetime. Load replaces its whole text with
    ''' the saved instruction, and FormClosing stores it back.
    ''' </summary>
    ReadOnly Instruction As New StringBuilder("No Instruction", 500)

    ''' <summary>
    ''' Declared with upper bound 0, so it holds one element until FormClosing resizes it to the
    ''' history count.
    ''' </summary>
    Public Hash(0) As String
    ''' <summary>
    ''' The named group quote matches zero or more quote characters, and the closing \&lt;quote&gt;
    ''' must repeat the same text. For href="a/b.html" the URL group is a/b.html. This pattern only
    ''' accepts URLs containing .htm.
    ''' </summary>
    Dim OriginURLwhtml As String = "href=(?<quote>[""']*)(?<URL>[^""'>]+?\.htm.*?)\<quote>"
    Dim OriginURLwohtml As String = "href=(?<quote>[""']*)(?<URL>[^""'>]+?)\<quote>"
    ''' <summary>
    ''' Stops the URL group at the first .jpg and lets anything else run to the closing quote, so
    ''' href='x.jpg?w=1' yields x.jpg.
    ''' </summary>
    Dim OriginItemURL As String = "href=(?<quote>[""']*)(?<URL>[^""'>]+?\.jpg).*?\<quote>"
    Dim PatID As Integer = 1
    Dim Words(0) As String
    Dim WordsNum(0) As Integer
    Dim WordsCount As Integer = 0
    Dim resultD As Integer = 0
    Dim Over1 As Boolean = False
    Dim Over3 As Boolean = False
    Dim Over19 As Boolean = False
    Dim WebURL As New StringBuilder("initial", 200)
    Dim sRKey1 As String = ""
    Dim sRKey2 As String = ""
    Dim sRKey3 As String = ""
    Dim sRKey4 As String = ""
    Dim sRKey5 As String = ""
    Dim PassWord As New GetWord
    Dim Permission As Boolean = False
    ''' <summary>
    ''' Holds the visited-URL history loaded from Hash.dat. Being a set, it keeps one copy of each
    ''' line.
    ''' </summary>
    Dim HashURL As New HashSet(Of String)
    Dim htmlAnalysis As New StringBuilder("initial", 10000)
    Dim myAssembly As Assembly = Assembly.GetExecutingAssembly()
    ''' <summary>
    ''' Both bitmaps come from resources embedded in the executing assembly. ThroughOn is shown in
    ''' PictureBox11 when Jump is restored as True.
    ''' </summary>
    Dim ThroughOn As New Bitmap(myAssembly.GetManifestResourceStream("ButhWatcher.Through.gif"))
    Dim ThroughOff As New Bitmap(myAssembly.GetManifestResourceStream("ButhWatcher.ThroughOff.gif"))
    Private U_Agent As String = "Mozilla/5.0 (Windows NT 6.1; Win64; x64; rv:45.0) Gecko/20100101 Firefox/45.0"
    ''' <summary>
    ''' Declared WithEvents so this form can handle events raised by the downloader. FormClosing
    ''' clears its channels before anything is saved.
    ''' </summary>
    Private WithEvents Download As New AsyncDownload '非同期処理

    Public Sub New()
        InitializeComponent()
        ' Mono gives each TextBox a built-in menu of its own, which would open instead of this form's.
        For Each box As Control In Controls
            ' Only direct children of the form are checked, so text boxes nested inside containers
            ' keep whatever menu they already have.
            If box.ContextMenuStrip Is ContextMenuStrip1 Then box.ContextMenu = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Active downloads are stopped first; then every option is copied back to My.Settings.
    ''' Settings are not saved explicitly here, only assigned.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        '後始末
        Download.ClearAllChannel()  '同時DL中止
        '現在の状態を記録
        My.Settings.FX = Location.X
        My.Settings.FY = Location.Y
        My.Settings.Wide = Wide
        My.Settings.SaveToSub = CheckBox1.Checked
        My.Settings.SubGet = CheckBox2.Checked
        My.Settings.Clip = CheckBox4.Checked
        My.Settings.Download = CheckBox5.Checked
        My.Settings.htmlOnly = CheckBox7.Checked
        My.Settings.Self = CheckBox9.Checked
        My.Settings.GroupTitle = CheckBox10.Checked
        My.Settings.GroupWord = CheckBox11.Checked
        My.Settings.Change = CheckBox12.Checked
        My.Settings.ShortCut = CheckBox13.Checked
        My.Settings.CkPage = CheckBox14.Checked
        My.Settings.CkItem = CheckBox15.Checked
        My.Settings.eLog = CheckBox16.Checked
        My.Settings.Top = TopMost
        My.Settings.SubKey = CheckBox17.Checked
        My.Settings.ChildKey = CheckBox19.Checked
        My.Settings.TitleWord = CheckBox18.Checked
        My.Settings.URL = TextBox1.Text
        My.Settings.KeyWord = TextBox2.Text
        My.Settings.Patern = TextBox3.Text
        My.Settings.Folder = TextBox4.Text
        My.Settings.Replace = TextBox6.Text
        My.Settings.NewStr = TextBox7.Text
        My.Settings.Root = TextBox8.Text
        My.Settings.SettingName = TextBox10.Text
        My.Settings.OverMin = CInt(NumericUpDown2.Value)
        My.Settings.Instruction = Instruction.ToString
        My.Settings.SubName = TextBox12.Text
        My.Settings.ChildName = TextBox5.Text
        My.Settings.ReplacePage1 = TextBox13.Text
        My.Settings.ReplacePage2 = TextBox14.Text
        My.Settings.ReplaceItem1 = TextBox15.Text
        My.Settings.ReplaceItem2 = TextBox16.Text
        My.Settings.OldPage = TextBox17.Text
        My.Settings.NewPage = TextBox18.Text
        My.Settings.PagePattern = TextBox19.Text
        My.Settings.Jump = Jump
        My.Settings.Crush = CheckBox21.Checked
        My.Settings.FFname = TextBox9.Text
        My.Settings.FileMode = CheckBox3.Checked
        My.Settings.Addchild = AddChild
        My.Settings.Folder = TextBox4.Text
        My.Settings.SettingFolder = SettingFolder
        My.Settings.LimitLayer = CInt(NumericUpDown1.Value)
        ' The history file is rewritten only when HashNew has been set since Load cleared it, so
        ' an unchanged history leaves Hash.dat as it was.
        If HashNew = True Then
            Try
                Dim i As Integer
                ' An empty set still leaves a one-element array, so the Hash(0) check below always
                ' has an element to read.
                If HashURL.Count = 0 Then
                    ReDim Hash(0)
                Else
                    ReDim Hash(HashURL.Count - 1)
                    HashURL.CopyTo(Hash)
                End If
                ' The path uses the current directory, not the executable's folder, matching where
                ' Form1_Load reads the file. False overwrites the previous contents.
                Dim sw As New System.IO.StreamWriter(System.Environment.CurrentDirectory & "\" & "Hash.dat", False,
                                                     System.Text.Encoding.Default)
                ' The header line is written only when the first copied entry is not already that
                ' header. Since Load adds every file line to the set, a previously saved header is
                ' itself a set entry. Empty entries are skipped in the loop.
                If Hash(0) <> "Bathtub's Hash Table" Then
                    sw.WriteLine("Bathtub's Hash Table")
                End If
                For i = 0 To Hash.Length - 1
                    If Hash(i) <> "" Then
                        sw.WriteLine(Hash(i))
                    End If
                Next i
                sw.Close()
            Catch ex As Exception
                ' A failed write is reported in a message box and closing still continues.
                MesError = ""
                MessageBox.Show("書き込みに失敗しました。" & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'コマンドライン
        Commands = Environment.GetCommandLineArgs
        'AdjScale:レイアウトに引き伸ばし係数を与える
        Dim hDc As System.IntPtr = GetDC(0)
        ' The device capability read at index 88 is divided by 96 to give a scale factor. A
        ' reading of 144 gives 1.5, making the wide layout CInt(1245.0) = 1245 and the narrow one
        ' CInt(643.5) = 644, because CInt rounds halves to even.
        AdjScale = GetDeviceCaps(hDc, 88) / 96.0#
        ReleaseDC(Nothing, hDc)
        Wide = My.Settings.Wide
        If Wide Then
            Button7.Text = "Close   "
            Width = CInt(830.0# * AdjScale)
        Else
            Button7.Text = "Open   "
            Width = CInt(429.0# * AdjScale)
        End If
        CheckBox6.Checked = My.Settings.Open
        ' The saved position is tested against the width just chosen. For example, on a 1920-pixel
        ' screen with the 830-pixel layout, FX above 1090 or below 0 falls back to 10. Height is
        ' whatever the form already has.
        If My.Settings.FX < 0 Or My.Settings.FX > winWidth - Width Then
            My.Settings.FX = 10
        End If
        If My.Settings.FY < 0 Or My.Settings.FY > winHeight - Height Then
            My.Settings.FY = 10
        End If
        ' Moving the form here raises Move, but Initial is still True, so nothing is saved yet.
        Location = New Point(My.Settings.FX, My.Settings.FY)
        setFont()
        SetFont2(My.Settings.TexFont)
        '認証
        Dim lo As New Login.doLogin
        lo.UserID = My.Settings.TextBoxD
        lo.PassWord = My.Settings.TextBoxZ
        lo.Offset = "941308"
        ' Only when login succeeds are the stored user ID and password replaced, and only if lo
        ' changed them.
        Permission = lo.TryLogin()
        If Permission Then
            If My.Settings.TextBoxZ <> lo.PassWord Then My.Settings.TextBoxZ = lo.PassWord
            If My.Settings.TextBoxD <> lo.UserID Then My.Settings.TextBoxD = lo.UserID
        End If
        CheckBox16.Checked = My.Settings.eLog
        'ちょっとした初期設定
        Label17.Text = "Items=0"
        Label18.Text = "URL/Folder"
        Label26.Text = "0"
        Label36.Text = "0"
        CheckBox18.Checked = My.Settings.TitleWord
        CheckBox15.Checked = My.Settings.CkItem
        CheckBox14.Checked = My.Settings.CkPage
        CheckBox13.Checked = My.Settings.ShortCut
        CheckBox12.Checked = My.Settings.Change
        ' CheckBox12 decides UsePageURL and which of the page and title options are usable. It is
        ' tested again further down after more options are restored, where it also disables the
        ' replacement boxes.
        If CheckBox12.Checked = True Then
            CheckBox12.ForeColor = Color.MediumBlue
            UsePageURL = True
            CheckBox7.Enabled = False
            CheckBox18.Enabled = True
            CheckBox10.Enabled = True
        Else
            CheckBox12.ForeColor = SystemColors.ControlText
            UsePageURL = False
            CheckBox7.Enabled = True
            CheckBox18.Enabled = False
            CheckBox10.Enabled = False
        End If
        CheckBox11.Checked = My.Settings.GroupWord
        CheckBox10.Checked = My.Settings.GroupTitle
        CheckBox7.Checked = My.Settings.htmlOnly
        If CheckBox7.Checked Then CheckBox7.ForeColor = Color.MediumBlue

        CheckBox1.Checked = My.Settings.SaveToSub
        If CheckBox1.Checked Then CheckBox1.ForeColor = Color.MediumBlue

        CheckBox5.Checked = My.Settings.Download
        If CheckBox5.Checked = True Then
            CheckBox5.ForeColor = Color.MediumBlue
            Button2.Enabled = False
        Else
            CheckBox5.ForeColor = SystemColors.ControlText
            Button2.Enabled = True
        End If

        ClippedURL = Clipboard.GetText()
        CheckBox4.Checked = My.Settings.Clip
        If CheckBox4.Checked Then CheckBox4.ForeColor = Color.MediumBlue

        CheckBox17.Checked = My.Settings.SubKey
        If CheckBox17.Checked Then CheckBox17.ForeColor = Color.MediumBlue
        CheckBox19.Checked = My.Settings.ChildKey
        If CheckBox19.Checked Then CheckBox19.ForeColor = Color.MediumBlue
        CheckBox2.Checked = My.Settings.SubGet
        CheckBox9.Checked = My.Settings.Self

        ' With downloading on, CheckBox1 and CheckBox2 act as alternatives: checking CheckBox2
        ' disables CheckBox1, and TextBox12 is editable only when CheckBox17 is unchecked. With
        ' downloading off, the whole subfolder group is disabled and Button2 becomes available.
        If CheckBox5.Checked = True Then
            CheckBox5.ForeColor = Color.MediumBlue
            CheckBox2.Enabled = True
            CheckBox13.Enabled = True
            If CheckBox2.Checked = True Then
                CheckBox17.Enabled = True
                If CheckBox17.Checked = True Then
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
            CheckBox2.Enabled = False
            CheckBox17.Enabled = False
            TextBox12.Enabled = False
            CheckBox13.Enabled = False
            Button2.Enabled = True
        End If

        If CheckBox12.Checked = True Then
            CheckBox12.ForeColor = Color.MediumBlue
            UsePageURL = True
            CheckBox7.Enabled = False
            CheckBox18.Enabled = True
            CheckBox10.Enabled = True
        Else
            CheckBox12.ForeColor = SystemColors.ControlText
            UsePageURL = False
            TextBox13.Enabled = False
            TextBox14.Enabled = False
            TextBox15.Enabled = False
            TextBox16.Enabled = False
            TextBox19.Enabled = False
            CheckBox14.Enabled = False
            CheckBox15.Enabled = False
            CheckBox18.Enabled = False
            CheckBox10.Enabled = False
        End If
        Jump = My.Settings.Jump
        If Jump Then
            PictureBox11.Image = ThroughOn
            PictureBox11.BackColor = Color.Yellow
        End If
        TextBox1.Text = My.Settings.URL
        TextBox2.Text = My.Settings.KeyWord
        TextBox3.Text = My.Settings.Patern
        TextBox4.Text = My.Settings.Folder
        'ホストカレントフォルダ初期設定
        Folder = TextBox4.Text
        TextBox6.Text = My.Settings.Replace
        TextBox7.Text = My.Settings.NewStr
        TextBox8.Text = My.Settings.Root
        TextBox10.Text = My.Settings.SettingName
        ' An empty saved instruction keeps the builder's initial text. Otherwise its whole current
        ' text is replaced in place.
        If My.Settings.Instruction <> "" Then
            Instruction.Replace(Instruction.ToString, My.Settings.Instruction)
        End If
        TextBox12.Text = My.Settings.SubName
        TextBox5.Text = My.Settings.ChildName
        TextBox13.Text = My.Settings.ReplacePage1
        TextBox14.Text = My.Settings.ReplacePage2
        TextBox15.Text = My.Settings.ReplaceItem1
        TextBox16.Text = My.Settings.ReplaceItem2
        TextBox17.Text = My.Settings.OldPage
        TextBox18.Text = My.Settings.NewPage
        TextBox19.Text = My.Settings.PagePattern
        sourceFolder = My.Settings.sourceFolder
        ' With no saved source folder, the current host folder from TextBox4 is used.
        If sourceFolder = "" Then
            sourceFolder = Folder
        End If
        TextBox9.Text = My.Settings.FFname
        FileMode = My.Settings.FileMode
        CheckBox3.Checked = FileMode
        If CheckBox3.Checked = True Then
            CheckBox3.ForeColor = Color.Red
            PictureBox3.Enabled = True
            TextBox9.Enabled = True
        Else
            CheckBox3.ForeColor = SystemColors.ControlText
            PictureBox3.Enabled = False
            TextBox9.Enabled = False
        End If
        TextBox20.Text = "-"
        ToolTip1.SetToolTip(TextBox20, "TopURLの現在地")
        '子フォルダがあるか
        AddChild = My.Settings.Addchild
        CheckBox8.Checked = AddChild
        ' TextBox5, Label4 and CheckBox20 are editable only when CheckBox8 is on and CheckBox19 is
        ' off.
        If CheckBox8.Checked = True Then
            CheckBox8.ForeColor = Color.MediumBlue
            CheckBox19.Enabled = True
            If CheckBox19.Checked = True Then
                TextBox5.Enabled = False
                Label4.Enabled = False
                CheckBox20.Enabled = False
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
        End If
        '文字色、retsu
        If (((CheckBox17.Enabled = True And CheckBox17.Checked = False) Or CheckBox17.Enabled = False) And
            ((CheckBox19.Enabled = True And CheckBox19.Checked = False) Or CheckBox19.Enabled = False) And
            (CheckBox10.Checked = False And CheckBox18.Checked = False)) Then
            TextBox2.Enabled = False
            Label2.Enabled = False
        Else
            TextBox2.Enabled = True
            Label2.Enabled = True
            Label2.ForeColor = Color.MediumBlue
        End If
        CheckBox21.Checked = My.Settings.Crush
        '既定値変更可能値仕上げ
        NumericUpDown1.Value = My.Settings.LimitLayer
        LimitLayer = My.Settings.LimitLayer
        SettingFolder = My.Settings.SettingFolder
        ' Replaces the process-wide protocol set, so every later HTTPS request from this process
        ' negotiates only TLS 1.1 or 1.2.
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12
        PtrnPath = My.Settings.PtrnPath
        ' With no saved pattern path, the user's Documents folder is used and stored back into the
        ' settings.
        If PtrnPath = "" Then
            PtrnPath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            My.Settings.PtrnPath = PtrnPath
        End If
        NumericUpDown2.Value = My.Settings.OverMin
        '非同期処理の値設定
        Download.OverTime = CInt(NumericUpDown2.Value)
        DownloadChannel = My.Settings.DownloadChannel
        Download.MaxDownload = DownloadChannel
        Label34.Text = DownloadChannel.ToString
        If DownloadChannel = 16 Then
            Label34.ForeColor = Color.Red
        End If
        ProgressBar1.Minimum = 0    '最小値
        Label16.Text = "0"
        ProgressBar1.Maximum = 8
        ProgressBar1.Value = 0
        ProgressBar2.Minimum = 0
        ProgressBar2.Maximum = DownloadChannel
        ProgressBar2.Value = 0
        '記録に移すProgressBarをセット
        ProgressBar3.Minimum = 0
        ProgressBar3.Maximum = 49
        ProgressBar3.Value = 0
        C_URL = 0
        '文字コードセット完成
        ComboBox1.Items.Add("Auto")
        ComboBox1.Items.Add("euc-jp")
        ComboBox1.Items.Add("ibm290")
        ComboBox1.Items.Add("iso-2022-jp")
        ComboBox1.Items.Add("shift_jis")
        ComboBox1.Items.Add("shift-jis")
        ComboBox1.Items.Add("sjis")
        ComboBox1.Items.Add("utf-7")
        ComboBox1.Items.Add("utf-8")
        ComboBox1.Items.Add("utf-16")
        ComboBox1.Items.Add("utf-32")
        ComboBox1.Items.Add("x-sjis")
        CharactorSet = My.Settings.CharactorSet
        AutoCharset = My.Settings.AutoCharset
        ' In automatic mode the first entry, Auto, is selected. Otherwise the saved charset name
        ' is written into the combo box text.
        If AutoCharset Then
            ComboBox1.SelectedIndex = 0
        Else
            ComboBox1.Text = CharactorSet
        End If
        '複数DLの設定
        SettingFolder = My.Settings.SettingFolder
        '履歴データ引き継ぎ
        HashNew = False
        If File.Exists(Environment.CurrentDirectory & "\Hash.dat") Then
            Dim sr As New StreamReader(Environment.CurrentDirectory & "\Hash.dat")
            ' Every line, including the header line written at close, becomes a set entry.
            ' Repeated lines collapse into one.
            While sr.Peek() > -1
                HashURL.Add(sr.ReadLine)
            End While
            sr.Close()
        End If
        Pos3text = 0
        Pos19Text = 0
        AccessedURL = "None"
        Label26.Text = "0"
        Label36.Text = "0"
        ToolTip1.IsBalloon = True
        ToolTip1.ToolTipTitle = "風呂屋の見番 ButhWatcher"
        ' From here on, moving the form saves its position.
        Initial = False
        '最後に旗を倒す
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
        UseSubkey = CheckBox17.Checked
        UseChildkey = CheckBox19.Checked
        '初期フォーカス
        SearchWord = False
        Button7.Select()
        Timer1.Start()
        Timer2.Start()
    End Sub
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        '上記Initialの後に実行される

        '引数処理
        ' A layer or flag argument that does not fit leaves the form as it was loaded.
        If Commands.Length >= 6 AndAlso ArgumentsFit(Commands(4), Commands(5)) Then
            TextBox1.Text = Commands(1)        'コマンドラインの開始URL
            TextBox19.Text = Commands(2)       'コマンドラインのページパターン
            TextBox3.Text = Commands(3)      'コマンドラインアイテムパターン(当面は英数字全体)
            ' ArgumentsFit has already accepted this same text as an integer inside the control's
            ' range, so Parse succeeds.
            NumericUpDown1.Value = Int32.Parse(Commands(4))    'コマンドラインの検索レイヤー数指定
            CheckBox1.Checked = CBool(Commands(5))       'コマンドラインのタイトルを設定名とする指定(trueでチェック)
            If Commands.Length >= 7 Then TextBox10.Text = Commands(6)        'コマンドラインの設定名
            If Commands.Length >= 8 Then TextBox2.Text = Commands(7)        'コマンドラインの検索キーワード
            If Commands.Length >= 9 Then
                If Commands(8) <> "" Then
                    TextBox4.Text = Commands(8)        'コマンドラインの保存フォルダ
                End If
            End If
            ' A <String> placeholder in a pattern turns on the matching title option: CheckBox18
            ' for the page pattern, CheckBox10 for the item pattern.
            If TextBox19.Text.Contains("<String>") Then
                CheckBox18.Checked = True
            End If
            If TextBox3.Text.Contains("<String>") Then
                CheckBox10.Checked = True
            End If
            ' A command-line start always turns on downloading and page-URL mode, whatever was
            ' restored.
            CheckBox5.Checked = True
            CheckBox12.Checked = True
        End If
        ' Pending messages are processed before and after TopMost is applied, so the window
        ' finishes drawing around the change.
        Application.DoEvents()
        TopMost = My.Settings.Top
        If TopMost Then
            PictureBox8.BackColor = Color.Aquamarine
        Else
            PictureBox8.BackColor = SystemColors.Window
        End If
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' True when a command line's layer and title-subfolder arguments can be applied: the layer a
    ''' whole number within NumericUpDown1's range, the flag a text that CBool takes.
    ''' </summary>
    Friend Function ArgumentsFit(layer As String, flag As String) As Boolean
        ' Integer.TryParse rejects text such as 2.5, and NumericUpDown1's decimal bounds limit the
        ' layer. The flag passes as True or False in any case, or as any numeric text, which CBool
        ' reads as nonzero true. For example, 1 passes while yes does not.
        Dim n As Integer
        Return Integer.TryParse(layer, n) AndAlso n >= NumericUpDown1.Minimum AndAlso n <= NumericUpDown1.Maximum AndAlso
            (Boolean.TryParse(flag, Nothing) OrElse IsNumeric(flag))
    End Function
    Private Sub Form1_Move(sender As Object, e As EventArgs) Handles Me.Move
        ' Ignores the moves caused while Load positions the form.
        If Initial Then
            Exit Sub
        End If
        My.Settings.FX = Location.X
        My.Settings.FY = Location.Y
        ' Settings are saved to disk on every move event, not only at close.
        My.Settings.Save()
    End Sub
End Class
