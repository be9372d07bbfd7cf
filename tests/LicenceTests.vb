Imports ccprf.ccprf

''' <summary>
''' AppAPI against the refusing licence stand-in and an unreachable server, and the saved key.
''' </summary>
Public Class LicenceTests

    Private Const KEY As String = "ABCD-1234-EFGH-5678-IJKL-9012"
    ''' <summary>
    ''' A loopback address that the tests expect to accept no connection.
    ''' </summary>
    Private Const NOWHERE As String = "http://127.0.0.1:9/"

    <Fact>
    Public Sub RefusedKeyIsInvalidAndNotKept()
        Dim api As New AppAPI
        Assert.Equal(AppAPI.AuthStatus.KeyInvalid, api.SetKey(KEY))
        Assert.Null(api.ProductKey)
        ' Main's no-key path: the answer is no trial, and no demo.
        Assert.Equal(AppAPI.AuthStatus.BAD_KEY, api.ActiveTrialKey())
        Assert.False(api.DemoMode)
    End Sub

    <Fact>
    Public Sub UnreachableServerThrowsWithoutAlert()
        ' With the last argument False, no connectionError dialog is expected, and the failure
        ' comes back only as connectError.
        Assert.Throws(Of connectError)(Function() New AppAPI().GetPage(NOWHERE, "cmd=auth", False))
    End Sub

    <Fact>
    Public Sub ConnectionErrorRetriesUntilCancelled()
        Dim seen As New List(Of Form)
        Dim errorText As String = Nothing
        Dim answer As Action(Of Form) = Nothing
        ' The first dialog re-arms WhenShown for a different connectionError before clicking
        ' Retry, because Retry makes GetPage try again and show a new dialog. The second dialog is
        ' cancelled, which ends GetPage with connectError.
        answer = Sub(f)
                     Dim dialog As connectionError = CType(f, connectionError)
                     seen.Add(f)
                     errorText = dialog.lblErrorType.Text
                     If seen.Count = 1 Then
                         WhenShown(Function(g) TypeOf g Is connectionError AndAlso Not seen.Contains(g), answer)
                         dialog.cmdRetry.PerformClick()
                     Else
                         dialog.cmdCancel.PerformClick()
                     End If
                 End Sub
        Prepare(New Form)
        WhenShown(Function(g) TypeOf g Is connectionError, answer)
        Assert.Throws(Of connectError)(Function() New AppAPI().GetPage(NOWHERE, "cmd=auth"))
        Assert.Equal(2, seen.Count)
        Assert.False(String.IsNullOrEmpty(errorText))
    End Sub

    <Fact>
    Public Sub SavedKeySurvivesANewSettingsAndNothingClearsIt()
        Dim settings As New CC_Settings
        settings.Key = KEY
        ' A fresh CC_Settings reads the value from the registry, not from the instance that set
        ' it.
        Assert.Equal(KEY, New CC_Settings().Key)
        settings.Key = Nothing
        Assert.Null(New CC_Settings().Key)
    End Sub

End Class
