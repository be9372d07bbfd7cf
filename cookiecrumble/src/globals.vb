' Starts the application and holds its process-wide state: Main handles a /kill request, stops
' when another copy already runs, measures screen scale, turns the stored key and the licensing
' API's answer into an ApplicationState, and opens the matching form inside AppContext.
' PrevInstance must run before the broadcast, because it fills MessageId from the executable path.
' The public fields are shared with the rest of the program, and the Declare and DllImport entries
' wrap the native calls Main needs. cResources reads images, icons and formatted strings from the
' assembly's resources, and connectError carries a message in its own field.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports ccprf.ccprf

Module globals
    Public myAppSettings As New CC_Settings
    Public WithEvents AppContext As New MyAppContext
    Public myAPI As New AppAPI
    Public Resources As New cResources
    Public appState As ApplicationState
    Public scaleX As Single
    Public scaleY As Single
    Public startup_args As String()
    ''' <summary>
    ''' Module fields initialize in declaration order, so Resources, declared above, already exists
    ''' when this line runs; moving it below this line would leave it Nothing here.
    ''' </summary>
    Public PRODUCT_ID As String = Resources.GetString("PRODUCT_ID")
    Private myUniqueIdentifier As String = String.Empty

    Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As IntPtr, ByVal dwMilliseconds As Integer) As Integer
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Boolean, ByVal dwProcessId As Integer) As IntPtr
    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hwnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    ' LPStr passes Nothing as a null pointer; Mono's marshalling of a Declare's String fails on Nothing.
    Private Declare Function FindWindow Lib "user32.dll" Alias "FindWindowA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Function PostMessage Lib "user32.dll" Alias "PostMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const WM_CLOSE = &H10
    Private Const BSF_IGNORECURRENTTASK As Byte = &H2
    Private Const BSF_POSTMESSAGE As Byte = &H10
    Private Const BSM_APPLICATIONS As Byte = &H8
    ''' <summary>
    ''' PrevInstance sets this from the same identifier in every copy of this executable, so the
    ''' number a second copy broadcasts is the one the first copy registered.
    ''' </summary>
    Public MessageId As Integer

    ''' <summary>
    ''' Kept for the life of the process; the first copy owns it after PrevInstance's wait, and
    ''' later copies fail to acquire it.
    ''' </summary>
    Private myMutex As Mutex

    <DllImport("kernel32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
    Private Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As Integer, ByVal max As Integer) As Boolean
    End Function

    <DllImport("USER32.DLL")> _
    Private Function BroadcastSystemMessage(ByVal dwFlags As Integer, ByRef pdwRecipients As Integer, _
    ByVal uiMessage As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    <DllImport("USER32.DLL")> _
    Private Function RegisterWindowMessage(ByVal pString As String) As Integer
    End Function

    <DllImport("mxid.dll")> _
    Public Sub MID_R(ByVal userid As String, ByVal licencekey As String)
    End Sub

    <DllImport("mxid.dll")> _
    Public Function GetMachineID() As String
    End Function

    <DllImport("mxid.dll")> _
    Public Sub SetHardware(ByVal HDD As Integer, ByVal CPU As Integer, ByVal BIOS As Integer)
    End Sub

    <DllImport("gdi32.dll")> _
    Public Function GetDeviceCaps(ByVal hDC As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    Public Declare Function GetDC Lib "user32" (ByVal hwnd As Integer) As IntPtr
    Public Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As IntPtr) As Long

    Enum ApplicationState
        SHOW_TIME
        EXPIRED
        MUST_REG
        FIRST_RUN
        MAIN_APP
        BAD_KEY
    End Enum

    Public Sub Main(ByVal Args As String())
        Dim ExistingAppId As IntPtr
        Dim ProcessList() As System.Diagnostics.Process
        Dim MyProcess As System.Diagnostics.Process
        Dim hDC As IntPtr
        Dim ExistingPid As Integer

        uiexp.UnhandledExceptionManager.AddHandler()
        startup_args = Args
        ' /kill is handled before PrevInstance, so this run never takes the mutex, and every
        ' branch here ends with End.
        If Array.IndexOf(Args, "/kill") > -1 Then
            ' The window is found by a title equal to the assembly name; with no such window there
            ' is nothing to close, and the process ends.
            ExistingAppId = FindWindow(Nothing, Reflection.Assembly.GetExecutingAssembly().GetName().Name)
            If ExistingAppId.Equals(IntPtr.Zero) Then
                End
            End If
            GetWindowThreadProcessId(ExistingAppId, ExistingPid)
            ' WM_CLOSE is posted, not sent, so the wait below is what gives the target up to 9000
            ' ms to exit before the forced pass.
            PostMessage(ExistingAppId, WM_CLOSE, 0, 0)
            ' A window handle is not waitable: the wait is on the window's process, opened with
            ' SYNCHRONIZE (&H100000).
            WaitForSingleObject(OpenProcess(&H100000, False, ExistingPid), 9000)
            ' Any remaining process with this process's name, other than this one, is killed;
            ' failures such as a process that has already exited are ignored.
            ProcessList = Diagnostics.Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)
            For Each MyProcess In ProcessList
                If MyProcess.Id <> Process.GetCurrentProcess.Id Then
                    Try
                        MyProcess.Kill()
                    Catch ex As Exception

                    End Try
                End If
            Next
            End
        End If

        '*****   if we already have an instance running then send message to previous instance   *****

        If PrevInstance() Then
            ' The recipient set is passed by reference; BSF_IGNORECURRENTTASK keeps the message
            ' from this process, so only other applications receive MessageId.
            Dim lpdwrecipients As Integer = BSM_APPLICATIONS
            BroadcastSystemMessage(BSF_IGNORECURRENTTASK Or BSF_POSTMESSAGE, lpdwrecipients, MessageId, 0, 0)
            End
        End If


        hDC = GetDC(0)
        ' Each value from GetDeviceCaps (index 88 for X, 90 for Y) is divided by 96, so a reading
        ' of 144 gives 1.5 and 96 gives 1.0.
        scaleX = (GetDeviceCaps(hDC, 88) / 96.0)
        scaleY = (GetDeviceCaps(hDC, 90) / 96.0)
        ReleaseDC(0, hDC)


        ' A Nothing key sends startup to the trial branch; otherwise the stored key is checked.
        ' Statuses not listed in the first Select leave appState at its default, SHOW_TIME, the
        ' enum's zero member.
        Dim key As String = myAppSettings.Key
        Dim myStatus As AppAPI.AuthStatus
        If key Is Nothing Then
            myStatus = myAPI.ActiveTrialKey()
            Select Case myStatus
                Case AppAPI.AuthStatus.AUTHORIZED
                    appState = ApplicationState.FIRST_RUN
                Case AppAPI.AuthStatus.SHOW_TIME
                    appState = ApplicationState.EXPIRED
                Case AppAPI.AuthStatus.TRIAL_KEY
                    If myAPI.DemoMode Then
                        ' Storing the key makes Key non-Nothing, so the keyed branch below is
                        ' taken whenever it is read back; the status returned by the next call is
                        ' not used.
                        myAppSettings.Key = myAPI.ProductKey
                        myAPI.AuthorizeStauts()
                        appState = ApplicationState.SHOW_TIME
                    Else
                        appState = ApplicationState.MUST_REG
                    End If
                Case AppAPI.AuthStatus.FRAUD_LIST
                    MsgBox("Your license key and/or your computer has been fraud listed. You must contact support to re-activate your software. " & Application.ProductName & " will now exit.")
                    End
            End Select
        Else '  we have a key
            myAPI.ProductKey = key
            myStatus = myAPI.AuthorizeStauts()
            Select Case myStatus
                Case AppAPI.AuthStatus.AUTHORIZED
                    If myAPI.DemoMode Then
                        appState = ApplicationState.SHOW_TIME
                    Else
                        appState = ApplicationState.MAIN_APP
                    End If
                Case AppAPI.AuthStatus.SHOW_TIME
                    appState = ApplicationState.EXPIRED
                Case AppAPI.AuthStatus.NOT_AUTHORIZED
                    If myAPI.DemoMode Then
                        ' Clearing the key puts Main back on the trial branch the next time Key is
                        ' read.
                        myAppSettings.Key = Nothing
                        MsgBox("Trial key not authorized for use on this computer. Please restart " & Application.ProductName & ".", MsgBoxStyle.Critical, "Error")
                        End
                    Else
                        appState = ApplicationState.BAD_KEY
                    End If
                Case AppAPI.AuthStatus.BAD_KEY
                    myAppSettings.Key = Nothing
                    MsgBox("The provided product key is invalid. Please contact support for assistance.", MsgBoxStyle.Critical, "Product Key Invalid")
                    End
                Case AppAPI.AuthStatus.FRAUD_LIST
                    MsgBox("Your license key and/or your computer has been fraud listed. You must contact support to re-activate your software. " & Application.ProductName & " will now exit.")
                    End
                ' Any other status ends the process without a message.
                Case Else
                    End
            End Select
        End If

        ' MAIN_APP and BAD_KEY have fixed forms; every other state, including the default, opens
        ' the loader unless /reg was passed, in which case ActivationKeyForm opens.
        Select Case appState
            Case ApplicationState.MAIN_APP
                AppContext.MainForm = New frmMain
            Case ApplicationState.BAD_KEY
                AppContext.MainForm = New badkey
            Case Else
                If Array.IndexOf(Args, "/reg") > -1 Then
                    AppContext.MainForm = New ActivationKeyForm
                Else
                    AppContext.MainForm = New loader
                End If

        End Select

        ' Collecting and running finalizers first lets the trim below drop memory freed during
        ' startup; -1 for both sizes asks Windows to remove as many pages as it can from the
        ' working set.
        GC.Collect()
        GC.WaitForPendingFinalizers()

        'only works on win 2000+
        If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
            SetProcessWorkingSetSize(Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)
        End If

        Try
            ' A NullReferenceException escaping the message loop ends Main without a message;
            ' other exception types propagate.
            Application.Run(AppContext)
        Catch e As NullReferenceException
            Exit Sub
        End Try
    End Sub

    Private Function PrevInstance() As Boolean

        'set up the unique identifier
        'give the mutex a name based on this unique identifier
        'set up the MID
        'ensure that the mutex is created and determine if it already
        'exists
        '------------------------------------------------------------
        myUniqueIdentifier = Application.ExecutablePath.Replace("\", "_")

        myMutex = New Mutex(False, myUniqueIdentifier)
        MessageId = RegisterWindowMessage(myUniqueIdentifier)
        ' Mono keeps a named mutex inside its process, so there the first copy is the one started
        ' first of those with this name, which /kill finds too.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Dim started As Date = Process.GetCurrentProcess.StartTime
            ' The strict less-than means a copy started at the same instant does not count, so the
            ' earliest copy gets False.
            Return Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Any(Function(p) p.StartTime < started)
        End If
        ' The mutex is created unowned, so the first copy acquires it here within 1 ms and holds
        ' it on this thread; a later copy times out and returns True.
        Return Not myMutex.WaitOne(1, True)
    End Function

    ''' <summary>
    ''' Brings a window back: visible, at its normal size, and to the front without staying on top.
    ''' </summary>
    Public Sub BringBack(ByVal frm As Form)
        frm.Visible = True
        frm.WindowState = FormWindowState.Normal
        frm.TopMost = True
        frm.TopMost = False
    End Sub

    Private Sub AppContext_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AppContext.DoubleClick
        ' The WithEvents declaration of AppContext wires its DoubleClick here, restoring the main
        ' form chosen in Main.
        BringBack(AppContext.MainForm)
    End Sub

    Public Function FirefoxInstalled() As Boolean
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            ' Scans the machine-wide uninstall list for a subkey whose name starts with the
            ' product prefix and stops at the first match; an IOException gives False.
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", False)
            Dim keyList() As String = regKey.GetSubKeyNames

            ' Each key in the installer registry section represents an installed application.  Here, we
            ' examine each key for the product name.

            Dim appKey As String
            Dim gotProduct As Boolean = False

            For Each appKey In keyList
                ' Short-circuit the loop when the app is found. Key names ignore case, and Mono's
                ' registry gives them in lowercase.
                If appKey.StartsWith("Mozilla Firefox", StringComparison.OrdinalIgnoreCase) Then
                    gotProduct = True
                    Exit For
                End If
            Next

            ' Close the registry key
            regKey.Close()

            ' Return whether or not the product was found.

            Return gotProduct
        Catch ex As IO.IOException
            Return False
        End Try
    End Function

    Public Function GoogleChromeInstalled() As Boolean
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            ' Same scan as FirefoxInstalled, but in the current user's hive, with a missing
            ' uninstall key treated as not installed.
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", False)
            If regKey Is Nothing Then
                Return False
            End If
            Dim keyList() As String = regKey.GetSubKeyNames

            ' Each key in the installer registry section represents an installed application.  Here, we
            ' examine each key for the product name.

            Dim appKey As String
            Dim gotProduct As Boolean = False

            For Each appKey In keyList
                ' Short-circuit the loop when the app is found. Key names ignore case, and Mono's
                ' registry gives them in lowercase.
                If appKey.StartsWith("Google Chrome", StringComparison.OrdinalIgnoreCase) Then
                    gotProduct = True
                    Exit For
                End If
            Next

            ' Close the registry key
            regKey.Close()

            ' Return whether or not the product was found.

            Return gotProduct
        Catch ex As IO.IOException
            Return False
        End Try
    End Function

End Module


''' <summary>
''' Wraps one ResourceManager over the assembly's "&lt;assembly name&gt;.Resources" table; every
''' lookup uses the invariant culture, so the neutral resources are read.
''' </summary>
Public Class cResources

    Private m_images As Resources.ResourceManager

    Public Sub New()
        m_images = New Resources.ResourceManager(Reflection.Assembly.GetExecutingAssembly.GetName().Name & ".Resources", Reflection.Assembly.GetExecutingAssembly)
    End Sub

    Public ReadOnly Property Images() As Resources.ResourceManager
        Get
            Return m_images
        End Get
    End Property

    ''' <summary>
    ''' Numeric ids become invariant text, so 12 looks up the resource named "12"; a missing name
    ''' gives Nothing, and a resource of another type throws InvalidCastException.
    ''' </summary>
    Public Function GetImage(ByVal imageId As Integer) As Image
        Return DirectCast(m_images.GetObject(imageId.ToString(Globalization.CultureInfo.InvariantCulture), Globalization.CultureInfo.InvariantCulture), Image)
    End Function

    Public Function GetImage(ByVal imageId As String) As Image
        Return DirectCast(m_images.GetObject(imageId, Globalization.CultureInfo.InvariantCulture), Image)
    End Function

    Public Function GetIcon(ByVal imageId As Integer) As Icon
        Return DirectCast(m_images.GetObject(imageId.ToString(Globalization.CultureInfo.InvariantCulture), Globalization.CultureInfo.InvariantCulture), Icon)
    End Function

    Public Function GetIcon(ByVal imageId As String) As Icon
        Return DirectCast(m_images.GetObject(imageId, Globalization.CultureInfo.InvariantCulture), Icon)
    End Function

    ''' <summary>
    ''' The stored text is a format string whose {0} becomes Application.ProductName, e.g. "{0}
    ''' Setup" gives the product name followed by Setup; a missing name yields Nothing, which
    ''' String.Format rejects with ArgumentNullException.
    ''' </summary>
    Public Function GetString(ByVal stringID As String) As String
        Return String.Format(m_images.GetObject(stringID, Globalization.CultureInfo.InvariantCulture), Application.ProductName)
    End Function

End Class

Public Class connectError
    Inherits System.Exception
    Public orignalError As String

    ''' <summary>
    ''' The text is kept only in orignalError and is not passed to the base Exception, so callers
    ''' read it from that field rather than from Message.
    ''' </summary>
    Sub New(ByVal message As String)
        orignalError = message
    End Sub
End Class
