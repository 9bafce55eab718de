Option Strict On
Option Explicit On


<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.4.0.0"), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region

    Public Shared ReadOnly Property [Default]() As MySettings
        Get

#If _MyType = "WindowsForms" Then
            If Not addedHandler Then
                SyncLock addedHandlerLockObject
                    If Not addedHandler Then
                        AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                        addedHandler = True
                    End If
                End SyncLock
            End If
#End If
            Return defaultInstance
        End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("㊐,㊊,㊋,㊌,㊍,㊎,㊏")> _
    Public Property 曜日名() As String
        Get
            Return CType(Me("曜日名"), String)
        End Get
        Set(value As String)
            Me("曜日名") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("5")> _
    Public Property 目盛直径() As Integer
        Get
            Return CType(Me("目盛直径"), Integer)
        End Get
        Set(value As Integer)
            Me("目盛直径") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("12")> _
    Public Property 目盛数() As String
        Get
            Return CType(Me("目盛数"), String)
        End Get
        Set(value As String)
            Me("目盛数") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FF6856")> _
    Public Property 日曜色() As String
        Get
            Return CType(Me("日曜色"), String)
        End Get
        Set(value As String)
            Me("日曜色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("lime")> _
    Public Property 月曜色() As String
        Get
            Return CType(Me("月曜色"), String)
        End Get
        Set(value As String)
            Me("月曜色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FFBA46")> _
    Public Property 火曜色() As String
        Get
            Return CType(Me("火曜色"), String)
        End Get
        Set(value As String)
            Me("火曜色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#01DBFF")> _
    Public Property 水曜色() As String
        Get
            Return CType(Me("水曜色"), String)
        End Get
        Set(value As String)
            Me("水曜色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#8CD826")> _
    Public Property 木曜色() As String
        Get
            Return CType(Me("木曜色"), String)
        End Get
        Set(value As String)
            Me("木曜色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Gold")> _
    Public Property 金曜色() As String
        Get
            Return CType(Me("金曜色"), String)
        End Get
        Set(value As String)
            Me("金曜色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("deepskyblue")> _
    Public Property 土曜色() As String
        Get
            Return CType(Me("土曜色"), String)
        End Get
        Set(value As String)
            Me("土曜色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property window位置_X() As Double
        Get
            Return CType(Me("window位置_X"), Double)
        End Get
        Set(value As Double)
            Me("window位置_X") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property window位置_Y() As Double
        Get
            Return CType(Me("window位置_Y"), Double)
        End Get
        Set(value As Double)
            Me("window位置_Y") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("500")> _
    Public Property window_Width() As Double
        Get
            Return CType(Me("window_Width"), Double)
        End Get
        Set(value As Double)
            Me("window_Width") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("500")> _
    Public Property window_Height() As Double
        Get
            Return CType(Me("window_Height"), Double)
        End Get
        Set(value As Double)
            Me("window_Height") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("24")> _
    Public Property 日付位置率() As Double
        Get
            Return CType(Me("日付位置率"), Double)
        End Get
        Set(value As Double)
            Me("日付位置率") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("10")> _
    Public Property 日付FontSize() As Double
        Get
            Return CType(Me("日付FontSize"), Double)
        End Get
        Set(value As Double)
            Me("日付FontSize") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("27")> _
    Public Property 時刻fontSize() As Double
        Get
            Return CType(Me("時刻fontSize"), Double)
        End Get
        Set(value As Double)
            Me("時刻fontSize") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("20")> _
    Public Property 太陽幅率() As Double
        Get
            Return CType(Me("太陽幅率"), Double)
        End Get
        Set(value As Double)
            Me("太陽幅率") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("15")> _
    Public Property 分幅率() As Double
        Get
            Return CType(Me("分幅率"), Double)
        End Get
        Set(value As Double)
            Me("分幅率") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("10")> _
    Public Property 分fontSize() As Double
        Get
            Return CType(Me("分fontSize"), Double)
        End Get
        Set(value As Double)
            Me("分fontSize") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("15")> _
    Public Property 秒幅率() As Double
        Get
            Return CType(Me("秒幅率"), Double)
        End Get
        Set(value As Double)
            Me("秒幅率") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("10")> _
    Public Property 秒fontSize() As Double
        Get
            Return CType(Me("秒fontSize"), Double)
        End Get
        Set(value As Double)
            Me("秒fontSize") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("20")> _
    Public Property 曜日幅率() As Double
        Get
            Return CType(Me("曜日幅率"), Double)
        End Get
        Set(value As Double)
            Me("曜日幅率") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("15")> _
    Public Property 曜日fontSize() As Double
        Get
            Return CType(Me("曜日fontSize"), Double)
        End Get
        Set(value As Double)
            Me("曜日fontSize") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("5")> _
    Public Property 年周円幅率() As Double
        Get
            Return CType(Me("年周円幅率"), Double)
        End Get
        Set(value As Double)
            Me("年周円幅率") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("64")> _
    Public Property 祝日位置率() As Double
        Get
            Return CType(Me("祝日位置率"), Double)
        End Get
        Set(value As Double)
            Me("祝日位置率") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("8")> _
    Public Property 祝日FontSize() As String
        Get
            Return CType(Me("祝日FontSize"), String)
        End Get
        Set(value As String)
            Me("祝日FontSize") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v秒() As Boolean
        Get
            Return CType(Me("v秒"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v秒") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property v分() As Boolean
        Get
            Return CType(Me("v分"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v分") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v12時間() As Boolean
        Get
            Return CType(Me("v12時間"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v12時間") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v曜日() As Boolean
        Get
            Return CType(Me("v曜日"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v曜日") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v年間() As Boolean
        Get
            Return CType(Me("v年間"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v年間") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v目盛() As Boolean
        Get
            Return CType(Me("v目盛"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v目盛") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("18")> _
    Public Property 時幅率() As Double
        Get
            Return CType(Me("時幅率"), Double)
        End Get
        Set(value As Double)
            Me("時幅率") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("12")> _
    Public Property 時fontSize() As Double
        Get
            Return CType(Me("時fontSize"), Double)
        End Get
        Set(value As Double)
            Me("時fontSize") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FF7948FC")> _
    Public Property 夜時色() As String
        Get
            Return CType(Me("夜時色"), String)
        End Get
        Set(value As String)
            Me("夜時色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FF489EFC")> _
    Public Property 昼時色() As String
        Get
            Return CType(Me("昼時色"), String)
        End Get
        Set(value As String)
            Me("昼時色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v日付() As Boolean
        Get
            Return CType(Me("v日付"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v日付") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v時刻() As Boolean
        Get
            Return CType(Me("v時刻"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v時刻") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("35.7")> _
    Public Property 緯度() As Double
        Get
            Return CType(Me("緯度"), Double)
        End Get
        Set(value As Double)
            Me("緯度") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("139.7718")> _
    Public Property 経度() As Double
        Get
            Return CType(Me("経度"), Double)
        End Get
        Set(value As Double)
            Me("経度") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("6.6")> _
    Public Property 標高() As Double
        Get
            Return CType(Me("標高"), Double)
        End Get
        Set(value As Double)
            Me("標高") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("9")> _
    Public Property 時差() As Double
        Get
            Return CType(Me("時差"), Double)
        End Get
        Set(value As Double)
            Me("時差") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("東京")> _
    Public Property 場所名() As String
        Get
            Return CType(Me("場所名"), String)
        End Get
        Set(value As String)
            Me("場所名") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("yyyy.M.d")> _
    Public Property 日付書式() As String
        Get
            Return CType(Me("日付書式"), String)
        End Get
        Set(value As String)
            Me("日付書式") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("H:mm")> _
    Public Property 時刻書式() As String
        Get
            Return CType(Me("時刻書式"), String)
        End Get
        Set(value As String)
            Me("時刻書式") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("HG明朝E")> _
    Public Property 時刻font() As String
        Get
            Return CType(Me("時刻font"), String)
        End Get
        Set(value As String)
            Me("時刻font") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#3FC2FF")> _
    Public Property 日付色() As String
        Get
            Return CType(Me("日付色"), String)
        End Get
        Set(value As String)
            Me("日付色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#A7A8A8")> _
    Public Property 時刻色() As String
        Get
            Return CType(Me("時刻色"), String)
        End Get
        Set(value As String)
            Me("時刻色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Yu Gothic UI Semibold")> _
    Public Property 日付font() As String
        Get
            Return CType(Me("日付font"), String)
        End Get
        Set(value As String)
            Me("日付font") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("游明朝 Demibold")> _
    Public Property 祝日font() As String
        Get
            Return CType(Me("祝日font"), String)
        End Get
        Set(value As String)
            Me("祝日font") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FF0000")> _
    Public Property 祝日色() As String
        Get
            Return CType(Me("祝日色"), String)
        End Get
        Set(value As String)
            Me("祝日色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v祝日() As Boolean
        Get
            Return CType(Me("v祝日"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v祝日") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.768")> _
    Public Property 秒円位置() As Double
        Get
            Return CType(Me("秒円位置"), Double)
        End Get
        Set(value As Double)
            Me("秒円位置") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("black")> _
    Public Property 秒円字色() As String
        Get
            Return CType(Me("秒円字色"), String)
        End Get
        Set(value As String)
            Me("秒円字色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.5")> _
    Public Property 秒円字濃度() As Double
        Get
            Return CType(Me("秒円字濃度"), Double)
        End Get
        Set(value As Double)
            Me("秒円字濃度") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.7")> _
    Public Property 曜円位置() As Double
        Get
            Return CType(Me("曜円位置"), Double)
        End Get
        Set(value As Double)
            Me("曜円位置") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.7")> _
    Public Property 分円位置() As Double
        Get
            Return CType(Me("分円位置"), Double)
        End Get
        Set(value As Double)
            Me("分円位置") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FF0BD848")> _
    Public Property 分円字色() As String
        Get
            Return CType(Me("分円字色"), String)
        End Get
        Set(value As String)
            Me("分円字色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.5")> _
    Public Property 分円字濃度() As Double
        Get
            Return CType(Me("分円字濃度"), Double)
        End Get
        Set(value As Double)
            Me("分円字濃度") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.67")> _
    Public Property 時円位置() As Double
        Get
            Return CType(Me("時円位置"), Double)
        End Get
        Set(value As Double)
            Me("時円位置") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FE4BC2")> _
    Public Property 時円字色() As String
        Get
            Return CType(Me("時円字色"), String)
        End Get
        Set(value As String)
            Me("時円字色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.4")> _
    Public Property 時円字濃度() As String
        Get
            Return CType(Me("時円字濃度"), String)
        End Get
        Set(value As String)
            Me("時円字濃度") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#38FF00")> _
    Public Property 秒円周色() As String
        Get
            Return CType(Me("秒円周色"), String)
        End Get
        Set(value As String)
            Me("秒円周色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FF0BD848")> _
    Public Property 分円周色() As String
        Get
            Return CType(Me("分円周色"), String)
        End Get
        Set(value As String)
            Me("分円周色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FFF5C9")> _
    Public Property 時円周色() As String
        Get
            Return CType(Me("時円周色"), String)
        End Get
        Set(value As String)
            Me("時円周色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.9")> _
    Public Property 年周円位置() As Double
        Get
            Return CType(Me("年周円位置"), Double)
        End Get
        Set(value As Double)
            Me("年周円位置") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.5")> _
    Public Property 年周円濃度() As Double
        Get
            Return CType(Me("年周円濃度"), Double)
        End Get
        Set(value As Double)
            Me("年周円濃度") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Red")> _
    Public Property 年周円色() As String
        Get
            Return CType(Me("年周円色"), String)
        End Get
        Set(value As String)
            Me("年周円色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.9")> _
    Public Property 目盛位置() As Double
        Get
            Return CType(Me("目盛位置"), Double)
        End Get
        Set(value As Double)
            Me("目盛位置") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.15")> _
    Public Property 目盛濃度() As String
        Get
            Return CType(Me("目盛濃度"), String)
        End Get
        Set(value As String)
            Me("目盛濃度") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Blue")> _
    Public Property 目盛色() As String
        Get
            Return CType(Me("目盛色"), String)
        End Get
        Set(value As String)
            Me("目盛色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v太陽() As Boolean
        Get
            Return CType(Me("v太陽"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v太陽") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Red")> _
    Public Property 太陽色() As String
        Get
            Return CType(Me("太陽色"), String)
        End Get
        Set(value As String)
            Me("太陽色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Yellow")> _
    Public Property 月色() As String
        Get
            Return CType(Me("月色"), String)
        End Get
        Set(value As String)
            Me("月色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.67")> _
    Public Property 太陽位置() As Double
        Get
            Return CType(Me("太陽位置"), Double)
        End Get
        Set(value As Double)
            Me("太陽位置") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.5")> _
    Public Property 太陽濃度() As String
        Get
            Return CType(Me("太陽濃度"), String)
        End Get
        Set(value As String)
            Me("太陽濃度") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#94EAFC")> _
    Public Property 天の色() As String
        Get
            Return CType(Me("天の色"), String)
        End Get
        Set(value As String)
            Me("天の色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FFF6FB")> _
    Public Property 中間色() As String
        Get
            Return CType(Me("中間色"), String)
        End Get
        Set(value As String)
            Me("中間色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#94B0FF")> _
    Public Property 地の色() As String
        Get
            Return CType(Me("地の色"), String)
        End Get
        Set(value As String)
            Me("地の色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.1")> _
    Public Property 秒縦調整() As Double
        Get
            Return CType(Me("秒縦調整"), Double)
        End Get
        Set(value As Double)
            Me("秒縦調整") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial Rounded MT")> _
    Public Property 秒font() As String
        Get
            Return CType(Me("秒font"), String)
        End Get
        Set(value As String)
            Me("秒font") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.123")> _
    Public Property 分縦調整() As Double
        Get
            Return CType(Me("分縦調整"), Double)
        End Get
        Set(value As Double)
            Me("分縦調整") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial")> _
    Public Property 分font() As String
        Get
            Return CType(Me("分font"), String)
        End Get
        Set(value As String)
            Me("分font") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.078")> _
    Public Property 時縦調整() As Double
        Get
            Return CType(Me("時縦調整"), Double)
        End Get
        Set(value As Double)
            Me("時縦調整") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Impact")> _
    Public Property 時font() As String
        Get
            Return CType(Me("時font"), String)
        End Get
        Set(value As String)
            Me("時font") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property v年齢() As Boolean
        Get
            Return CType(Me("v年齢"), Boolean)
        End Get
        Set(value As Boolean)
            Me("v年齢") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0.9")> _
    Public Property 年齢位置() As Double
        Get
            Return CType(Me("年齢位置"), Double)
        End Get
        Set(value As Double)
            Me("年齢位置") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("7")> _
    Public Property 年齢幅率() As String
        Get
            Return CType(Me("年齢幅率"), String)
        End Get
        Set(value As String)
            Me("年齢幅率") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("84年")> _
    Public Property 年齢種別() As String
        Get
            Return CType(Me("年齢種別"), String)
        End Get
        Set(value As String)
            Me("年齢種別") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("2000-01-01")> _
    Public Property 誕生日() As Date
        Get
            Return CType(Me("誕生日"), Date)
        End Get
        Set(value As Date)
            Me("誕生日") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1")> _
    Public Property 年齢濃度() As Double
        Get
            Return CType(Me("年齢濃度"), Double)
        End Get
        Set(value As Double)
            Me("年齢濃度") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("#FDFED9")> _
    Public Property 年齢色() As String
        Get
            Return CType(Me("年齢色"), String)
        End Get
        Set(value As String)
            Me("年齢色") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("11.14")> _
    Public Property 曜日開始角() As Single
        Get
            Return CType(Me("曜日開始角"), Single)
        End Get
        Set(value As Single)
            Me("曜日開始角") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("6")> _
    Public Property 年齢開始角() As String
        Get
            Return CType(Me("年齢開始角"), String)
        End Get
        Set(value As String)
            Me("年齢開始角") = value
        End Set
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("2020/01/25 06:42")> _
    Public ReadOnly Property 基準新月日時() As String
        Get
            Return CType(Me("基準新月日時"), String)
        End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("6")> _
    Public Property 年周開始角() As Single
        Get
            Return CType(Me("年周開始角"), Single)
        End Get
        Set(value As Single)
            Me("年周開始角") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property ShowInTaskbar() As Boolean
        Get
            Return CType(Me("ShowInTaskbar"), Boolean)
        End Get
        Set(value As Boolean)
            Me("ShowInTaskbar") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property タスクバーに表示() As Boolean
        Get
            Return CType(Me("タスクバーに表示"), Boolean)
        End Get
        Set(value As Boolean)
            Me("タスクバーに表示") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Timer\Timer.exe")> _
    Public Property 実行ファイルパス() As String
        Get
            Return CType(Me("実行ファイルパス"), String)
        End Get
        Set(value As String)
            Me("実行ファイルパス") = value
        End Set
    End Property
End Class
