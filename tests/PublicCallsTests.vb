Imports Microsoft.Win32
Imports App.Settings
Imports SmartUninstaller

Public Class PublicCallsTests
    Inherits TestBase

    <Fact>
    Public Sub SearchInfoComesFromAMainListRow()
        ' Fifteen empty cells are as wide as a main list row; column 0 holds the name, 1 the
        ' location and 13 the key path.
        Dim cells As String() = Enumerable.Repeat("", 15).ToArray()
        cells(0) = "Some Tool"
        cells(1) = "/Opt/Some Tool/tool.exe"
        cells(13) = "HKEY_CURRENT_USER\Software\SomeTool"
        Dim info As Module_SearchItemInfo = Module_SearchItemInfo.FromListViewItem(New ListViewItem(cells) With {.ImageIndex = 2})
        ' The row's texts are lowercased; the location loses its last segment, tool.exe, and the
        ' key path loses its HKEY_CURRENT_USER root.
        Assert.Equal({"some tool", "/opt/some tool", "software\sometool"}, {info.ItemName, info.ItemInstallLocation, info.ItemKeyName})
        Assert.Equal(2, info.ItemImageIndex)
        Assert.True(info.IsValid())
        ' Only the name changes, to three letters, and that alone makes the row fail IsValid.
        cells(0) = "abc"
        Assert.False(Module_SearchItemInfo.FromListViewItem(New ListViewItem(cells)).IsValid())
    End Sub

    <Fact>
    Public Sub UninstallOneDriveStopsAtTheFirstFailedStep()
        ' The setup program is looked for under systemroot, in SysWOW64 on a 64-bit system and in
        ' System32 otherwise.
        Dim setupFolder As String = IO.Path.Combine(TempFolder, If(Environment.Is64BitOperatingSystem, "SysWOW64", "System32"))
        Dim ranMark As String = IO.Path.Combine(TempFolder, "setup-ran")
        IO.Directory.CreateDirectory(setupFolder)
        ' The script writes its first argument to ranMark, which shows both that setup ran and
        ' what it was given.
        WriteScript(IO.Path.Combine(setupFolder, "OneDriveSetup.exe"), "echo ""$1"" > """ & ranMark & """")
        Environment.SetEnvironmentVariable("systemroot", TempFolder)
        Dim userFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "OneDrive")
        Dim localFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft/OneDrive")
        ' These two folders exist, so their delete steps succeed and the run reaches the third
        ' folder.
        IO.Directory.CreateDirectory(userFolder)
        IO.Directory.CreateDirectory(localFolder)
        ' The third folder, under ProgramData, is missing, so its step fails and the last one never runs.
        Assert.False(Module_UninstallOneDrive.UninstallOneDrive())
        ' Setup got "/uninstall" before the failing step, so the steps run in order.
        Assert.Equal("/uninstall", IO.File.ReadAllText(ranMark).Trim())
        Assert.False(IO.Directory.Exists(userFolder))
        Assert.False(IO.Directory.Exists(localFolder))
    End Sub

    <Fact>
    Public Sub DeleteRegistryPathDeletesARootedKeyAndAcceptsAMissingOne()
        ' The key has a child, so its delete must take the whole tree.
        Registry.CurrentUser.CreateSubKey("DeleteMe\Child").Dispose()
        Assert.True(RegistrySettings.DeleteRegistryPath("HKEY_CURRENT_USER\DeleteMe"))
        Assert.Null(Registry.CurrentUser.OpenSubKey("DeleteMe"))
        ' Deleting a key that is already gone still counts as success.
        Assert.True(RegistrySettings.DeleteRegistryPath("HKEY_CURRENT_USER\DeleteMe"))
        ' A path whose root is not a known hive gives False.
        Assert.False(RegistrySettings.DeleteRegistryPath("NO_SUCH_ROOT\DeleteMe"))
    End Sub

    <Fact>
    Public Sub GetDirectorySizeTotalsAFolderTree()
        IO.Directory.CreateDirectory(IO.Path.Combine(TempFolder, "a/b"))
        IO.File.WriteAllBytes(IO.Path.Combine(TempFolder, "top.bin"), New Byte(9) {})
        IO.File.WriteAllBytes(IO.Path.Combine(TempFolder, "a/b/deep.bin"), New Byte(19) {})
        ' The 10-byte top file and the 20-byte file two levels down add up to 30, so nested
        ' folders count.
        Assert.Equal(30L, RegistrySettings.GetDirectorySize(New IO.DirectoryInfo(TempFolder)))
    End Sub

    <Fact>
    Public Sub PopulateFolderListRowsTheSubfoldersThatPassTheFilters()
        ' The filters are hidden strings, which the stand-in gives as their numbers.
        IO.Directory.CreateDirectory(IO.Path.Combine(TempFolder, "empty/inner"))
        IO.Directory.CreateDirectory(IO.Path.Combine(TempFolder, "sized/inner"))
        IO.File.WriteAllBytes(IO.Path.Combine(TempFolder, "sized/inner/11448"), New Byte(2047) {})
        ' StringLookup.GetString returns its number as text, so the folder filters compare against
        ' names such as "12408" and "11448", and this folder is not listed.
        IO.Directory.CreateDirectory(IO.Path.Combine(TempFolder, "skipped12408"))
        Dim list As New ListView
        Dim status As New DevComponents.DotNetBar.LabelItem
        FolderScanner.PopulateFolderList(TempFolder, list, status)
        Dim rows = list.Items.Cast(Of ListViewItem).OrderBy(Function(item) item.Text).
            Select(Function(item) String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
        ' "empty" holds no files and shows 0; "sized" holds 2048 bytes, formatted "2 KB"; the
        ' third column and the status text come from the string table as numbers.
        Assert.Equal({IO.Path.Combine(TempFolder, "empty") & "|0|12604", IO.Path.Combine(TempFolder, "sized") & "|2 KB|12663"}, rows)
        Assert.Equal("12710", status.Text)
    End Sub
End Class
