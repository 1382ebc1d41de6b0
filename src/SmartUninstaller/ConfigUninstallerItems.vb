' Keeps the uninstaller's settings as values under a per-user registry key and provides helpers
' that measure folder sizes and check, rename or delete registry keys given as full path strings.
' Every settings property reads or writes the registry on each access, so this module caches
' nothing and a change is seen at once. The key helpers first split the full key string into a
' root key and a subkey path with KeyStringToMainRegKeyAndSubKeyString, then act on that pair.
Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports W10MPCL

Namespace SmartUninstaller
Module ConfigUninstallerItems

    Public appTitle As String = My.Application.Info.Title

    ''' <summary>
    ''' Every settings property below stores its value under this key in Registry.CurrentUser.
    ''' </summary>
    Public configKeyName As String = SoftwareInfo.SubProgramRegistryConfigKey
    Public Property NotMarkedRED As Boolean
        Get
            Return OperateRegistry.REG_DWORD_Boolean_GetValue(Registry.CurrentUser, configKeyName, "NotMarkedRED", False, False)
        End Get
        Set(ByVal value As Boolean)
            OperateRegistry.REG_DWORD_Boolean_SetValue(Registry.CurrentUser, configKeyName, "NotMarkedRED", value, True, False)
        End Set
    End Property
    Public Property ShowHotFix As Boolean
        Get
            Return OperateRegistry.REG_DWORD_Boolean_GetValue(Registry.CurrentUser, configKeyName, "IsShowHotFix", False, False)
        End Get
        Set(ByVal value As Boolean)
            OperateRegistry.REG_DWORD_Boolean_SetValue(Registry.CurrentUser, configKeyName, "IsShowHotFix", value, True, False)
        End Set
    End Property


    Public Property ShowMicrosoft As Boolean
        Get
            Return OperateRegistry.REG_DWORD_Boolean_GetValue(Registry.CurrentUser, configKeyName, "IsShowMicrosoft", False, False)
        End Get
        Set(value As Boolean)
            OperateRegistry.REG_DWORD_Boolean_SetValue(Registry.CurrentUser, configKeyName, "IsShowMicrosoft", value, True, False)
        End Set
    End Property

    Public Property ListViewMode As System.Windows.Forms.View
        Get
            ' The empty fallback sends a missing value to Case Else, so the default is LargeIcon.
            Dim mode As String = OperateRegistry.REG_SZ_GetValue(Registry.CurrentUser, configKeyName, "ListViewMode", "")
            ' Only "Details" and "List" are recognised. Setting View.SmallIcon stores "SmallIcon",
            ' which reads back as LargeIcon.
            Select Case mode
                Case "Details"
                    Return View.Details
                Case "List"
                    Return View.List
                Case Else
                    Return View.LargeIcon
            End Select
        End Get
        Set(ByVal value As System.Windows.Forms.View)
            ' ToString writes the enum member name, which is the same text the getter compares
            ' against.
            OperateRegistry.REG_SZ_SetValue(Registry.CurrentUser, configKeyName, "ListViewMode", value.ToString, False)
        End Set
    End Property

    Public Property SortColumnID As Integer
        Get
            Return OperateRegistry.REG_DWORD_GetValue(Registry.CurrentUser, configKeyName, "SortColumnID", 0)
        End Get
        Set(value As Integer)
            OperateRegistry.REG_DWORD_SetValue(Registry.CurrentUser, configKeyName, "SortColumnID", value, -2)
        End Set
    End Property

    Public Property LastSortOrder As Windows.Forms.SortOrder
        Get
            ' The stored DWORD is converted back to the enum, so 0 reads as SortOrder.None, 1 as
            ' Ascending and 2 as Descending.
            Return OperateRegistry.REG_DWORD_GetValue(Registry.CurrentUser, configKeyName, "LastSortOrder", 0)
        End Get
        Set(value As Windows.Forms.SortOrder)
            OperateRegistry.REG_DWORD_SetValue(Registry.CurrentUser, configKeyName, "LastSortOrder", value, -2)
        End Set
    End Property

    Public Property BackupRegistryDirectory As String
        Get
            Return OperateRegistry.REG_SZ_GetValue(Registry.CurrentUser, configKeyName, "RegistryBackupDirectory", Application.StartupPath)
        End Get
        Set(value As String)
            OperateRegistry.REG_SZ_SetValue(Registry.CurrentUser, configKeyName, "RegistryBackupDirectory", value, False)
        End Set
    End Property

    ''' <summary>
    ''' Sums file lengths recursively and swallows every error, so an unreadable file or folder adds
    ''' 0 instead of stopping the walk. For example, files of 100 and 50 bytes plus a subfolder with
    ''' one 25-byte file total 175.
    ''' </summary>
    Public Function GetDirSize(ByVal dirInfo As DirectoryInfo) As Long
        Dim sizeBytes As Long = 0

        Try
            Dim files() As FileInfo = dirInfo.GetFiles
            For Each file As FileInfo In files
                Try
                    sizeBytes += file.Length
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
        ' This is a separate Try, so subfolders are still measured when GetFiles fails on this
        ' folder.
        Try
            Dim dirs() As DirectoryInfo = dirInfo.GetDirectories
            For Each dir As DirectoryInfo In dirs
                ' The recursive call catches its own errors, so one bad subfolder does not stop
                ' its siblings from being counted.
                sizeBytes += GetDirSize(dir)
            Next
        Catch ex As Exception
        End Try
        Return sizeBytes
    End Function
    ''' <summary>
    ''' Returns True only when the subkey actually opens. A missing key, or a Nothing root whose
    ''' OpenSubKey call throws inside the Try, both return False.
    ''' </summary>
    Public Function IsExistSubKey(ByVal RegKey As String) As Boolean
        Dim main_RegKey As RegistryKey = Nothing
        Dim sub_RegKey As String = ""
        OperateRegistry.KeyStringToMainRegKeyAndSubKeyString(RegKey, main_RegKey, sub_RegKey)

        Try
            ' Using disposes the opened key, so checking leaves no handle open.
            Using subKey As RegistryKey = main_RegKey.OpenSubKey(sub_RegKey)
                If subKey IsNot Nothing Then
                    Return True
                End If
            End Using
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Deletes the whole subtree. DeleteSubKeyTree with one argument throws when the key is
    ''' missing, so a missing key returns False, just as a permission error does.
    ''' </summary>
    Public Function LogOffInstalledItem(ByVal RegKey As String) As Boolean
        Dim main_RegKey As RegistryKey = Nothing
        Dim sub_RegKey As String = ""
        OperateRegistry.KeyStringToMainRegKeyAndSubKeyString(RegKey, main_RegKey, sub_RegKey)

        Try
            main_RegKey.DeleteSubKeyTree(sub_RegKey)
            Return True
        Catch
        End Try
        Return False
    End Function

    Public Function RenameDisplayName(ByVal RegKey As String, ByVal NewDisplayName As String) As Boolean
        Dim main_RegKey As RegistryKey = Nothing
        Dim sub_RegKey As String = ""
        OperateRegistry.KeyStringToMainRegKeyAndSubKeyString(RegKey, main_RegKey, sub_RegKey)

        Try
            ' An empty name returns False without writing anything.
            If NewDisplayName <> "" Then
                OperateRegistry.REG_SZ_SetValue(main_RegKey, sub_RegKey, "DisplayName", NewDisplayName, False)
                Return True
            End If
        Catch
        End Try
        Return False
    End Function

    Public Sub CloseReg()
        Registry.ClassesRoot.Close()
        Registry.LocalMachine.Close()
        Registry.CurrentUser.Close()
    End Sub

    ''' <summary>
    ''' DeleteSubKeyTree with False ignores a missing key, unlike LogOffInstalledItem. There is no
    ''' Try here, so other errors, such as access denied, reach the caller.
    ''' </summary>
    Public Sub RemoveRegKey(ByVal subKeyName As String)
        Dim mainKey As RegistryKey = Nothing
        Dim subKey As String = ""
        OperateRegistry.KeyStringToMainRegKeyAndSubKeyString(subKeyName, mainKey, subKey)
        mainKey.DeleteSubKeyTree(subKey, False)
    End Sub

    ''' <summary>
    ''' This call is not wrapped in Try, so whatever REG_DeleteValue raises reaches the caller.
    ''' </summary>
    Public Sub RemoveValue(ByVal subKeyName As String, ValueName As String)
        Dim mainKey As RegistryKey = Nothing
        Dim subKey As String = ""
        OperateRegistry.KeyStringToMainRegKeyAndSubKeyString(subKeyName, mainKey, subKey)
        OperateRegistry.REG_DeleteValue(mainKey, subKey, ValueName)
    End Sub
End Module
End Namespace
