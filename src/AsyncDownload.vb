' Queues download requests, each a URL, a referrer and a target folder, in a 50-entry ring buffer
' and runs them through WebClient slots, 8 or 16 of them depending on Max. Callers stage entries
' with Download and start draining with StartDownload. After that, each slot's completion handler
' frees its slot and calls NextAsyncDownload, which refills free slots from the ring.
' AsyncDownloader turns one entry into a unique file path and starts it in the lowest free slot,
' returning False only when no slot is free. checkTimeover cancels overlong transfers and
' ClearAllChannel cancels all of them; flagBusy, the two ring pointers and the error flags are
' shared by every path.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Net
Imports System.Threading
Public Class AsyncDownload

    ''' <summary>
    ''' One WebClient per slot, matching the flagBusy index of the same number. A slot's client is
    ''' created when AsyncDownloader takes the slot, and it is set to Nothing by the slot's
    ''' completion handler, by a time-out in checkTimeover or by ClearAllChannel.
    ''' </summary>
    Dim instance0 As WebClient = Nothing
    Dim instance1 As WebClient = Nothing
    Dim instance2 As WebClient = Nothing
    Dim instance3 As WebClient = Nothing
    Dim instance4 As WebClient = Nothing
    Dim instance5 As WebClient = Nothing
    Dim instance6 As WebClient = Nothing
    Dim instance7 As WebClient = Nothing
    Dim instance8 As WebClient = Nothing
    Dim instance9 As WebClient = Nothing
    Dim instance10 As WebClient = Nothing
    Dim instance11 As WebClient = Nothing
    Dim instance12 As WebClient = Nothing
    Dim instance13 As WebClient = Nothing
    Dim instance14 As WebClient = Nothing
    Dim instance15 As WebClient = Nothing

    ''' <summary>
    ''' Number of slots in use. CountDownloadbusy counts only slots 0 to Max-1, and AsyncDownloader
    ''' takes slots 8 to 15 only when Max is exactly 16.
    ''' </summary>
    Dim Max As Integer = 8
    ''' <summary>
    ''' Requested channel count. NextAsyncDownload copies it into Max only while Change is True, so
    ''' a switch takes effect at the next start or completion and never in the middle of a drain
    ''' loop.
    ''' </summary>
    Dim setMax As Integer = 8
    Dim Change As Boolean = False
    ''' <summary>
    ''' Start time of each slot's current transfer, compared with OverSec by checkTimeover.
    ''' </summary>
    Dim downStart(15) As Date
    ''' <summary>
    ''' Ring size. When a write fills the ring, Download takes the oldest entry out at once, so at
    ''' most 49 entries wait between calls.
    ''' </summary>
    Dim arrayMax As Integer = 50  'Buffer size
    ''' <summary>
    ''' Parallel ring arrays that hold one staged request per index. Download writes at pointerStore
    ''' and the drain loops read at pointerLoad.
    ''' </summary>
    Dim arrayURL(arrayMax - 1) As StringBuilder
    Dim arrayReferer(arrayMax - 1) As StringBuilder
    Dim arrayFolder(arrayMax - 1) As StringBuilder
    ''' <summary>
    ''' Full save path of each slot's current file. NextAsyncDownload reads it back for the image
    ''' check when the slot finishes.
    ''' </summary>
    Dim loadedName(15) As StringBuilder
    ''' <summary>
    ''' 1 while a slot is taken and 0 when it is free. This array is the authority: DownloadBusy is
    ''' only a running count that CountDownloadbusy rebuilds from it.
    ''' </summary>
    Dim flagBusy(15) As Integer
    Dim SavingFolder As String
    ''' <summary>
    ''' Shared count of waiting entries, recomputed as pointerStore minus pointerLoad, wrapped into
    ''' 0 to arrayMax-1 by several methods. The wait loop in Download reads the last stored value.
    ''' </summary>
    Dim arrayNumber As Integer
    ''' <summary>
    ''' pointerLoad is the next index to read and pointerStore the next to write, so equal pointers
    ''' mean an empty ring.
    ''' </summary>
    Dim pointerLoad As Integer
    Dim pointerStore As Integer
    Dim U_Refer As String
    ''' <summary>
    ''' Both counters rise together for each started transfer. Count can be reset through
    ''' DownloadNum while TotalCount keeps the running total.
    ''' </summary>
    Dim Count As Integer
    Dim TotalCount As Integer
    ''' <summary>
    ''' Stops both wait loops and makes NextAsyncDownload discard the entries still waiting.
    ''' </summary>
    Dim HaltDown As Boolean
    ''' <summary>
    ''' When False, NextAsyncDownload starts nothing and only sets Remain. Download clears it while
    ''' staging and sets it again before returning.
    ''' </summary>
    Dim ChannelBusy As Boolean
    ''' <summary>
    ''' Set only when creating or starting a WebClient throws. ErrorFlag also covers entries
    ''' AsyncDownloader drops for a missing slash, a naming failure or a folder error, and
    ''' FailedStop acts only on ErrorDownload.
    ''' </summary>
    Dim ErrorDownload As Boolean
    Dim DownloadBusy As Integer
    ''' <summary>
    ''' Time-out in seconds, where 0 turns checkTimeover off. The default of 60 reads back as one
    ''' minute through OverTime.
    ''' </summary>
    Dim OverSec As Single
    ''' <summary>
    ''' Counters of folders created while saving. Label36 shows FolderSum.
    ''' </summary>
    Dim FolderNew As Integer
    Dim FolderSum As Integer
    Dim U_Agent As String
    ''' <summary>
    ''' Gains one line per caught exception, prefixed with its stage and errorNum. Only the
    ''' constructor resets it.
    ''' </summary>
    Dim MesError As String
    Dim errorNum As Integer
    Dim ErrorFlag As Boolean
    Dim FailQuit As Boolean
    Dim Self As Boolean
    ''' <summary>
    ''' True when Busy was off at the last NextAsyncDownload call and entries were waiting. It is
    ''' reset after every start.
    ''' </summary>
    Dim Remain As Boolean = False

    ''' <summary>
    ''' Every builder starts with non-empty text because contents are overwritten with
    ''' Replace(current, new). StringBuilder.Replace throws ArgumentException when the old value is
    ''' empty, so the referrer builders, which an unset Referer empties, use Clear and Append.
    ''' </summary>
    Dim PathBuild As New StringBuilder("Initial", 200)
    Dim U_ReferBuild As New StringBuilder("Initial", 200)
    Dim SavingFolderBuild As New StringBuilder("Initial", 200)
    Dim fileURL As New StringBuilder("Initial", 200)
    Dim fileReferer As New StringBuilder("Initial", 200)
    Dim fileFolder As New StringBuilder("Initial", 200)
    Dim SaveNameF As New StringBuilder("Initial", 200)
    ''' <summary>
    ''' Gives every ring and slot builder its start text, marks all 16 slots free and stamps each
    ''' downStart. The constructor also sets a 60-second time-out and a default User-Agent sent with
    ''' every request.
    ''' </summary>
    Sub New()
        For i As Integer = 0 To arrayMax - 1
            arrayURL(i) = New StringBuilder
            arrayURL(i).Capacity = 200
            arrayURL(i).Append("Initial")
            arrayReferer(i) = New StringBuilder
            arrayReferer(i).Capacity = 200
            arrayReferer(i).Append("Initial")
            arrayFolder(i) = New StringBuilder
            arrayFolder(i).Capacity = 200
            arrayFolder(i).Append("Initial")
        Next
        For i As Integer = 0 To 15
            flagBusy(i) = 0
            loadedName(i) = New StringBuilder
            loadedName(i).Capacity = 200
            loadedName(i).Append("Initial")
            downStart(i) = Now
        Next
        MesError = ""
        HaltDown = False
        TotalCount = 0
        Count = 0
        FolderNew = 0
        FolderSum = 0
        arrayNumber = 0
        pointerLoad = 0
        pointerStore = 0
        DownloadBusy = 0
        OverSec = 60.0
        U_Agent = "Mozilla/5.0 (Windows NT 6.1; Win64; x64; rv:45.0) Gecko/20100101 Firefox/45.0"

    End Sub

    ''' <summary>
    ''' Changes Max at once. SetChannel together with ChangeChannel defers the change until
    ''' NextAsyncDownload runs.
    ''' </summary>
    Public Property MaxDownload() As Integer
        Get
            Return Max
        End Get
        Set(ByVal value As Integer)
            Max = value
        End Set
    End Property
    Public Property SetChannel() As Integer
        Get
            Return setMax
        End Get
        Set(ByVal value As Integer)
            setMax = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this True with a SetChannel value different from Max makes the next
    ''' NextAsyncDownload adopt that value and resize ProgressBar2. It is reset whether or not the
    ''' values differed.
    ''' </summary>
    Public Property ChangeChannel() As Boolean
        Get
            Return Change
        End Get
        Set(ByVal value As Boolean)
            Change = value
        End Set
    End Property
    '
    ' Download Count
    '
    Public Property DownloadNum() As Integer
        Get
            ' Transfers started since the last reset. Setting it changes what Label17 shows after
            ' the next start, while TotalCount is unaffected.
            Return Count
        End Get
        Set(ByVal value As Integer)
            Count = value
        End Set
    End Property
    Public Property Busy() As Boolean
        Get
            Return ChannelBusy
        End Get
        Set(ByVal value As Boolean)
            ChannelBusy = value
        End Set
    End Property
    Public Property SelfRefer() As Boolean
        Get
            ' When True, Download sends each URL as its own Referer instead of the Referer
            ' property.
            Return Self
        End Get
        Set(ByVal value As Boolean)
            Self = value
        End Set
    End Property
    '
    ' 指定URLをある場合はTrueが返る。
    ' Nextアドバンスのためのフラグ
    '
    Public ReadOnly Property BufferRemain() As Boolean
        Get
            Return Remain
        End Get
    End Property
    '
    ' 現在のBuffer数を返す。
    '
    Public ReadOnly Property BufferCount() As Integer
        Get
            ' Also refreshes the shared arrayNumber. Example: pointerStore 3 and pointerLoad 47
            ' give -44, and adding 50 gives 6 waiting entries.
            arrayNumber = pointerStore - pointerLoad
            If arrayNumber < 0 Then arrayNumber += arrayMax
            Return arrayNumber
        End Get
    End Property
    Public Property Halt() As Boolean
        Get
            Return HaltDown
        End Get
        Set(ByVal value As Boolean)
            HaltDown = value
        End Set
    End Property
    Public Property NewFolder() As Integer
        Get
            Return FolderNew
        End Get
        Set(ByVal value As Integer)
            FolderNew = value
        End Set
    End Property
    Public Property SumFolder() As Integer
        Get
            Return FolderSum
        End Get
        Set(ByVal value As Integer)
            FolderSum = value
        End Set
    End Property
    Public ReadOnly Property DownloadChannel() As Integer
        Get
            ' Recounts first, so the value reflects flagBusy rather than the running count
            ' decremented by handlers.
            CountDownloadbusy()
            Return DownloadBusy
        End Get
    End Property
    '  Overtime Minutes
    Public Property OverTime() As Integer
        Get
            ' The setter stores whole minutes times 60, so the value reads back exactly, for
            ' example 2 becomes 120 seconds and returns 2.
            Return OverSec / 60
        End Get
        Set(ByVal value As Integer)
            OverSec = value * 60
        End Set
    End Property
    Public Property UserAgent() As String
        Get
            Return U_Agent
        End Get
        Set(ByVal value As String)
            U_Agent = value
        End Set
    End Property
    Public Property Referer() As String
        Get
            Return U_Refer
        End Get
        Set(ByVal value As String)
            U_Refer = value
        End Set
    End Property
    Public Property Folder() As String
        Get
            Return SavingFolder
        End Get
        Set(ByVal value As String)
            SavingFolder = value
        End Set
    End Property
    Public ReadOnly Property exStatus() As String
        Get
            Return MesError
        End Get
    End Property
    Public ReadOnly Property exNUm() As String
        Get
            ' Code of the latest caught failure, returned as text: 1 Download, 2
            ' NextAsyncDownload, 3 starting a client, 4 creating a folder, 7 ClearAllChannel.
            Return errorNum
        End Get
    End Property
    Public Property FailedStop() As Boolean
        Get
            Return FailQuit
        End Get
        Set(ByVal value As Boolean)
            ' When True, a client failure in the drain loop cancels every slot and empties the
            ' ring.
            FailQuit = value
        End Set
    End Property
    Public Sub ClearBuffer()
        ' Empties the ring by resetting both pointers. Staged text stays in the builders until the
        ' next Download overwrites it, and running transfers are not touched.
        pointerLoad = 0
        pointerStore = 0
        arrayNumber = 0
    End Sub
    Public Sub Increment()
        ' Adjusts both folder counters together, the same way AsyncDownloader does when it creates
        ' a folder.
        FolderNew += 1
        FolderSum += 1
    End Sub
    Public Sub Decrement()
        FolderNew -= 1
        FolderSum -= 1
    End Sub
    '
    ' 単一ダウンロード
    '           ダウンロードURLが最後にセットされる
    ' 　Buffer Readyまでの”first set”として機能
    '   Form2での”single download”
    '   Form1でのTwoWayからの"SetRunning"として機能。
    '  送信された(URL,Referer,Folder)格納
    '
    Public Function Download(ByVal Path As String) As Boolean
        ' Returns True unless a client failed while starting. Any exception lands in the Catch as
        ' error 1 and returns False.
        Try
            Dim setRefer As String
            If Self Then
                setRefer = Path
            Else
                setRefer = U_Refer
            End If
            ' Flags are cleared first so the return value reflects only this call.
            ErrorFlag = False
            ErrorDownload = False
            ' With Busy off during staging, completions that fire during the waits below only
            ' update Remain and pull nothing from the ring. Busy is set True again before
            ' returning.
            ChannelBusy = False
            'Buffer[Stageイン]
            arrayURL(pointerStore).Replace(arrayURL(pointerStore).ToString, Path)
            arrayReferer(pointerStore).Clear().Append(setRefer)
            ' Unique Path Name ,Saving Folderの設定
            arrayFolder(pointerStore).Replace(arrayFolder(pointerStore).ToString, SavingFolder)
            ' Wraps around: after index 49 the write pointer returns to 0.
            pointerStore += 1  '出力ポインタのインクリメント
            If pointerStore >= arrayMax Then pointerStore = 0
            '
            ' Stageがロードポインタに追いついた場合、ダウンロードが始まる。
            ' 更にダウンロードビジー状態の場合BUFFERに溜められる。
            '　First DownloadはBuffer Readyまで、無条件にダウンロード。
            '  Buffer ready以降はダウンロードビジー状態にのみダウンロードする。
            '
            If pointerStore = pointerLoad Then
                ' Buffer[stageアウト]
                fileURL.Replace(fileURL.ToString, arrayURL(pointerLoad).ToString)
                fileReferer.Clear().Append(arrayReferer(pointerLoad).ToString)
                fileFolder.Replace(fileFolder.ToString, arrayFolder(pointerLoad).ToString)
                pointerLoad += 1  '入力ポインタのインクリメント
                If pointerLoad >= arrayMax Then pointerLoad = 0
                'アウトバッファが満タン状態の場合、アウトバッファから要素をスライド
                While (AsyncDownloader(fileURL, fileReferer, fileFolder) = False)
                    If HaltDown Then Exit While
                    If ErrorDownload Then Exit While
                    Do
                        Thread.Sleep(100)
                        Application.DoEvents()
                        CountDownloadbusy()
                    Loop While DownloadBusy = Max
                    ' arrayNumber holds whatever was last computed by BufferCount, StartDownload
                    ' or NextAsyncDownload, including calls made by handlers during DoEvents. When
                    ' it reads 0, retrying stops.
                    If arrayNumber = 0 Then Exit While
                End While
            End If

            ChannelBusy = True
            ' ErrorDownload is set only by a client that failed to start, so a dropped or skipped
            ' entry still returns True.
            Return Not ErrorDownload
        Catch e As Exception
            ' The error is appended to the log and the call reports failure; pointers already
            ' advanced stay advanced.
            errorNum = 1
            MesError &= "Download Stage: " & errorNum.ToString & " / " & e.Message & vbCrLf
            Return False
        End Try
    End Function
    '
    ' Buffer内はNext~で全て処理される。
    '     D/Lビジーが0以外では起動しない。
    '     StartDownloadはFirstDownload( Single Set )とは関係ない。
    ' ダウンロードボタンとしてのみ作用する。
    '
    Public Function StartDownload() As Boolean
        Try
            ' Runs only when no slot is busy, so it never starts a second drain beside running
            ' transfers. Busy slots or an empty ring give False.
            CountDownloadbusy()
            If DownloadBusy = 0 Then
                arrayNumber = pointerStore - pointerLoad
                If arrayNumber < 0 Then arrayNumber += arrayMax
                If arrayNumber = 0 Then Return False
                ' Must be True, or NextAsyncDownload would only set Remain.
                ChannelBusy = True
                ' -1 skips the image check because no slot has just finished.
                NextAsyncDownload(-1)
                Return True
            Else
                Return False
            End If

        Catch e As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each completion handler calls this with its slot number, and StartDownload calls it with -1.
    ''' It optionally checks the file just saved in that slot and applies a pending channel change.
    ''' It then starts buffered entries until all Max slots are busy or the buffer is empty. With
    ''' Halt set it starts none and drops the waiting entries.
    ''' </summary>
    Public Sub NextAsyncDownload(ByVal Section As Integer)
        '
        ' 終了セクション画像表示CheckBox21
        If Section > -1 Then
            ' The check runs before any new start, because the next start in this slot overwrites
            ' loadedName with the new file's path.
            If Form1.CheckBox21.Checked Then

                Try
                    ' Decoding throws for any file that is not an image, so non-image downloads
                    ' are logged here as well. The path is appended to CrushedFile.txt under
                    ' Form1.Folder. The bytes are read through the file API, where Mono maps the
                    ' backslash path, since its image loader does not.
                    Dim img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(loadedName(Section).ToString)))
                    ' Only the decode matters here, so the image is released at once to avoid
                    ' holding its memory.
                    img.Dispose()
                Catch ex As Exception
                    Form1.Label9.ForeColor = Color.Red
                    ' The log is opened for appending with the system default encoding and closed
                    ' after each line.
                    Dim sw As New IO.StreamWriter(Form1.Folder & "\CrushedFile.txt", True, System.Text.Encoding.Default)
                    sw.WriteLine(loadedName(Section).ToString)
                    sw.Close()
                End Try
            End If
        End If
        ' Recomputed here because staging and other handlers may have moved the pointers since the
        ' last count.
        arrayNumber = pointerStore - pointerLoad
        If arrayNumber < 0 Then arrayNumber += arrayMax
        If Change Then
            ' Example: with Max 8, SetChannel 16 and ChangeChannel True, this call makes Max 16,
            ' sets ProgressBar2's maximum to 16 and shows 16 in Label34.
            If setMax <> Max Then
                Max = setMax
                Form1.ProgressBar2.Minimum = 0
                Form1.ProgressBar2.Maximum = Max
                Form1.Label34.Text = Max.ToString
                Change = False
            Else
                Change = False

            End If
        End If

        '
        ' ビジーCHがなければ連続Dで追い付かないため
        ' 次を常に参照し一度START後はRemainフラグが返す
        '
        If ChannelBusy = False Then
            ' Busy is off, so nothing starts. Remain only tells the caller whether entries are
            ' waiting.
            If arrayNumber > 0 Then
                Remain = True
            Else
                Remain = False
            End If
        Else
            ' Halt drops the waiting entries, so no further one starts and the drain loops end.
            If HaltDown Then pointerLoad = pointerStore : arrayNumber = 0
            If arrayNumber = 0 Then Exit Sub
            ' After a switch from 16 to 8 channels, slots 8 to 15 still finish. Their completions
            ' start nothing, so only slots 0 to 7 refill.
            If Max = 8 Then
                If Section > 7 Then Exit Sub
            End If
            Try
                Do
                    ' Each pass copies the oldest entry into the shared file builders, advances
                    ' pointerLoad with wrap-around and recounts the waiting entries before trying
                    ' to start this one.
                    fileURL.Replace(fileURL.ToString, arrayURL(pointerLoad).ToString)
                    fileReferer.Clear().Append(arrayReferer(pointerLoad).ToString)
                    fileFolder.Replace(fileFolder.ToString, arrayFolder(pointerLoad).ToString)

                    pointerLoad += 1  'ポインタをインクリメント
                    If pointerLoad >= arrayMax Then pointerLoad = 0 'ポインタの最大値処理

                    arrayNumber = pointerStore - pointerLoad
                    If arrayNumber < 0 Then arrayNumber += arrayMax
                    ErrorDownload = False
                    ' D/L連続ループ
                    While (AsyncDownloader(fileURL, fileReferer, fileFolder) = False)
                        If HaltDown Then Exit While
                        If ErrorDownload = True Or ErrorFlag Then Exit While
                        Thread.Sleep(100)
                        CountDownloadbusy()
                        Application.DoEvents()
                    End While
                    Remain = False
                    CountDownloadbusy() '★ビジーカウンターのカウント
                    ' Example: a client fails to start while FailedStop is on; all slots are
                    ' cancelled, the ring is emptied and the loop ends.
                    If ErrorDownload Then
                        If FailQuit Then
                            ClearAllChannel()
                            pointerLoad = pointerStore
                            arrayNumber = 0
                            Exit Do
                        End If
                    End If
                    If HaltDown Then Exit Do
                    ' The loop ends once DownloadBusy reaches Max. Example: Max 8 with 3 busy and
                    ' 10 waiting starts 5 entries and leaves 5 in the ring.
                    If arrayNumber = 0 Then Exit Do ' 指定したURLを全てD/Lした状態で抜け
                Loop Until DownloadBusy >= Max
            Catch e As Exception
                ' ErrorFlag is set so a caller can tell the drain stopped on an exception rather
                ' than on an empty ring.
                errorNum = 2
                MesError &= "NextAsyncDownload Stage: " & errorNum.ToString & " / " & e.Message & vbCrLf
                ErrorFlag = True
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Turns one entry into a started transfer. True means the entry is finished with, either
    ''' started or dropped, and False means only that no slot was free, so the caller should retry
    ''' the same entry. A name rejected by checkLinkURL is dropped without setting either error
    ''' flag.
    ''' </summary>
    Private Function AsyncDownloader(ByVal Path As StringBuilder, ByVal Refer As StringBuilder, _
                                     ByVal savefolder As StringBuilder) As Boolean

        Dim dlStored As Boolean = False
        Dim SaveName As String
        Dim BaseName As String
        Dim urlString As String
        Dim Number As Integer
        ' Both flags are reset per call, so they describe only this entry.
        ErrorDownload = False
        ErrorFlag = False
        '
        ' SAVE FOLDER DIRECTORY CHECK ENTRY
        '
        If Not System.IO.Directory.Exists(savefolder.ToString) Then ' フォルダーが存在しなければ
            ' A folder that cannot be created sets Halt, which stops the drain loops and makes the
            ' next NextAsyncDownload discard the waiting entries. Returning True keeps callers
            ' from retrying.
            Try
                System.IO.Directory.CreateDirectory(savefolder.ToString)
                ' Each folder this code creates is counted once in both counters.
                FolderNew += 1
                FolderSum += 1
            Catch e As Exception
                errorNum = 4
                MesError &= "AsyncDownloader Stage: " & errorNum.ToString & " / " & e.Message & vbCrLf
                ErrorFlag = True
                Halt = True
                Return True
            End Try
        End If
        '
        ' LAST Slash Detector
        '
        If Path.ToString.LastIndexOf("/") < 0 Then
            ' A URL without '/' has no file name to save under, so it is dropped.
            ErrorFlag = True
            Return True
        End If
        '
        ' Split LAST D/L FILENAME ENTRY from [URL/FILENAME.EXT] 
        '
        SaveName = Path.ToString.Substring(Path.ToString.LastIndexOf("/") + 1)
        Try
            ' A name with a query is reduced by RestoreQuery. If that throws, the raw name with
            ' '?' is kept, and checkLinkURL then rejects it.
            If SaveName.Contains("?") Then
                SaveName = RestoreQuery(SaveName)
            End If
        Catch ex As Exception
            SaveName = Path.ToString.Substring(Path.ToString.LastIndexOf("/") + 1)
        End Try
        ' BaseName keeps the name without a counter, so each retry inserts a fresh counter instead
        ' of stacking them.
        BaseName = SaveName
        ' Names containing characters that Windows forbids in file names are dropped here.
        If checkLinkURL(SaveName) = False Then Return True

        Try
            ' The save path is the folder joined to the name with a backslash; the loop below
            ' changes only the name part.
            SaveNameF.Replace(SaveNameF.ToString, savefolder.ToString & "\" & SaveName)
            Number = 0
            ' Finds the first name not already on disk by inserting a three-digit counter before
            ' every period of the base name, or after a name without one. Example: if photo.jpg
            ' exists, try photo-001.jpg, then photo-002.jpg.
            While System.IO.File.Exists(SaveNameF.ToString)
                Number += 1
                ' The counter is padded to three digits, so 7 becomes 007, while 1000 and above
                ' print in full.
                SaveName = If(BaseName.Contains("."), BaseName.Replace(".", "-" & Number.ToString("d3") & "."), BaseName & "-" & Number.ToString("d3")) ' BASE NAME TO NEXT FILENAME
                SaveNameF.Replace(SaveNameF.ToString, savefolder.ToString & "\" & SaveName) ' NEXT FILENAME TO SAVENAME

            End While
            ' Path and Refer are the caller's shared fileURL and fileReferer builders, so the
            ' escaped text replaces their contents as well, and a retry gets it again. Text already
            ' holding "%" is taken as escaped and left alone, so it is not escaped twice.
            urlString = If(Path.ToString.Contains("%"), Path.ToString, Uri.EscapeUriString(Path.ToString))
            Path.Replace(Path.ToString, urlString)
            urlString = If(Refer.ToString.Contains("%"), Refer.ToString, Uri.EscapeUriString(Refer.ToString))
            Refer.Clear().Append(urlString)

        Catch e As Exception

            ' A failure while naming or escaping drops the entry without starting anything.
            ErrorFlag = True
            Return True
        End Try

        ' The lowest free slot is the one a branch below takes; the Catch frees it again.
        Dim slot As Integer = Array.IndexOf(flagBusy, 0)
        Try
            ' Slots 0 to 7 are tried in order whatever Max is. Each slot taken records its start
            ' time, marks itself busy, stores the save path and gets a new client with its own
            ' completion handler and its Referer and User-Agent headers.
            dlStored = False
            ErrorDownload = False ' true eventが取扱う
            If flagBusy(0) = 0 Then
                dlStored = True
                downStart(0) = Now
                flagBusy(0) = 1
                loadedName(0).Replace(loadedName(0).ToString, SaveNameF.ToString)
                Dim u As Uri = New Uri(Path.ToString)
                instance0 = New WebClient
                AddHandler instance0.DownloadFileCompleted, AddressOf instance0_DownloadFileCompleted
                instance0.Headers.Add("Referer", Refer.ToString) ' リファラー
                instance0.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                ' DownloadFileAsync returns at once. The result arrives through the slot's
                ' completion handler, which then refills the slot.
                instance0.DownloadFileAsync(u, SaveNameF.ToString)
            ElseIf flagBusy(1) = 0 Then
                dlStored = True
                downStart(1) = Now
                flagBusy(1) = 1
                loadedName(1).Replace(loadedName(1).ToString, SaveNameF.ToString)
                Dim u As Uri = New Uri(Path.ToString)
                instance1 = New WebClient
                AddHandler instance1.DownloadFileCompleted, AddressOf instance1_DownloadFileCompleted
                instance1.Headers.Add("Referer", Refer.ToString) ' リファラー
                instance1.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                instance1.DownloadFileAsync(u, SaveNameF.ToString)
            ElseIf flagBusy(2) = 0 Then
                dlStored = True
                downStart(2) = Now
                flagBusy(2) = 1
                loadedName(2).Replace(loadedName(2).ToString, SaveNameF.ToString)
                Dim u As Uri = New Uri(Path.ToString)
                instance2 = New WebClient
                AddHandler instance2.DownloadFileCompleted, AddressOf instance2_DownloadFileCompleted
                instance2.Headers.Add("Referer", Refer.ToString) ' リファラー
                instance2.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                instance2.DownloadFileAsync(u, SaveNameF.ToString)
            ElseIf flagBusy(3) = 0 Then
                dlStored = True 'スロットボリューム加算のために必要
                downStart(3) = Now
                flagBusy(3) = 1 ' スロットを占有する
                loadedName(3).Replace(loadedName(3).ToString, SaveNameF.ToString)
                Dim u As Uri = New Uri(Path.ToString)
                instance3 = New WebClient
                AddHandler instance3.DownloadFileCompleted, AddressOf instance3_DownloadFileCompleted
                instance3.Headers.Add("Referer", Refer.ToString) ' リファラー
                instance3.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                instance3.DownloadFileAsync(u, SaveNameF.ToString)
            ElseIf flagBusy(4) = 0 Then
                dlStored = True
                downStart(4) = Now
                flagBusy(4) = 1
                loadedName(4).Replace(loadedName(4).ToString, SaveNameF.ToString)
                Dim u As Uri = New Uri(Path.ToString)
                instance4 = New WebClient
                AddHandler instance4.DownloadFileCompleted, AddressOf instance4_DownloadFileCompleted
                instance4.Headers.Add("Referer", Refer.ToString) ' リファラー
                instance4.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                instance4.DownloadFileAsync(u, SaveNameF.ToString)
            ElseIf flagBusy(5) = 0 Then
                dlStored = True
                downStart(5) = Now
                flagBusy(5) = 1
                loadedName(5).Replace(loadedName(5).ToString, SaveNameF.ToString)
                Dim u As Uri = New Uri(Path.ToString)
                instance5 = New WebClient
                AddHandler instance5.DownloadFileCompleted, AddressOf instance5_DownloadFileCompleted
                instance5.Headers.Add("Referer", Refer.ToString) ' リファラー
                instance5.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                instance5.DownloadFileAsync(u, SaveNameF.ToString)
            ElseIf flagBusy(6) = 0 Then
                dlStored = True
                downStart(6) = Now
                flagBusy(6) = 1
                loadedName(6).Replace(loadedName(6).ToString, SaveNameF.ToString)
                Dim u As Uri = New Uri(Path.ToString)
                instance6 = New WebClient
                AddHandler instance6.DownloadFileCompleted, AddressOf instance6_DownloadFileCompleted
                instance6.Headers.Add("Referer", Refer.ToString) ' リファラー
                instance6.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                instance6.DownloadFileAsync(u, SaveNameF.ToString)
            ElseIf flagBusy(7) = 0 Then
                dlStored = True
                downStart(7) = Now
                flagBusy(7) = 1
                loadedName(7).Replace(loadedName(7).ToString, SaveNameF.ToString)
                Dim u As Uri = New Uri(Path.ToString)
                instance7 = New WebClient
                AddHandler instance7.DownloadFileCompleted, AddressOf instance7_DownloadFileCompleted
                instance7.Headers.Add("Referer", Refer.ToString) ' リファラー
                instance7.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                instance7.DownloadFileAsync(u, SaveNameF.ToString)
                '
                ' 先行処理と16CHモード
                '
            ElseIf Max = 16 Then
                ' Only in 16-channel mode. With Max 8 and slots 0 to 7 busy, dlStored stays False
                ' and the caller waits.
                If flagBusy(8) = 0 Then
                    dlStored = True
                    downStart(8) = Now
                    flagBusy(8) = 1
                    loadedName(8).Replace(loadedName(8).ToString, SaveNameF.ToString)
                    Dim u As Uri = New Uri(Path.ToString)
                    instance8 = New WebClient
                    AddHandler instance8.DownloadFileCompleted, AddressOf instance8_DownloadFileCompleted
                    instance8.Headers.Add("Referer", Refer.ToString) ' リファラー
                    instance8.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                    instance8.DownloadFileAsync(u, SaveNameF.ToString)
                ElseIf flagBusy(9) = 0 Then
                    dlStored = True
                    downStart(9) = Now
                    flagBusy(9) = 1
                    loadedName(9).Replace(loadedName(9).ToString, SaveNameF.ToString)
                    Dim u As Uri = New Uri(Path.ToString)
                    instance9 = New WebClient
                    AddHandler instance9.DownloadFileCompleted, AddressOf instance9_DownloadFileCompleted
                    instance9.Headers.Add("Referer", Refer.ToString) ' リファラー
                    instance9.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                    instance9.DownloadFileAsync(u, SaveNameF.ToString)
                ElseIf flagBusy(10) = 0 Then
                    dlStored = True
                    downStart(10) = Now
                    flagBusy(10) = 1
                    loadedName(10).Replace(loadedName(10).ToString, SaveNameF.ToString)
                    Dim u As Uri = New Uri(Path.ToString)
                    instance10 = New WebClient
                    AddHandler instance10.DownloadFileCompleted, AddressOf instance10_DownloadFileCompleted
                    instance10.Headers.Add("Referer", Refer.ToString) ' リファラー
                    instance10.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                    instance10.DownloadFileAsync(u, SaveNameF.ToString)
                ElseIf flagBusy(11) = 0 Then
                    dlStored = True
                    downStart(11) = Now
                    flagBusy(11) = 1
                    loadedName(11).Replace(loadedName(11).ToString, SaveNameF.ToString)
                    Dim u As Uri = New Uri(Path.ToString)
                    instance11 = New WebClient
                    AddHandler instance11.DownloadFileCompleted, AddressOf instance11_DownloadFileCompleted
                    instance11.Headers.Add("Referer", Refer.ToString) ' リファラー
                    instance11.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                    instance11.DownloadFileAsync(u, SaveNameF.ToString)
                ElseIf flagBusy(12) = 0 Then
                    dlStored = True
                    downStart(12) = Now
                    flagBusy(12) = 1
                    loadedName(12).Replace(loadedName(12).ToString, SaveNameF.ToString)
                    Dim u As Uri = New Uri(Path.ToString)
                    instance12 = New WebClient
                    AddHandler instance12.DownloadFileCompleted, AddressOf instance12_DownloadFileCompleted
                    instance12.Headers.Add("Referer", Refer.ToString) ' リファラー
                    instance12.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                    instance12.DownloadFileAsync(u, SaveNameF.ToString)
                ElseIf flagBusy(13) = 0 Then
                    dlStored = True
                    downStart(13) = Now
                    flagBusy(13) = 1
                    loadedName(13).Replace(loadedName(13).ToString, SaveNameF.ToString)
                    Dim u As Uri = New Uri(Path.ToString)
                    instance13 = New WebClient
                    AddHandler instance13.DownloadFileCompleted, AddressOf instance13_DownloadFileCompleted
                    instance13.Headers.Add("Referer", Refer.ToString) ' リファラー
                    instance13.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                    instance13.DownloadFileAsync(u, SaveNameF.ToString)
                ElseIf flagBusy(14) = 0 Then
                    dlStored = True
                    downStart(14) = Now
                    flagBusy(14) = 1
                    loadedName(14).Replace(loadedName(14).ToString, SaveNameF.ToString)
                    Dim u As Uri = New Uri(Path.ToString)
                    instance14 = New WebClient
                    AddHandler instance14.DownloadFileCompleted, AddressOf instance14_DownloadFileCompleted
                    instance14.Headers.Add("Referer", Refer.ToString) ' リファラー
                    instance14.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                    instance14.DownloadFileAsync(u, SaveNameF.ToString)
                ElseIf flagBusy(15) = 0 Then
                    dlStored = True
                    downStart(15) = Now
                    flagBusy(15) = 1
                    loadedName(15).Replace(loadedName(15).ToString, SaveNameF.ToString)
                    Dim u As Uri = New Uri(Path.ToString)
                    instance15 = New WebClient
                    AddHandler instance15.DownloadFileCompleted, AddressOf instance15_DownloadFileCompleted
                    instance15.Headers.Add("Referer", Refer.ToString) ' リファラー
                    instance15.Headers.Add("User-Agent", U_Agent)   'ユーザーエージェント(任意)
                    instance15.DownloadFileAsync(u, SaveNameF.ToString)
                End If
            End If
            If dlStored Then
                ' Counters and Form1 labels change only when a transfer started. BusyCh is then
                ' raised with the recounted number of busy slots.
                Count += 1 'ユニークダウンロード数カウント
                TotalCount += 1 '延べダウンロード数カウント
                Form1.Label17.Text = "Items=" & Count.ToString("N0")
                Form1.Label26.Text = TotalCount.ToString("N0")
                Form1.Label36.Text = FolderSum.ToString("N0")
                CountDownloadbusy() '★ビジーカウンターのカウント
                CountChange(DownloadBusy)
                ' Lets the new label text paint and queued messages run before returning to the
                ' caller's loop.
                Application.DoEvents()
                Return True
            Else
                ' No free slot was found and nothing changed, so the same entry can be tried
                ' again.
                Return False
            End If

        Catch e As Exception
            If dlStored Then flagBusy(slot) = 0
            ' Only this path sets ErrorDownload, which Download's return value and FailedStop act
            ' on. The entry is still reported as handled.
            ErrorDownload = True
            errorNum = 3
            MesError &= "AsyncDownloader Stage" & errorNum.ToString & " / " & e.Message & vbCrLf
            ErrorFlag = True
            Return True
        End Try
    End Function
    '
    '  Check the Path to Validate file path name
    '
    Private Function checkLinkURL(ByVal Path As String) As Boolean
        ' Returns False as soon as one of these characters is found in the name. Example: a:b.jpg
        ' is rejected and b.jpg passes.
        Dim Forbidden() As String = {"\", "/", ":", "*", "?", "<", ">", "|"}

        Dim Flag As Boolean = True
        For Each Item As String In Forbidden
            If Path.Contains(Item) Then
                Flag = False
                Exit For
            End If
        Next
        Return Flag
    End Function
    '
    '  Check and Create the Path to Restore FileName.ext
    '
    Private Function RestoreQuery(ByVal FileName As String) As String
        Dim MC As MatchCollection
        Dim Pattern As String

        ' The positions of the first '?' and the first '.' decide which part of the name is the
        ' file name.
        Dim QueryMark As Integer = FileName.IndexOf("?")
        Dim Period As Integer = FileName.IndexOf(".")
        ' Covers a '?' after the first '.', and also a name with no '.' at all, where Period is
        ' -1. The text before the '?' is kept. Examples: img.jpg?w=100 gives img.jpg, and get?id=5
        ' gives get.
        If QueryMark > Period Then
            Pattern = "(.+?)\?"
            MC = Form1.PaternMatch(Pattern, FileName)
        Else
            ' Covers a '?' before the first '.'. The file name is the value of a query parameter
            ' ending in a period and three word characters. Example: view?file=pic.png gives
            ' pic.png.
            Pattern = "\?[^.]+?=([^=]+?\.\w{3})"
            MC = Form1.PaternMatch(Pattern, FileName)
        End If
        ' Group 1 of the first match is the file name. With no match, indexing the collection
        ' throws and the caller keeps the raw name.
        Return MC(0).Groups(1).Value
    End Function


    '
    ' Count DownlaodChannel and Set ChannelBusy
    '
    Private Sub CountDownloadbusy()

        ' Rebuilds the count from scratch over slots 0 to Max-1, which corrects any drift left by
        ' the running decrements elsewhere.
        DownloadBusy = 0
        For i As Integer = 0 To Max - 1
            If flagBusy(i) = 1 Then
                DownloadBusy += 1
            End If
        Next

    End Sub
    ' Xchannel Procedures
    Private Sub instance0_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' Each handler frees its slot before calling NextAsyncDownload with its slot number, so
        ' the refill can reuse that slot. The event arguments are not read, so a cancelled or
        ' failed transfer is handled like a finished one. Slots 1 to 15 below follow the same
        ' steps.
        instance0 = Nothing
        flagBusy(0) = 0
        ' The decrement keeps the count usable right away; the next recount rebuilds it from
        ' flagBusy.
        DownloadBusy -= 1
        NextAsyncDownload(0)
    End Sub
    Private Sub instance1_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance1 = Nothing
        flagBusy(1) = 0
        DownloadBusy -= 1
        NextAsyncDownload(1)
    End Sub
    Private Sub instance2_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance2 = Nothing
        flagBusy(2) = 0
        DownloadBusy -= 1
        NextAsyncDownload(2)
    End Sub
    Private Sub instance3_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance3 = Nothing
        flagBusy(3) = 0
        DownloadBusy -= 1
        NextAsyncDownload(3)
    End Sub
    Private Sub instance4_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance4 = Nothing
        flagBusy(4) = 0
        DownloadBusy -= 1
        NextAsyncDownload(4)
    End Sub
    Private Sub instance5_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance5 = Nothing
        flagBusy(5) = 0
        DownloadBusy -= 1
        NextAsyncDownload(5)
    End Sub
    Private Sub instance6_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance6 = Nothing
        flagBusy(6) = 0
        DownloadBusy -= 1
        NextAsyncDownload(6)
    End Sub
    Private Sub instance7_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance7 = Nothing
        flagBusy(7) = 0
        DownloadBusy -= 1
        NextAsyncDownload(7)
    End Sub
    Private Sub instance8_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance8 = Nothing
        flagBusy(8) = 0
        DownloadBusy -= 1
        NextAsyncDownload(8)
    End Sub
    Private Sub instance9_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance9 = Nothing
        flagBusy(9) = 0
        DownloadBusy -= 1
        NextAsyncDownload(9)
    End Sub
    Private Sub instance10_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance10 = Nothing
        flagBusy(10) = 0
        DownloadBusy -= 1
        NextAsyncDownload(10)
    End Sub
    Private Sub instance11_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance11 = Nothing
        flagBusy(11) = 0
        DownloadBusy -= 1
        NextAsyncDownload(11)
    End Sub
    Private Sub instance12_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance12 = Nothing
        flagBusy(12) = 0
        DownloadBusy -= 1
        NextAsyncDownload(12)
    End Sub
    Private Sub instance13_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance13 = Nothing
        flagBusy(13) = 0
        DownloadBusy -= 1
        NextAsyncDownload(13)
    End Sub
    Private Sub instance14_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance14 = Nothing
        flagBusy(14) = 0
        DownloadBusy -= 1
        NextAsyncDownload(14)
    End Sub
    Private Sub instance15_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        instance15 = Nothing
        flagBusy(15) = 0
        DownloadBusy -= 1
        NextAsyncDownload(15)
    End Sub
    '
    '802以降は新規形式に
    ' CountDOwnCHに対する補正
    Public Sub checkTimeover(ByVal Halt As Boolean)

        ' timeOverSeconds
        Dim downBusyTime As TimeSpan


        ' An OverSec of 0 turns the time-out off.
        If OverSec = 0 Then Exit Sub
        ' A running count of 0 is checked against flagBusy before the scan is skipped.
        If DownloadBusy = 0 Then
            CountDownloadbusy()
            If DownloadBusy = 0 Then Exit Sub
        End If
        ' Every slot gets the same steps: it takes the time since the slot started, and a slot
        ' busy longer than OverSec has its client cancelled if still running, then dropped and the
        ' slot freed. Example: OverTime 2 makes OverSec 120, so a transfer started 125 s ago is
        ' cancelled.
        downBusyTime = Now - downStart(0)
        Try
            If flagBusy(0) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    ' CancelAsync still raises DownloadFileCompleted, which runs this slot's
                    ' handler and so calls NextAsyncDownload for the slot.
                    If instance0.IsBusy Then
                        instance0.CancelAsync()
                        instance0 = Nothing
                    End If
                    flagBusy(0) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            ' When the client is already Nothing, IsBusy throws, and the slot is freed here in the
            ' same way.
            flagBusy(0) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(1)
        Try
            If flagBusy(1) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance1.IsBusy Then
                        instance1.CancelAsync()
                        instance1 = Nothing
                    End If
                    flagBusy(1) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(1) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(2)
        Try
            If flagBusy(2) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance2.IsBusy Then
                        instance2.CancelAsync()
                        instance2 = Nothing
                    End If
                    flagBusy(2) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(2) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(3)
        Try
            If flagBusy(3) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance3.IsBusy Then
                        instance3.CancelAsync()
                        instance3 = Nothing
                    End If
                    flagBusy(3) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(3) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(4)
        Try
            If flagBusy(4) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance4.IsBusy Then
                        instance4.CancelAsync()
                        instance4 = Nothing
                    End If
                    flagBusy(4) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(4) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(5)
        Try
            If flagBusy(5) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance5.IsBusy Then
                        instance5.CancelAsync()
                        instance5 = Nothing
                    End If
                    flagBusy(5) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(5) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(6)
        Try
            If flagBusy(6) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance6.IsBusy Then
                        instance6.CancelAsync()
                        instance6 = Nothing
                    End If
                    flagBusy(6) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(6) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(7)
        Try
            If flagBusy(7) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance7.IsBusy Then
                        instance7.CancelAsync()
                        instance7 = Nothing
                    End If
                    flagBusy(7) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(7) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(8)
        Try
            If flagBusy(8) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance8.IsBusy Then
                        instance8.CancelAsync()
                        instance8 = Nothing
                    End If
                    flagBusy(8) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(8) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(9)
        Try
            If flagBusy(9) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance9.IsBusy Then
                        instance9.CancelAsync()
                        instance9 = Nothing
                    End If
                    flagBusy(9) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(9) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(10)
        Try
            If flagBusy(10) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance10.IsBusy Then
                        instance10.CancelAsync()
                        instance10 = Nothing
                    End If
                    flagBusy(10) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(10) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(11)
        Try
            If flagBusy(11) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance11.IsBusy Then
                        instance11.CancelAsync()
                        instance11 = Nothing
                    End If
                    flagBusy(11) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(11) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(12)
        Try
            If flagBusy(12) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance12.IsBusy Then
                        instance12.CancelAsync()
                        instance12 = Nothing
                    End If
                    flagBusy(12) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(12) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(13)
        Try
            If flagBusy(13) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance13.IsBusy Then
                        instance13.CancelAsync()
                        instance13 = Nothing
                    End If
                    flagBusy(13) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(13) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(14)
        Try
            If flagBusy(14) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance14.IsBusy Then
                        instance14.CancelAsync()
                        instance14 = Nothing
                    End If
                    flagBusy(14) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(14) = 0
            DownloadBusy -= 1

        End Try
        downBusyTime = Now - downStart(15)
        Try
            If flagBusy(15) = 1 Then
                If downBusyTime.TotalSeconds > OverSec Then
                    If instance15.IsBusy Then
                        instance15.CancelAsync()
                        instance15 = Nothing
                    End If
                    flagBusy(15) = 0
                    DownloadBusy -= 1

                End If
            End If
        Catch e As Exception
            flagBusy(15) = 0
            DownloadBusy -= 1


        End Try
        ' The final recount makes DownloadBusy match flagBusy again, whatever the decrements above
        ' left it at.
        CountDownloadbusy()

    End Sub
    '
    ' DownloadBusyのクリアと
    ' D/L中の全XChの完全否定(ダウンロードの中止)＋ビジー状態のクリア
    '
    Public Sub ClearAllChannel()

        Try
            ' All flags are cleared first, so no slot stays marked busy even if a cancel below
            ' throws.
            flagBusy(0) = 0
            flagBusy(1) = 0
            flagBusy(2) = 0
            flagBusy(3) = 0
            flagBusy(4) = 0
            flagBusy(5) = 0
            flagBusy(6) = 0
            flagBusy(7) = 0
            flagBusy(8) = 0
            flagBusy(9) = 0
            flagBusy(10) = 0
            flagBusy(11) = 0
            flagBusy(12) = 0
            flagBusy(13) = 0
            flagBusy(14) = 0
            flagBusy(15) = 0
            ' Only clients still running are cancelled and dropped. Their completion handlers
            ' still run later and call NextAsyncDownload, which finds the ring emptied when this
            ' was called because of FailedStop.
            If instance0 IsNot Nothing AndAlso instance0.IsBusy Then
                instance0.CancelAsync()
                instance0 = Nothing
            End If
            If instance1 IsNot Nothing AndAlso instance1.IsBusy Then
                instance1.CancelAsync()
                instance1 = Nothing
            End If
            If instance2 IsNot Nothing AndAlso instance2.IsBusy Then
                instance2.CancelAsync()
                instance2 = Nothing
            End If
            If instance3 IsNot Nothing AndAlso instance3.IsBusy Then
                instance3.CancelAsync()
                instance3 = Nothing
            End If
            If instance4 IsNot Nothing AndAlso instance4.IsBusy Then
                instance4.CancelAsync()
                instance4 = Nothing
            End If
            If instance5 IsNot Nothing AndAlso instance5.IsBusy Then
                instance5.CancelAsync()
                instance5 = Nothing
            End If
            If instance6 IsNot Nothing AndAlso instance6.IsBusy Then
                instance6.CancelAsync()
                instance6 = Nothing
            End If
            If instance7 IsNot Nothing AndAlso instance7.IsBusy Then
                instance7.CancelAsync()
                instance7 = Nothing
            End If
            If instance8 IsNot Nothing AndAlso instance8.IsBusy Then
                instance8.CancelAsync()
                instance8 = Nothing
            End If
            If instance9 IsNot Nothing AndAlso instance9.IsBusy Then
                instance9.CancelAsync()
                instance9 = Nothing
            End If
            If instance10 IsNot Nothing AndAlso instance10.IsBusy Then
                instance10.CancelAsync()
                instance10 = Nothing
            End If
            If instance11 IsNot Nothing AndAlso instance11.IsBusy Then
                instance11.CancelAsync()
                instance11 = Nothing
            End If
            If instance12 IsNot Nothing AndAlso instance12.IsBusy Then
                instance12.CancelAsync()
                instance12 = Nothing
            End If
            If instance13 IsNot Nothing AndAlso instance13.IsBusy Then
                instance13.CancelAsync()
                instance13 = Nothing
            End If
            If instance14 IsNot Nothing AndAlso instance14.IsBusy Then
                instance14.CancelAsync()
                instance14 = Nothing
            End If
            If instance15 IsNot Nothing AndAlso instance15.IsBusy Then
                instance15.CancelAsync()
                instance15 = Nothing
            End If
            ' Set to 0 directly, since every flag is already 0.
            DownloadBusy = 0
        Catch e As Exception
            errorNum = 7
            MesError &= "ClearAllChannel Stage " & errorNum.ToString & " / " & e.Message & vbCrLf
            ErrorFlag = True
        End Try
    End Sub

    ''' <summary>
    ''' Handlers receive the number of busy slots in the BusyChannel field of the event arguments.
    ''' </summary>
    Public Delegate Sub BusyChEventHandler(ByVal sender As Object, ByVal e As ChannelEventArgs)
    Public Event BusyCh As BusyChEventHandler
    ''' <summary>
    ''' AsyncDownloader calls this after each start with the recounted DownloadBusy. RaiseEvent runs
    ''' the handlers synchronously on the calling thread before returning.
    ''' </summary>
    Public Sub CountChange(ByVal UpDown As Integer)

        Dim e As ChannelEventArgs = New ChannelEventArgs()
        e.BusyChannel = UpDown
        RaiseEvent BusyCh(Me, e)

    End Sub
End Class
