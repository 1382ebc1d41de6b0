' Keeps the application's user preferences as values under one per-user (HKEY_CURRENT_USER)
' subkey, and provides helpers that act on full registry path strings. The subkey path is built
' once, when the module is first used, from the company name and product name. Boolean, integer
' and string settings are read and written through the W7MPCL helper classes. ListViewMode instead
' opens the key directly and stores the enum member's name. The path helpers work out the root
' hive from a prefix or a leading segment, then test, delete or write keys. Most members swallow
' exceptions and report failure as a default value or False.
Namespace App.Settings
    Module RegistrySettings
        ''' <summary>
        ''' The product name must contain a hyphen, because element 1 of its split is read. The
        ''' trimmed text before the first hyphen and the text after it become separate path
        ''' segments. For example, "Tool - Pro" gives "Tool" and "Pro".
        ''' </summary>
        Private ConfigKeyName As String = StringLookup.GetString(12368) & Trim(My.Application.Info.CompanyName) & StringLookup.GetString(3238) & Trim(My.Application.Info.ProductName.Split("-"c)(0)) & StringLookup.GetString(3238) & Trim(My.Application.Info.ProductName.Split("-"c)(1))
        ''' <summary>
        ''' The getter goes through MyClsBlnREG_DWORD.RegIsSeted and the setter through SetRegValue,
        ''' both on the per-user configuration key under their own value name; ShowHotFix and
        ''' ShowMicrosoft below repeat this pattern with different value names.
        ''' </summary>
        Property NotMarkedRed() As Boolean
            Get
                Return W7MPCL.MyClsBlnREG_DWORD.RegIsSeted(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12072))
            End Get
            Set(ByVal nValue As Boolean)
                W7MPCL.MyClsBlnREG_DWORD.SetRegValue(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12072), nValue)
            End Set
        End Property
        Property ShowHotFix() As Boolean
            Get
                Return W7MPCL.MyClsBlnREG_DWORD.RegIsSeted(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12097))
            End Get
            Set(ByVal nValue As Boolean)
                W7MPCL.MyClsBlnREG_DWORD.SetRegValue(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12097), nValue)
            End Set
        End Property
        Property ShowMicrosoft() As Boolean
            Get
                Return W7MPCL.MyClsBlnREG_DWORD.RegIsSeted(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12118))
            End Get
            Set(ByVal nValue As Boolean)
                W7MPCL.MyClsBlnREG_DWORD.SetRegValue(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12118), nValue)
            End Set
        End Property
        ''' <summary>
        ''' The setting is stored as a string (the View name written by the setter), not as a DWORD,
        ''' so it is read and written through RegistryKey directly.
        ''' </summary>
        Property ListViewMode() As View
            Get
                Dim sValue As String = ""
                Try
                    ' If the configuration key does not exist yet, OpenSubKey returns Nothing and
                    ' GetValue throws. The exception is swallowed, so sValue stays empty.
                    Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ConfigKeyName)
                        sValue = CStr(key.GetValue(StringLookup.GetString(12145), ""))
                    End Using
                Catch ex As Exception
                End Try

                ' Any unmatched text, including the empty string left by a failed read, falls back
                ' to LargeIcon.
                Select Case sValue
                    Case StringLookup.GetString(6515)
                        Return View.Details
                    Case StringLookup.GetString(6768)
                        Return View.List
                    Case Else
                        Return View.LargeIcon
                End Select
            End Get
            Set(ByVal value As View)
                Try
                    ' CreateSubKey opens the key or creates it, so the first save works on a fresh
                    ' profile; write failures are ignored.
                    Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ConfigKeyName)
                        key.SetValue(StringLookup.GetString(12145), value.ToString())
                    End Using
                Catch ex As Exception

                End Try
            End Set
        End Property
        Property SortColumnID() As Integer
            Get
                ' Returns 0 when the value has never been stored.
                Return W7MPCL.MyClsREG_DWORD.GetRegValue(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12170), 0)
            End Get
            Set(ByVal value As Integer)
                W7MPCL.MyClsREG_DWORD.SetRegValue(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12170), value, -2)
            End Set
        End Property
        Property LastSortOrder() As SortOrder
            Get
                ' The stored integer is cast back to the enum, so the default 0 reads as
                ' SortOrder.None.
                Return CType(W7MPCL.MyClsREG_DWORD.GetRegValue(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12195), 0), SortOrder)
            End Get
            Set(ByVal value As SortOrder)
                W7MPCL.MyClsREG_DWORD.SetRegValue(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12195), value, -2)
            End Set
        End Property

        Property BackupRegistryDirectory() As String
            Get
                ' When nothing is stored, the application's startup folder is used as the backup
                ' location.
                Return W7MPCL.MyClsREG_SZ.GetRegValue(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12222), Application.StartupPath)
            End Get
            Set(ByVal value As String)
                W7MPCL.MyClsREG_SZ.SetRegValue(Microsoft.Win32.Registry.CurrentUser, ConfigKeyName, StringLookup.GetString(12222), value)
            End Set
        End Property


        '***************************************************************************
        Public Function GetDirectorySize(ByVal dir As IO.DirectoryInfo) As Long
            ' Adds up file lengths recursively. Listing files and listing subdirectories are
            ' guarded separately, so an unreadable folder adds nothing for that part while its
            ' siblings still count. For example, two files of 10 and 20 bytes plus a subfolder
            ' holding 5 bytes give 35.
            Dim size As Long = 0
            Try

                For Each file As IO.FileInfo In dir.GetFiles()
                    ' An error on one file skips only that file.
                    Try
                        size = size + file.Length

                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try
            Try

                For Each d As IO.DirectoryInfo In dir.GetDirectories()
                    ' The recursion goes as deep as the directory nesting.
                    size = size + GetDirectorySize(d)
                Next
            Catch ex As Exception

            End Try

            Return size
        End Function
        ReadOnly Property ItemExists(ByVal regStr As String) As Boolean
            Get
                Dim hkey As Microsoft.Win32.RegistryKey = Nothing
                Dim subKey As String = ""
                ' Only two prefixes are recognised, one mapping to LocalMachine and one to
                ' CurrentUser, and the caller must pass one of them. Replace removes every
                ' occurrence of the prefix text, not only the leading one.
                If regStr.StartsWith(StringLookup.GetString(12269)) Then
                    hkey = Microsoft.Win32.Registry.LocalMachine
                    subKey = regStr.Replace(StringLookup.GetString(12269), "")
                ElseIf regStr.StartsWith(StringLookup.GetString(12308)) Then
                    hkey = Microsoft.Win32.Registry.CurrentUser
                    subKey = regStr.Replace(StringLookup.GetString(12308), "")
                End If

                ' True when OpenSubKey returns a key and False when it returns Nothing; Using
                ' disposes the opened key.
                Using key As Microsoft.Win32.RegistryKey = hkey.OpenSubKey(subKey)
                    If key Is Nothing Then
                        Return False
                    Else
                        Return True
                    End If
                End Using
            End Get
        End Property
        Function DeleteRegistryKey(ByVal regstr As String) As Boolean
            Dim hkey As Microsoft.Win32.RegistryKey = Nothing
            Dim subKey As String = ""

            If regstr.StartsWith(StringLookup.GetString(12269)) Then
                hkey = Microsoft.Win32.Registry.LocalMachine
                subKey = regstr.Replace(StringLookup.GetString(12269), "")
            ElseIf regstr.StartsWith(StringLookup.GetString(12308)) Then
                hkey = Microsoft.Win32.Registry.CurrentUser
                subKey = regstr.Replace(StringLookup.GetString(12308), "")
            End If

            ' DeleteSubKeyTree removes the key together with all its descendants. If it throws,
            ' the code falls back to DeleteSubKey, which removes only a key without subkeys. False
            ' is returned only when both attempts fail.
            Try
                hkey.DeleteSubKeyTree(subKey)
                Return True
            Catch ex As Exception

            End Try

            Try
                hkey.DeleteSubKey(subKey)
                Return True
            Catch
                Return False
            End Try
        End Function

        Public Function WriteRegistryValue(ByVal regstr As String, ByVal newData As String) As Boolean
            Try
                Dim hkey As Microsoft.Win32.RegistryKey = Nothing
                Dim msubKey As Microsoft.Win32.RegistryKey
                Dim subKey As String = ""

                If regstr.StartsWith(StringLookup.GetString(12269)) Then
                    hkey = Microsoft.Win32.Registry.LocalMachine
                    subKey = regstr.Replace(StringLookup.GetString(12269), "")
                ElseIf regstr.StartsWith(StringLookup.GetString(12308)) Then
                    hkey = Microsoft.Win32.Registry.CurrentUser
                    subKey = regstr.Replace(StringLookup.GetString(12308), "")
                End If

                ' The key is opened writable so SetValue can change it, under the fixed value name
                ' from StringLookup. An empty newData skips the write but still returns True. If
                ' the key is missing, the null-conditional Close avoids an error in that empty
                ' case. With non-empty data, SetValue on Nothing throws and the method returns
                ' False.
                msubKey = hkey.OpenSubKey(subKey, True)
                If newData <> "" Then
                    msubKey.SetValue(StringLookup.GetString(12345), newData)
                End If
                msubKey?.Close()
                Return True
            Catch
                Return False
            End Try
        End Function


        Public Sub CloseRegistryRoots()
            'add more/different one if needed:  
            Microsoft.Win32.Registry.ClassesRoot.Close()
            Microsoft.Win32.Registry.LocalMachine.Close()
            Microsoft.Win32.Registry.CurrentUser.Close()
        End Sub

        '删除注册表的字符串
        Function DeleteRegistryPath(ByVal sRegPath As String) As Boolean
            Try
                ' The first backslash-separated segment must equal the Name of one of the three
                ' root keys. The remaining segments are rejoined with the same lookup separator
                ' used in ConfigKeyName. A path without a backslash makes sParts(1) throw, and the
                ' outer Catch returns False.
                Dim sParts As String() = sRegPath.Split("\"c)
                Dim sName As String = sRegPath.Split("\"c)(0)
                Dim key As String = sParts(1)

                If sParts.Length > 2 Then

                    For iStep As Byte = 2 To sParts.Length - 1
                        key &= StringLookup.GetString(3238) & sParts(iStep)
                    Next
                End If

                Dim RegKey As Microsoft.Win32.RegistryKey = Nothing

                ' An unrecognised root leaves RegKey as Nothing, so the OpenSubKey below throws
                ' and the method returns False.
                Select Case sName
                    Case Microsoft.Win32.Registry.ClassesRoot.Name
                        RegKey = Microsoft.Win32.Registry.ClassesRoot
                    Case Microsoft.Win32.Registry.CurrentUser.Name
                        RegKey = Microsoft.Win32.Registry.CurrentUser
                    Case Microsoft.Win32.Registry.LocalMachine.Name
                        RegKey = Microsoft.Win32.Registry.LocalMachine
                    Case Else
                End Select

                Using existingKey As Microsoft.Win32.RegistryKey = RegKey.OpenSubKey(key)
                    ' A key that is already absent counts as a successful deletion.
                    If existingKey Is Nothing Then
                        Return True
                    End If
                End Using

                ' Same tree-then-single-key fallback as DeleteRegistryKey.
                Try
                    RegKey.DeleteSubKeyTree(key)
                    Return True
                Catch ex As Exception

                End Try

                Try
                    RegKey.DeleteSubKey(key)
                    Return True
                Catch
                    Return False
                End Try
            Catch ex As Exception

            End Try
            Return False
        End Function
    End Module
End Namespace
