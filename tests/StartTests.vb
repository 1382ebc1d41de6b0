''' <summary>
''' Checks that an Uninstall registry entry appears by its display name in the main window's list.
''' </summary>
Public Class StartTests
    Inherits TestBase

    <Fact>
    Public Sub MainWindowListsAnUninstallEntry()
        WriteEntry("TestProgram", "DisplayName", "Test Program", "UninstallString", "/bin/true")
        Using main = ShowMain()
            Assert.Contains("Test Program", Names(main))
        End Using
    End Sub
End Class
