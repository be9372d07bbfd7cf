' Collects an activation key typed into six four-character boxes (Part1 to Part6), submits it with
' myAPI.SetKey and moves the application on according to the returned AuthStatus. Typing is
' filtered and uppercased, focus moves to the next box when one fills, and cmdVer is enabled only
' once every box holds four characters. A whole key can also arrive at once: a TextBoxPaste
' wrapper raises OnPasteKey, or the clipboard text on activation matches TextBoxPaste.KeyPattern,
' and PasteKey splits its six regex groups across the boxes. Closing the form always shows
' AppContext.MainForm again.
Imports System.Text.RegularExpressions

Public Class ActivationKeyForm

#Region " Windows Form Designer generated code "

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ' eliminate text flicker
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)

    End Sub

#End Region

    ''' <summary>
    ''' The wrappers are declared WithEvents so that PasteKey can handle their OnPasteKey events;
    ''' they stay Nothing until key_Load creates them.
    ''' </summary>
    Private WithEvents tbp1 As TextBoxPaste
    Private WithEvents tbp2 As TextBoxPaste
    Private WithEvents tbp3 As TextBoxPaste
    Private WithEvents tbp4 As TextBoxPaste
    Private WithEvents tbp5 As TextBoxPaste
    Private WithEvents tbp6 As TextBoxPaste

    Private Sub key_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        adjustforDPI(Me, 0, 0)
        lblTopInstructions.Text = Resources.GetString("INPUT_KEY")
        ' The background is built from Width and Height as they stand after adjustforDPI has run.
        Me.BackgroundImage = frmBackground(Me.Width, Me.Height)
        tbp1 = New TextBoxPaste(Part1)
        tbp2 = New TextBoxPaste(Part2)
        tbp3 = New TextBoxPaste(Part3)
        tbp4 = New TextBoxPaste(Part4)
        tbp5 = New TextBoxPaste(Part5)
        tbp6 = New TextBoxPaste(Part6)
    End Sub

    ''' <summary>
    ''' Expects Groups(1) to Groups(6) to hold the six key parts captured by
    ''' TextBoxPaste.KeyPattern. It enables cmdVer directly, without the length check in anyFieldKU,
    ''' and places the caret after the fourth character of Part6.
    ''' </summary>
    Private Sub PasteKey(ByVal Groups As GroupCollection) Handles tbp1.OnPasteKey, tbp2.OnPasteKey, tbp3.OnPasteKey, tbp4.OnPasteKey, tbp5.OnPasteKey, tbp6.OnPasteKey
        Part1.Text = Groups(1).Value
        Part2.Text = Groups(2).Value
        Part3.Text = Groups(3).Value
        Part4.Text = Groups(4).Value
        Part5.Text = Groups(5).Value
        Part6.Text = Groups(6).Value
        Part6.Focus()
        Part6.Select(4, 0)
        cmdVer.Enabled = True
    End Sub

    Private Sub Part1to6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Part1.KeyPress, Part2.KeyPress, Part3.KeyPress, Part4.KeyPress, Part5.KeyPress, Part6.KeyPress
        e.Handled = filterKey(e)
    End Sub

    ''' <summary>
    ''' Moves focus only when the box is full, the caret is at its end and the next box is empty.
    ''' Editing an earlier part of a complete key therefore does not jump ahead. Part2 to Part5
    ''' follow the same rule.
    ''' </summary>
    Private Sub Part1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part1.KeyUp
        If Part1.Text.Length = 4 And Part1.SelectionStart = 4 And Part2.Text.Length = 0 Then
            Part2.Focus()
        End If
    End Sub

    Private Sub Part2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part2.KeyUp
        If Part2.Text.Length = 4 And Part2.SelectionStart = 4 And Part3.Text.Length = 0 Then
            Part3.Focus()
        End If
    End Sub

    Private Sub Part3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part3.KeyUp
        If Part3.Text.Length = 4 And Part3.SelectionStart = 4 And Part4.Text.Length = 0 Then
            Part4.Focus()
        End If
    End Sub

    Private Sub Part4_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part4.KeyUp
        If Part4.Text.Length = 4 And Part4.SelectionStart = 4 And Part5.Text.Length = 0 Then
            Part5.Focus()
        End If
    End Sub

    Private Sub Part5_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part5.KeyUp
        If Part5.Text.Length = 4 And Part5.SelectionStart = 4 And Part6.Text.Length = 0 Then
            Part6.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Runs on every key release in any box, alongside the Part1 to Part5 handlers. For example,
    ''' with five full boxes and three characters in Part6, cmdVer stays disabled until a fourth
    ''' character is typed.
    ''' </summary>
    Private Sub anyFieldKU(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Part1.KeyUp, Part2.KeyUp, Part3.KeyUp, _
       Part4.KeyUp, Part5.KeyUp, Part6.KeyUp
        If Part1.Text.Length = 4 And Part2.Text.Length = 4 And Part3.Text.Length = 4 And Part4.Text.Length = 4 And Part5.Text.Length = 4 And Part6.Text.Length = 4 Then
            cmdVer.Enabled = True
        Else
            cmdVer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the value for e.Handled, so True discards the key. VB Select Case does not fall
    ''' through, so the empty cases for letters, digits, backspace and the Ctrl shortcuts skip every
    ''' Return and exit with the default False, which lets the key through.
    ''' </summary>
    Private Function filterKey(ByVal e As System.Windows.Forms.KeyPressEventArgs) As Boolean
        Dim keyNum As Integer
        keyNum = Asc(e.KeyChar)
        Select Case keyNum
            Case 65 To 90 ' A-Z
            Case 48 To 57 ' 0-9
            Case 8 ' BACK
            Case 22 ' PASTE (CTRL-V)
            Case 3 ' COPY (CTRL-C)
            Case 24 ' CUT (CTRL-X)
            Case 26 ' UNDO (CTRL-Z)
                Return False 'Allow
            Case 97 To 122 'Force caps 
                ' Lowercase is converted to uppercase by subtracting 32, so 'a' (97) becomes 'A'
                ' (65). The uppercase character is sent as a new keystroke and the original is
                ' suppressed.
                SendKeys.Send(Chr(Asc(e.KeyChar) - 32))
                Return True
            Case Else ' Invalid entry - ignore
                Return True
        End Select
    End Function


    Private Sub key_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        AppContext.MainForm.Show()
    End Sub

    Private Sub key_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        Part1.Select()

    End Sub

    ''' <summary>
    ''' The boxes and the button are disabled, and DoEvents lets that disabled state paint before
    ''' the SetKey call. Every branch that returns here then falls through to the re-enabling at the
    ''' end.
    ''' </summary>
    Private Sub cmdVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVer.Click
        cmdVer.Enabled = False
        Part1.Enabled = False
        Part2.Enabled = False
        Part3.Enabled = False
        Part4.Enabled = False
        Part5.Enabled = False
        Part6.Enabled = False
        Application.DoEvents()

        ' The parts are joined with hyphens, giving a key of the form
        ' XXXX-XXXX-XXXX-XXXX-XXXX-XXXX.
        Dim tk As String = Part1.Text & "-" & Part2.Text & "-" & Part3.Text & "-" & Part4.Text & "-" & Part5.Text & "-" & Part6.Text
        Dim luac As AppAPI.AuthStatus

        luac = myAPI.SetKey(tk)
        Select Case luac
            Case AppAPI.AuthStatus.KeyInvalid
                MsgBox("The key provided appears to be invalid. Please check you entry and try again.", MsgBoxStyle.Critical, "Invalid Key")
            Case AppAPI.AuthStatus.KeyRevoked
                ' A revoked key is still saved to myAppSettings and myAPI.ProductKey before the
                ' form is hidden and the application switches to badkey.
                myAppSettings.Key = tk
                Me.Visible = False
                myAPI.ProductKey = tk
                AppContext.SwitchTo(New badkey, False)
            Case AppAPI.AuthStatus.KeyDisabled
                MsgBox("Your access to " & Application.ProductName & " is suspended.  You must E-mail support at support@vendor.example or call 1-800-555-0199 to re-activate your software. " & Application.ProductName & " will now exit.", MsgBoxStyle.Exclamation, "Access Suspended - Please Contact Support")
                Application.Exit()
            Case AppAPI.AuthStatus.KeyValidExpired
                myAppSettings.Key = tk
                Me.Visible = False
                MsgBox("Thank you for registering your copy of " & Application.ProductName & "!", MsgBoxStyle.Information, "Key Accepted")
                ' An existing frmMain is made visible and brought forward by switching TopMost on
                ' and then off; any other main form is replaced with a new frmMain.
                If AppContext.MainForm.Name = "frmMain" Then
                    Dim pf As frmMain
                    pf = CType(AppContext.MainForm, frmMain)
                    AppContext.MainForm.Visible = True
                    AppContext.MainForm.TopMost = True
                    AppContext.MainForm.TopMost = False
                Else
                    AppContext.SwitchTo(New frmMain, True)
                End If
            ' KeyValidExpired is already matched by the earlier case, so this branch runs only for
            ' KeyValidTrial.
            Case AppAPI.AuthStatus.KeyValidTrial, AppAPI.AuthStatus.KeyValidExpired
                myAppSettings.Key = tk
                Me.Visible = False
                MsgBox("Thank you for registering your copy of " & Application.ProductName & "!", MsgBoxStyle.Information, "Key Accepted")
                If AppContext.MainForm.Name = "frmMain" Then
                    Dim pf As frmMain
                    pf = CType(AppContext.MainForm, frmMain)
                    AppContext.MainForm.Visible = True
                    AppContext.MainForm.TopMost = True
                    AppContext.MainForm.TopMost = False

                Else
                    AppContext.SwitchTo(New frmMain, True)
                End If
        End Select
        cmdVer.Enabled = True
        Part1.Enabled = True
        Part2.Enabled = True
        Part3.Enabled = True
        Part4.Enabled = True
        Part5.Enabled = True
        Part6.Enabled = True
    End Sub

    Private Sub key_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The clipboard is checked each time the form is activated, so a key copied elsewhere
        ' fills the boxes as soon as the user returns to this form.
        If Clipboard.ContainsText() AndAlso Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then ' under Mono, GetDataObject() is Nothing for an empty clipboard, and ContainsText() is True for empty text
            Dim clipText As String = CType(Clipboard.GetDataObject().GetData(DataFormats.Text), String)
            Dim re As New Regex(TextBoxPaste.KeyPattern)
            Dim m As Match = re.Match(clipText)
            If (m.Success) Then
                PasteKey(m.Groups)
            End If
        End If
    End Sub
End Class
