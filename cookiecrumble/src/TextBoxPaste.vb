Imports System.Text.RegularExpressions

''' <summary>
''' Watches one key field for a paste. When the pasted clipboard text holds a whole key, the
''' paste is kept out of the 4-character field and OnPasteKey hands on the key's six parts as
''' groups 1 to 6; any other paste goes on as usual. Pastes are caught as messages in the
''' application's queue, before the field sees them: Ctrl+V and Shift+Insert (which Mono's text
''' box pastes without any WM_PASTE) and WM_PASTE itself.
''' </summary>
Public Class TextBoxPaste
    Implements IMessageFilter

    ''' <summary>
    ''' Six runs of four word characters anywhere in the text, with optional dashes between
    ''' them; key_Activated reads the clipboard with the same pattern.
    ''' </summary>
    Public Const KeyPattern As String = "([\w]{4})-*([\w]{4})-*([\w]{4})-*([\w]{4})-*([\w]{4})-*([\w]{4})-*"

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_PASTE As Integer = &H302

    Private m_textBox As TextBox

    Public Event OnPasteKey(ByVal Groups As GroupCollection)

    Public Sub New(ByVal textBox As TextBox)
        m_textBox = textBox
        Application.AddMessageFilter(Me)
        AddHandler textBox.Disposed, AddressOf textBox_Disposed
    End Sub

    Private Sub textBox_Disposed(ByVal sender As Object, ByVal e As EventArgs)
        Application.RemoveMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If Not m_textBox.IsHandleCreated OrElse m.HWnd <> m_textBox.Handle Then
            Return False
        End If
        Dim keyData As Keys = CType(m.WParam.ToInt32(), Keys) Or Control.ModifierKeys
        If m.Msg = WM_PASTE Or (m.Msg = WM_KEYDOWN And (keyData = (Keys.Control Or Keys.V) Or keyData = (Keys.Shift Or Keys.Insert))) Then
            Return PasteKey()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Raises OnPasteKey and returns True when the clipboard holds a whole key.
    ''' </summary>
    Private Function PasteKey() As Boolean
        Dim m As Match = New Regex(KeyPattern).Match(Clipboard.GetText())
        If m.Success Then
            RaiseEvent OnPasteKey(m.Groups)
        End If
        Return m.Success
    End Function

End Class
