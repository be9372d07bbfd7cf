Namespace Global.ccprf.ccprf

    ''' <summary>
    ''' The program's saved settings. The licence key is kept in the current user's registry, so
    ''' it survives a restart; setting it to Nothing removes it.
    ''' </summary>
    Public Class CC_Settings

        ' Named after the program's assembly, whichever program hosts this class.
        Private ReadOnly m_path As String = "Software\" & GetType(CC_Settings).Assembly.GetName().Name

        Public Property Key() As String
            Get
                Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_path, False)
                If regKey Is Nothing Then
                    Return Nothing
                End If
                Key = CStr(regKey.GetValue("Key"))
                regKey.Close()
            End Get
            Set(ByVal value As String)
                Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(m_path)
                If value Is Nothing Then
                    regKey.DeleteValue("Key", False)
                Else
                    regKey.SetValue("Key", value)
                End If
                regKey.Close()
            End Set
        End Property

    End Class

End Namespace
