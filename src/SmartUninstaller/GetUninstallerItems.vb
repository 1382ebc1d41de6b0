' Fills an uninstaller list view from the Windows Uninstall registry keys and keeps a per-user
' registry list of program names, used to highlight entries that were not there when the list was
' last saved. GetUnistallItems first gathers Start Menu shortcuts into ShortcutPaths and, unless
' NotMarkedRed is set, loads the saved names into savedPrograms. It then passes each Uninstall
' root it can open to ReadKey, which filters entries, fills fifteen columns, resolves an icon,
' picks a group and applies the highlight. WriteInstalledPrograms, DeleteRegWritedItem and
' SetItemColorForAllProgram maintain that saved list and reapply the colours. Most failures are
' caught and dropped, so an unreadable entry is skipped rather than stopping the load.
Imports W7MPCL.MyClsIcon
Imports Microsoft.Win32
Imports App.Settings

Namespace SmartUninstaller
Public Class GetUninstallerItems

    ''' <summary>
    ''' savedPrograms holds lowercased names read by GetInstalledPrograms; ShortcutPaths holds .lnk
    ''' file paths from GetLinkPaths and must be filled before ReadKey looks up shortcuts.
    ''' </summary>
    Private savedPrograms, ShortcutPaths As ArrayList

    Private Const UninstallRegKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
    Private Const UninstallRegKey64 As String = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"

    Private Enum ProgramGroup
        lvg32bit
        lvg64bit
        lvgMicrosoft
        lvgHotFix
    End Enum

    Public Sub New()
        ' ProductName must contain a hyphen, or index 1 of the split throws; for a product name
        ' "Suite - Cleaner" the key becomes Software\<trimmed
        ' company>\Suite\Cleaner\UninstalledItems under HKCU.
        regkeyname = "Software\" & Trim(My.Application.Info.CompanyName) & "\" & Trim(My.Application.Info.ProductName.Split("-"c)(0)) & "\" & Trim(My.Application.Info.ProductName.Split("-"c)(1)) & "\UninstalledItems"
    End Sub

    ''' <summary>
    ''' Only ever set to True, so once a 64-bit system is detected it stays True for later calls on
    ''' the same instance.
    ''' </summary>
    Dim Regkey64 As Boolean = False
    Dim regkeyname As String


    ''' <summary>
    ''' Reads up to three Uninstall roots in order (HKLM, HKCU, then on 64-bit the HKLM Wow6432Node
    ''' view), adding rows for all of them to the same list view, so later roots skip names already
    ''' added with the same location.
    ''' </summary>
    Sub GetUnistallItems(ByVal listViewName As ListView, _
                         ByVal imageListName As ImageList, ByVal imageListName32 As ImageList)
        If (W7MPCL.Detect_x86orx64.Detect_x86x64() = "64-bit") Then
            Regkey64 = True
        End If
        ' Must run before any ReadKey call, because FindLnkPathFile searches ShortcutPaths.
        GetLinkPaths()
        ' The saved list is loaded only when NotMarkedRed is False. When it is True,
        ' savedPrograms may stay Nothing, and the AndAlso at the highlight step keeps it from
        ' being read.
        If Not RegistrySettings.NotMarkedRed Then
            savedPrograms = GetInstalledPrograms()
        End If

        Dim regkey As RegistryKey = Nothing
        'first time checkes the Registry key to view 32-bit programes ending in this file, 
        'On 64-bit platform 32-bit programes are viewed in wow64 view
        'On 32-bit platform 32-bit programes that installed in 64-bit platform in wow64 view are viewed 
        Try
            regkey = Registry.LocalMachine.OpenSubKey(UninstallRegKey)

        Catch ex As Exception
        End Try
        If Not regkey Is Nothing Then
            ' On a 64-bit system Regkey64 is True here, so entries from the plain HKLM key are
            ' labelled "64-bit" and grouped as lvg64bit.
            ReadKey(regkey, listViewName, imageListName, imageListName32, Regkey64)
            regkey.Close()
        End If


        'second time checkes the Registry key to view the 32-bit programs that installed for current users 
        Try
            ' Per-user installs; labelled with the same bitness as the HKLM pass.
            regkey = Registry.CurrentUser.OpenSubKey(UninstallRegKey)

        Catch ex As Exception
        End Try
        If Not regkey Is Nothing Then
            ReadKey(regkey, listViewName, imageListName, imageListName32, Regkey64)
            regkey.Close()
        End If

        If Regkey64 Then
            'third time checkes the Registry key to view the 64-bit programs 
            Try
                regkey = Registry.LocalMachine.OpenSubKey(UninstallRegKey64)
            Catch ex As Exception
            End Try
            If Not regkey Is Nothing Then
                ' Inside this branch Regkey64 is True, so Not Regkey64 is False and every
                ' Wow6432Node entry is labelled "32-bit".
                ReadKey(regkey, listViewName, imageListName, imageListName32, Not Regkey64)
                regkey.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns each subkey of regKey into one ListViewItem whose columns are: 0 name, 1 location, 2
    ''' size, 3 display date, 4 publisher, 5 about URL, 6 version, 7 language, 8 raw install date, 9
    ''' comments, 10 uninstall command, 11 empty, 12 parent key path, 13 subkey name, 14 bitness.
    ''' Any subkey that throws is skipped by the inner Catch.
    ''' </summary>
    Private Sub ReadKey(ByVal regKey As RegistryKey, ByVal listViewName As ListView, _
                      ByVal imageListName As ImageList, ByVal imageListName32 As ImageList, ByVal CurrentStateIs64 As Boolean)

        Dim listviewitemData As ListViewItem
        Dim columns As String() 'that save each rows for addig to the ListView 
        Dim ResolvedPicPath As String = "" 'that save path file icons
        Dim BigDefaultIcon, DefaultIcon As System.Drawing.Icon
        Dim GroupNameStr As String
        Dim regSubKey As RegistryKey = Nothing
        Dim EstimatedSize As Long
        Dim IsHotFix, IsMicrosoft As Boolean

        Try

            For Each rkeyName As String In regKey.GetSubKeyNames()
                ResolvedPicPath = ""
                BigDefaultIcon = Nothing
                DefaultIcon = Nothing

                ' A fresh array per subkey keeps values from the previous entry from leaking into
                ' this row.
                ReDim columns(0 To 14)
                GroupNameStr = ""

                Try
                    'Open Regkey And Get key value from Registry 
                    regSubKey = regKey.OpenSubKey(rkeyName)
                    ' Subkeys with no values at all are skipped.
                    If regSubKey.GetValueNames.Length > 0 Then
                        columns(0) = regSubKey.GetValue("DisplayName", "")

                        If columns(0) = "" Then
                            columns(0) = rkeyName
                        End If

                        ' Entries whose display name matches MatchGUID are not listed.
                        If W7MPCL.MatchExtractGUID.MatchGUID(columns(0)) Then
                            Continue For
                        End If
                        ' Plain case-insensitive substring tests: a display name such as "Updater
                        ' Tool" contains "update" and is treated as a hotfix, as is any name
                        ' containing "kb" anywhere.
                        IsHotFix = columns(0).ToLower.Contains("hotfix") OrElse columns(0).ToLower.Contains("kb") OrElse columns(0).ToLower.Contains("update")
                        If IsHotFix Then
                            ' When ShowHotFix is False, hotfix entries are not listed at all.
                            If Not RegistrySettings.ShowHotFix Then
                                Continue For
                            Else
                                GroupNameStr = ProgramGroup.lvgHotFix.ToString
                            End If
                        End If

                        columns(10) = regSubKey.GetValue("UninstallString", "")

                        ' An entry with no UninstallString is kept only when its subkey name
                        ' matches MatchGUID; the command is then built as "msiexec.exe /I"
                        ' followed directly by that subkey name.
                        If columns(10) = "" Then
                            If W7MPCL.MatchExtractGUID.MatchGUID(rkeyName) Then
                                columns(10) = "msiexec.exe /I" & rkeyName
                            Else
                                Continue For
                            End If
                        End If

                        'For getting install date if has icon or path of program
                        Dim shc As W7MPCL.Shortcut.ShortcutArguments = Nothing
                        Try

                            ' Any location containing "users" (case-insensitive) is discarded, so
                            ' per-user folders fall through to the fallbacks below.
                            columns(1) = regSubKey.GetValue("InstallLocation", "")
                            If columns(1) <> "" AndAlso columns(1).ToLower.Contains("users") Then
                                columns(1) = ""
                            End If
                            ' Returns the first collected shortcut whose base name appears inside
                            ' the display name, or "" when none does.
                            Dim LnkFile As String = FindLnkPathFile(columns(0))
                            'Get DateFolder From lnk file for finding install date
                            If LnkFile <> "" Then
                                shc = W7MPCL.Shortcut.GetShortcutArgs(LnkFile)
                            End If

                            ' Location fallbacks, in order: the DisplayIcon file's folder, the
                            ' shortcut's working directory, the folder of the shortcut target,
                            ' then a folder parsed from the uninstall command for non-GUID
                            ' subkeys.
                            If columns(1) = "" Then

                                If regSubKey.GetValue("DisplayIcon", "") <> "" Then
                                    ' The folder of the icon file, without its ",index" suffix.
                                    columns(1) = System.IO.Path.GetDirectoryName(CStr(regSubKey.GetValue("DisplayIcon", "")).Split(","c)(0))
                                ElseIf shc.WorkingDirectory <> "" Then
                                    columns(1) = shc.WorkingDirectory
                                ElseIf shc.Path <> "" Then
                                    columns(1) = System.IO.Path.GetDirectoryName(shc.Path)
                                Else
                                    If Not W7MPCL.MatchExtractGUID.MatchGUID(rkeyName) Then
                                        ' Result is "" unless a drive-rooted folder could be
                                        ' parsed; the call is repeated to take the value.
                                        If CheckAppPathIfExist(columns(10)) <> "" Then
                                            columns(1) = CheckAppPathIfExist(columns(10))
                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                        'if program already exist in other location
                        If LVSearchProgramName(listViewName, columns(0), columns(1)) Then Continue For
                        ' Missing EstimatedSize gives 0, which is still passed to GetFormatedKB
                        ' for display.
                        EstimatedSize = 0
                        EstimatedSize = regSubKey.GetValue("EstimatedSize", 0)
                        columns(2) = W7MPCL.FormatUnit.GetFormatedKB(EstimatedSize)

                        columns(3) = regSubKey.GetValue("InstallDate", "")

                        If columns(3) <> "" Then
                            Try
                                ' An eight-digit year-month-day value is reformatted as a short
                                ' date; a value that fails to parse stays as read.
                                columns(3) = DateTime.ParseExact(columns(3), "yyyyMMdd", System.Globalization.CultureInfo.InstalledUICulture).ToShortDateString
                            Catch ex As Exception
                            End Try
                        End If

                        ' The folder creation date is used only when the registry gave no install
                        ' date at all, not when parsing failed.
                        If columns(3) = "" Then
                            If columns(1) <> "" Then
                                Try
                                    Dim dirInfo As New IO.DirectoryInfo(columns(1))
                                    ' The folder creation date is used when the registry gives no
                                    ' install date and the folder exists.
                                    If dirInfo.Exists Then columns(3) = dirInfo.CreationTime.Date 'folder create date
                                Catch ex As Exception
                                End Try
                            End If
                        End If

                        'End For getting install date if has icon or path of program

                        columns(4) = regSubKey.GetValue("Publisher", "")
                        columns(5) = regSubKey.GetValue("URLInfoAbout", "")

                        ' Matches when either the about URL or the display name contains
                        ' "microsoft.com", case-insensitively.
                        IsMicrosoft = (columns(5) <> "" AndAlso columns(5).ToLower.Contains("microsoft.com")) _
                            OrElse (columns(0) <> "" AndAlso columns(0).ToLower.Contains("microsoft.com"))
                        If IsMicrosoft Then
                            ' When ShowMicrosoft is False, Microsoft entries are dropped, unless
                            ' they are hotfixes. A hotfix keeps its hotfix group, because
                            ' GroupNameStr is only set here when still empty.
                            If Not RegistrySettings.ShowMicrosoft AndAlso Not IsHotFix Then
                                Continue For
                            End If
                            If GroupNameStr = "" Then GroupNameStr = ProgramGroup.lvgMicrosoft.ToString
                        End If

                        columns(6) = regSubKey.GetValue("Version", "")
                        columns(7) = regSubKey.GetValue("Language", "")
                        columns(8) = regSubKey.GetValue("InstallDate", "")
                        columns(9) = regSubKey.GetValue("Comments", "")

                        columns(11) = ""
                        ' RegistryKey.ToString gives the full key path, such as
                        ' HKEY_LOCAL_MACHINE\SOFTWARE\...\Uninstall, so the row records which root
                        ' it came from.
                        columns(12) = regKey.ToString
                        columns(13) = rkeyName

                        ' Bitness only chooses the group when neither the hotfix nor the Microsoft
                        ' group was set earlier.
                        If CurrentStateIs64 Then
                            columns(14) = "64-bit"
                            If GroupNameStr = "" Then GroupNameStr = ProgramGroup.lvg64bit.ToString
                        Else
                            columns(14) = "32-bit"
                            If GroupNameStr = "" Then GroupNameStr = ProgramGroup.lvg32bit.ToString
                        End If


                        '**********Open Registry Icon
                        Try
                            ' Icon source fallbacks, in order: an existing DisplayIcon file, a
                            ' DefaultIcon found by FindIcon for GUID subkeys, the shortcut icon,
                            ' the shortcut target, then the largest .exe in the location folder.
                            Dim LocationS As String = regSubKey.GetValue("DisplayIcon", "")
                            If LocationS <> "" Then
                                LocationS = LocationS.Split(","c)(0)
                                If System.IO.File.Exists(LocationS) Then
                                    ResolvedPicPath = LocationS
                                End If
                            End If

                            If ResolvedPicPath = "" Then
                                If W7MPCL.MatchExtractGUID.MatchGUID(columns(13)) Then
                                    'For guid 
                                    ResolvedPicPath = FindIcon(columns(13))
                                End If
                            End If

                            If ResolvedPicPath = "" AndAlso shc.IconPath <> "" Then
                                'For Icon of shortcut
                                ResolvedPicPath = shc.IconPath
                            End If

                            If ResolvedPicPath = "" AndAlso shc.Path <> "" Then
                                ResolvedPicPath = shc.Path
                            End If

                            If ResolvedPicPath = "" AndAlso columns(1) <> "" AndAlso IO.Directory.Exists(columns(1)) Then
                                ResolvedPicPath = GetFirstInstalledExe(columns(1))
                            End If
                        Catch ex As Exception
                        End Try

                        '*************End of Open Registry and Icon

                        If ResolvedPicPath <> "" Then
                            Try
                                ' The small icon goes to imageListName32 and the DPI-sized one to
                                ' imageListName below.
                                DefaultIcon = GetDefaultIcon(ResolvedPicPath, IconSize.SmallIcon, "")
                                BigDefaultIcon = GetDefaultIconByDPI(ResolvedPicPath, "")

                            Catch ex As Exception
                            End Try
                        End If

                        listviewitemData = New ListViewItem(columns)

                        ' Both icons are added together only when both loaded, so the two image
                        ' lists stay the same length and one ImageIndex serves both; otherwise
                        ' index 0 is used, which needs an image already at position 0.
                        If Not BigDefaultIcon Is Nothing AndAlso Not DefaultIcon Is Nothing Then
                            imageListName.Images.Add(BigDefaultIcon)
                            imageListName32.Images.Add(DefaultIcon)
                            listviewitemData.ImageIndex = imageListName32.Images.Count - 1
                        Else
                            listviewitemData.ImageIndex = 0

                        End If

                        ' An empty saved list marks nothing; otherwise a name not present at the
                        ' last WriteInstalledPrograms is painted red.
                        If Not RegistrySettings.NotMarkedRed AndAlso savedPrograms.Count > 0 Then
                            If Not savedPrograms.Contains(columns(0).ToLower) Then
                                SetItemForeColor(listviewitemData, True)
                            End If
                        End If
                        ' Groups are looked up by key, so the list view needs groups keyed by the
                        ' ProgramGroup names such as "lvg32bit" and "lvgHotFix".
                        listviewitemData.Group = listViewName.Groups(GroupNameStr)

                        listViewName.Items.Add(listviewitemData)

                    End If
                Catch ex As Exception

                Finally
                    ' Closes each subkey whether it was listed, skipped or failed.
                    If Not regSubKey Is Nothing Then regSubKey.Close()
                End Try
            Next

        Catch ex As Exception
        End Try
    End Sub

    '****************** check exist program in Listview
    Private Function LVSearchProgramName(ByVal listViewName As ListView, ByVal item1 As String, ByVal item2 As String) As Boolean
        ' Linear scan used by ReadKey to skip duplicates: a row matches only when the name and
        ' location subitem are equal exactly, case included, so one name with two locations is
        ' listed twice.
        For Each r As ListViewItem In listViewName.Items
            If r.Text = item1 AndAlso r.SubItems.Item(1).Text = item2 Then
                Return True
            End If
        Next
        Return False
    End Function

   ''' <summary>
   ''' Reapplies highlighting to rows already in the list after settings change or the saved list is
   ''' rewritten, reloading savedPrograms from the registry first.
   ''' </summary>
   Public Sub SetItemColorForAllProgram(ByVal ListViewName As ListView)
        Try
            If Not RegistrySettings.NotMarkedRed Then
                savedPrograms = GetInstalledPrograms()
                For Each item As ListViewItem In ListViewName.Items
                    ' The highlight is recomputed from the saved list; as in ReadKey, an empty
                    ' list marks nothing. When NotMarkedRed is True, every highlight is cleared
                    ' instead.
                    SetItemForeColor(item, savedPrograms.Count > 0 AndAlso Not savedPrograms.Contains(item.Text.ToLower()))
                Next
            Else
                ' With highlighting turned off, every row is reset to the default colours.
                For Each item As ListViewItem In ListViewName.Items
                    SetItemForeColor(item, False)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True paints white text on red; False restores the system window and control-text colours, so
    ''' it can also undo an earlier highlight.
    ''' </summary>
    Private Sub SetItemForeColor(ByVal item As ListViewItem, ByVal markAsdifferentColor As Boolean)
        If markAsdifferentColor Then
            item.BackColor = System.Drawing.Color.Red
            item.ForeColor = System.Drawing.Color.White
        Else
            item.BackColor = System.Drawing.SystemColors.Window
            item.ForeColor = System.Drawing.SystemColors.ControlText
        End If
    End Sub

    ''' <summary>
    ''' Replaces the saved list with the current rows: each item's text becomes a value name with
    ''' empty data, so duplicate names collapse into one value.
    ''' </summary>
    Public Sub WriteInstalledPrograms(ByVal ListViewName As ListView)
        Try
            ' The False argument means a missing key raises no error.
            Registry.CurrentUser.DeleteSubKey(regkeyname, False)

        Catch ex As Exception
        End Try

        Try
            Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(regkeyname)
            For Each item As ListViewItem In ListViewName.Items
                regKey.SetValue(item.Text, "")
            Next
            regKey.Close()
        Catch ex As Exception
        End Try
    End Sub

    ' use it for deleting a program from collection when uninstalled.
    Public Sub DeleteRegWritedItem(ByVal UninstalledProgramName As String)
        ' Opens the key writable; if the key does not exist the resulting exception is swallowed,
        ' and a missing value is ignored because of the False argument.
        Try
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(regkeyname, True)
            regKey.DeleteValue(UninstalledProgramName, False)
            regKey.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the saved value names lowercased to match the comparisons in ReadKey; a missing key
    ''' or any error gives an empty list, and the unnamed default value is skipped.
    ''' </summary>
    Public Function GetInstalledPrograms() As ArrayList
        Dim installedPrograms As New ArrayList
        Try
            Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(regkeyname)
            For Each rkeyvalue As String In regKey.GetValueNames()
                If rkeyvalue <> "" Then
                    installedPrograms.Add(rkeyvalue.ToLower)
                End If
            Next
            regKey.Close()

        Catch ex As Exception
        End Try
        Return installedPrograms
    End Function

    ''' <summary>
    ''' Despite its name, returns the largest .exe directly inside the folder (subfolders are not
    ''' searched); on equal sizes the earlier file is kept, and a folder with none gives "".
    ''' </summary>
    Private Function GetFirstInstalledExe(ByVal installedPath As String) As String
        If IO.Directory.GetFiles(installedPath, "*.exe").Length > 0 Then
            Dim cFile As String = ""
            For Each fName As String In IO.Directory.GetFiles(installedPath, "*.exe")
                If cFile <> "" Then
                    Dim ofi As New IO.FileInfo(fName)
                    Dim cFileOfi As New IO.FileInfo(cFile)
                    If ofi.Length > cFileOfi.Length Then
                        cFile = fName
                    End If
                Else
                    cFile = fName
                End If
            Next
            Return cFile
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Searches the subkeys of five Explorer and class roots for a DefaultIcon value containing the
    ''' given text, case-insensitively, and returns the first match or "".
    ''' </summary>
    Private Function FindIcon(ByVal displayname As String) As String
        Dim regkeys(4) As RegistryKey
        regkeys(0) = Registry.ClassesRoot.OpenSubKey("Applications")
        regkeys(1) = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts")
        regkeys(2) = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\FileExts")
        regkeys(3) = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU")
        regkeys(4) = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Explorer\ComDlg32\OpenSaveMRU")
        Try
            ' Roots that failed to open are Nothing and are skipped.
            For c As Byte = 0 To 4
                If Not regkeys(c) Is Nothing AndAlso regkeys(c).GetSubKeyNames.Length > 0 Then
                    For Each skName As String In regkeys(c).GetSubKeyNames
                        Dim regkey As RegistryKey = regkeys(c).OpenSubKey(skName)
                        Dim DisplayIcon As String = regkey.GetValue("DefaultIcon", "")
                        regkey.Close()
                        If DisplayIcon <> "" Then
                            If DisplayIcon.ToLower.Contains(displayname.ToLower) Then
                                Return DisplayIcon
                            End If
                        End If

                    Next
                End If
            Next
        Finally
            ' The roots are closed even on an early Return from inside the loop.
            For Each rootKey As RegistryKey In regkeys
                If Not rootKey Is Nothing Then rootKey.Close()
            Next
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Rebuilds ShortcutPaths from scratch on each load, so shortcuts removed since the last call
    ''' disappear.
    ''' </summary>
    Private Sub GetLinkPaths()
        ShortcutPaths = New ArrayList
        ' The all-users Start Menu first, then the current user's Programs folder.
        Dim allUsersStartMenuPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonStartMenu)
        GetLinkPath(allUsersStartMenuPath, "*.lnk")
        Dim CurrentUserspath As String = Environment.ExpandEnvironmentVariables("%APPDATA%") & "\Microsoft\Windows\Start Menu\Programs"
        GetLinkPath(CurrentUserspath, "*.lnk")
    End Sub

    ''' <summary>
    ''' Recursive walk collecting files that match the pattern; a folder that throws loses only its
    ''' own remaining work, because each recursive call catches its own errors and its siblings are
    ''' still visited.
    ''' </summary>
    Private Sub GetLinkPath(ByVal FullPath As String, ByVal FilePattern As String)
        Try
            For Each itemFile As String In IO.Directory.GetFiles(FullPath, FilePattern)
                ShortcutPaths.Add(itemFile)
            Next

            For Each FolderFile As String In IO.Directory.GetDirectories(FullPath)
                GetLinkPath(FolderFile, FilePattern)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' get dir location
    ''' </summary>
    Private Function CheckAppPathIfExist(ByVal UninstallString As String) As String
        ' Guesses the program folder from an uninstall command and returns it only when it looks
        ' like a drive path; anything else gives "".
        Try
            UninstallString = UninstallString.ToLower()
            ' Commands referring to an .inf file are not parsed.
            If UninstallString.Contains(".inf") Then Return ""
            UninstallString = Environment.ExpandEnvironmentVariables(UninstallString)
            If UninstallString <> "" Then
                Dim RPos As Byte
                Dim RParameter As String
                If (UninstallString.Split(""""c)).Length > 1 Then
                    RParameter = UninstallString.Split(""""c)(1)
                Else

                    ' Unquoted commands are cut before the first "/", else the first "-":
                    ' "c:\app\remove.exe /x" gives "c:\app\remove.exe " and then the folder
                    ' c:\app.
                    If UninstallString.Contains("/") Then
                        ' RPos is a Byte, so a separator past position 255 overflows and the Catch
                        ' returns "".
                        RPos = InStr(UninstallString, "/")
                        RParameter = UninstallString.Substring(0, RPos - 1)

                    ElseIf UninstallString.Contains("-") Then
                        RPos = InStr(UninstallString, "-")
                        RParameter = UninstallString.Substring(0, RPos - 1)

                    ElseIf UninstallString.Contains("#") Then
                        RPos = InStr(UninstallString, "#")
                        RParameter = UninstallString.Substring(RPos + 3, UninstallString.Length - RPos - 3)
                        If RParameter.Contains(".exe") Then
                            RPos = InStr(RParameter, ".exe")
                            RParameter = RParameter.Substring(RPos - 2)
                        End If
                    Else
                        RParameter = UninstallString
                    End If
                End If
                RParameter = IO.Path.GetDirectoryName(RParameter)
                'Only a folder on a drive, such as "c:\app", is returned
                If InStr(RParameter, ":\") = 2 Then
                    Return RParameter
                End If

            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Shortcuts are checked in collection order (all-users Start Menu first), and names containing
    ''' "uninst" are ignored; a display name "Foo Editor 2" matches a shortcut named "Foo
    ''' Editor.lnk".
    ''' </summary>
    Private Function FindLnkPathFile(ByVal item1 As String) As String
        If item1 <> "" Then
            Try
                For Each rowString As String In ShortcutPaths
                    Try
                        Dim onlyProgramName As String = IO.Path.GetFileNameWithoutExtension(rowString).ToLower
                        item1 = item1.ToLower
                        If Not onlyProgramName.Contains("uninst") Then
                            If item1.Contains(onlyProgramName) Then
                                Return rowString
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
        End If
        Return ""
    End Function

End Class
End Namespace
