Imports System.Runtime.InteropServices

''' <summary>
''' What the tests share: the Windows calls of the program (answered here by the stand-in in
''' stubs/), a message pump, and the program started as its users start it.
''' </summary>
Module Helpers

    <DllImport("user32.dll")>
    Function FindWindowA(ByVal className As String, ByVal title As String) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Function PostMessageA(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    Public ReadOnly Root As String = IO.Path.GetFullPath(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Helpers).Assembly.Location), "..", "..", "..", ".."))

    ''' <summary>
    ''' Handles this thread's messages until the condition holds or the time is up.
    ''' </summary>
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal milliseconds As Integer = 5000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While watch.ElapsedMilliseconds < milliseconds
        Return condition()
    End Function

    Sub Pump(Optional ByVal milliseconds As Integer = 300)
        WaitFor(Function() False, milliseconds)
    End Sub

    ''' <summary>
    ''' What Main sets up before its first window: the scale of a 96-per-inch screen, an empty
    ''' clipboard, and the main form.
    ''' </summary>
    Sub Prepare(ByVal mainForm As Form)
        cookiecrumble.scaleX = 1
        cookiecrumble.scaleY = 1
        Clipboard.Clear()
        cookiecrumble.AppContext.MainForm = mainForm
    End Sub

    ''' <summary>
    ''' Answers the first open window that fits, from inside the modal loop that shows it.
    ''' </summary>
    Sub WhenShown(ByVal fits As Func(Of Form, Boolean), ByVal answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If fits(f) Then
                                           timer.Stop()
                                           answer(f)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Starts the program as run.sh does: Mono's launcher under the program's name.
    ''' </summary>
    Function StartProgram(ByVal ParamArray args As String()) As Process
        Dim info As New ProcessStartInfo(IO.Path.Combine(Root, "build", "cookiecrumble"), _
            """" & IO.Path.Combine(Root, "cookiecrumble", "src", "bin", "Release", "net48", "cookiecrumble.exe") & """ " & String.Join(" ", args))
        info.UseShellExecute = False
        Return Process.Start(info)
    End Function

    ''' <summary>
    ''' Waits for a window of the title to appear on the display.
    ''' </summary>
    Function WindowShows(ByVal title As String) As Boolean
        Return WaitFor(Function() FindWindowA(Nothing, title) <> IntPtr.Zero, 15000)
    End Function

End Module
