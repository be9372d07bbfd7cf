Imports Microsoft.Win32

''' <summary>
''' The parts that the windows rest on: the tray context, the title bar (gdtitle), resources,
''' the DPI scaling and the browser checks.
''' </summary>
Public Class PartsTests

    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONUP As Integer = &H202
    Private Const WM_MOUSEMOVE As Integer = &H200
    Private Const WM_MOUSE_ENTER As Integer = &H401 ' Mono's message for the pointer coming in

    <Fact>
    Public Sub SwitchToMakesTheNewFormMainAndClosesTheOld()
        Dim context As New MyAppContext
        Dim ended As Boolean = False
        ' ThreadExit would fire if replacing the main form ended the context, and the test expects
        ' that it does not.
        AddHandler context.ThreadExit, Sub(s, e) ended = True
        Dim old As New Form, replacement As New Form
        context.MainForm = old
        old.Show()
        context.SwitchTo(replacement)
        Assert.Same(replacement, context.MainForm)
        Assert.True(replacement.Visible)
        ' The old main form is expected to be disposed, not just hidden.
        Assert.True(old.IsDisposed)
        Assert.False(ended)
        replacement.Dispose()
    End Sub

    <Fact>
    Public Sub AnimatedIconStopsWhenTheDefaultComesBack()
        Dim context As New MyAppContext
        context.setIcon("default")
        Assert.NotNull(context.appIcon.Icon)
        context.setIcon("none", 3) ' an animation whose frames are missing shows none
        Assert.Null(context.appIcon.Icon)
        ' Going back to the default icon is expected to stop the running animation within two
        ' seconds.
        Dim watch As Stopwatch = Stopwatch.StartNew()
        context.setIcon()
        Assert.InRange(watch.ElapsedMilliseconds, 0, 2000)
        Assert.NotNull(context.appIcon.Icon)
        context.killIcon(Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Pumps so that the posted mouse message is handled, then reads the red channel at pixel (7,7)
    ''' of the close box's current image. That value differs between the box's states.
    ''' </summary>
    Private Shared Function CloseBoxGray(ByVal bar As gdtitle.gdTitleBar) As Integer
        Pump(100)
        Return CType(bar.picClose.Image, Bitmap).GetPixel(7, 7).R
    End Function

    <Fact>
    Public Sub TitleBarCloseBoxSwitchesImagesAndRaisesTheEvent()
        Using host As New Form
            Dim bar As New gdtitle.gdTitleBar With {.Dock = DockStyle.Top}
            Dim clicked As Boolean = False
            AddHandler bar.OnCloseBoxClicked, Sub() clicked = True
            host.Controls.Add(bar)
            host.Show()
            Pump()
            Dim box As IntPtr = bar.picClose.Handle
            Assert.Equal(&H80, CloseBoxGray(bar))
            ' The expected sequence is normal, pointer in, button down, then button up back to
            ' normal, and the release raises OnCloseBoxClicked.
            PostMessageA(box, WM_MOUSE_ENTER, 0, 0)
            Assert.Equal(&HB0, CloseBoxGray(bar))
            ' A mouse lParam holds x in its low word and y in its high word, so &H70007 is the
            ' point (7,7) inside the box.
            PostMessageA(box, WM_LBUTTONDOWN, 1, &H70007)
            Assert.Equal(&H40, CloseBoxGray(bar))
            PostMessageA(box, WM_LBUTTONUP, 0, &H70007)
            Assert.Equal(&H80, CloseBoxGray(bar))
            Assert.True(clicked)
        End Using
    End Sub

    <Fact>
    Public Sub TitleBarDragMovesTheWindow()
        Using host As New Form
            Dim bar As New gdtitle.gdTitleBar With {.Dock = DockStyle.Top}
            host.Controls.Add(bar)
            host.Show()
            Pump()
            Dim start As Point = host.Location
            ' A press at (5,5) and a move to (25,15), which is &HF0019 with x &H19 and y &HF,
            ' should move the window by the difference: 20 across and 10 down.
            PostMessageA(bar.lblCap.Handle, WM_LBUTTONDOWN, 1, &H50005)
            PostMessageA(bar.lblCap.Handle, WM_MOUSEMOVE, 1, &HF0019)
            Assert.True(WaitFor(Function() host.Location = start + New Size(20, 10)))
        End Using
    End Sub

    <Fact>
    Public Sub TitleBarRepaintsKeepNoCaptionBitmaps()
        ' A wide bar makes each caption bitmap large, so any bitmap kept per repaint would show in
        ' the working set.
        Using host As New Form With {.Width = 1000}
            Dim bar As New gdtitle.gdTitleBar With {.Dock = DockStyle.Top}
            host.Controls.Add(bar)
            host.Show()
            Pump()
            Dim before As Long = Process.GetCurrentProcess().WorkingSet64
            For i As Integer = 1 To 400
                bar.lblCap.Refresh()
            Next
            ' A caption bitmap of this width kept by each repaint would add some 40 MB.
            Assert.InRange(Process.GetCurrentProcess().WorkingSet64 - before, Long.MinValue, 10000000)
        End Using
    End Sub

    <Fact>
    Public Sub ResourceStringsNameTheProduct()
        ' The resource text is expected to have its {0} placeholder filled with the product name.
        Dim text As String = cookiecrumble.globals.Resources.GetString("INPUT_KEY")
        Assert.Contains(Application.ProductName, text)
        Assert.DoesNotContain("{0}", text)
    End Sub

    <Fact>
    Public Sub AdjustForDpiScalesControlsAndForm()
        Dim f As New Form With {.Width = 200, .Height = 100}
        Dim c As New Button With {.Location = New Point(10, 10), .Size = New Size(40, 20)}
        f.Controls.Add(c)
        scaleX = 1.5
        scaleY = 2
        Try
            adjustforDPI(f)
        Finally
            scaleX = 1
            scaleY = 1
        End Try
        ' Each value is multiplied and rounded: location (10,10) becomes (15,20), size 40x20
        ' becomes 60x40, and the form's 200x100 becomes 300x200.
        Assert.Equal(New Rectangle(15, 20, 60, 40), c.Bounds)
        Assert.Equal(New Size(300, 200), f.Size)
    End Sub

    Private Const UNINSTALL As String = "Software\Microsoft\Windows\CurrentVersion\Uninstall"

    <Fact>
    Public Sub BrowserChecksReadTheUninstallKeys()
        ' Neither browser may be registered before the test. Firefox is looked for under
        ' LocalMachine by a name that carries version text, and Chrome under CurrentUser.
        Assert.False(FirefoxInstalled())
        Assert.False(GoogleChromeInstalled())
        Registry.LocalMachine.CreateSubKey(UNINSTALL & "\Mozilla Firefox 120.0 (x64 en-US)").Close()
        Registry.CurrentUser.CreateSubKey(UNINSTALL & "\Google Chrome").Close()
        Try
            Assert.True(FirefoxInstalled())
            Assert.True(GoogleChromeInstalled())
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(UNINSTALL & "\Mozilla Firefox 120.0 (x64 en-US)")
            ' Removes the whole Uninstall key under CurrentUser, not only the Chrome entry.
            Registry.CurrentUser.DeleteSubKeyTree(UNINSTALL)
        End Try
    End Sub

End Class
