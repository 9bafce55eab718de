' Supplies the My.Application, My.Computer, My.User, My.Log and My.Windows shortcuts for a WPF
' project, compiled only when _MyType is not "Empty". Computer, User, Log and the MyWindows
' collection are each created on first use and held separately per thread. MyWindows keeps one
' default instance per window class: its getter builds the window through Create__Instance__ when
' the backing field is Nothing, and its setter accepts only Nothing, which clears the field. A
' per-thread table of types under construction stops a window constructor from reaching its own
' default instance.
#If _MyType <> "Empty" Then

Namespace My
    ''' <summary>
    ''' Module used to define the properties that are available in the My Namespace for WPF projects.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Module MyWpfExtension
        ''' <summary>
        ''' Each provider creates its object on the first GetInstance call from a thread and keeps
        ''' it for that thread. As a result, code on two threads sees different Computer, User, Log
        ''' and MyWindows objects.
        ''' </summary>
        Private s_Computer As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.Computer)
        Private s_User As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.User)
        Private s_Windows As New ThreadSafeObjectProvider(Of MyWindows)
        Private s_Log As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.Log)

        ''' <summary>
        ''' Returns information about the current application.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Application() As Application
            Get
                ' Application.Current is Nothing until a WPF Application exists, and then this
                ' returns Nothing. If Current belongs to another class than the Application type
                ' named here, the cast throws InvalidCastException.
                Return CType(Global.System.Windows.Application.Current, Application)
            End Get
        End Property

        ''' <summary>
        ''' Returns information about the host computer.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                ' The object is created on the first read from the current thread.
                Return s_Computer.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns information for the current Web user.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property User() As Global.Microsoft.VisualBasic.ApplicationServices.User
            Get
                Return s_User.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns the application log object.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Log() As Global.Microsoft.VisualBasic.Logging.Log
            Get
                Return s_Log.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns a collection of forms instances. These instances can be assigned to variables that
        ''' are declared using WithEvents, which allows the IDE to display the events in the variable's
        ''' drop-down list.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Windows() As MyWindows
            <Global.System.Diagnostics.DebuggerHidden()> _
            Get
                ' The MyWindows object is per thread, so every default window below is cached per
                ' thread as well. A window reached first from a worker thread is a different
                ' instance from the one on the UI thread, and WPF binds each window to the thread
                ' that created it.
                Return s_Windows.GetInstance()
            End Get
        End Property


        ''' <summary>
        ''' Provides access to WPF Windows added to this project.  These properties are dynamically created.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Friend NotInheritable Class MyWindows

            ''' <summary>
            ''' The factory that every window property below calls.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Shared Function Create__Instance__(Of T As {New, Global.System.Windows.Window})(ByVal instance As T) As T
                ' A field of Nothing is the only trigger for construction. A window that was
                ' closed but never set to Nothing is returned unchanged.
                If instance Is Nothing Then
                    ' Only a re-entrant request on the same thread, for a type whose constructor
                    ' is still running, is caught here. Such a request would otherwise call New
                    ' T() again and recurse without end.
                    If s_WindowBeingCreated IsNot Nothing Then
                        If s_WindowBeingCreated.ContainsKey(GetType(T)) = True Then
                            Throw New Global.System.InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.")
                        End If
                    Else
                        ' A ThreadStatic field starts as Nothing on every thread, so the table is
                        ' allocated on the first construction from each thread.
                        s_WindowBeingCreated = New Global.System.Collections.Hashtable()
                    End If
                    ' Hashtable.Add would throw on a duplicate key, but the ContainsKey check
                    ' above rules that out. The entry is removed once the constructor returns, so
                    ' a later get after the property was set to Nothing builds a new window.
                    s_WindowBeingCreated.Add(GetType(T), Nothing)
                    ' Finally removes the type even when the constructor throws. The exception
                    ' then reaches the getter's caller, the field stays Nothing, and the next get
                    ' retries instead of being reported as a recursive access.
                    Try
                        Return New T()
                    Finally
                        s_WindowBeingCreated.Remove(GetType(T))
                    End Try
                Else
                    Return instance
                End If
            End Function

            ''' <summary>
            ''' The disposer that every window setter below calls. It only drops the
            ''' reference; the window itself is not closed.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Sub Dispose__Instance__(Of T As Global.System.Windows.Window)(ByRef instance As T)
                ' ByRef lets the setter clear the caller's own backing field.
                instance = Nothing
            End Sub

            ''' <summary>
            ''' The table is keyed by window type and stores no values. An entry exists only while
            ''' that type's constructor is running on this thread.
            ''' </summary>
            <Global.System.ThreadStatic()> _
            Private Shared s_WindowBeingCreated As Global.System.Collections.Hashtable

            ''' <summary>
            ''' ThreadSafeObjectProvider needs this public parameterless constructor to create the
            ''' collection.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Sub New()
                MyBase.New()
            End Sub

            ''' <summary>
            ''' Equals, GetHashCode and ToString only forward to Object. They are hidden from
            ''' IntelliSense together with the GetType overload, so the visible members of
            ''' My.Windows are the window properties.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function Equals(ByVal o As Object) As Boolean
                Return MyBase.Equals(o)
            End Function

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function GetHashCode() As Integer
                Return MyBase.GetHashCode
            End Function

            ''' <summary>
            ''' Returns MyWindows, which is the same type the runtime GetType reports, since the
            ''' class is NotInheritable.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Friend Overloads Function [GetType]() As Global.System.Type
                Return GetType(MyWindows)
            End Function

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function ToString() As String
                Return MyBase.ToString
            End Function

            ''' <summary>
            ''' This is the backing field for MainWindow. It is public but hidden from IntelliSense,
            ''' and writing it directly skips the setter's Nothing-only rule.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_MainWindow As MainWindow
            ''' <summary>
            ''' This is the default MainWindow for the current thread: read it to create or reuse
            ''' the window, and assign Nothing to drop it.
            ''' </summary>
            Public Property MainWindow() As MainWindow
                Get
                    ' Writing the result back is what caches the instance. Without this
                    ' assignment, each read would build a new window.
                    Me.m_MainWindow = Create__Instance__(Me.m_MainWindow)
                    Return Me.m_MainWindow
                End Get
                Set(ByVal value As MainWindow)
                    ' The comparison is by reference. Assigning the current instance, or Nothing
                    ' when the field is already Nothing, changes nothing and does not throw.
                    If value IsNot Me.m_MainWindow Then
                        If value IsNot Nothing Then
                            ' Any other window object, even a new MainWindow, is rejected, so the
                            ' default instance can only come from the getter.
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        ' Only m_MainWindow is cleared, and the next read constructs a new
                        ' MainWindow.
                        Me.Dispose__Instance__(Me.m_MainWindow)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Window全面化層 As Window全面化層
            ''' <summary>
            ''' This follows the MainWindow pattern. Closing the window leaves m_Window全面化層 set, so
            ''' a later read returns the closed object, which WPF will not Show again; assign
            ''' Nothing first to get a new one.
            ''' </summary>
            Public Property Window全面化層() As Window全面化層
                Get
                    Me.m_Window全面化層 = Create__Instance__(Me.m_Window全面化層)
                    Return Me.m_Window全面化層
                End Get
                Set(ByVal value As Window全面化層)
                    If value IsNot Me.m_Window全面化層 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Window全面化層)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Window加速検査指定 As Window加速検査指定
            ''' <summary>
            ''' Reading this property is enough to run the Window加速検査指定 constructor. Constructing a
            ''' WPF window does not show it, so the caller still calls Show or ShowDialog.
            ''' </summary>
            Public Property Window加速検査指定() As Window加速検査指定
                Get
                    Me.m_Window加速検査指定 = Create__Instance__(Me.m_Window加速検査指定)
                    Return Me.m_Window加速検査指定
                End Get
                Set(ByVal value As Window加速検査指定)
                    If value IsNot Me.m_Window加速検査指定 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Window加速検査指定)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Window日の出と日の入りの計算 As Window日の出と日の入りの計算
            ''' <summary>
            ''' If the Window日の出と日の入りの計算 constructor reads this same property, Create__Instance__
            ''' finds its type in the table and throws InvalidOperationException instead of
            ''' recursing.
            ''' </summary>
            Public Property Window日の出と日の入りの計算() As Window日の出と日の入りの計算
                Get
                    Me.m_Window日の出と日の入りの計算 = Create__Instance__(Me.m_Window日の出と日の入りの計算)
                    Return Me.m_Window日の出と日の入りの計算
                End Get
                Set(ByVal value As Window日の出と日の入りの計算)
                    If value IsNot Me.m_Window日の出と日の入りの計算 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Window日の出と日の入りの計算)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Window時刻表示設定 As Window時刻表示設定
            ''' <summary>
            ''' Example sequence: the first read creates instance A and stores it, and later reads
            ''' return A. Setting Nothing clears the field, and the next read creates B.
            ''' </summary>
            Public Property Window時刻表示設定() As Window時刻表示設定
                Get
                    Me.m_Window時刻表示設定 = Create__Instance__(Me.m_Window時刻表示設定)
                    Return Me.m_Window時刻表示設定
                End Get
                Set(ByVal value As Window時刻表示設定)
                    If value IsNot Me.m_Window時刻表示設定 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Window時刻表示設定)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Window曜日設定 As Window曜日設定
            ''' <summary>
            ''' The guard is per type. While Window曜日設定 is being constructed, its constructor may
            ''' read other My.Windows properties, and those windows are built normally.
            ''' </summary>
            Public Property Window曜日設定() As Window曜日設定
                Get
                    Me.m_Window曜日設定 = Create__Instance__(Me.m_Window曜日設定)
                    Return Me.m_Window曜日設定
                End Get
                Set(ByVal value As Window曜日設定)
                    If value IsNot Me.m_Window曜日設定 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Window曜日設定)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Window祝日リスト As Window祝日リスト
            ''' <summary>
            ''' A cycle is still caught. If the Window祝日リスト constructor reads a window whose
            ''' constructor reads Window祝日リスト back, the inner read finds Window祝日リスト still in the
            ''' table and throws.
            ''' </summary>
            Public Property Window祝日リスト() As Window祝日リスト
                Get
                    Me.m_Window祝日リスト = Create__Instance__(Me.m_Window祝日リスト)
                    Return Me.m_Window祝日リスト
                End Get
                Set(ByVal value As Window祝日リスト)
                    If value IsNot Me.m_Window祝日リスト Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Window祝日リスト)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Window設定 As Window設定
            ''' <summary>
            ''' If the Window設定 constructor throws, the exception leaves this getter and m_Window設定
            ''' stays Nothing, so the following read runs the constructor again.
            ''' </summary>
            Public Property Window設定() As Window設定
                Get
                    Me.m_Window設定 = Create__Instance__(Me.m_Window設定)
                    Return Me.m_Window設定
                End Get
                Set(ByVal value As Window設定)
                    If value IsNot Me.m_Window設定 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Window設定)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_WinFont As WinFont
            ''' <summary>
            ''' WinFont, like every window type here, must have a public parameterless constructor,
            ''' because Create__Instance__ builds it with New T().
            ''' </summary>
            Public Property WinFont() As WinFont
                Get
                    Me.m_WinFont = Create__Instance__(Me.m_WinFont)
                    Return Me.m_WinFont
                End Get
                Set(ByVal value As WinFont)
                    If value IsNot Me.m_WinFont Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_WinFont)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Winアプリ登録 As Winアプリ登録
            ''' <summary>
            ''' Create__Instance__ is Shared and generic, so one routine serves every property.
            ''' Dispose__Instance__ is an instance method and is called through Me.
            ''' </summary>
            Public Property Winアプリ登録() As Winアプリ登録
                Get
                    Me.m_Winアプリ登録 = Create__Instance__(Me.m_Winアプリ登録)
                    Return Me.m_Winアプリ登録
                End Get
                Set(ByVal value As Winアプリ登録)
                    If value IsNot Me.m_Winアプリ登録 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Winアプリ登録)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Win年齢 As Win年齢
            ''' <summary>
            ''' Both helpers carry DebuggerHidden, so the debugger does not stop inside them when
            ''' stepping through this getter or setter.
            ''' </summary>
            Public Property Win年齢() As Win年齢
                Get
                    Me.m_Win年齢 = Create__Instance__(Me.m_Win年齢)
                    Return Me.m_Win年齢
                End Get
                Set(ByVal value As Win年齢)
                    If value IsNot Me.m_Win年齢 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Win年齢)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Win日付表示設定 As Win日付表示設定
            ''' <summary>
            ''' Assigning Nothing while m_Win日付表示設定 is already Nothing passes the first check as
            ''' equal references, so clearing twice does nothing.
            ''' </summary>
            Public Property Win日付表示設定() As Win日付表示設定
                Get
                    Me.m_Win日付表示設定 = Create__Instance__(Me.m_Win日付表示設定)
                    Return Me.m_Win日付表示設定
                End Get
                Set(ByVal value As Win日付表示設定)
                    If value IsNot Me.m_Win日付表示設定 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Win日付表示設定)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Win祝日表示設定 As Win祝日表示設定
            ''' <summary>
            ''' Setting Nothing does not close Win祝日表示設定. If the window was shown, it stays on
            ''' screen, and the next read builds a second, separate window.
            ''' </summary>
            Public Property Win祝日表示設定() As Win祝日表示設定
                Get
                    Me.m_Win祝日表示設定 = Create__Instance__(Me.m_Win祝日表示設定)
                    Return Me.m_Win祝日表示設定
                End Get
                Set(ByVal value As Win祝日表示設定)
                    If value IsNot Me.m_Win祝日表示設定 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Win祝日表示設定)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Win色入力 As Win色入力
            ''' <summary>
            ''' The exception type tells the two misuse cases apart. ArgumentException comes from a
            ''' non-Nothing assignment here, and InvalidOperationException comes from
            ''' Create__Instance__ when the Win色入力 constructor reads this property.
            ''' </summary>
            Public Property Win色入力() As Win色入力
                Get
                    Me.m_Win色入力 = Create__Instance__(Me.m_Win色入力)
                    Return Me.m_Win色入力
                End Get
                Set(ByVal value As Win色入力)
                    If value IsNot Me.m_Win色入力 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Win色入力)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Win設定円 As Win設定円
            ''' <summary>
            ''' The check-then-create in this getter takes no lock. Each thread has its own
            ''' MyWindows object and construction table, so two threads never share m_Win設定円.
            ''' </summary>
            Public Property Win設定円() As Win設定円
                Get
                    Me.m_Win設定円 = Create__Instance__(Me.m_Win設定円)
                    Return Me.m_Win設定円
                End Get
                Set(ByVal value As Win設定円)
                    If value IsNot Me.m_Win設定円 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Win設定円)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Win設定年間 As Win設定年間
            ''' <summary>
            ''' The m_Win設定年間 field is reset only through this setter or by writing the field
            ''' directly. Nothing else in this module clears it.
            ''' </summary>
            Public Property Win設定年間() As Win設定年間
                Get
                    Me.m_Win設定年間 = Create__Instance__(Me.m_Win設定年間)
                    Return Me.m_Win設定年間
                End Get
                Set(ByVal value As Win設定年間)
                    If value IsNot Me.m_Win設定年間 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Win設定年間)
                    End If
                End Set
            End Property

            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public m_Win設定背景 As Win設定背景
            ''' <summary>
            ''' Win設定背景 is created on the first read from a thread and reused on that thread until
            ''' Nothing is assigned.
            ''' </summary>
            Public Property Win設定背景() As Win設定背景
                Get
                    Me.m_Win設定背景 = Create__Instance__(Me.m_Win設定背景)
                    Return Me.m_Win設定背景
                End Get
                Set(ByVal value As Win設定背景)
                    If value IsNot Me.m_Win設定背景 Then
                        If value IsNot Nothing Then
                            Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                        End If
                        Me.Dispose__Instance__(Me.m_Win設定背景)
                    End If
                End Set
            End Property

        End Class
    End Module
End Namespace

#End If
