Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

<Assembly: Apartment(ApartmentState.STA)>

''' <summary>
''' Every test runs in a new empty working folder, where Form1 keeps Hash.dat, and starts from the
''' default settings.
''' </summary>
Public MustInherit Class FormTest
    Protected Work As String

    <SetUp>
    Public Sub NewWorkFolder()
        Work = Path.Combine(Path.GetTempPath(), "bwtest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Work, "C:", "out"))
        Environment.CurrentDirectory = Work
        ' Mono's Reset keeps the stored values, so each setting gets its default back here.
        For Each p As System.Configuration.SettingsProperty In ButhWatcher.My.MySettings.Default.Properties
            ButhWatcher.My.MySettings.Default(p.Name) = ComponentModel.TypeDescriptor.GetConverter(p.PropertyType).ConvertFromInvariantString(CStr(p.DefaultValue))
        Next
    End Sub

    <TearDown>
    Public Sub CloseForms()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            f.Close()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>The save folder as the program writes it, with ":\".</summary>
    Protected ReadOnly Property SaveFolder As String
        Get
            Return Work & "/C:\out"
        End Get
    End Property

    Protected Function OutFile(name As String) As String
        Return Path.Combine(Work, "C:", "out", name)
    End Function

    ''' <summary>Shows Form1's default instance, as My.MyApplication's OnCreateMainForm makes it.</summary>
    Protected Function Start() As ButhWatcher.Form1
        Dim f As ButhWatcher.Form1 = ButhWatcher.My.MyProject.Forms.Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function
End Class

''' <summary>A form test with its own web server.</summary>
Public MustInherit Class WebTest
    Inherits FormTest

    Protected Web As Site

    <SetUp>
    Public Sub Serve()
        Web = New Site()
    End Sub

    <TearDown>
    Public Sub StopServing()
        Web.Dispose()
    End Sub

    ''' <summary>Fills the form for a listing run: item and page patterns, layers, save folder.</summary>
    Protected Function Prepare(url As String, items As String, pages As String, layers As Integer) As ButhWatcher.Form1
        Dim f = Start()
        f.CheckBox12.Checked = True
        f.TextBox1.Text = url
        f.TextBox3.Text = items
        f.TextBox19.Text = pages
        f.NumericUpDown1.Value = layers
        f.TextBox4.Text = SaveFolder
        f.TextBox10.Text = "site"
        Return f
    End Function
End Class

Public Module Reflect
    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>Reads a private field, or the property behind a WithEvents variable.</summary>
    Public Function GetField(target As Object, name As String) As Object
        Dim field As FieldInfo = target.GetType().GetField(name, Any)
        If field Is Nothing Then Return target.GetType().GetProperty(name, Any).GetValue(target)
        Return field.GetValue(target)
    End Function

    Public Sub SetField(target As Object, name As String, value As Object)
        target.GetType().GetField(name, Any).SetValue(target, value)
    End Sub

    Public Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Any).Invoke(target, args)
    End Function

    ''' <summary>Lets the message loop run for up to the given time, or until done says so.</summary>
    Public Sub Pump(milliseconds As Integer, Optional done As Func(Of Boolean) = Nothing)
        Dim deadline As Date = Now.AddMilliseconds(milliseconds)
        Do While Now < deadline AndAlso (done Is Nothing OrElse Not done())
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Raises a control's Click event as a mouse click would.</summary>
    Public Sub Click(control As Control)
        GetType(Control).GetMethod("OnClick", Any).Invoke(control, {EventArgs.Empty})
    End Sub
End Module

''' <summary>
''' Answers the modal dialogs that open while an action runs. A message box gets the next of the
''' answers (the last one repeats) and its text is kept; any other dialog goes to OnForm.
''' </summary>
Public Class Dialogs
    Public ReadOnly Texts As New List(Of String)
    Public Answers As DialogResult() = {DialogResult.OK}
    Public OnForm As Action(Of Form)

    Public Function Run(action As Action) As List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If Not f.Visible OrElse Not f.Modal OrElse seen.Contains(f) Then Continue For
                    seen.Add(f)
                    If f.GetType().Name = "MessageBoxForm" Then
                        Texts.Add(CStr(GetField(f, "msgbox_text")))
                        f.DialogResult = Answers(Math.Min(Texts.Count, Answers.Length) - 1)
                    ElseIf OnForm IsNot Nothing Then
                        OnForm(f)
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return Texts
    End Function
End Class

''' <summary>
''' A small web server on 127.0.0.1 for the tests' pages and files. Each request is recorded.
''' </summary>
Public Class Site
    Implements IDisposable

    Public ReadOnly Files As New Dictionary(Of String, Byte())
    Public ReadOnly Requests As New List(Of String)
    ''' <summary>Content types other than the usual ones, by path.</summary>
    Public ReadOnly Types As New Dictionary(Of String, String)
    ''' <summary>How long each answer waits before it is sent.</summary>
    Public Delay As Integer = 0
    Public ReadOnly Port As Integer
    Private ReadOnly Server As TcpListener

    Public Sub New(Optional port As Integer = 0)
        Server = New TcpListener(IPAddress.Loopback, port)
        Server.Start()
        Me.Port = CType(Server.LocalEndpoint, IPEndPoint).Port
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Sub Page(path As String, html As String)
        Files(path) = Encoding.UTF8.GetBytes(html)
    End Sub

    Public Function Url(path As String) As String
        Return "http://127.0.0.1:" & Port & path
    End Function

    Private Sub Serve()
        Try
            Do
                Using client As TcpClient = Server.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                    Dim reader As New StreamReader(stream, Encoding.ASCII)
                    Dim request As String = reader.ReadLine()
                    Do While reader.ReadLine() <> ""
                    Loop
                    Dim target As String = request.Split(" "c)(1)
                    SyncLock Requests
                        Requests.Add(target)
                    End SyncLock
                    Thread.Sleep(Delay)
                    Dim body As Byte() = Nothing
                    Dim found As Boolean = Files.TryGetValue(target.Split("?"c)(0), body)
                    Dim type As String = If(target.EndsWith(".html") OrElse target.Contains("?") OrElse target.EndsWith("/"), "text/html; charset=utf-8", "application/octet-stream")
                    If Types.ContainsKey(target) Then type = Types(target)
                    If Not found Then body = Encoding.ASCII.GetBytes("not found")
                    Dim head As String = If(found, "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf &
                        "Content-Type: " & type & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
                    Dim bytes As Byte() = Encoding.ASCII.GetBytes(head)
                    stream.Write(bytes, 0, bytes.Length)
                    stream.Write(body, 0, body.Length)
                End Using
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
    End Sub
End Class
