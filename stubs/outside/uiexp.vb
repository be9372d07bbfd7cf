' Stand-in for the outside uiexp library, which no registry serves: once AddHandler has run,
' an unhandled exception, on the UI thread or any other, is shown to the user with its
' message, and the program ends.
Namespace uiexp
    Public Class UnhandledExceptionManager

        Public Shared Sub [AddHandler]()
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
            AddHandler Application.ThreadException, AddressOf OnThreadException
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
        End Sub

        Private Shared Sub OnThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
            Report(e.Exception)
        End Sub

        Private Shared Sub OnUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
            Report(CType(e.ExceptionObject, Exception))
        End Sub

        Private Shared Sub Report(ByVal ex As Exception)
            MessageBox.Show("An unexpected error occurred: " & ex.Message & vbCrLf & Application.ProductName & " will now exit.", _
                Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Environment.Exit(1)
        End Sub
    End Class
End Namespace
