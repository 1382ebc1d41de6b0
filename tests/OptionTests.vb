Imports Microsoft.Win32
Imports App.Settings
Imports SmartUninstaller

Public Class OptionTests
    Inherits TestBase

    ''' <summary>
    ''' A red background with white text is the mark for a program missing from the saved list.
    ''' </summary>
    Private Shared Function IsRed(ByVal item As ListViewItem) As Boolean
        Return item.BackColor = Color.Red AndAlso item.ForeColor = Color.White
    End Function

    ''' <summary>
    ''' Lists Old Tool on a first run and closes, which saves the list; then New Tool comes.
    ''' </summary>
    Private Shared Sub SaveListThenAddNewTool()
        WriteEntry("OldTool", "DisplayName", "Old Tool", "UninstallString", "/bin/true")
        ' On this first run there is no saved list, so nothing may be red.
        Using main = ShowMain()
            Assert.DoesNotContain(main.lvwPrograms.Items.Cast(Of ListViewItem), AddressOf IsRed)
            ' Closing runs FormClosing, which saves the listed programs.
            main.Close()
        End Using
        ' New Tool is written after the save, so the next start finds it missing from the saved
        ' list.
        WriteEntry("NewTool", "DisplayName", "New Tool", "UninstallString", "/bin/true")
    End Sub

    <Fact>
    Public Sub ProgramsMissingFromTheSavedListAreMarkedRed()
        SaveListThenAddNewTool()
        Using main = ShowMain()
            Assert.True(IsRed(Row(main, "New Tool")))
            Assert.False(IsRed(Row(main, "Old Tool")))
        End Using
    End Sub

    <Fact>
    Public Sub OkOnAFirstRunMarksNothingRed()
        ' With no saved list, pressing OK must not mark every program as new.
        WriteEntry("OldTool", "DisplayName", "Old Tool", "UninstallString", "/bin/true")
        Using main = ShowMain()
            WithDialog(Of frmOption)(AddressOf main.OptionButton.PerformClick, Sub(options) options.OkButton.PerformClick())
            Assert.DoesNotContain(main.lvwPrograms.Items.Cast(Of ListViewItem), AddressOf IsRed)
        End Using
    End Sub

    <Fact>
    Public Sub OkSavesTheOptionsRescansAndRecolours()
        SaveListThenAddNewTool()
        ' Both of these entries are hidden under the default options, as the two names checked
        ' below show.
        WriteEntry("Hotfix", "DisplayName", "Tool Update", "UninstallString", "/bin/true")
        WriteEntry("Runtime", "DisplayName", "Runtime", "URLInfoAbout", "https://www.microsoft.com/runtime", "UninstallString", "/bin/true")
        Using main = ShowMain()
            Assert.Equal({"New Tool", "Old Tool"}, Names(main).OrderBy(Function(n) n))
            Assert.True(WithDialog(Of frmOption)(AddressOf main.OptionButton.PerformClick,
                Sub(options)
                    options.NotMarkedRedCheckBox.Checked = True
                    options.ShowHotFixCheckBox.Checked = True
                    options.ShowMicrosoftCheckBox.Checked = True
                    options.OkButton.PerformClick()
                End Sub))
            ' OK stores the options and rescans, so the hotfix and the Microsoft entry now list,
            ' and the not-marked-red option keeps New Tool uncoloured.
            Assert.Equal({"New Tool", "Old Tool", "Runtime", "Tool Update"}, Names(main).OrderBy(Function(n) n))
            Assert.DoesNotContain(main.lvwPrograms.Items.Cast(Of ListViewItem), AddressOf IsRed)

            WithDialog(Of frmOption)(AddressOf main.OptionButton.PerformClick,
                Sub(options)
                    ' The dialog opens with the values that OK stored.
                    Assert.True(options.NotMarkedRedCheckBox.Checked AndAlso options.ShowHotFixCheckBox.Checked AndAlso options.ShowMicrosoftCheckBox.Checked)
                    options.ShowHotFixCheckBox.Checked = False
                    ' Cancel drops the unchecked box: ShowHotFix stays True, and no rescan removes
                    ' Tool Update.
                    options.CancelChangesButton.PerformClick()
                End Sub)
            Assert.True(RegistrySettings.ShowHotFix)
            Assert.Contains("Tool Update", Names(main))
        End Using
    End Sub

    <Fact>
    Public Sub StoredValuesReadBackOrGiveTheirDefaults()
        ' With nothing stored, each setting gives its default: column 0, no sort order, the start
        ' folder and the large icon view.
        Assert.Equal(0, RegistrySettings.SortColumnID)
        Assert.Equal(SortOrder.None, RegistrySettings.LastSortOrder)
        Assert.Equal(Application.StartupPath, RegistrySettings.BackupRegistryDirectory)
        Assert.Equal(View.LargeIcon, RegistrySettings.ListViewMode)
        ' Each value written here must read back unchanged, except the view mode.
        RegistrySettings.SortColumnID = 7
        RegistrySettings.LastSortOrder = SortOrder.Descending
        RegistrySettings.BackupRegistryDirectory = TempFolder
        RegistrySettings.ListViewMode = View.Details
        Assert.Equal(7, RegistrySettings.SortColumnID)
        Assert.Equal(SortOrder.Descending, RegistrySettings.LastSortOrder)
        Assert.Equal(TempFolder, RegistrySettings.BackupRegistryDirectory)
        ' The stored view name matches none of the hidden names.
        Assert.Equal(View.LargeIcon, RegistrySettings.ListViewMode)
    End Sub
End Class
