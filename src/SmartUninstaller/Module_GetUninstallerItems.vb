' Fills a Windows Forms ListView with installed programs read from the registry's Uninstall keys,
' attaching 16 and 32 pixel icons and assigning each row to a named group. GetUnistallItems first
' collects every Start Menu shortcut into a shared list, resets the shared total size, then runs
' GetUninstallItem over each Uninstall root key. GetUninstallItem reads one subkey at a time and
' fills a 15-slot string array that becomes the row and its subitems. Missing install folders,
' sizes, dates and icons are filled in from fallbacks: DisplayIcon, the matching shortcut, the
' uninstall command, the folder's own contents and CLSID registry entries. Rows already present
' with the same name and location are skipped, so results from different roots do not repeat.
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Drawing
Imports System.IO
Imports WMPCL

Namespace SmartUninstaller
Public Class Module_GetUninstallerItems

#Region "Enum / Registry Path"

    ''' <summary>
    ''' Each member's ToString() text is used as a ListView group key, so the ListView's groups must
    ''' carry these exact names.
    ''' </summary>
    Private Enum EnumGroupName
        lvg32bit
        lvg64bit
        lvgMicrosoft
        lvgHotFix
        lvgRecentlyInstalled
    End Enum

    Private Const key_Normal As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
    ''' <summary>
    ''' Registry view where 32-bit programs register on a 64-bit Windows; it is read only when the
    ''' OS is 64-bit.
    ''' </summary>
    Private Const key_Wow32 As String = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"

#End Region

#Region "Module Variables & Methods"

    ''' <summary>
    ''' Full paths of every .lnk file in the user and common Start Menu trees. It is rebuilt at the
    ''' start of each GetUnistallItems call and searched by GetShortcutByDisplayName.
    ''' </summary>
    Private alShortcutsInStartMenu As ArrayList

    Private isX64OS As Boolean = Environment.Is64BitOperatingSystem

    ''' <summary>
    ''' Must keep a {0} placeholder, which receives the number of whole days since install.
    ''' </summary>
    Private strDaysAgoTemplate As String = "{0} Days Ago"

    ''' <summary>
    ''' Running byte total of all listed items. Each item adds either its registry estimate or its
    ''' measured folder size, and the total is reset to zero at the start of each scan.
    ''' </summary>
    Public Shared totalSize As Long

#End Region

#Region "Get Uninstaller Items (Main Function)"

    ''' <summary>
    ''' Entry point for a full scan. It reads the machine-wide and per-user Uninstall keys, and on
    ''' 64-bit systems also the Wow6432Node key, adding rows to listViewName. Each root is wrapped
    ''' in its own Try, so a failure on one root does not stop the others.
    ''' </summary>
    Public Sub GetUnistallItems(listViewName As ListView,
                                imageListName As ImageList,
                                imageListName32 As ImageList)

        ' The shortcut list must be built before any item is processed, because GetUninstallItem
        ' uses it to find shortcuts.
        GetStartMenuShortcut()
        totalSize = 0
        Dim regkey As RegistryKey = Nothing

        Try
            regkey = Registry.LocalMachine.OpenSubKey(key_Normal)
            If Not regkey Is Nothing Then
                ' On a 64-bit OS, entries from the native keys are tagged as 64-bit. On a 32-bit
                ' OS isX64OS is False, so they are tagged as 32-bit.
                GetUninstallItem(regkey, listViewName, imageListName, imageListName32, isX64OS)
                regkey.Close()
            End If
        Catch ex As Exception

        End Try

        Try
            regkey = Registry.CurrentUser.OpenSubKey(key_Normal)
            If Not regkey Is Nothing Then
                GetUninstallItem(regkey, listViewName, imageListName, imageListName32, isX64OS)
                regkey.Close()
            End If
        Catch ex As Exception

        End Try

        If isX64OS Then
            Try
                regkey = Registry.LocalMachine.OpenSubKey(key_Wow32)
                If Not regkey Is Nothing Then
                    ' Not isX64OS is always False inside this branch, so Wow6432Node entries are
                    ' tagged "32 bit only".
                    GetUninstallItem(regkey, listViewName, imageListName, imageListName32, Not isX64OS)
                    regkey.Close()
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub

#End Region

#Region "Get And Process Required Uninstaller Item"
    ''' <summary>
    ''' Turns every subkey of RegistryKey into a ListViewItem. Column slots are: 0 name, 1 install
    ''' folder, 2 size, 3 install date, 4 publisher, 5 help link, 6 Version, 7 URLInfoAbout, 8
    ''' UninstallString, 9 QuietUninstallString, 10 DisplayVersion, 11 empty, 12 parent key path, 13
    ''' subkey name, 14 bitness text. The group is decided in this order: hotfix, then Microsoft,
    ''' then bitness, and a recently installed match overrides all of them.
    ''' </summary>
    Private Sub GetUninstallItem(RegistryKey As RegistryKey,
                                 ListViewName As ListView,
                                 ImageListName16 As ImageList,
                                 ImageListName32 As ImageList,
                                 IsX64Program As Boolean)

        Try
            ' The day-count template is refreshed through MultiLanguage before any item formats
            ' its date.
            MultiLanguage.StringUpdateLangText(strDaysAgoTemplate, 3135)

            ' Counts every subkey, including skipped ones, so the UI keeps pumping messages
            ' regularly.
            Dim upc = 0
            For Each subKeyStr As String In RegistryKey.GetSubKeyNames
                Dim strShowIcon As String = ""
                Dim iconNormal As Icon = Nothing
                Dim iconLarge As Icon = Nothing
                ' Fifteen slots, indexes 0 through 14. Every unassigned slot stays Nothing until
                ' the ListViewItem is built.
                Dim UninstallerItemInsertToListView(14) As String
                Dim itemGroupName As String = ""
                Dim regSubKey As RegistryKey = Nothing

                Try
                    regSubKey = RegistryKey.OpenSubKey(subKeyStr)
                    If regSubKey.GetValueNames().Length > 0 Then

                        ' Only entries that carry a DisplayVersion are listed. Subkeys without one
                        ' are dropped silently.
                        UninstallerItemInsertToListView(10) = regSubKey.GetValue("DisplayVersion", "")

                        If UninstallerItemInsertToListView(10) <> "" Then

                            ' Get Item Info.
                            UninstallerItemInsertToListView(0) = regSubKey.GetValue("DisplayName", "")
                            If UninstallerItemInsertToListView(0) = "" Then
                                ' Falls back to the subkey name when DisplayName is blank, so the
                                ' row always has text.
                                UninstallerItemInsertToListView(0) = subKeyStr
                            End If
                            ' Drops names starting with "Python" that have four or more
                            ' space-separated words.
                            If IsPythonSkipItems(UninstallerItemInsertToListView(0)) Then
                                GoTo NextSubKey
                            End If
                            ' Drops rows whose display text is a GUID. This often happens after
                            ' the subkey-name fallback above.
                            If MyClsRegex.IsGUID(UninstallerItemInsertToListView(0)) Then
                                GoTo NextSubKey
                            End If

                            ' Matching is by plain lowercase substring, so any name containing
                            ' "kb" counts as a hotfix.
                            Dim isHotFix As Boolean = UninstallerItemInsertToListView(0).ToLower.Contains("kb") OrElse
                               UninstallerItemInsertToListView(0).ToLower.Contains("hotfix") OrElse
                               UninstallerItemInsertToListView(0).ToLower.Contains("security update")

                            If isHotFix Then
                                If Module_ConfigUninstallerItems.ShowHotFix = False Then
                                    GoTo NextSubKey
                                Else
                                    ' Hotfix takes the highest group priority. Later group choices
                                    ' only fill itemGroupName when it is still empty.
                                    itemGroupName = EnumGroupName.lvgHotFix.ToString()
                                End If
                            End If

                            Dim shortcut As ShellShortcut = Nothing
                            Try
                                ' Processing InstallLocation
                                UninstallerItemInsertToListView(1) = regSubKey.GetValue("InstallLocation", "")
                                ' Locations containing "windowsapps" are blanked, which routes
                                ' them through the fallback chain below.
                                If UninstallerItemInsertToListView(1) <> "" AndAlso
                                   UninstallerItemInsertToListView(1).ToLower.Contains("windowsapps") Then
                                    UninstallerItemInsertToListView(1) = ""
                                End If

                                ' Looks up the shortcut before the location check, because the
                                ' shortcut is also reused later for the icon search.
                                Dim lnkPath As String = GetShortcutByDisplayName(UninstallerItemInsertToListView(0))
                                If lnkPath <> "" Then
                                    shortcut = New ShellShortcut(lnkPath)
                                End If

                                ' If InstallLocation is null!
                                If UninstallerItemInsertToListView(1) = "" Then

                                    ' 1. Using DisplayIcon (Uninstall.exe) to Replace InstallLocation Directory
                                    If regSubKey.GetValue("DisplayIcon", "") <> "" Then
                                        ' DisplayIcon can be "path,index", so the text before the
                                        ' first comma is taken as the file, and its folder becomes
                                        ' the location.
                                        UninstallerItemInsertToListView(1) = Path.GetDirectoryName(CStr(regSubKey.GetValue("DisplayIcon", "")).Split(","c)(0))
                                        ' 2. Using Shortcut.WorkingDirectory to Replace InstallLocation Directory
                                    ElseIf Not shortcut Is Nothing AndAlso shortcut.WorkingDirectory <> "" Then
                                        UninstallerItemInsertToListView(1) = shortcut.WorkingDirectory
                                        ' 2_1. Using Shortcut.Path to Replace InstallLocation Directory
                                    ElseIf Not shortcut Is Nothing AndAlso shortcut.Path <> "" Then
                                        UninstallerItemInsertToListView(1) = Path.GetDirectoryName(shortcut.Path)
                                        ' 3. Get Path From Uninstall Command
                                    ElseIf Not MyClsRegex.IsGUID(subKeyStr) AndAlso
                                        GetAppDirectory(regSubKey.GetValue("UninstallString", "")) <> "" Then
                                        ' The uninstall-command fallback is skipped for GUID-named
                                        ' subkeys. GetAppDirectory returns "" for msiexec commands
                                        ' or unrecognised paths.
                                        UninstallerItemInsertToListView(1) = GetAppDirectory(regSubKey.GetValue("UninstallString", ""))
                                    End If
                                End If
                            Catch ex As Exception
                            End Try

                            ' Duplicate test on name plus location against rows already in the
                            ' ListView. This can catch the same program reported under more than
                            ' one root key.
                            If IsMultiple(ListViewName,
                                          UninstallerItemInsertToListView(0),
                                          UninstallerItemInsertToListView(1)) Then
                                GoTo NextSubKey
                            End If

                            ' Get ItemSize & TotalSize is (ListView)
                            Dim lngItemSize As Long = 0
                            ' EstimatedSize is read as kilobytes. For example, 2048 becomes 2048 *
                            ' 1024 = 2,097,152 bytes. Non-numeric values throw and leave the size
                            ' at 0.
                            Try
                                ' Some Uninstaller Program is window registry EstimateSize value is "" or No Numbers, so will raise Error.
                                lngItemSize = Convert.ToInt64(regSubKey.GetValue("EstimatedSize", 0)) * 1024
                            Catch ex As Exception
                            End Try

                            If lngItemSize > 0 Then
                                totalSize += lngItemSize
                                UninstallerItemInsertToListView(2) = FormatUnit.ConvertBytesToNumberAndUnitSize(lngItemSize)
                            Else
                                ' With no usable estimate, the install folder is measured on disk
                                ' instead. Items with neither an estimate nor a location get no
                                ' size text and add nothing to totalSize.
                                If UninstallerItemInsertToListView(1) <> "" Then
                                    Dim getSize As Long = FileDirectoryInfo.GetDirectorySize(UninstallerItemInsertToListView(1), True)
                                    totalSize += getSize
                                    UninstallerItemInsertToListView(2) = FormatUnit.ConvertBytesToNumberAndUnitSize(getSize)
                                End If
                            End If

                            ' Get InstallDate
                            UninstallerItemInsertToListView(3) = regSubKey.GetValue("InstallDate", "")

                            ' Nothing here is Date.MinValue. It stays that way when no date can be
                            ' found, which later disables both the day count and the
                            ' recent-install test.
                            Dim dtInstallDate As Date = Nothing
                            Dim iDateDiff As Integer

                            If UninstallerItemInsertToListView(3) <> "" Then

                                Try
                                    ' The registry value must be exactly eight digits in yyyyMMdd
                                    ' form. When parsing fails, slot 3 keeps the raw text and no
                                    ' day count is added.
                                    dtInstallDate = Date.ParseExact(UninstallerItemInsertToListView(3), "yyyyMMdd", System.Globalization.CultureInfo.InstalledUICulture)
                                Catch ex As Exception
                                End Try

                            End If


                            ' If no installation date is specified, we create a new object from the create date of the installation directory
                            If (UninstallerItemInsertToListView(3) = "") AndAlso (UninstallerItemInsertToListView(1) <> "") Then
                                ' Get Install Date

                                Try
                                    Dim dirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(UninstallerItemInsertToListView(1))
                                    ' Only reached when InstallDate is absent. The folder's
                                    ' creation day stands in as the install date.
                                    If dirInfo.Exists Then dtInstallDate = dirInfo.CreationTime.Date
                                Catch ex As Exception

                                End Try

                            End If


                            ' If installation date is empty, it is not processed!
                            If dtInstallDate <> Nothing Then

                                ' Whole days elapsed. For example, an install at midnight ten and
                                ' a half days ago gives 10. When no date is found, iDateDiff stays
                                ' 0.
                                iDateDiff = Date.Now.Subtract(dtInstallDate).Days
                                Dim strAgoDays As String = String.Format(strDaysAgoTemplate, iDateDiff.ToString())

                                ' Slot 3 becomes the short date, two tabs, and the localized "(N
                                ' Days Ago)" text.
                                UninstallerItemInsertToListView(3) = dtInstallDate.ToShortDateString & vbTab & vbTab & "(" & strAgoDays & ")"

                            End If

                            ' Get Publisher
                            UninstallerItemInsertToListView(4) = regSubKey.GetValue("Publisher", "")

                            ' Check Is Microsoft App
                            UninstallerItemInsertToListView(5) = regSubKey.GetValue("HelpLink", "")

                            ' The Microsoft test looks for "microsoft" in either the help link or
                            ' the display name, case-insensitively.
                            If (UninstallerItemInsertToListView(5) <> "" AndAlso UninstallerItemInsertToListView(5).ToLower.Contains("microsoft")) OrElse
                                (UninstallerItemInsertToListView(0) <> "" AndAlso UninstallerItemInsertToListView(0).ToLower.Contains("microsoft")) Then
                                ' Hotfixes are kept even when Microsoft items are hidden, and they
                                ' stay in the hotfix group.
                                If Module_ConfigUninstallerItems.ShowMicrosoft = False AndAlso isHotFix = False Then
                                    GoTo NextSubKey
                                Else
                                    If itemGroupName = "" Then
                                        itemGroupName = EnumGroupName.lvgMicrosoft.ToString()
                                    End If
                                End If
                            End If


                            ' Get Version
                            UninstallerItemInsertToListView(6) = regSubKey.GetValue("Version", "")

                            ' Get URL Info.
                            UninstallerItemInsertToListView(7) = regSubKey.GetValue("URLInfoAbout", "")

                            ' Get Uninstall Command
                            UninstallerItemInsertToListView(8) = regSubKey.GetValue("UninstallString", "")
                            ' The raw UninstallString is stored here unchanged. GetAppDirectory
                            ' works on a lowercased copy only.
                            UninstallerItemInsertToListView(9) = regSubKey.GetValue("QuietUninstallString", "")

                            ' For Icon ListView Usage
                            UninstallerItemInsertToListView(11) = ""

                            ' For Registry Directory
                            UninstallerItemInsertToListView(12) = RegistryKey.ToString()

                            ' For Uninstall clsid
                            UninstallerItemInsertToListView(13) = subKeyStr

                            ' For is x64 uninstaller
                            If IsX64Program Then
                                ' The bitness text comes from the caller's flag for the whole root
                                ' key, not from anything inside the subkey.
                                UninstallerItemInsertToListView(14) = "64 bit only"
                                If itemGroupName = "" Then
                                    itemGroupName = EnumGroupName.lvg64bit.ToString()
                                End If
                            Else
                                UninstallerItemInsertToListView(14) = "32 bit only"
                                If itemGroupName = "" Then
                                    itemGroupName = EnumGroupName.lvg32bit.ToString()
                                End If
                            End If

                            ' Get Icon ListView Usage

                            Try
                                ' Icon search order: an existing DisplayIcon file, a CLSID default
                                ' value, the shortcut's icon, the shortcut's target, then the
                                ' largest .exe in the install folder. The first non-empty result
                                ' wins.
                                Dim DisplayIcon As String = regSubKey.GetValue("DisplayIcon", "")
                                If DisplayIcon <> "" Then
                                    DisplayIcon = DisplayIcon.Split(","c)(0)
                                    If File.Exists(DisplayIcon) Then
                                        strShowIcon = DisplayIcon
                                    End If
                                End If

                                If strShowIcon = "" AndAlso
                                   MyClsRegex.IsGUID(UninstallerItemInsertToListView(13)) Then
                                    ' Only tried when the subkey name is a GUID. The returned
                                    ' CLSID default value is used as the icon file path.
                                    strShowIcon = GetClassIDIconPath(UninstallerItemInsertToListView(13))
                                End If

                                If strShowIcon = "" AndAlso
                                   Not shortcut Is Nothing AndAlso
                                   shortcut.IconPath <> "" Then
                                    strShowIcon = shortcut.IconPath
                                End If

                                If strShowIcon = "" AndAlso
                                   Not shortcut Is Nothing AndAlso
                                   shortcut.Path <> "" Then
                                    strShowIcon = shortcut.Path
                                End If

                                If strShowIcon = "" AndAlso
                                   UninstallerItemInsertToListView(1) <> "" AndAlso
                                   Directory.Exists(UninstallerItemInsertToListView(1)) Then
                                    strShowIcon = GetExeIconPath(UninstallerItemInsertToListView(1))
                                End If
                            Catch ex As Exception
                            End Try

                            If strShowIcon <> "" Then
                                Try
                                    ' Both sizes come from icon index 0 of the chosen file.
                                    ' Extraction failures leave the icons Nothing, and the item
                                    ' then uses the fallback image.
                                    iconLarge = MyClsIcon.ExtractSpecifiedSizeIconByDPI(strShowIcon, 0, 32)
                                    iconNormal = MyClsIcon.ExtractSpecifiedSizeIconByDPI(strShowIcon, 0, 16)
                                Catch ex As Exception
                                End Try
                            End If

                            ' Display Items into ListView
                            Dim itemShowInListview As New ListViewItem(UninstallerItemInsertToListView)
                            ' Icons are added only in pairs, so the 16 and 32 pixel image lists
                            ' grow together and share the same index.
                            If Not iconNormal Is Nothing AndAlso Not iconLarge Is Nothing Then
                                ImageListName16.Images.Add(iconNormal)
                                ImageListName32.Images.Add(iconLarge)
                                itemShowInListview.ImageIndex = ImageListName32.Images.Count - 1
                            Else
                                ' Items without both icons show the image at index 0, so both
                                ' image lists need a default first image.
                                itemShowInListview.ImageIndex = 0
                            End If

                            ' is the item is new program install?
                            ' set the color of the item is red
                            Dim lastviewDate As DateTime

                            ' LastViewDate must be yyyyMMdd text. If it does not parse, no item is
                            ' ever marked as recently installed.
                            If DateTime.TryParseExact(Module_ConfigUninstallerItems.LastViewDate,
                                                      "yyyyMMdd",
                                                      System.Globalization.CultureInfo.InvariantCulture,
                                                      Globalization.DateTimeStyles.None,
                                                      lastviewDate) Then

                                ' "Recent" means installed after the last view and within
                                ' RecentlyInstalledPeriod * 30 days. For example, a period of 2
                                ' allows up to 59 days. An item with no date has MinValue and
                                ' never qualifies.
                                If dtInstallDate > lastviewDate AndAlso iDateDiff < (Module_ConfigUninstallerItems.RecentlyInstalledPeriod * 30) Then
                                    ' Overrides the hotfix, Microsoft and bitness groups.
                                    itemGroupName = EnumGroupName.lvgRecentlyInstalled.ToString()

                                    If Module_ConfigUninstallerItems.NotMarkedRED = False Then
                                        ListViewItemColor(itemShowInListview, True)
                                    End If

                                End If

                            End If

                            ' Looks the group up by key. If the ListView has no group with that
                            ' name, the item is left ungrouped.
                            itemShowInListview.Group = ListViewName.Groups(itemGroupName)

                            ListViewName.Items.Add(itemShowInListview)

                        End If

                    End If

                Catch ex As Exception
                Finally
                    ' Closes the subkey on every path, including the GoTo jumps out of this Try.
                    If regSubKey IsNot Nothing Then regSubKey.Close()
                End Try
NextSubKey:
                upc += 1
                ' Every 60th subkey lets the UI thread process pending messages, so a long scan
                ' keeps the window responsive.
                If upc Mod 60 = 0 Then
                    Application.DoEvents()
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Linear scan of existing rows. A row matches only when both its text and its first subitem
    ''' equal the given name and location exactly, case-sensitively.
    ''' </summary>
    Private Function IsMultiple(ListViewName As ListView,
                                DisplayName As String,
                                InstallLocation As String) As Boolean

        For Each n As ListViewItem In ListViewName.Items
            If n.Text = DisplayName Then
                If n.SubItems(1).Text = InstallLocation Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when the name starts with "Python" (case-sensitive) and has at least four
    ''' space-separated parts. For example, "Python 3.11.4 Core Interpreter (64-bit)" splits into
    ''' five parts and is skipped.
    ''' </summary>
    Private Function IsPythonSkipItems(DisplayName As String) As Boolean

        If DisplayName.StartsWith("Python") AndAlso
           DisplayName.Split(" "c).Length >= 4 Then
            Return True
        Else
            Return False
        End If

    End Function
#End Region

#Region "ListView Show New UninstallerItem in Red Background Color"
    ''' <summary>
    ''' Red with white text marks a new item. Otherwise the system window colours are restored.
    ''' </summary>
    Private Sub ListViewItemColor(ListViewItem As ListViewItem, IsNewItem As Boolean)
        If IsNewItem Then
            ListViewItem.BackColor = Color.Red
            ListViewItem.ForeColor = Color.White
        Else
            ListViewItem.BackColor = SystemColors.Window
            ListViewItem.ForeColor = SystemColors.WindowText
        End If
    End Sub
#End Region

#Region "Get Item Icon Method"

    ' Get Biggest File In InstallDirectory to Extract Icon!
    Private Function GetExeIconPath(PathIcon As String) As String
        ' Only the top level of the folder is searched. The first .exe with the strictly greatest
        ' length wins, so ties keep the earlier file.
        Dim strFiles() As String = Directory.GetFiles(PathIcon, "*.exe")
        If strFiles.Length > 0 Then
            Dim upFiles As String = ""
            For Each tmpStr As String In strFiles
                If upFiles <> "" Then
                    If New FileInfo(tmpStr).Length > New FileInfo(upFiles).Length Then
                        upFiles = tmpStr
                    End If
                Else
                    upFiles = tmpStr
                End If
            Next
            Return upFiles
        Else
            Return ""
        End If
    End Function

    ' Get ClassID String, and get icon path from registry for showing uninstaller item! 
    Private Function GetClassIDIconPath(classID As String) As String
        ' Five possible CLSID roots. Any that do not exist are Nothing and are skipped.
        Dim clsidRootDir(4) As RegistryKey
        clsidRootDir(0) = Registry.ClassesRoot.OpenSubKey("CLSID")
        clsidRootDir(1) = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\CLSID")
        clsidRootDir(2) = Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\CLSID")
        clsidRootDir(3) = Registry.LocalMachine.OpenSubKey("SOFTWARE\Classes\Wow6432Node\CLSID")
        clsidRootDir(4) = Registry.CurrentUser.OpenSubKey("SOFTWARE\Classes\Wow6432Node\CLSID")
        Try
            ' Returns the default value of the first CLSID subkey, in root order, whose value
            ' contains classID case-insensitively. This means a full pass over every CLSID entry
            ' when nothing matches.
            For clsidRootDir_ID As Byte = 0 To 4
                If Not clsidRootDir(clsidRootDir_ID) Is Nothing AndAlso
                    clsidRootDir(clsidRootDir_ID).GetSubKeyNames.Length > 0 Then
                    For Each clsidDir As String In clsidRootDir(clsidRootDir_ID).GetSubKeyNames
                        Dim clsidKey As RegistryKey = clsidRootDir(clsidRootDir_ID).OpenSubKey(clsidDir)
                        Dim strClsidValue As String = clsidKey.GetValue("", "")
                        clsidKey.Close()
                        If strClsidValue <> "" AndAlso
                            strClsidValue.ToLower.Contains(classID.ToLower) Then
                            Return strClsidValue
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        Finally
            ' Runs even after an early Return, so every opened root key is closed.
            For Each rootKey As RegistryKey In clsidRootDir
                If rootKey IsNot Nothing Then rootKey.Close()
            Next
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns the first collected shortcut whose lowercased file name, without extension, appears
    ''' inside the lowercased display name. Names containing "uninst" are excluded so uninstaller
    ''' shortcuts are not picked. Returns "" for an empty name or no match.
    ''' </summary>
    Private Function GetShortcutByDisplayName(DisplayName As String) As String
        If DisplayName <> "" Then
            Try
                For Each tmpLnkPath As String In alShortcutsInStartMenu
                    Try
                        ' Shortcuts are matched in collection order, user Start Menu before the
                        ' common one, so the first hit wins.
                        Dim fileNoExt = Path.GetFileNameWithoutExtension(tmpLnkPath).ToLower
                        DisplayName = DisplayName.ToLower
                        If Not fileNoExt.Contains("uninst") AndAlso
                                DisplayName.Contains(fileNoExt) Then
                            Return tmpLnkPath
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
        End If
        Return ""
    End Function
#End Region

#Region "Get Shortcut Path In Start Menu"
    ''' <summary>
    ''' Rebuilds the shortcut list from the user Start Menu and then the common ProgramData Start
    ''' Menu Programs folder. Both trees are searched recursively.
    ''' </summary>
    Private Sub GetStartMenuShortcut()
        alShortcutsInStartMenu = New ArrayList

        Dim strUserStartMenu As String = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu).ToString()
        GetEachDirFiles(strUserStartMenu, "*.lnk")
        ' Folder_ProgramData % \Microsoft\Windows\Start Menu\Programs
        Dim strPublicStartMenu As String = KnownFolder.Folder_ProgramData & "\Microsoft\Windows\Start Menu\Programs"
        GetEachDirFiles(strPublicStartMenu, "*.lnk")
    End Sub

    ''' <summary>
    ''' Depth-first recursive collection of matching files. Any exception, such as access denied,
    ''' abandons the rest of that folder and its subfolders but not its siblings.
    ''' </summary>
    Private Sub GetEachDirFiles(DirectoryPath As String, FileType As String)
        Try
            Dim strFileList() As String = Directory.GetFiles(DirectoryPath, FileType)
            Dim tmpListString As String
            For Each tmpListString In strFileList
                alShortcutsInStartMenu.Add(tmpListString)
            Next

            Dim strDirList() As String = Directory.GetDirectories(DirectoryPath)
            For Each tmpDirString As String In strDirList
                GetEachDirFiles(tmpDirString, FileType)
            Next
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Get App InstallDir by Uninstall Command"
    ''' <summary>
    ''' Derives an install folder from an uninstall command, working on a lowercased,
    ''' environment-expanded copy. Returns "" for msiexec commands, for failures, and for results
    ''' that do not begin with a drive like "c:\".
    ''' </summary>
    Private Function GetAppDirectory(strUninstaller As String) As String
        Try
            strUninstaller = strUninstaller.ToLower()
            If strUninstaller.Contains("msiexec.exe") = False Then

                strUninstaller = Environment.ExpandEnvironmentVariables(strUninstaller)

                If strUninstaller <> "" Then
                    Dim tmpUninstaller As String

                    If strUninstaller.Split(Chr(34)).Length > 1 Then
                        tmpUninstaller = strUninstaller.Split(Chr(34))(1)
                    Else
                        Dim tmpNum As Byte
                        If strUninstaller.Contains(".exe") Then
                            tmpNum = InStr(strUninstaller, ".exe")
                            tmpUninstaller = strUninstaller.Substring(0, tmpNum + 3)
                        ElseIf strUninstaller.Contains(".dll") Then
                            tmpNum = InStr(strUninstaller, ".dll")
                            tmpUninstaller = strUninstaller.Substring(0, tmpNum + 2)
                        ElseIf strUninstaller.Contains(".bat") Then
                            tmpNum = InStr(strUninstaller, ".bat")
                            ' For .bat commands, the text after ".bat" is kept. If it contains
                            ' ":\", it is cut to start at the drive letter just before.
                            tmpUninstaller = strUninstaller.Substring(tmpNum + 3, strUninstaller.Length - tmpNum - 3)
                            If tmpUninstaller.Contains(":\") Then
                                tmpNum = InStr(tmpUninstaller, ":\")
                                tmpUninstaller = tmpUninstaller.Substring(tmpNum - 2)
                            End If
                        Else
                            tmpUninstaller = strUninstaller
                        End If
                    End If

                    tmpUninstaller = Path.GetDirectoryName(tmpUninstaller)
                    ' The result is accepted only when ":\" sits at position 2, meaning it starts
                    ' with a drive letter, and position 3 is not "%" or a quote. For example,
                    ' c:\app passes.
                    If InStr(tmpUninstaller, "%") <> 3 AndAlso
                            InStr(tmpUninstaller, """") <> 3 AndAlso
                            InStr(tmpUninstaller, ":\") = 2 Then
                        Return tmpUninstaller
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function
#End Region

End Class
End Namespace
