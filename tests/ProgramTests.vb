''' <summary>
''' The program started as its users start it, with the refusing licence stand-in.
''' </summary>
Public Class ProgramTests

    Private Const WM_CLOSE As Integer = &H10
    ' The loader's Continue button: Mono names each control's window after its text. (The
    ' loader's own title, the program's name, is also that of a hidden window of GTK's.)
    Private Const LOADER As String = "&Continue"

    Private Shared Sub [End](ByVal program As Process)
        If Not program.HasExited Then program.Kill()
        program.WaitForExit()
    End Sub

    <Fact>
    Public Sub StartWithoutKeyShowsTheLoader()
        Using program As Process = StartProgram()
            Try
                Assert.True(WindowShows(LOADER))
            Finally
                [End](program)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SavedKeyThatServerRejectsIsClearedAndTheProgramEnds()
        Dim settings As New ccprf.ccprf.CC_Settings
        settings.Key = "ABCD-1234-EFGH-5678-IJKL-9012"
        Using program As Process = StartProgram()
            Try
                Assert.True(WindowShows("Product Key Invalid"))
                PostMessageA(FindWindowA(Nothing, "Product Key Invalid"), WM_CLOSE, 0, 0)
                Assert.True(program.WaitForExit(10000))
            Finally
                [End](program)
            End Try
        End Using
        ' The next start takes the path of no saved key.
        StartWithoutKeyShowsTheLoader()
    End Sub

    <Fact>
    Public Sub RegOpensTheKeyWindow()
        Using program As Process = StartProgram("/reg")
            Try
                Assert.True(WindowShows("Software Activation Key"))
            Finally
                [End](program)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub KillClosesTheRunningCopy()
        Using killer As Process = StartProgram("/kill")
            Assert.True(killer.WaitForExit(5000)) ' no copy runs: it ends at once
        End Using
        Using program As Process = StartProgram()
            Try
                Assert.True(WindowShows(LOADER))
                Using killer As Process = StartProgram("/kill")
                    Assert.True(killer.WaitForExit(15000))
                End Using
                Assert.True(program.WaitForExit(5000))
            Finally
                [End](program)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SecondCopyEndsAndTheFirstStays()
        Using program As Process = StartProgram()
            Try
                Assert.True(WindowShows(LOADER))
                Using second As Process = StartProgram()
                    Assert.True(second.WaitForExit(10000))
                End Using
                Assert.False(program.HasExited)
            Finally
                [End](program)
            End Try
        End Using
    End Sub

End Class
