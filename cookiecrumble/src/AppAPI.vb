Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Management


''' <summary>
''' Builds a machine locking code and checks product keys and trial time against a licence server.
''' The constructor joins a motherboard hash, the Windows install date and the C volume serial into
''' the locking code. Every server call goes through GetPage, which appends the version, the locking
''' code and the product id to the form data. Replies are read as "NAME: value" lines by
''' paramFilter. The auth methods store the key, demo flag and public IP from those replies; in demo
''' mode a one-second timer counts down and closes the program when it reaches zero.
''' </summary>
Public Class AppAPI

    ' CC_API_URL, where it is set, points the program at another licence server.
    Private API_URL As String = If(Environment.GetEnvironmentVariable("CC_API_URL"), "http://api.vendor.example")

    ''' <summary>
    ''' The full locking code, "board-installdate-volume", sent as hcode with every request.
    ''' </summary>
    Private m_hddserial As String 'Hard drive serial number
    ''' <summary>
    ''' The volume serial alone; it stays Nothing off Windows NT or if the lookup throws, and is
    ''' then left out of the request.
    ''' </summary>
    Private m_xhddserial As String 'Hard drive serial number

    Private m_serial As String
    Private m_publicIP As String
    Private m_publicIPCC As String

    Private m_demo As Boolean
    ''' <summary>
    ''' Seconds of trial left: set from ZTIME and lowered by one on each timer tick.
    ''' </summary>
    Private m_demoTimeout As Integer

    Private m_ver As String

    ''' <summary>
    ''' WithEvents lets zTimerTick handle Tick; the timer is only created by AuthorizeStauts when
    ''' the server reports demo mode.
    ''' </summary>
    Private WithEvents m_zTimer As System.Windows.Forms.Timer

    Sub New()
        ' The calling assembly's version, posted as ver.
        m_ver = System.Reflection.Assembly.GetCallingAssembly().GetName().Version.ToString

        Dim mb As String = MB_ID()
        Dim it As String = installTime()

        Dim serial As String = Nothing
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Try
                m_xhddserial = GetVolumeSerial("C")
                serial = m_xhddserial
            Catch
            End Try
        End If

        ' Nothing concatenates as an empty string, so a failed board hash with no volume serial
        ' gives something like "--4A3B2C1D".
        m_hddserial = mb + "-" + it + "-" + serial
        ' Only when all three parts are empty does the code equal "--", and the program then stops
        ' after the message.
        If m_hddserial = "--" Then
            MsgBox(Application.ProductName + " was unable to generate a locking code. Please contact support.", MsgBoxStyle.Critical, Application.ProductName)
            End
        End If

        ' Demo is assumed until a server reply says otherwise.
        m_demo = True
    End Sub

    Private Sub zTimerTick(ByVal sender As Object, ByVal e As EventArgs) Handles m_zTimer.Tick
        ' The timer interval is 1000 ms, so each tick takes one second off.
        m_demoTimeout -= 1
        If m_demoTimeout <= 0 Then
            m_zTimer.Enabled = False
            ' Hides the main form so only the expiry question stays on screen.
            globals.AppContext.MainForm.Visible = False
            Dim answer As MsgBoxResult = MsgBox("Your Trial Period Has Expired. Would you like to visit our website where you can purchase a full version of " + Application.ProductName + "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Trial Expired!")
            If answer = MsgBoxResult.Yes Then
                Dim orderUrl As String = "http://www.vendor.example/order.shtml"
                Try
                    Process.Start(orderUrl)
                Catch
                End Try
            End If
            ' Exits whether or not the user chose to open the order page.
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Posts form data and returns the reply body. A WebException is turned into connectError. With
    ''' retryAlert False, that error goes to the caller. Otherwise a dialog shows the message, and
    ''' choosing Retry starts a new attempt. Any other choice rethrows the error.
    ''' </summary>
    Public Function GetPage(ByVal webAddress As String, ByVal postData As String, Optional ByVal retryAlert As Boolean = True) As String
        Dim lc As Integer
        Dim req As HttpWebRequest
        Dim streamW As StreamWriter
        Dim response As WebResponse
        Dim reader As StreamReader
        Dim pageContent As String

        Dim errMessage As String = Nothing

        postData += "&ver=" + m_ver + "&hcode=" + m_hddserial + "&product=" + globals.PRODUCT_ID + "&year=2009"
        If m_xhddserial IsNot Nothing Then
            postData += "&xhcode=" + m_xhddserial
        End If
        While True
            Try
                ' lc counts failures, but the Finally turns the first WebException into
                ' connectError, so each pass of the outer loop makes one attempt.
                While lc < 3
                    Try
                        req = DirectCast(WebRequest.Create(webAddress), HttpWebRequest)

                        req.KeepAlive = False
                        req.Timeout = API_TIMEOUT
                        ' An empty WebProxy sends the request directly, not through the system
                        ' proxy.
                        req.Proxy = New WebProxy
                        req.AllowAutoRedirect = True
                        req.ProtocolVersion = HttpVersion.Version10
                        req.UserAgent = "Mozilla/3.0 (compatible; My Browser/1.0)"
                        req.Method = "POST" ' Here we set request method to post (as alternative you can use get)
                        req.ContentType = "application/x-www-form-urlencoded"

                        req.ContentLength = postData.Length + 2 ' Must set with post data length + 2, this is necessary

                        streamW = New System.IO.StreamWriter(req.GetRequestStream())
                        streamW.NewLine = vbCrLf ' the two characters counted above, on every platform
                        streamW.WriteLine(postData) ' Writing post data to server
                        streamW.Close() 'Necessary. Never hang out / flush out your writer.

                        response = req.GetResponse()
                        reader = New StreamReader(response.GetResponseStream())

                        ' lc is reset before reading so the Finally does not throw on a successful
                        ' return.
                        lc = 0
                        pageContent = reader.ReadToEnd()
                        response.Close() ' Mono holds the connection, one of two per server, until then
                        Return pageContent
                    Catch ex As System.Net.WebException
                        errMessage = ex.Message
                        lc += 1
                    Finally
                        If lc > 0 Then
                            ' Throwing here replaces the WebException with connectError, carrying
                            ' its message to the outer handler.
                            Throw New connectError(errMessage)
                        End If
                    End Try
                End While
            Catch ex As connectError
                ' Throw with no argument rethrows the same connectError.
                If Not retryAlert Then Throw
                Dim cerr As New connectionError()
                cerr.lblErrorType.Text = ex.orignalError

                If Not cerr.ShowDialog() = Windows.Forms.DialogResult.Retry Then Throw
                ' Starts the next outer pass with a clean failure count.
                lc = 0
            End Try
        End While
    End Function

    Private Function paramFilter(ByVal param As String, ByVal res As String) As String
        ' Matches the name, a colon, one or more spaces, then the shortest text to the line's end.
        ' Multiline lets $ match before each newline, so "STATUS: 1" anywhere in the reply yields
        ' "1".
        Dim exParam As New Regex(param + ": +(.*?)$", RegexOptions.Multiline)
        Dim found As Match = exParam.Match(res)
        If found.Success Then
            Return found.Groups(1).Value
        Else
            ' Callers get Nothing when the field is absent.
            Return Nothing
        End If
    End Function

    ReadOnly Property HDDSerial() As String
        Get
            Return m_hddserial
        End Get
    End Property

    ReadOnly Property DemoMode() As Boolean
        Get
            Return m_demo
        End Get
    End Property

    ReadOnly Property PublicIP() As String
        Get
            Return m_publicIP
        End Get
    End Property

    ReadOnly Property PublicIPCountryCode() As String
        Get
            Return m_publicIPCC
        End Get
    End Property

    Property ProductKey() As String
        Get
            Return m_serial
        End Get
        Set(ByVal Value As String)
            m_serial = Value
        End Set
    End Property

    ReadOnly Property DemoDaysRemaing() As Integer
        Get
            Return CInt((m_demoTimeout \ 86400) + Int(m_demoTimeout Mod 86400 > 0))
        End Get
    End Property

    ReadOnly Property DemoTimeStr() As String
        Get
            ' Example for 90061 seconds: days 1, hours 25 mod 24 = 1, minutes 1501 mod 60 = 1,
            ' seconds 1. Leftover seconds round the minutes up to 2, giving "1 Days, 1 Hours, 2
            ' Minutes".
            Dim nDays As Integer = m_demoTimeout \ 86400
            Dim nSeconds As Integer = m_demoTimeout Mod 60
            Dim nHours As Integer = (m_demoTimeout \ 3600) Mod 24
            Dim nMinutes As Integer = (m_demoTimeout \ 60) Mod 60

            If nSeconds > 0 Then
                nMinutes = (nMinutes + 1) Mod 60
            End If

            Return nDays & " Days, " & nHours & " Hours, " & nMinutes & " Minutes"
        End Get
    End Property

    ''' <summary>
    ''' Values are the numbers the server sends in STATUS, cast straight to this type. The second
    ''' names share those values, so a status equals every name that has its number.
    ''' </summary>
    Enum AuthStatus
        AUTHORIZED = 1
        FAILED = 0

        FAILED_HDD_KEY = -1
        FAILED_SERIAL = -2
        FRAUD = -3
        DEMO_EXPIRED = -4
        WRONG_YEAR = -5

        RESPONCE = 2
        NO_MORE_IPS = 3

        ' Second names of the same answers, as the program's windows read them.
        SHOW_TIME = DEMO_EXPIRED
        TRIAL_KEY = RESPONCE
        FRAUD_LIST = FRAUD
        NOT_AUTHORIZED = FAILED_HDD_KEY
        BAD_KEY = FAILED_SERIAL
        KeyInvalid = FAILED_SERIAL
        KeyRevoked = FAILED_HDD_KEY
        KeyDisabled = FRAUD
        KeyValidTrial = AUTHORIZED
        KeyValidExpired = AUTHORIZED
    End Enum

    Enum PremiumStatus
        NO_STATE = 0
        TRIAL = 1
        TRIAL_EXPIRED = 2
        ACTIVE = 3
        PAST_DUE = 4
        SUSPENDED = 5
        NO_ACCOUNT = 6
        CANCELED = 7
    End Enum

    ''' <summary>
    ''' Sends the stored key. Only an AUTHORIZED answer records IP and country, and starts the
    ''' countdown when demo is set. On connectError, Application.Exit is called and the function
    ''' returns its default, 0, which is FAILED.
    ''' </summary>
    Public Function AuthorizeStauts() As AuthStatus

        Try
            Dim response As String = GetPage(API_URL, "cmd=auth&key=" + m_serial, True)

            Dim status As AuthStatus = CType(Int(paramFilter("STATUS", response)), AuthStatus)
            ' The DEMO text is converted with VB's string-to-Boolean rules, so "True", "False" or
            ' a number are accepted.
            m_demo = CType(paramFilter("DEMO", response), Boolean)


            If (status = AuthStatus.AUTHORIZED) Then
                If m_demo Then
                    m_demoTimeout = CInt(Int(paramFilter("ZTIME", response)))
                    ' A Windows Forms timer raises Tick on the UI thread, so zTimerTick can touch
                    ' forms directly.
                    m_zTimer = New System.Windows.Forms.Timer
                    m_zTimer.Interval = 1000
                    m_zTimer.Enabled = True
                End If

                m_publicIP = paramFilter("IP", response)
                m_publicIPCC = paramFilter("CC", response)
            End If

            Return status
        Catch ex As connectError
            Application.Exit()
        End Try

    End Function

    ''' <summary>
    ''' Asks for a key with cmd=xkey. Only a RESPONCE status, also named TRIAL_KEY, stores the
    ''' returned KEY as the product key.
    ''' </summary>
    Public Function ActiveTrialKey() As AuthStatus
        Try
            Dim response As String = GetPage(API_URL, "cmd=xkey", True)

            Dim status As AuthStatus = CType(Int(paramFilter("STATUS", response)), AuthStatus)
            m_demo = CType(paramFilter("DEMO", response), Boolean)

            If status = AuthStatus.RESPONCE Then
                m_serial = paramFilter("KEY", response)
            End If

            Return status
        Catch ex As connectError
            Application.Exit()
        End Try
    End Function

    ''' <summary>
    ''' Like ActiveTrialKey, but uses cmd=key, stores KEY only on AUTHORIZED and leaves the demo
    ''' flag as it was.
    ''' </summary>
    Public Function GetTrialKey() As AuthStatus
        Try
            Dim response As String = GetPage(API_URL, "cmd=key", True)

            Dim status As AuthStatus = CType(Int(paramFilter("STATUS", response)), AuthStatus)

            If (status = AuthStatus.AUTHORIZED) Then
                m_serial = paramFilter("KEY", response)
            End If

            Return status
        Catch ex As connectError
            Application.Exit()
        End Try
    End Function

    ''' <summary>
    ''' The given key becomes ProductKey only when the server authorizes it, which also ends demo
    ''' mode.
    ''' </summary>
    Public Function SetKey(ByVal key As String) As AuthStatus
        Try
            Dim response As String = GetPage(API_URL, "cmd=set&key=" + key, True)
            Dim status As AuthStatus = CType(Int(paramFilter("STATUS", response)), AuthStatus)

            If (status = AuthStatus.AUTHORIZED) Then
                m_serial = key
                m_demo = False
                m_publicIP = paramFilter("IP", response)
                m_publicIPCC = paramFilter("CC", response)
            End If

            Return status ' Feed back our response to calling method
        Catch ex As connectError
            Application.Exit()
        End Try
    End Function

#Region "HardDrive Serial"
    ''' <summary>
    ''' Milliseconds, used as the HttpWebRequest timeout in GetPage.
    ''' </summary>
    Private Shared API_TIMEOUT As Integer = 8500

    <DllImport("kernel32.dll")> _
    Private Shared Function GetVolumeInformation(ByVal PathName As String, ByVal VolumeNameBuffer As StringBuilder, ByVal VolumeNameSize As Integer, ByRef VolumeSerialNumber As UInt32, ByRef MaximumComponentLength As Integer, ByRef FileSystemFlags As Integer, ByVal FileSystemNameBuffer As StringBuilder, ByVal FileSystemNameSize As Integer) As Boolean
    End Function

    Private Function GetVolumeSerial(ByVal driveLetter As String) As String
        Dim serNum As UInt32
        Dim mcl As Integer
        Dim sysFlags As Integer
        Dim volNameBuff As StringBuilder
        Dim sysNameBuff As StringBuilder

        serNum = 0
        mcl = 0

        volNameBuff = New StringBuilder(256)
        sysNameBuff = New StringBuilder(256)

        driveLetter = driveLetter + ":\\"

        ' The Boolean result is not checked; if the call fails, serNum keeps its starting 0 and
        ' the method returns "0".
        Dim result As Boolean = GetVolumeInformation(driveLetter, volNameBuff, 256, serNum, mcl, sysFlags, sysNameBuff, 256)

        ' Widening the UInt32 to Int64 keeps serials above Int32.MaxValue positive before Hex
        ' formats them.
        Return Hex(Convert.ToInt64(serNum))
    End Function

    Private Function MB_ID() As String
        Try

            ' Reads the Win32_BaseBoard instances through WMI.
            Dim objMOS As New ManagementClass("Win32_BaseBoard")
            Dim objMOC As ManagementObjectCollection = objMOS.GetInstances
            Dim objMO As ManagementObject
            Dim objMOE As ManagementObjectCollection.ManagementObjectEnumerator = objMOC.GetEnumerator

            MB_ID = ""
            While objMOE.MoveNext
                objMO = DirectCast(objMOE.Current, ManagementObject)
                ' Each instance overwrites MB_ID, so with several boards only the last one's
                ' properties are hashed; a null property adds nothing to the & concatenation.
                MB_ID = CStr(objMO("Manufacturer") & objMO("Model"))

                MB_ID = CStr(MB_ID & objMO("Name") & objMO("PartNumber"))
                MB_ID = CStr(MB_ID & objMO("Product") & objMO("SerialNumber") & objMO("Version"))
            End While
            ' The joined property text is passed to SimpleHash.ComputeHash with "SHA1" to form the
            ' board part of the locking code.
            MB_ID = SimpleHash.ComputeHash(MB_ID, "SHA1")
        Catch
            ' Any WMI or hashing failure leaves the board part empty, one of the three parts
            ' checked by the constructor's "--" test.
            MB_ID = ""
        End Try
    End Function

    Private Function installTime() As String
        Dim distryKeys As Microsoft.Win32.RegistryKey
        ' Opened read-only; the InstallDate value is formatted with Hex to make the middle part of
        ' the locking code.
        distryKeys = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows NT\CurrentVersion", False)
        Dim r As Object = distryKeys.GetValue("InstallDate")
        distryKeys.Close()
        Return Hex(CType(r, Integer))
    End Function

#End Region
End Class
