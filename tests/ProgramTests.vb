''' <summary>
''' The program started as its users start it, with the refusing licence stand-in.
''' </summary>
Public Class ProgramTests

    Private Const WM_CLOSE As Integer = &H10
    ' The loader's Continue button: Mono names each control's window after its text. (The
    ' loader's own title, the program's name, is also that of a hidden window of GTK's.)
    Private Const LOADER As String = "&Continue"

    ''' <summary>
    ''' Starts the program with the arguments, checks it, and ends it if it still runs.
    ''' </summary>
    Private Shared Sub Run(ByVal check As Action(Of Process), ByVal ParamArray args As String())
        Using program As Process = StartProgram(args)
            Try
                check(program)
            Finally
                If Not program.HasExited Then program.Kill()
                program.WaitForExit()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub StartWithoutKeyShowsTheLoader()
        Run(Sub(program) Assert.True(WindowShows(LOADER)))
    End Sub

    <Fact>
    Public Sub SavedKeyThatServerRejectsIsClearedAndTheProgramEnds()
        Dim settings As New ccprf.ccprf.CC_Settings
        settings.Key = "ABCD-1234-EFGH-5678-IJKL-9012"
        Run(Sub(program)
                Assert.True(WindowShows("Product Key Invalid"))
                PostMessageA(FindWindowA(Nothing, "Product Key Invalid"), WM_CLOSE, 0, 0)
                Assert.True(program.WaitForExit(10000))
            End Sub)
        ' The next start takes the path of no saved key.
        StartWithoutKeyShowsTheLoader()
    End Sub

    <Fact>
    Public Sub RegOpensTheKeyWindow()
        Run(Sub(program) Assert.True(WindowShows("Software Activation Key")), "/reg")
    End Sub

    <Fact>
    Public Sub KillClosesTheRunningCopy()
        ' With no copy running it ends at once.
        Run(Sub(killer) Assert.True(killer.WaitForExit(5000)), "/kill")
        Run(Sub(program)
                Assert.True(WindowShows(LOADER))
                Run(Sub(killer) Assert.True(killer.WaitForExit(15000)), "/kill")
                Assert.True(program.WaitForExit(5000))
                ' It closed by itself within the grace period, before the kill.
                Assert.Equal(0, program.ExitCode)
            End Sub)
    End Sub

    <Fact>
    Public Sub SecondCopyEndsAndTheFirstStays()
        Run(Sub(program)
                Assert.True(WindowShows(LOADER))
                Run(Sub(second) Assert.True(second.WaitForExit(10000)))
                Assert.False(program.HasExited)
            End Sub)
    End Sub

End Class
