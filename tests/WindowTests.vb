''' <summary>
''' The program's windows, each started as its caller starts it, behind the licence check.
''' </summary>
Public Class WindowTests

    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONUP As Integer = &H202

    ''' <summary>
    ''' Sets the shared appState before the loader is created, so the form can only see the state
    ''' this helper was given, and calls Pump after Show so the assertions read the form as it
    ''' stands once displayed.
    ''' </summary>
    Private Shared Function ShowLoader(ByVal state As ApplicationState) As loader
        appState = state
        Dim f As New loader
        Prepare(f)
        f.Show()
        Pump()
        Return f
    End Function

    <Fact>
    Public Sub LoaderKeepsContinueDisabledWhenTheServerRefused()
        ' With an active trial key and the SHOW_TIME state, the loader must show Continue but keep
        ' it disabled and put the key's demo time into the label.
        myAPI.ActiveTrialKey()
        Using f As loader = ShowLoader(ApplicationState.SHOW_TIME)
            Assert.True(f.cmdContinue.Visible)
            Assert.False(f.cmdContinue.Enabled)
            Assert.Contains(myAPI.DemoTimeStr, f.lblState.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LoaderLetsAGrantedTrialWithPartOfADayLeftContinue()
        ' What a granted trial answer sets: the trial, and the server's ZTIME (1 day, 1 hour, 1 minute, 1 second).
        myAPI = New AppAPI
        GetType(AppAPI).GetField("m_demo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(myAPI, True)
        ' 90061 is 86400 + 3600 + 60 + 1, so the remaining time the loader formats has every unit
        ' nonzero.
        GetType(AppAPI).GetField("m_demoTimeout", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(myAPI, 90061)
        Using f As loader = ShowLoader(ApplicationState.SHOW_TIME)
            Assert.True(f.cmdContinue.Enabled)
            f.cmdContinue.PerformClick()
            Pump()
            ' Continue hands the application context's MainForm over to a new frmMain, which the
            ' Using block does not own, so it is closed here.
            Assert.IsType(Of frmMain)(cookiecrumble.globals.AppContext.MainForm)
            cookiecrumble.globals.AppContext.MainForm.Close()
        End Using
    End Sub

    <Theory>
    <InlineData(CInt(ApplicationState.EXPIRED), "has expired", False)>
    <InlineData(CInt(ApplicationState.MUST_REG), "must be registered", False)>
    <InlineData(CInt(ApplicationState.FIRST_RUN), "Start your free trial", True)>
    Public Sub LoaderSaysEachState(ByVal state As Integer, ByVal text As String, ByVal trialOffered As Boolean)
        ' The Integer state reaches ShowLoader's ApplicationState parameter through implicit
        ' conversion; Continue is hidden in every one of these three states.
        Using f As loader = ShowLoader(state)
            Assert.Contains(text, f.lblState.Text)
            Assert.Equal(trialOffered, f.cmdStartTrial.Visible)
            Assert.False(f.cmdContinue.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LoaderStaysWhenTheServerRefusesATrial()
        Using f As loader = ShowLoader(ApplicationState.FIRST_RUN)
            f.cmdStartTrial.PerformClick()
            Assert.Contains("could not be started", f.lblState.Text)
            ' A refused trial leaves the loader itself as MainForm, so the app has not moved on.
            Assert.Same(f, cookiecrumble.globals.AppContext.MainForm)
        End Using
    End Sub

    <Fact>
    Public Sub LoaderRegisterShowsTheKeyWindowAndComesBackWhenItCloses()
        Using f As loader = ShowLoader(ApplicationState.MUST_REG)
            f.cmdRegister.PerformClick()
            Pump()
            Assert.False(f.Visible)
            ' Single fails if no key window or more than one is open, so this also checks that
            ' Register opens exactly one.
            Dim keyForm As ActivationKeyForm = Application.OpenForms.OfType(Of ActivationKeyForm)().Single()
            keyForm.Close()
            ' Closing the key window alone, with no Pump in between, is enough to bring the loader
            ' back.
            Assert.True(f.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub BadkeyNamesTheKeyAndOffersANewOne()
        myAPI.ProductKey = "ABCD-1234-EFGH-5678-IJKL-9012"
        Dim f As New badkey
        Prepare(f)
        f.Show()
        Pump()
        ' The message must quote the product key set above.
        Assert.Contains(myAPI.ProductKey, f.lblMessage.Text)
        f.cmdNewKey.PerformClick()
        Pump()
        Assert.False(f.Visible)
        Dim keyForm As ActivationKeyForm = Application.OpenForms.OfType(Of ActivationKeyForm)().Single()
        keyForm.Close()
        ' badkey is not in a Using block, so it is closed here once the key window is gone.
        f.Close()
    End Sub

    Private Shared Function ShowMain() As frmMain
        Dim f As New frmMain
        Prepare(f)
        f.Show()
        Pump()
        Return f
    End Function

    Private Shared Function AboutText() As String
        Dim text As String = Nothing
        ' The handler is registered before the About click, copies the licence label into the
        ' captured local, and presses OK. If frmAbout never appears, text stays Nothing.
        WhenShown(Function(g) TypeOf g Is frmAbout, Sub(g)
                                                       text = CType(g, frmAbout).lblLisc.Text
                                                       CType(g, frmAbout).cmdOk.PerformClick()
                                                   End Sub)
        Using f As frmMain = ShowMain()
            f.cmdAbout.PerformClick()
        End Using
        Return text
    End Function

    <Fact>
    Public Sub AboutShowsTheTrialKeyOrTheLicenceCode()
        myAPI = New AppAPI ' a trial until the server says otherwise
        myAPI.ProductKey = "ABCD-1234-EFGH-5678-IJKL-9012"
        Assert.Equal("Trial Key: " & myAPI.ProductKey, AboutText())
        myAPI.ActiveTrialKey()
        Assert.Equal("License Code: " & myAPI.ProductKey, AboutText())
    End Sub

    <Fact>
    Public Sub MainWindowHasTheTitleAndOffersRegisterOnlyOnATrial()
        myAPI = New AppAPI
        ' Waits until no window titled with the product name is left from an earlier test, so the
        ' check below can only be met by this window.
        Assert.True(WaitFor(Function() FindWindowA(Nothing, Application.ProductName) = IntPtr.Zero))
        Using f As frmMain = ShowMain()
            Assert.True(f.cmdRegister.Visible)
            Assert.NotEqual(IntPtr.Zero, FindWindowA(Nothing, Application.ProductName))
        End Using
        myAPI.ActiveTrialKey()
        Using f As frmMain = ShowMain()
            Assert.False(f.cmdRegister.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SecondCopysMessageBringsTheMainWindowBack()
        ' The form and the posted message must use the same shared MessageId.
        MessageId = &HC123
        Using f As frmMain = ShowMain()
            ' Hiding the form first means only the handled message can make it visible again.
            f.Visible = False
            PostMessageA(f.Handle, MessageId, 0, 0)
            ' PostMessageA returns before the message is handled, so the result is polled.
            Assert.True(WaitFor(Function() f.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub CloseBoxClosesTheMainWindow()
        ' No Using block here: the close box must dispose the form, and the test waits for that.
        Dim f As frmMain = ShowMain()
        ' Mouse messages go straight to the close box's handle; the down message's wParam marks
        ' the left button as held, and lParam carries the click position within the control.
        PostMessageA(f.gdTitleBar1.picClose.Handle, WM_LBUTTONDOWN, 1, &H70007)
        PostMessageA(f.gdTitleBar1.picClose.Handle, WM_LBUTTONUP, 0, &H70007)
        Assert.True(WaitFor(Function() f.IsDisposed))
    End Sub

End Class
