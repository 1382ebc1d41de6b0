Imports Microsoft.Win32

Public Class UninstallTests
    Inherits TestBase

    Private Const SavedList As String = "Software\ExampleCompany\Example\Uninstaller\UninstalledItems"

    ''' <summary>
    ''' An uninstaller script that removes the Uninstall entry subKey, as a real one would.
    ''' </summary>
    Private Function WriteUninstaller(ByVal subKey As String) As String
        Dim script As String = IO.Path.Combine(TempFolder, "uninstall.sh")
        ' The script deletes the folder under MONO_REGISTRY_PATH that holds the entry, built from
        ' UninstallKey lowercased with slashes, e.g.
        ' .../LocalMachine/software/microsoft/windows/currentversion/uninstall/gonetool.
        WriteScript(script, "rm -r ""$MONO_REGISTRY_PATH/LocalMachine/" & UninstallKey.ToLower().Replace("\", "/") & "/" & subKey & """")
        Return script
    End Function

    <Fact>
    Public Sub UninstallRunsTheCommandAndForgetsTheProgram()
        WriteEntry("gonetool", "DisplayName", "Gone Tool", "UninstallString", WriteUninstaller("gonetool"))
        WriteEntry("KeptTool", "DisplayName", "Kept Tool", "UninstallString", "/bin/true")
        Using main = ShowMain()
            main.Close()
        End Using
        Using main = ShowMain()
            Row(main, "Gone Tool").Selected = True
            main.UninstallButton.PerformClick()
            Assert.Equal({"Kept Tool"}, Names(main))
        End Using
        ' After the uninstall, only Kept Tool is left among the value names saved under the
        ' current user's key.
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(SavedList)
            Assert.Equal({"Kept Tool"}, key.GetValueNames())
        End Using
    End Sub

    <Fact>
    Public Sub ACommandThatCannotStartShowsItsMessage()
        ' The command points at a file that is never created in TempFolder, so it cannot start.
        WriteEntry("BrokenTool", "DisplayName", "Broken Tool", "UninstallString", IO.Path.Combine(TempFolder, "missing-uninstaller"))
        Using main = ShowMain()
            Row(main, "Broken Tool").Selected = True
            ' The inspect action does nothing, so WithDialog closes the message itself; True means
            ' a modal form opened.
            Assert.True(WithDialog(Of Form)(AddressOf main.UninstallButton.PerformClick, Sub(message) Return))
            ' A failed start leaves the program listed.
            Assert.Equal({"Broken Tool"}, Names(main))
        End Using
    End Sub

    <Fact>
    Public Sub WithNoRowSelectedUninstallAndDetailsDoNothing()
        WriteEntry("gonetool", "DisplayName", "Gone Tool", "UninstallString", WriteUninstaller("gonetool"))
        Using main = ShowMain()
            ' With no row selected, Details must open no modal form.
            Assert.False(WithDialog(Of Form)(AddressOf main.DetailsButton.PerformClick, Sub(dialog) Return))
            main.UninstallButton.PerformClick()
            ' Rescanning still lists Gone Tool, so the uninstaller script, which would delete its
            ' key, never ran.
            main.GetItems()
            Assert.Equal({"Gone Tool"}, Names(main))
        End Using
    End Sub
End Class
