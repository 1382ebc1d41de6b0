' Stand-in for the W7MPCL class library (the maker's own, not to be had): the typed registry value
' helpers that RegistrySettings calls, and the jump to a key in the Registry Editor, which is a
' Windows host program and is not rebuilt.
Imports Microsoft.Win32

Namespace W7MPCL
    Public Class MyClsBlnREG_DWORD
        ''' <summary>
        ''' True when the DWORD is nonzero; False when the key or the value is missing.
        ''' </summary>
        Public Shared Function RegIsSeted(ByVal root As RegistryKey, ByVal keyPath As String, ByVal name As String) As Boolean
            Return MyClsREG_DWORD.GetRegValue(root, keyPath, name, 0) <> 0
        End Function

        Public Shared Sub SetRegValue(ByVal root As RegistryKey, ByVal keyPath As String, ByVal name As String, ByVal value As Boolean)
            MyClsREG_DWORD.SetRegValue(root, keyPath, name, If(value, 1, 0), -2)
        End Sub
    End Class

    Public Class MyClsREG_DWORD
        Public Shared Function GetRegValue(ByVal root As RegistryKey, ByVal keyPath As String, ByVal name As String, ByVal defaultValue As Integer) As Integer
            Using key As RegistryKey = root.OpenSubKey(keyPath)
                If key Is Nothing Then Return defaultValue
                Return CInt(key.GetValue(name, defaultValue))
            End Using
        End Function

        ''' <summary>
        ''' Creates the key when it is missing. Every caller passes -2 as the last argument; what it
        ''' means can't be seen, so it is taken and not used.
        ''' </summary>
        Public Shared Sub SetRegValue(ByVal root As RegistryKey, ByVal keyPath As String, ByVal name As String, ByVal value As Integer, ByVal unknown As Integer)
            Using key As RegistryKey = root.CreateSubKey(keyPath)
                key.SetValue(name, value, RegistryValueKind.DWord)
            End Using
        End Sub
    End Class

    Public Class MyClsREG_SZ
        Public Shared Function GetRegValue(ByVal root As RegistryKey, ByVal keyPath As String, ByVal name As String, ByVal defaultValue As String) As String
            Using key As RegistryKey = root.OpenSubKey(keyPath)
                If key Is Nothing Then Return defaultValue
                Return CStr(key.GetValue(name, defaultValue))
            End Using
        End Function

        Public Shared Sub SetRegValue(ByVal root As RegistryKey, ByVal keyPath As String, ByVal name As String, ByVal value As String)
            Using key As RegistryKey = root.CreateSubKey(keyPath)
                key.SetValue(name, value, RegistryValueKind.String)
            End Using
        End Sub
    End Class

    Public Class RegistryJump
        ''' <summary>
        ''' Stores keyPath as the Registry Editor's last key, which it opens at, and starts the
        ''' editor where there is one. The text argument is taken as callers pass it.
        ''' </summary>
        Public Shared Sub RegEditJump(ByVal keyPath As String, ByVal text As String)
            MyClsREG_SZ.SetRegValue(Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Applets\Regedit", "LastKey", keyPath)
            Dim regedit As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "regedit.exe")
            If IO.Path.IsPathRooted(regedit) AndAlso IO.File.Exists(regedit) Then Process.Start(regedit)
        End Sub
    End Class
End Namespace
