' Holds the state and controls of a Windows Forms window: Boolean switches, path and text strings,
' paired pattern arrays and counts, and designer-style text boxes, check boxes, pictures, timers
' and progress bars. Three native calls are declared together so a screen device context can be
' acquired with GetDC, queried with GetDeviceCaps, and then handed back with ReleaseDC. Fields
' declared with Dim are private to the form, and the Public ones are reachable from other classes.
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports System.IO
Imports System.Drawing
Imports System.Text
Imports System.Threading
Imports System.Reflection
Imports System.Web
Imports System.Collections.Generic

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Class-level fields start at their type defaults: Booleans False, Integers 0, Strings Nothing
    ''' rather than an empty string. Code that reads a string before it is assigned must allow for
    ''' Nothing.
    ''' </summary>
    Dim Wide As Boolean
    Private resStream As System.IO.Stream
    Private sr As System.IO.StreamReader
    Dim Log As String
    Dim Base As String
    Public Folder As String
    Dim sourceFolder As String
    Dim PtrnPath As String
    ''' <summary>
    ''' Declared without bounds, so each array is Nothing until it is assigned or sized with ReDim.
    ''' The separate Integer counts below start at 0 and do not change when an array is resized.
    ''' </summary>
    Dim ItemPatArray() As String
    Dim PagePatArray() As String
    Dim ItemPatNum As Integer
    Dim PagePatNum As Integer
    Dim SettingFolder As String
    Dim ShiftF As String
    Dim ShiftR As String
    Dim C_URL As Integer
    Dim LimitLayer As Integer
    Dim Fmax As Integer
    Dim myFont As Font
    Dim RootURL As String
    Dim AccessedURL As String
    Dim OriginalWord As String
    Dim ReplaceWord As String
    Dim CheckOut As Boolean
    Dim Change As Boolean
    Dim TotalNumber As Integer
    Dim Halt As Boolean
    Dim Escape As Boolean
    Dim Changed As Boolean
    Dim HashCount As Integer

    Dim HashNew As Boolean
    Dim Jump As Boolean

    Dim Edit1 As Boolean
    Dim Edit2 As Boolean
    Dim SaveFolder As String
    Dim Pos3text As Integer

    Dim Pos19Text As Integer
    Dim FileMode As Boolean
    Dim Lcnt As Integer
    Dim AddChild As Boolean
    Dim SearchWord As Boolean
    Dim MesError As String

    Dim UseDownload As Boolean
    Dim UseTitlename As Boolean
    Dim UseSubFpattern As Boolean
    Dim UsePageURL As Boolean
    Dim UseItemTitle As Boolean
    Dim UsePageTitle As Boolean
    Dim UseItemReplace As Boolean
    Dim UsePageReplace As Boolean
    Dim UseItemWord As Boolean
    Dim UseHtmlOnly As Boolean
    Dim UseSubkey As Boolean
    Dim UseChildkey As Boolean

    Dim PassID As String

    Dim PassString As String
    ''' <summary>
    ''' Like the pattern arrays, this is Nothing until assigned, so reading its Length before then
    ''' throws.
    ''' </summary>
    Dim Commands() As String

    Dim ObtainStreamComp As Boolean
    Dim ErrorDownload As Boolean

    ''' <summary>
    ''' Public, unlike the Dim fields, so code outside this form can read and set them. Being
    ''' Double, AdjScale can hold a fractional factor.
    ''' </summary>
    Public DownloadChannel As Integer
    Public AdjScale As Double

    ''' <summary>
    ''' Passing 0 as the handle returns a device context for the whole screen. Each context obtained
    ''' here must be given back through ReleaseDC with the same handle.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Public Shared Function GetDC(ByVal HWND As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' The second argument selects which capability is returned. A horizontal dots-per-inch query
    ''' gives 96 at 100% display scaling and 144 at 150%, a ratio of 1.5.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("GDI32.dll")>
    Public Shared Function GetDeviceCaps(ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Needs the same window handle given to GetDC plus the context it returned. Call it only after
    ''' GetDeviceCaps has finished with that context.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Public Shared Function ReleaseDC(ByVal HWND As Integer, ByVal hdc As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Under the designer convention, this container holds non-visual components such as the timers
    ''' and the tool tip.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses. Friend
    ''' makes them reachable from any code in the same assembly.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handlers can update the controls
    ''' here without Invoke.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Its Value property is a Decimal, so storing it into an Integer field such as LimitLayer
    ''' needs a conversion. For example, CInt(2.5D) rounds to the even value 2.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    ''' <summary>
    ''' SelectedIndex is -1 while no item is chosen, so code indexing by it must handle that case.
    ''' </summary>
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
End Class
