Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The program's user-scoped settings. They are saved when the application shuts down while
    ''' SaveMySettingsOnExit is set (My/MyApplication.Designer.vb).
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("8")>
        Public Property DownloadChannel() As Integer
            Get
                Return CType(Me("DownloadChannel"), Integer)
            End Get
            Set
                Me("DownloadChannel") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("10")>
        Public Property FX() As Integer
            Get
                Return CType(Me("FX"), Integer)
            End Get
            Set
                Me("FX") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("10")>
        Public Property FY() As Integer
            Get
                Return CType(Me("FY"), Integer)
            End Get
            Set
                Me("FY") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property LimitLayer() As Integer
            Get
                Return CType(Me("LimitLayer"), Integer)
            End Get
            Set
                Me("LimitLayer") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("3")>
        Public Property OverMin() As Integer
            Get
                Return CType(Me("OverMin"), Integer)
            End Get
            Set
                Me("OverMin") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 9pt")>
        Public Property Font() As Global.System.Drawing.Font
            Get
                Return CType(Me("Font"), Global.System.Drawing.Font)
            End Get
            Set
                Me("Font") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 9pt")>
        Public Property TexFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("TexFont"), Global.System.Drawing.Font)
            End Get
            Set
                Me("TexFont") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Addchild() As Boolean
            Get
                Return CType(Me("Addchild"), Boolean)
            End Get
            Set
                Me("Addchild") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property AutoCharset() As Boolean
            Get
                Return CType(Me("AutoCharset"), Boolean)
            End Get
            Set
                Me("AutoCharset") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Change() As Boolean
            Get
                Return CType(Me("Change"), Boolean)
            End Get
            Set
                Me("Change") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property ChildKey() As Boolean
            Get
                Return CType(Me("ChildKey"), Boolean)
            End Get
            Set
                Me("ChildKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property CkItem() As Boolean
            Get
                Return CType(Me("CkItem"), Boolean)
            End Get
            Set
                Me("CkItem") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property CkPage() As Boolean
            Get
                Return CType(Me("CkPage"), Boolean)
            End Get
            Set
                Me("CkPage") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Clip() As Boolean
            Get
                Return CType(Me("Clip"), Boolean)
            End Get
            Set
                Me("Clip") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Crush() As Boolean
            Get
                Return CType(Me("Crush"), Boolean)
            End Get
            Set
                Me("Crush") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Download() As Boolean
            Get
                Return CType(Me("Download"), Boolean)
            End Get
            Set
                Me("Download") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property eLog() As Boolean
            Get
                Return CType(Me("eLog"), Boolean)
            End Get
            Set
                Me("eLog") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property FileMode() As Boolean
            Get
                Return CType(Me("FileMode"), Boolean)
            End Get
            Set
                Me("FileMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property GroupTitle() As Boolean
            Get
                Return CType(Me("GroupTitle"), Boolean)
            End Get
            Set
                Me("GroupTitle") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property GroupWord() As Boolean
            Get
                Return CType(Me("GroupWord"), Boolean)
            End Get
            Set
                Me("GroupWord") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property htmlOnly() As Boolean
            Get
                Return CType(Me("htmlOnly"), Boolean)
            End Get
            Set
                Me("htmlOnly") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Jump() As Boolean
            Get
                Return CType(Me("Jump"), Boolean)
            End Get
            Set
                Me("Jump") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Open() As Boolean
            Get
                Return CType(Me("Open"), Boolean)
            End Get
            Set
                Me("Open") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property SaveToSub() As Boolean
            Get
                Return CType(Me("SaveToSub"), Boolean)
            End Get
            Set
                Me("SaveToSub") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Self() As Boolean
            Get
                Return CType(Me("Self"), Boolean)
            End Get
            Set
                Me("Self") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property ShortCut() As Boolean
            Get
                Return CType(Me("ShortCut"), Boolean)
            End Get
            Set
                Me("ShortCut") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property SubGet() As Boolean
            Get
                Return CType(Me("SubGet"), Boolean)
            End Get
            Set
                Me("SubGet") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property SubKey() As Boolean
            Get
                Return CType(Me("SubKey"), Boolean)
            End Get
            Set
                Me("SubKey") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property TitleWord() As Boolean
            Get
                Return CType(Me("TitleWord"), Boolean)
            End Get
            Set
                Me("TitleWord") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Top() As Boolean
            Get
                Return CType(Me("Top"), Boolean)
            End Get
            Set
                Me("Top") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property Wide() As Boolean
            Get
                Return CType(Me("Wide"), Boolean)
            End Get
            Set
                Me("Wide") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property AidApplication() As String
            Get
                Return CType(Me("AidApplication"), String)
            End Get
            Set
                Me("AidApplication") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("utf-8")>
        Public Property CharactorSet() As String
            Get
                Return CType(Me("CharactorSet"), String)
            End Get
            Set
                Me("CharactorSet") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ChildName() As String
            Get
                Return CType(Me("ChildName"), String)
            End Get
            Set
                Me("ChildName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Ext() As String
            Get
                Return CType(Me("Ext"), String)
            End Get
            Set
                Me("Ext") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Ext2() As String
            Get
                Return CType(Me("Ext2"), String)
            End Get
            Set
                Me("Ext2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Ext3() As String
            Get
                Return CType(Me("Ext3"), String)
            End Get
            Set
                Me("Ext3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Ext4() As String
            Get
                Return CType(Me("Ext4"), String)
            End Get
            Set
                Me("Ext4") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Ext5() As String
            Get
                Return CType(Me("Ext5"), String)
            End Get
            Set
                Me("Ext5") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property FFname() As String
            Get
                Return CType(Me("FFname"), String)
            End Get
            Set
                Me("FFname") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Folder() As String
            Get
                Return CType(Me("Folder"), String)
            End Get
            Set
                Me("Folder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Instruction() As String
            Get
                Return CType(Me("Instruction"), String)
            End Get
            Set
                Me("Instruction") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property KeyWord() As String
            Get
                Return CType(Me("KeyWord"), String)
            End Get
            Set
                Me("KeyWord") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property NewPage() As String
            Get
                Return CType(Me("NewPage"), String)
            End Get
            Set
                Me("NewPage") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property NewStr() As String
            Get
                Return CType(Me("NewStr"), String)
            End Get
            Set
                Me("NewStr") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property OldPage() As String
            Get
                Return CType(Me("OldPage"), String)
            End Get
            Set
                Me("OldPage") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PagePattern() As String
            Get
                Return CType(Me("PagePattern"), String)
            End Get
            Set
                Me("PagePattern") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Patern() As String
            Get
                Return CType(Me("Patern"), String)
            End Get
            Set
                Me("Patern") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property PtrnPath() As String
            Get
                Return CType(Me("PtrnPath"), String)
            End Get
            Set
                Me("PtrnPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Replace() As String
            Get
                Return CType(Me("Replace"), String)
            End Get
            Set
                Me("Replace") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ReplaceItem1() As String
            Get
                Return CType(Me("ReplaceItem1"), String)
            End Get
            Set
                Me("ReplaceItem1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ReplaceItem2() As String
            Get
                Return CType(Me("ReplaceItem2"), String)
            End Get
            Set
                Me("ReplaceItem2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ReplacePage1() As String
            Get
                Return CType(Me("ReplacePage1"), String)
            End Get
            Set
                Me("ReplacePage1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ReplacePage2() As String
            Get
                Return CType(Me("ReplacePage2"), String)
            End Get
            Set
                Me("ReplacePage2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Root() As String
            Get
                Return CType(Me("Root"), String)
            End Get
            Set
                Me("Root") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SettingFolder() As String
            Get
                Return CType(Me("SettingFolder"), String)
            End Get
            Set
                Me("SettingFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SettingName() As String
            Get
                Return CType(Me("SettingName"), String)
            End Get
            Set
                Me("SettingName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ShiftF() As String
            Get
                Return CType(Me("ShiftF"), String)
            End Get
            Set
                Me("ShiftF") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ShiftR() As String
            Get
                Return CType(Me("ShiftR"), String)
            End Get
            Set
                Me("ShiftR") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property sourceFolder() As String
            Get
                Return CType(Me("sourceFolder"), String)
            End Get
            Set
                Me("sourceFolder") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SubName() As String
            Get
                Return CType(Me("SubName"), String)
            End Get
            Set
                Me("SubName") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TextBoxD() As String
            Get
                Return CType(Me("TextBoxD"), String)
            End Get
            Set
                Me("TextBoxD") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TextBoxZ() As String
            Get
                Return CType(Me("TextBoxZ"), String)
            End Get
            Set
                Me("TextBoxZ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property URL() As String
            Get
                Return CType(Me("URL"), String)
            End Get
            Set
                Me("URL") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.ButhWatcher.My.MySettings
            Get
                Return Global.ButhWatcher.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
