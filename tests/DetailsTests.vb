Imports Microsoft.Win32
Imports SmartUninstaller

''' <summary>
''' The details dialog reads the main window's list and selected row, so each test scans entries
''' into the main window first.
''' </summary>
Public Class DetailsTests
    Inherits TestBase

    ''' <summary>
    ''' The Details button returns when nothing is selected, so the row is marked selected before
    ''' the click.
    ''' </summary>
    Private Shared Function SelectRow(ByVal main As frmMain, ByVal name As String) As ListViewItem
        Dim item As ListViewItem = Row(main, name)
        item.Selected = True
        Return item
    End Function

    <Fact>
    Public Sub DetailsShowTheSelectedProgram()
        WriteEntry("AlphaTool", "DisplayName", "Alpha Tool", "Publisher", "Alpha Inc", "UninstallString", "/bin/true")
        WriteEntry("BetaTool", "DisplayName", "Beta Tool", "Publisher", "Beta Inc", "Version", "2.0", "Comments", "Beta comments",
                   "InstallDate", "20200102", "URLInfoAbout", "https://beta.example/about", "EstimatedSize", 2048, "UninstallString", "/opt/beta/uninstall")
        Using main = ShowMain()
            Dim beta As ListViewItem = SelectRow(main, "Beta Tool")
            Assert.True(WithDialog(Of frmDetails)(AddressOf main.DetailsButton.PerformClick,
                Sub(details)
                    ' The combo box lists the main list's names in the same order, so a row's
                    ' Index is also its combo index.
                    Assert.Equal(Names(main), details.ProgramsComboBox.Items.Cast(Of String))
                    Assert.Equal(beta.Index, details.ProgramsComboBox.SelectedIndex)
                    Assert.Equal(beta.ImageIndex, details.ProgramIconLabel.ImageIndex)
                    ' EstimatedSize is in KB: 2048 KB is 2,097,152 bytes, which divided by 1024
                    ' twice gives 2, shown as "2 MB".
                    Assert.Equal({"Beta comments", "https://beta.example/about", "2 MB"}, {details.CommentsLink.Text, details.AboutLink.Text, details.SizeLink.Text})
                    ' Each column header is paired with Beta's cell in that column; a pair ending
                    ' in "=" has an empty cell and is left out, because the details list shows
                    ' only filled values.
                    Dim expected = main.lvwPrograms.Columns.Cast(Of ColumnHeader).
                        Select(Function(column) column.Text & "=" & beta.SubItems(column.Index).Text).
                        Where(Function(pair) Not pair.EndsWith("="))
                    Assert.Equal(expected, details.ProgramDetailsList.Items.Cast(Of ListViewItem).Select(Function(item) item.Text & "=" & item.SubItems(1).Text))
                    Assert.Contains("Publisher=Beta Inc", expected)

                    ' Changing the combo selection refills the details list with the other row's
                    ' values.
                    details.ProgramsComboBox.SelectedIndex = Row(main, "Alpha Tool").Index
                    Assert.Contains("Publisher=Alpha Inc", details.ProgramDetailsList.Items.Cast(Of ListViewItem).Select(Function(item) item.Text & "=" & item.SubItems(1).Text))
                    details.CancelActionButton.PerformClick()
                    Assert.False(details.Visible)
                End Sub))
        End Using
    End Sub

    <Fact>
    Public Sub JumpToRegistryStoresTheProgramsKey()
        WriteEntry("GammaTool", "DisplayName", "Gamma Tool", "UninstallString", "/bin/true")
        Using main = ShowMain()
            Dim gamma As ListViewItem = SelectRow(main, "Gamma Tool")
            ' The jump writes the key into Regedit's LastKey value under HKEY_CURRENT_USER.
            WithDialog(Of frmDetails)(AddressOf main.DetailsButton.PerformClick, Sub(details) details.JumpToRegistryButton.PerformClick())
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Applets\Regedit")
                ' Column 12 holds the rooted Uninstall path and column 13 the entry's key name;
                ' together they make the stored key.
                Assert.Equal(gamma.SubItems(12).Text & "\" & gamma.SubItems(13).Text, key.GetValue("LastKey"))
            End Using
        End Using
    End Sub
End Class
