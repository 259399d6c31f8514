' Builds the WPF My namespace. My.Application casts the running WPF application, and My.Computer,
' My.User and My.Log come from thread-scoped providers. My.Windows exposes one lazily created
' default instance per window class of the project. Each window property follows the same cycle:
' reading it builds the window through Create__Instance__ when none is held, and assigning Nothing
' calls Dispose__Instance__, which drops the reference so the next read builds a new one. A
' thread-static table of types under construction stops a window from reaching its own default
' instance from its constructor. The whole block compiles only when _MyType is not Empty.
#If _MyType <> "Empty" Then

Namespace My
    ''' <summary>
    ''' Module used to define the properties that are available in the My Namespace for Wpf.
    ''' </summary>
    ''' <remarks></remarks>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Module MyWpfExtension
        ''' <summary>
        ''' Each provider creates its object on the first GetInstance call and keeps one per thread,
        ''' so reading My.Computer on two threads yields two separate objects.
        ''' </summary>
        Private ReadOnly s_Computer As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.Computer)
        Private ReadOnly s_User As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.User)
        Private ReadOnly s_Log As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.Log)
        Private ReadOnly s_Windows As New ThreadSafeObjectProvider(Of MyWindows)
        ''' <summary>
        ''' Returns information about the current application.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Application() As CrickStats.Application
            Get
                ' Application.Current is Nothing before any WPF Application exists, and then this
                ' returns Nothing. If the running application is some other Application subclass,
                ' the cast throws InvalidCastException.
                Return CType(Global.System.Windows.Application.Current, CrickStats.Application)
            End Get
        End Property

        ''' <summary>
        ''' Returns information about the host computer.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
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
        ''' Returns the Application log.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Log() As Global.Microsoft.VisualBasic.Logging.Log
            Get
                Return s_Log.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Provides access to WPF windows added to this project.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Windows() As MyWindows
            <Global.System.Diagnostics.DebuggerHidden()> _
            Get
                ' MyWindows itself is per thread, so default windows obtained on a background
                ' thread are separate objects from those on the UI thread.
                Return s_Windows.GetInstance()
            End Get
        End Property


        ''' <summary>
        ''' Contains the wpf windows added to this project in a convenient, strongly typed way.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Friend NotInheritable Class MyWindows

            ''' <summary>
            ''' Returns the held instance unchanged, or constructs a new T. While the constructor
            ''' runs, T is recorded in s_WindowBeingCreated. If that constructor reads its own
            ''' My.Windows property, the type is already recorded and InvalidOperationException is
            ''' thrown instead of recursing without end.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Shared Function Create__Instance__(Of T As {New, Global.System.Windows.Window})(ByVal instance As T) As T
                If instance Is Nothing Then
                    If s_WindowBeingCreated IsNot Nothing Then
                        If s_WindowBeingCreated.ContainsKey(GetType(T)) Then
                            Throw New Global.System.InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.")
                        End If
                    Else
                        ' The table is created on first use per thread, because a ThreadStatic
                        ' field starts as Nothing on every thread.
                        s_WindowBeingCreated = New Global.System.Collections.Hashtable
                    End If
                    ' Only the key matters; the stored value is Nothing.
                    s_WindowBeingCreated.Add(GetType(T), Nothing)
                    Try
                        Return New T()
                    Finally
                        ' The Finally clause removes the mark even when the constructor throws, so
                        ' a later read can try to create the window again instead of hitting the
                        ' constructor guard.
                        s_WindowBeingCreated.Remove(GetType(T))
                    End Try
                Else
                    Return instance
                End If
            End Function

            ''' <summary>
            ''' Sets the caller's field to Nothing through ByRef and does not close the window, so a
            ''' window still on screen stays open but is no longer the default instance.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Sub Dispose__Instance__(Of T As Global.System.Windows.Window)(ByRef instance As T)
                instance = Nothing
            End Sub

            ''' <summary>
            ''' Each thread has its own table, so a window under construction on one thread does not
            ''' block creation of the same type on another.
            ''' </summary>
            <Global.System.ThreadStatic()> _
            Private Shared s_WindowBeingCreated As Global.System.Collections.Hashtable

            ''' <summary>
            ''' The field is public beside the property, and reading m_Admin directly never creates
            ''' a window.
            ''' </summary>
            Public m_Admin As Admin
            ''' <summary>
            ''' Reading returns the existing Admin or creates one. Assigning the current instance is
            ''' a no-op, assigning Nothing drops it, and any other value throws ArgumentException.
            ''' For example, setting My.Windows.Admin = Nothing and then reading My.Windows.Admin
            ''' gives a new Admin.
            ''' </summary>
            Public Property Admin() As Admin
                Get
                    m_Admin = Create__Instance__(m_Admin)
                    Return m_Admin
                End Get
                Set(ByVal value As Admin)
                    ' The identity check comes first, so assigning Nothing when the field is
                    ' already Nothing also returns quietly.
                    If value Is m_Admin Then
                        Return
                    End If
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(m_Admin)
                End Set
            End Property

            Public m_InterfaceSelector As InterfaceSelector
            ''' <summary>
            ''' Follows the same create-on-read and clear-with-Nothing rules as Admin.
            ''' </summary>
            Public Property InterfaceSelector() As InterfaceSelector
                Get
                    m_InterfaceSelector = Create__Instance__(m_InterfaceSelector)
                    Return m_InterfaceSelector
                End Get
                Set(ByVal value As InterfaceSelector)
                    If value Is m_InterfaceSelector Then
                        Return
                    End If
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(m_InterfaceSelector)
                End Set
            End Property

            Public m_ISelect As ISelect
            ''' <summary>
            ''' Follows the same rules as Admin.
            ''' </summary>
            Public Property ISelect() As ISelect
                Get
                    m_ISelect = Create__Instance__(m_ISelect)
                    Return m_ISelect
                End Get
                Set(ByVal value As ISelect)
                    If value Is m_ISelect Then
                        Return
                    End If
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(m_ISelect)
                End Set
            End Property

            Public m_Main As Main
            ''' <summary>
            ''' Follows the same rules as Admin.
            ''' </summary>
            Public Property Main() As Main
                Get
                    m_Main = Create__Instance__(m_Main)
                    Return m_Main
                End Get
                Set(ByVal value As Main)
                    If value Is m_Main Then
                        Return
                    End If
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(m_Main)
                End Set
            End Property

            Public m_MainStat As MainStat
            ''' <summary>
            ''' A MainStat built with New MainStat, as Splash does, is not this default instance, so
            ''' reading this property then constructs a second MainStat.
            ''' </summary>
            Public Property MainStat() As MainStat
                Get
                    m_MainStat = Create__Instance__(m_MainStat)
                    Return m_MainStat
                End Get
                Set(ByVal value As MainStat)
                    If value Is m_MainStat Then
                        Return
                    End If
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(m_MainStat)
                End Set
            End Property

            Public m_Splash As Splash
            ''' <summary>
            ''' The Application class holds its own Splash made with New, which is a separate
            ''' instance from the one returned here.
            ''' </summary>
            Public Property Splash() As Splash
                Get
                    m_Splash = Create__Instance__(m_Splash)
                    Return m_Splash
                End Get
                Set(ByVal value As Splash)
                    If value Is m_Splash Then
                        Return
                    End If
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(m_Splash)
                End Set
            End Property

            Public m_TAC As TAC
            ''' <summary>
            ''' Follows the same rules as Admin.
            ''' </summary>
            Public Property TAC() As TAC
                Get
                    m_TAC = Create__Instance__(m_TAC)
                    Return m_TAC
                End Get
                Set(ByVal value As TAC)
                    If value Is m_TAC Then
                        Return
                    End If
                    If value IsNot Nothing Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Dispose__Instance__(m_TAC)
                End Set
            End Property
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Sub New()
                MyBase.New()
            End Sub

            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
             Public Overrides Function Equals(ByVal o As Object) As Boolean
                Return MyBase.Equals(o)
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function GetHashCode() As Integer
                Return MyBase.GetHashCode
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Friend Overloads Function [GetType]() As Global.System.Type
                Return GetType(MyWindows)
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
             Public Overrides Function ToString() As String
                Return MyBase.ToString
            End Function
        End Class

    End Module

End Namespace

#End If
