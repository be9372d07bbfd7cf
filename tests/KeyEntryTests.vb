''' <summary>
''' The key window, typed into and pasted into as a person does, with the refusing stand-in.
''' </summary>
Public Class KeyEntryTests

    ''' <summary>
    ''' The text around the key checks that KeyPattern finds the six groups inside other text. "Key"
    ''' is only three word characters before the colon, so the match starts at ABCD.
    ''' </summary>
    Private Const KEY_TEXT As String = "Key: ABCD-1234-EFGH-5678-IJKL-9012"

    ''' <summary>
    ''' Makes the form the main form as Main would, then waits until it is active and pumps. This
    ''' way posted keys and SendKeys reach its focused field.
    ''' </summary>
    Private Shared Function ShowKeyForm() As ActivationKeyForm
        Dim f As New ActivationKeyForm
        Prepare(f)
        f.Show()
        f.Activate()
        WaitFor(Function() Form.ActiveForm Is f)
        Pump()
        Return f
    End Function

    ''' <summary>
    ''' Keys pressed as a person presses them, down and then up, to the field with the focus.
    ''' </summary>
    Private Shared Sub Type(ByVal f As ActivationKeyForm, ByVal keys As String)
        For Each c As Char In keys
            ' The handle is read again for each character, because a full field hands the focus to
            ' the next one.
            Dim field As IntPtr = f.ActiveControl.Handle
            ' For the minus key the virtual-key code is &HBD. For letters and digits the
            ' upper-case character code is the key code, so a space posts VK_SPACE and vbBack
            ' posts VK_BACK.
            Dim vk As Integer = If(c = "-"c, &HBD, AscW(Char.ToUpper(c)))
            PostMessageA(field, &H100, vk, 0)
            Pump(100)
            PostMessageA(field, &H101, vk, 0)
            Pump(100)
        Next
    End Sub

    Private Shared Sub Paste(ByVal text As String)
        Clipboard.SetText(text)
        ' Ctrl+V arrives as a WM_KEYDOWN, which TextBoxPaste catches before the field does.
        SendKeys.SendWait("^v")
        Pump(150)
    End Sub

    Private Shared Function Fields(ByVal f As ActivationKeyForm) As String
        Return String.Join("-", f.Part1.Text, f.Part2.Text, f.Part3.Text, f.Part4.Text, f.Part5.Text, f.Part6.Text)
    End Function

    <Fact>
    Public Sub TypingTakesCapitalsAndDigitsAndMovesOn()
        Using f As ActivationKeyForm = ShowKeyForm()
            ' The dash and the space are expected to be dropped, and the fourth accepted character
            ' should move the focus on.
            Type(f, "ab- c1")
            Assert.Equal("ABC1", f.Part1.Text)
            Assert.True(f.Part2.Focused)
        End Using
    End Sub

    <Fact>
    Public Sub VerifyIsEnabledOnlyWhenAllSixAreFull()
        Using f As ActivationKeyForm = ShowKeyForm()
            For i As Integer = 1 To 6
                ' This is checked before each group is typed, so the button must stay disabled
                ' through five full fields.
                Assert.False(f.cmdVer.Enabled)
                Type(f, "1234")
            Next
            Assert.True(f.cmdVer.Enabled)
            Type(f, vbBack)
            Assert.False(f.cmdVer.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub VerifyWithTheRefusingServerSaysInvalidAndLetsTheKeyBeCorrected()
        Dim told As Boolean = False
        ' The handler is set up before the click, because PerformClick does not return while the
        ' modal message is open. The timer closes the message from inside that loop.
        WhenShown(Function(g) g.Text = "Invalid Key", Sub(g)
                                                           told = True
                                                           g.Close()
                                                       End Sub)
        Using f As ActivationKeyForm = ShowKeyForm()
            Paste(KEY_TEXT)
            f.cmdVer.PerformClick()
            Assert.True(told)
            Assert.True(f.Part1.Enabled And f.cmdVer.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub PastedKeyFillsAllSixFromAnyField()
        Using f As ActivationKeyForm = ShowKeyForm()
            f.Part4.Focus()
            Paste(KEY_TEXT)
            Assert.Equal("ABCD-1234-EFGH-5678-IJKL-9012", Fields(f))
            Assert.True(f.cmdVer.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TextWithoutAKeyPastesAsUsual()
        Using f As ActivationKeyForm = ShowKeyForm()
            ' "12" holds no key, so it pastes normally into Part1, and the join gives "12"
            ' followed by five dashes.
            Paste("12")
            Assert.Equal("12-----", Fields(f))
        End Using
    End Sub

    <Fact>
    Public Sub KeyOnTheClipboardFillsTheFieldsOnActivation()
        Using other As New Form, f As ActivationKeyForm = ShowKeyForm()
            other.Show()
            other.Activate()
            WaitFor(Function() Form.ActiveForm Is other)
            Clipboard.SetText(KEY_TEXT)
            f.Activate()
            Assert.True(WaitFor(Function() f.Part6.Text = "9012"))
            Assert.Equal("ABCD-1234-EFGH-5678-IJKL-9012", Fields(f))
        End Using
    End Sub

    <Fact>
    Public Sub EmptyTextOnTheClipboardKeepsTheTypedFieldsOnActivation()
        Using other As New Form, f As ActivationKeyForm = ShowKeyForm()
            Type(f, "ABCD")
            other.Show()
            other.Activate()
            WaitFor(Function() Form.ActiveForm Is other)
            Clipboard.SetDataObject(New DataObject(DataFormats.Text, ""), True)
            f.Activate()
            Assert.True(WaitFor(Function() Form.ActiveForm Is f))
            Pump()
            Assert.Equal("ABCD-----", Fields(f))
        End Using
    End Sub

End Class
