Imports Microsoft.Win32
Imports SmartUninstaller

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts from an empty registry and a temporary folder of its own. The README's test
''' command points the test host's HOME and MONO_REGISTRY_PATH at a fresh temporary folder; without
''' them no test runs, so the real registry is never touched.
''' </summary>
Public MustInherit Class TestBase
    Implements IDisposable

    Protected Const UninstallKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
    Protected ReadOnly TempFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Protected Sub New()
        For Each variable As String In {"HOME", "MONO_REGISTRY_PATH"}
            If Not CStr(Environment.GetEnvironmentVariable(variable)).StartsWith(IO.Path.GetTempPath()) Then
                Throw New InvalidOperationException("Run the tests with the README's test command.")
            End If
        Next
        For Each root As RegistryKey In {Registry.LocalMachine, Registry.CurrentUser}
            For Each name As String In root.GetSubKeyNames()
                root.DeleteSubKeyTree(name)
            Next
        Next
        IO.Directory.CreateDirectory(TempFolder)
    End Sub

    ''' <summary>
    ''' Writes an Uninstall entry under root and keyPath from pairs of value names and values.
    ''' </summary>
    Protected Shared Sub WriteEntry(ByVal root As RegistryKey, ByVal keyPath As String, ByVal subKey As String, ByVal ParamArray values As Object())
        Using key As RegistryKey = root.CreateSubKey(keyPath & "\" & subKey)
            For i As Integer = 0 To values.Length - 1 Step 2
                key.SetValue(CStr(values(i)), values(i + 1))
            Next
        End Using
    End Sub

    Protected Shared Sub WriteEntry(ByVal subKey As String, ByVal ParamArray values As Object())
        WriteEntry(Registry.LocalMachine, UninstallKey, subKey, values)
    End Sub

    ''' <summary>
    ''' Writes an executable shell script that runs command.
    ''' </summary>
    Protected Shared Sub WriteScript(ByVal path As String, ByVal command As String)
        IO.File.WriteAllText(path, "#!/bin/sh" & vbLf & command & vbLf)
        Process.Start("chmod", "+x """ & path & """").WaitForExit()
    End Sub

    ''' <summary>
    ''' Opens the main window as Module_Main's start does; its Load scans the registry.
    ''' </summary>
    Protected Shared Function ShowMain() As frmMain
        Dim main As New frmMain
        main.Show()
        Return main
    End Function

    Protected Shared Function Row(ByVal main As frmMain, ByVal name As String) As ListViewItem
        Return main.lvwPrograms.Items.Cast(Of ListViewItem).FirstOrDefault(Function(item) item.Text = name)
    End Function

    Protected Shared Function Names(ByVal main As frmMain) As String()
        Return main.lvwPrograms.Items.Cast(Of ListViewItem).Select(Function(item) item.Text).ToArray()
    End Function

    ''' <summary>
    ''' Runs click; a modal dialog of type T that it opens is handed to inspect, then closed when
    ''' inspect left it open. Returns whether a dialog opened.
    ''' </summary>
    Protected Shared Function WithDialog(Of T As Form)(ByVal click As Action, ByVal inspect As Action(Of T)) As Boolean
        Dim opened As Boolean = False
        Dim failure As Exception = Nothing
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(form) form.Modal AndAlso form.Visible)
                    If dialog Is Nothing Then Return
                    timer.Stop()
                    opened = True
                    Try
                        inspect(dialog)
                    Catch ex As Exception
                        failure = ex
                    End Try
                    If dialog.Visible Then dialog.Close()
                End Sub
            timer.Start()
            click()
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return opened
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
            form.Dispose()
        Next
        IO.Directory.Delete(TempFolder, True)
    End Sub
End Class
