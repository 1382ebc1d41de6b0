' Keeps the uninstaller's view settings under a per-user registry key and offers small helpers
' that act on registry keys given as one full path string. Each settings property reads or writes
' its own named value under configKeyName in Registry.CurrentUser on every access, so nothing is
' cached and a change is visible at once to the next read. The key helpers all first split the
' full path with ConvertToMainRegistryKeyAndSubKeyString into a root key and a subkey, then open,
' rewrite or delete it. GetDirSize is a separate recursive walk that totals file sizes on disk.
Imports WMPCL.OperateRegistry
Imports WMPCL.WindowsAnalyze
Imports WMPCL.VistaChkMacr0
Imports WMPCL.WindowsOSTool_WMP
Imports WMPCL.FileDirectoryInfo
Imports WMPCL.FormatUnit
Imports WMPCL.FormSetting
Imports Microsoft.Win32
Imports System.IO
Imports System.Security.Permissions

Namespace SmartUninstaller
Module Module_ConfigUninstallerItems

    Public appTitle As String = My.Application.Info.Title
    ''' <summary>
    ''' Subkey under Registry.CurrentUser that holds every setting of this module; changing it moves
    ''' all of them at once.
    ''' </summary>
    Public configKeyName As String = WMPCL.SoftwareInfo.SubProgramRegistryConfigKey

    Public Property LastViewDate As String
        Get
            ' If the value is missing, the default is the date 30 days back, written as yyyyMMdd,
            ' the form the scan parses.
            Return REG_SZ_GetValue(Registry.CurrentUser, configKeyName, "LastViewDate", Date.Today.AddDays(-30).ToString("yyyyMMdd"))
        End Get
        Set(ByVal value As String)
            ' The text is stored as given, so callers should pass the same yyyyMMdd form that the
            ' getter's default uses.
            REG_SZ_SetValue(Registry.CurrentUser, configKeyName, "LastViewDate", value, False)
        End Set
    End Property

    Public Property NotMarkedRED As Boolean
        Get
            Return REG_DWORD_Boolean_GetValue(Registry.CurrentUser, configKeyName, "NotMarkedRED", False, False)
        End Get
        Set(ByVal value As Boolean)
            REG_DWORD_Boolean_SetValue(Registry.CurrentUser, configKeyName, "NotMarkedRED", value, True, False)
        End Set
    End Property

    Public Property RecentlyInstalledPeriod As Integer
        Get
            Return REG_DWORD_GetValue(Registry.CurrentUser, configKeyName, "RecentlyInstalledPeriod", 1)
        End Get
        Set(ByVal value As Integer)
            REG_DWORD_SetValue(Registry.CurrentUser, configKeyName, "RecentlyInstalledPeriod", value, -2)
        End Set
    End Property

    Public Property ShowHotFix As Boolean
        Get
            Return REG_DWORD_Boolean_GetValue(Registry.CurrentUser, configKeyName, "ShowHotFix", False, False)
        End Get
        Set(ByVal value As Boolean)
            REG_DWORD_Boolean_SetValue(Registry.CurrentUser, configKeyName, "ShowHotFix", value, True, False)
        End Set
    End Property

    Public Property ShowMicrosoft As Boolean
        Get
            Return REG_DWORD_Boolean_GetValue(Registry.CurrentUser, configKeyName, "ShowMicrosoft", False, False)
        End Get
        Set(ByVal value As Boolean)
            REG_DWORD_Boolean_SetValue(Registry.CurrentUser, configKeyName, "ShowMicrosoft", value, True, False)
        End Set
    End Property

    Public Property ListViewMode As View
        Get
            Dim stringValue As String = REG_SZ_GetValue(Registry.CurrentUser, configKeyName, "ListViewMode", "")
            ' Only the exact texts "Details" and "List" are recognised; a missing value ("") or
            ' any other stored text comes back as LargeIcon.
            Select Case stringValue
                Case "Details"
                    Return View.Details
                Case "List"
                    Return View.List
                Case Else
                    Return View.LargeIcon
            End Select
        End Get
        Set(ByVal value As View)
            ' The enum's name is stored, e.g. View.Details is saved as "Details", which the getter
            ' matches by that exact text.
            REG_SZ_SetValue(Registry.CurrentUser, configKeyName, "ListViewMode", value.ToString, False)
        End Set
    End Property

    Public Property SortColumnID As Integer
        Get
            Return REG_DWORD_GetValue(Registry.CurrentUser, configKeyName, "SortColumnID", 0)
        End Get
        Set(ByVal value As Integer)
            REG_DWORD_SetValue(Registry.CurrentUser, configKeyName, "SortColumnID", value, -2)
        End Set
    End Property

    Public Property LastSortOrder As SortOrder
        Get
            ' The stored number is cast straight to SortOrder (0 None, 1 Ascending, 2 Descending);
            ' CType does no range check, so a stored 5 comes back as an unnamed SortOrder value.
            Return CType(REG_DWORD_GetValue(Registry.CurrentUser, configKeyName, "LastSortOrder", 0), SortOrder)
        End Get
        Set(ByVal value As SortOrder)
            REG_DWORD_SetValue(Registry.CurrentUser, configKeyName, "LastSortOrder", value, -2)
        End Set
    End Property

    Public Property BackupRegistryDirectory As String
        Get
            ' When no folder has been saved yet, backups default to the folder the application
            ' started from.
            Return REG_SZ_GetValue(Registry.CurrentUser, configKeyName, "BackupRegistryDirectory", Application.StartupPath)
        End Get
        Set(ByVal value As String)
            REG_SZ_SetValue(Registry.CurrentUser, configKeyName, "BackupRegistryDirectory", value, False)
        End Set
    End Property

    ''' <summary>
    ''' Sums file lengths recursively and gives a best-effort total: a file whose length can't be
    ''' read is skipped, and a folder whose files or subfolders can't be listed adds only what could
    ''' be read. Example: files of 100 and 200 bytes plus a subfolder holding one 50-byte file give
    ''' 350; an empty or unreadable folder gives 0.
    ''' </summary>
    Public Function GetDirSize(ByVal dirInfo As DirectoryInfo) As Long
        Dim size As Long = 0
        Try
            Dim objFile As FileInfo
            For Each objFile In dirInfo.GetFiles()
                Try
                    size += objFile.Length
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
        'get folder info
        Try
            Dim objDir As DirectoryInfo
            ' Recurses once per subfolder, so the call depth grows with the nesting depth of the
            ' tree.
            For Each objDir In dirInfo.GetDirectories()
                size += GetDirSize(objDir)
            Next
        Catch ex As Exception
        End Try
        'back folder's file size info
        Return size
    End Function

    ''' <summary>
    ''' Check If Registry Key exists
    ''' </summary>
    ''' <param name="RegKey">Full registry path, like "CurrentUser\Control Panel"</param>
    Public Function IsExistSubKey(ByVal RegKey As String) As Boolean
        Dim MainKey As RegistryKey = Nothing
        Dim SubKey As String = ""
        ' MainKey and SubKey are filled in by reference; if MainKey is left Nothing, the call
        ' below throws inside the Try and the function returns False.
        ConvertToMainRegistryKeyAndSubKeyString(RegKey, MainKey, SubKey)
        Try
            ' Opened read-only and closed at once, since only whether the key exists matters.
            Dim iniKey As RegistryKey = MainKey.OpenSubKey(SubKey)
            If iniKey IsNot Nothing Then
                iniKey.Close()
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Deletes the whole key named by the path and passes on REG_DeleteSubKey's result; unlike
    ''' IsExistSubKey, there is no Try here, so any exception reaches the caller.
    ''' </summary>
    Function LogOffInstalledItem(ByVal RegKey As String) As Boolean
        Dim MainKey As RegistryKey = Nothing
        Dim SubKey As String = ""
        ConvertToMainRegistryKeyAndSubKeyString(RegKey, MainKey, SubKey)
        Return REG_DeleteSubKey(MainKey, SubKey)
    End Function

    Function RenameDisplayName(ByVal RegKey As String, ByVal NewDisplayName As String) As Boolean
        Dim MainKey As RegistryKey = Nothing
        Dim SubKey As String = ""
        ConvertToMainRegistryKeyAndSubKeyString(RegKey, MainKey, SubKey)
        Try
            ' An empty name is refused and gives False without touching the registry; otherwise
            ' only the DisplayName value is rewritten, and True means the write returned without
            ' throwing.
            If NewDisplayName <> "" Then
                REG_SZ_SetValue(MainKey, SubKey, "DisplayName", NewDisplayName, False)
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Sub CloseReg()
        ' Closes the three root keys that this module and the imported registry helpers reach
        ' through Registry.
        Registry.ClassesRoot.Close()
        Registry.LocalMachine.Close()
        Registry.CurrentUser.Close()
    End Sub

    Public Sub RemoveRegKey(ByVal subKeyName As String)
        Dim MainKey As RegistryKey = Nothing
        Dim SubKey As String = ""
        ConvertToMainRegistryKeyAndSubKeyString(subKeyName, MainKey, SubKey)
        ' The deletion's result is discarded, so callers get no word of whether the key was
        ' removed.
        REG_DeleteSubKey(MainKey, SubKey)
    End Sub

    Public Sub RemoveValue(ByVal subKeyName As String, ByVal ValueName As String)
        Dim MainKey As RegistryKey = Nothing
        Dim SubKey As String = ""
        ConvertToMainRegistryKeyAndSubKeyString(subKeyName, MainKey, SubKey)
        ' As with RemoveRegKey, the outcome of deleting the value is not reported back.
        REG_DeleteValue(MainKey, SubKey, ValueName)
    End Sub

End Module
End Namespace
