Imports Microsoft.Win32
Imports App.Settings

Public Class ScanTests
    Inherits TestBase

    <Fact>
    Public Sub ListsAProgramWithItsDetailsInItsGroup()
        Dim location As String = IO.Path.Combine(TempFolder, "editor")
        ' The short WriteEntry form writes under HKEY_LOCAL_MACHINE's UninstallKey, which column
        ' 12 checks below.
        WriteEntry("TestEditor", "DisplayName", "Test Editor", "InstallLocation", location, "Publisher", "Example Publisher",
                   "InstallDate", "20140315", "EstimatedSize", 2048, "UninstallString", "/opt/editor/uninstall")
        ' An entry under Wow6432Node is taken as 32-bit and goes into the 32-bit group.
        WriteEntry(Registry.LocalMachine, "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall", "TestViewer",
                   "DisplayName", "Test Viewer", "UninstallString", "/opt/viewer/uninstall")
        Using main = ShowMain()
            Dim editor As ListViewItem = Row(main, "Test Editor")
            ' The first five columns are the name, the location, the size, the date and the
            ' publisher: 2048 KB shows as "2 MB", and InstallDate "20140315" is read as year,
            ' month and day, giving 15 March 2014 as a short date.
            Assert.Equal({"Test Editor", location, "2 MB", New Date(2014, 3, 15).ToShortDateString(), "Example Publisher"},
                         editor.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(5).Select(Function(s) s.Text))
            Assert.Equal("/opt/editor/uninstall", editor.SubItems(10).Text)
            ' The key path and the key name are compared ignoring case.
            Assert.Equal("HKEY_LOCAL_MACHINE\" & UninstallKey, editor.SubItems(12).Text, ignoreCase:=True)
            Assert.Equal("testeditor", editor.SubItems(13).Text, ignoreCase:=True)
            ' An entry under the native Uninstall key takes the system's bitness, here 64-bit.
            Assert.Equal("64-bit", editor.SubItems(14).Text)
            Assert.Equal("lvg64bit", editor.Group.Name)
            Dim viewer As ListViewItem = Row(main, "Test Viewer")
            Assert.Equal("32-bit", viewer.SubItems(14).Text)
            Assert.Equal("lvg32bit", viewer.Group.Name)
        End Using
    End Sub

    <Fact>
    Public Sub InstallDateFallsBackToTheLocationFolder()
        Dim iconFolder As String = IO.Path.Combine(TempFolder, "icon tool")
        IO.Directory.CreateDirectory(iconFolder)
        ' With no InstallDate, the date comes from the creation time of the InstallLocation
        ' folder.
        WriteEntry("DatelessTool", "DisplayName", "Dateless Tool", "InstallLocation", TempFolder, "UninstallString", "/bin/true")
        ' The ",0" icon index is cut from DisplayIcon, and the icon's folder serves as both the
        ' location and the source of the date.
        WriteEntry("IconTool", "DisplayName", "Icon Tool", "DisplayIcon", IO.Path.Combine(iconFolder, "tool.exe") & ",0", "UninstallString", "/bin/true")
        ' The icon's folder does not exist, so no date can be found and the cell stays empty.
        WriteEntry("GoneTool", "DisplayName", "Gone Tool", "DisplayIcon", IO.Path.Combine(TempFolder, "gone/tool.exe"), "UninstallString", "/bin/true")
        Using main = ShowMain()
            Assert.Equal(CStr(IO.Directory.GetCreationTime(TempFolder).Date), Row(main, "Dateless Tool").SubItems(3).Text)
            Dim iconTool As ListViewItem = Row(main, "Icon Tool")
            Assert.Equal({iconFolder, CStr(IO.Directory.GetCreationTime(iconFolder).Date)}, {iconTool.SubItems(1).Text, iconTool.SubItems(3).Text})
            Assert.Equal("", Row(main, "Gone Tool").SubItems(3).Text)
        End Using
    End Sub

    <Fact>
    Public Sub NamesComeFromTheKeyAndGuidNamesAreNotListed()
        ' Without a DisplayName, the key name is shown.
        WriteEntry("namelesstool", "UninstallString", "/bin/true")
        ' A name that is a GUID, with braces from the key or without braces in DisplayName, is
        ' never listed.
        WriteEntry("{6F9619FF-8B86-D011-B42D-00CF4FC964FF}", "UninstallString", "/bin/true")
        WriteEntry("GuidNamed", "DisplayName", "6F9619FF-8B86-D011-B42D-00CF4FC964FE", "UninstallString", "/bin/true")
        Using main = ShowMain()
            Assert.Equal({"namelesstool"}, Names(main))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyGuidKeysKeepEntriesWithoutUninstallCommand()
        ' A GUID key without UninstallString is kept, and its command is built as msiexec /I
        ' followed by the key name.
        WriteEntry("{6f9619ff-8b86-d011-b42d-00cf4fc964ff}", "DisplayName", "Guid Tool")
        ' A key that is not a GUID and has no uninstall command is dropped.
        WriteEntry("OrphanTool", "DisplayName", "Orphan Tool")
        Using main = ShowMain()
            Assert.Equal({"Guid Tool"}, Names(main))
            Assert.Equal("msiexec.exe /I{6f9619ff-8b86-d011-b42d-00cf4fc964ff}", Row(main, "Guid Tool").SubItems(10).Text)
        End Using
    End Sub

    <Fact>
    Public Sub HotfixesAndMicrosoftEntriesShowOnlyWhenChosen()
        WriteEntry("Hotfix", "DisplayName", "Security Update for Tool", "UninstallString", "/bin/true")
        WriteEntry("Runtime", "DisplayName", "Runtime", "URLInfoAbout", "https://www.microsoft.com/runtime", "UninstallString", "/bin/true")
        WriteEntry("MicrosoftHotfix", "DisplayName", "Hotfix KB100", "URLInfoAbout", "https://support.microsoft.com/kb100", "UninstallString", "/bin/true")
        Using main = ShowMain()
            ' By default, hotfixes and Microsoft entries stay hidden.
            Assert.Empty(Names(main))
            RegistrySettings.ShowHotFix = True
            ' The settings are read during the scan, so each change needs a rescan.
            main.GetItems()
            ' The entry with both a hotfix name and a Microsoft URL lists in the hotfix group, and
            ' only when hotfixes are shown.
            Assert.Equal({"Hotfix KB100", "Security Update for Tool"}, Names(main).OrderBy(Function(n) n))
            Assert.Equal("lvgHotFix", Row(main, "Hotfix KB100").Group.Name)
            RegistrySettings.ShowHotFix = False
            RegistrySettings.ShowMicrosoft = True
            main.GetItems()
            Assert.Equal({"Runtime"}, Names(main))
            Assert.Equal("lvgMicrosoft", Row(main, "Runtime").Group.Name)
        End Using
    End Sub

    <Fact>
    Public Sub TheSameNameAndLocationListsOnce()
        WriteEntry("DupOne", "DisplayName", "Dup Tool", "InstallLocation", "/opt/dup", "UninstallString", "/bin/true")
        ' The same name and location under HKEY_CURRENT_USER counts as a duplicate of the first
        ' entry; DupTwo's other location makes it a second row.
        WriteEntry(Registry.CurrentUser, UninstallKey, "DupOne", "DisplayName", "Dup Tool", "InstallLocation", "/opt/dup", "UninstallString", "/bin/true")
        WriteEntry("DupTwo", "DisplayName", "Dup Tool", "InstallLocation", "/opt/dup2", "UninstallString", "/bin/true")
        Using main = ShowMain()
            Assert.Equal(2, Names(main).Count(Function(n) n = "Dup Tool"))
        End Using
    End Sub

    <Fact>
    Public Sub AStartMenuShortcutGivesLocationAndIcon()
        Dim appData As String = IO.Path.Combine(TempFolder, "appdata")
        Dim programs As String = IO.Path.Combine(appData, "Microsoft/Windows/Start Menu/Programs")
        Dim toolFolder As String = IO.Path.Combine(TempFolder, "shortcut tool")
        IO.Directory.CreateDirectory(programs)
        IO.Directory.CreateDirectory(IO.Path.Combine(toolFolder, "bin"))
        Dim target As String = IO.Path.Combine(toolFolder, "bin/tool.exe")
        IO.File.WriteAllText(target, "tool")
        WriteShortcut(IO.Path.Combine(programs, "Shortcut Tool.lnk"), target, toolFolder)
        ' APPDATA points into the temp folder, so the Start Menu Programs folder is looked for
        ' there.
        Environment.SetEnvironmentVariable("APPDATA", appData)
        ' The shortcut's name is "Shortcut Tool" without the " 1.0", yet it still matches this
        ' entry.
        WriteEntry("ShortcutTool", "DisplayName", "Shortcut Tool 1.0", "UninstallString", "/bin/true")
        Using main = ShowMain()
            Dim tool As ListViewItem = Row(main, "Shortcut Tool 1.0")
            ' The location comes from the shortcut's working directory, and the icon takes index
            ' 1, the first after the blank.
            Assert.Equal(toolFolder, tool.SubItems(1).Text)
            Assert.Equal(1, tool.ImageIndex)
        End Using
    End Sub

    <Fact>
    Public Sub FoundIconsFillBothImageListsAtOneIndex()
        Dim iconFile As String = IO.Path.Combine(TempFolder, "app.ico")
        ' A real icon from the test assembly is saved as an .ico file, so the icon loader gets a
        ' valid image.
        Using icon As Icon = Icon.ExtractAssociatedIcon(GetType(ScanTests).Assembly.Location), file As IO.Stream = IO.File.Create(iconFile)
            icon.Save(file)
        End Using
        Dim exeFolder As String = IO.Path.Combine(TempFolder, "exes")
        IO.Directory.CreateDirectory(exeFolder)
        IO.File.WriteAllText(IO.Path.Combine(exeFolder, "small.exe"), "1")
        ' The install folder holds two .exe files, of 1 and 5 bytes.
        IO.File.WriteAllText(IO.Path.Combine(exeFolder, "large.exe"), "12345")
        WriteEntry("IconTool", "DisplayName", "Icon Tool", "DisplayIcon", iconFile & ",0", "UninstallString", "/bin/true")
        WriteEntry("ExeTool", "DisplayName", "Exe Tool", "InstallLocation", exeFolder, "UninstallString", "/bin/true")
        WriteEntry("PlainTool", "DisplayName", "Plain Tool", "InstallLocation", "/opt/none", "UninstallString", "/bin/true")
        Using main = ShowMain()
            ' The two icons take indexes 1 and 2 in either order; Plain Tool has no icon and keeps
            ' the blank at 0.
            Assert.Equal({1, 2}, {Row(main, "Icon Tool").ImageIndex, Row(main, "Exe Tool").ImageIndex}.OrderBy(Function(i) i))
            Assert.Equal(0, Row(main, "Plain Tool").ImageIndex)
            ' Each list holds the blank plus the two found icons, so a found icon is added to both
            ' lists together.
            Assert.Equal(3, main.imgLst.Images.Count)
            Assert.Equal(3, main.imgLstSmall.Images.Count)
        End Using
    End Sub

    ''' <summary>
    ''' A Shell Link file with LinkInfo's local base path and StringData's working directory.
    ''' </summary>
    Private Shared Sub WriteShortcut(ByVal lnkFile As String, ByVal target As String, ByVal workingDirectory As String)
        ' The target is null-terminated in the default encoding, because GetShortcutArgs reads
        ' bytes until it reaches a zero.
        Dim targetBytes As Byte() = System.Text.Encoding.Default.GetBytes(target & vbNullChar)
        Using writer As New IO.BinaryWriter(IO.File.Create(lnkFile))
            ' The header: its size 0x4C, the 16-byte class ID, then at offset 0x14 the flags for
            ' LinkInfo (0x2), the working directory (0x10) and Unicode strings (0x80).
            writer.Write(&H4C)
            writer.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
            writer.Write(&H2 Or &H10 Or &H80)
            ' 24 bytes are written so far; New Byte(n) has n + 1 elements, so this adds 0x4C - 24
            ' = 52 zero bytes and ends the header at 0x4C.
            writer.Write(New Byte(&H4C - 24 - 1) {})
            ' LinkInfo: a 0x1C-byte header, then the local base path.
            writer.Write(&H1C + targetBytes.Length)
            ' The seven fields from here on make up the 0x1C-byte header; the reader takes the
            ' flags at +8 and the local base path offset at +16.
            writer.Write(&H1C)
            ' Flag 1 says a volume and a local base path are present, which the reader needs
            ' before it reads the path.
            writer.Write(1)
            writer.Write(0)
            writer.Write(&H1C)
            writer.Write(0)
            writer.Write(0)
            writer.Write(targetBytes)
            ' With the Unicode flag set, the count is in characters and the reader takes twice as
            ' many bytes; 0x10 is the only StringData flag set, so this string fills the working
            ' directory slot.
            writer.Write(CUShort(workingDirectory.Length))
            writer.Write(System.Text.Encoding.Unicode.GetBytes(workingDirectory))
        End Using
    End Sub
End Class
