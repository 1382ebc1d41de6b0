' Removes OneDrive by killing its processes, running its setup program with /uninstall, and then
' recursively deleting its leftover folders. It returns True when every step succeeds, while any
' exception skips the remaining steps and returns False.
Imports System.IO
Imports System.Threading
Imports W10MPCL

Namespace SmartUninstaller
Module Module_UninstallOneDrive

    Function UninstallOneDrive() As Boolean
        Try
            Dim onedriveProcesses() As Process = System.Diagnostics.Process.GetProcessesByName("OneDrive")
            For Each onedriveProcess As Process In onedriveProcesses
                onedriveProcess.Kill()
            Next
            ' Pauses one second so the killed processes can exit before setup starts.
            Thread.Sleep(1000)
            Dim onedrivesetup As New Process
            If Environment.Is64BitOperatingSystem Then
                onedrivesetup.StartInfo.FileName = Environment.ExpandEnvironmentVariables("%systemroot%\SysWOW64\OneDriveSetup.exe")
            Else
                onedrivesetup.StartInfo.FileName = Environment.ExpandEnvironmentVariables("%systemroot%\System32\OneDriveSetup.exe")
            End If
            onedrivesetup.StartInfo.Arguments = "/uninstall"
            onedrivesetup.Start()
            ' Setup is not waited on, and only this one-second pause comes before its folders are
            ' deleted.
            Thread.Sleep(1000)
            ' Deleting a missing folder throws, so any later folders are left in place and the
            ' function returns False.
            Directory.Delete(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\OneDrive", True)
            Directory.Delete(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Microsoft\OneDrive", True)
            Directory.Delete(KnownFolder.Folder_ProgramData & "\Microsoft OneDrive", True)
            Directory.Delete("C:\OneDriveTemp", True)
            Return True
        Catch : End Try
        Return False
    End Function

End Module
End Namespace
