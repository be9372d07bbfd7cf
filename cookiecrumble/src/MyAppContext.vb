' Runs the application as a tray icon that shows a default icon, a single named icon, or an
' animation whose frames are loaded from resources by name. setIcon stores the mode, name and
' frame count, and updateIcon applies them. For an animation, a background thread steps through
' the frames every 250 ms until the mode changes. Moving back to a still icon joins that thread,
' which stops at its next loop check. SwitchTo swaps the main form, and the Exit item or
' application exit disposes the icon.
Imports System.Runtime.InteropServices

Public Class MyAppContext
    Inherits System.Windows.Forms.ApplicationContext
    Public Enum icoType
        MAIN_APP
        SOLID
        ANI
    End Enum
    Private WithEvents _ni As New NotifyIcon
    Private _res As New cookiecrumble.cResources
    Private _icoType As icoType = icoType.MAIN_APP
    Private _icoName As String
    Private _icoFrames As Integer
    Private _waitframe As Integer
    Private _aniThread As Threading.Thread
    Private _myForm As Form

    Private Sub animateIcon()
        Do While _icoType = icoType.ANI
            System.Threading.Thread.Sleep(250)
            ' setIcon changes the name, the frame count and the counter under the same lock.
            SyncLock Me
                _waitframe += 1
                Try
                    ' With name "busy" and 4 frames, the resources used are "tray_busy1" to
                    ' "tray_busy4".
                    _ni.Icon = _res.GetIcon("tray_" & _icoName & _waitframe)
                Catch
                    ' If a frame fails to load, the thread ends. updateIcon's IsAlive check starts
                    ' a new thread the next time an animation is set.
                    Exit Sub
                End Try
                ' With 4 frames, frame 4 resets the counter to 0, and the next tick raises it to
                ' 1, so the loop restarts at "tray_busy1".
                If _waitframe >= _icoFrames Then
                    _waitframe = 0
                End If
            End SyncLock
        Loop
    End Sub

    Public Sub setIcon(Optional ByVal id As String = Nothing, Optional ByVal frames As Integer = 0)
        If id Is Nothing Then
            _icoType = icoType.MAIN_APP
            _icoName = Nothing

        ElseIf frames > 0 Then
            ' The counter goes back to the start under the animation's lock, so that a running
            ' thread never asks a shorter animation for a frame past its end.
            SyncLock Me
                _icoType = icoType.ANI
                _icoName = id
                _icoFrames = frames
                _waitframe = 0
            End SyncLock
        Else
            _icoType = icoType.SOLID
            _icoName = id
        End If
        Call updateIcon()
    End Sub

    Public ReadOnly Property appIcon() As NotifyIcon
        Get
            Return _ni
        End Get
    End Property
    Private Sub updateIcon()
        Select Case _icoType
            Case icoType.MAIN_APP

                ' Join blocks the caller until the thread sees the new mode, which can take up to
                ' one 250 ms sleep.
                If _aniThread IsNot Nothing Then _aniThread.Join()
                _aniThread = Nothing

                _ni.Icon = _res.GetIcon("tray_default")

            Case icoType.SOLID
                If _aniThread IsNot Nothing Then _aniThread.Join()
                _aniThread = Nothing

                _ni.Icon = _res.GetIcon("tray_" & _icoName)

            Case icoType.ANI

                _ni.Icon = _res.GetIcon("tray_" & _icoName & "1")
                ' Frame 1 is already shown here, so the thread's first tick shows frame 2.
                _waitframe = 1


                ' Only one animation thread exists. A running thread picks up the new name and
                ' frame count from the fields; one that ended on a frame that failed is replaced.
                If _aniThread Is Nothing OrElse Not _aniThread.IsAlive Then
                    _aniThread = New Threading.Thread(AddressOf animateIcon)
                    _aniThread.Start()
                End If
        End Select

    End Sub

    Public Sub New()

        ' The tray menu holds only Exit, which disposes the icon and ends the message loop.
        _defCM.MenuItems.Add(_defMenuItem)
        _ni.ContextMenu = _defCM
        _ni.Text = Application.ProductName
        AddHandler _defMenuItem.Click, AddressOf exitClicked

        ' Disposing on application exit removes the icon from the tray.
        AddHandler Application.ApplicationExit, AddressOf killIcon
    End Sub
    ''' <summary>
    ''' The current mode is applied before the icon becomes visible, so it never appears without an
    ''' image.
    ''' </summary>
    Public Sub showIcon()
        Call updateIcon()
        _ni.Visible = True
    End Sub
    Public Sub SwitchTo(ByVal NewForm As Form, Optional ByVal forceVis As Boolean = False)
        ' MainForm must already be set. It is pointed at the new form before the old one closes,
        ' so closing the old form does not end the context.
        Dim formToClose As Form = MainForm

        MainForm = NewForm
        formToClose.Visible = False
        NewForm.Show()
        formToClose.Close()
        If forceVis Then
            MainForm.Visible = True
            MainForm.WindowState = FormWindowState.Normal
        End If

    End Sub
    Private Sub exitClicked(ByVal sender As Object, _
        ByVal e As System.EventArgs)
        _ni.Dispose()
        Application.ExitThread()
    End Sub

    Public Event DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Passes the tray icon's double-click on as this class's own event, with the icon as sender.
    ''' </summary>
    Private Sub dblClick(ByVal sender As Object, _
            ByVal e As EventArgs) Handles _ni.DoubleClick
        RaiseEvent DoubleClick(sender, e)
    End Sub
    Private _defCM As New ContextMenu()
    Private _defMenuItem As New MenuItem("E&xit")
    Public Sub killIcon(ByVal sender As Object, ByVal e As System.EventArgs)
        _ni.Dispose()
    End Sub

End Class
