Imports System.IO
Imports W10MPCL

Namespace SmartUninstaller
Module Module_Main

    Public Enum EnumItemType As Integer
        File
        Folder
        StartMenu
        Shortcut
        Key
        ValueName
    End Enum

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread>
    Public Sub Main()
        FormSetting.SubMainStart(Of frmMain)()
    End Sub

End Module
End Namespace
