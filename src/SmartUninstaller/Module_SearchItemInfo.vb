' Turns an uninstall entry's name, registry key and install folder into lowercase search keys,
' built directly or from a list row, and IsValid rejects entries whose name or key is under four
' bytes.
Imports System.IO
Imports WMPCL.StringProcess

Namespace SmartUninstaller
Public Class Module_SearchItemInfo

    Public Sub New()
        ItemName = ""
        ItemKeyName = ""
        ItemInstallLocation = ""
        ItemImageIndex = -1
    End Sub

    Public Sub New(ByVal name As String, ByVal keyName As String, ByVal location As String)
        ItemName = ""
        ItemKeyName = ""
        ItemInstallLocation = ""
        ItemImageIndex = -1
        ItemName = name?.ToLower()
        ' Removes the case-sensitive HKEY_CURRENT_USER\ prefix before lowering, so
        ' "HKEY_CURRENT_USER\Software\Foo" becomes "software\foo"; a null key becomes "".
        ItemKeyName = If(keyName?.Replace("HKEY_CURRENT_USER\", "")?.ToLower(), "")
        ' A path ending in ".exe" is cut to its folder, so "C:\App\run.exe" gives "c:\app".
        ItemInstallLocation = If(location?.EndsWith(".exe"), Path.GetDirectoryName(location), location)?.ToLower()
        ItemImageIndex = -1
    End Sub

    Public Property ItemName As String

    Public Property ItemKeyName() As String

    Public Property ItemInstallLocation() As String

    Public Property ItemImageIndex() As Integer

    Public Function IsValid() As Boolean
        If GetByteCount(ItemName) < 4 Then
            Return False
        End If
        If (System.Text.Encoding.Default.GetByteCount(ItemKeyName) < 4) Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function FromListViewItem(ByVal selectedLVI As ListViewItem) As Module_SearchItemInfo
        ' The row text is the name, subitem 13 the key and subitem 1 the location.
        Dim result As New Module_SearchItemInfo(selectedLVI.Text, selectedLVI.SubItems(13).Text, selectedLVI.SubItems(1).Text)
        result.ItemImageIndex = selectedLVI.ImageIndex
        Return result
    End Function

End Class
End Namespace
