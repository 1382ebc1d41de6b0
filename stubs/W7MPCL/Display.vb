' Stand-in for the W7MPCL class library (the maker's own, not to be had): the icon loading and the
' DPI scaling that GetUninstallerItems and frmDetails call.
Namespace W7MPCL
    Public Class MyClsIcon
        Public Enum IconSize
            SmallIcon
        End Enum

        ''' <summary>
        ''' The file's 16 px icon. The size and the text argument are taken as callers pass them.
        ''' </summary>
        Public Shared Function GetDefaultIcon(ByVal path As String, ByVal size As IconSize, ByVal text As String) As Icon
            Return LoadIcon(path, 16)
        End Function

        ''' <summary>
        ''' The file's 32 px icon, scaled by the screen's DPI.
        ''' </summary>
        Public Shared Function GetDefaultIconByDPI(ByVal path As String, ByVal text As String) As Icon
            Using screen As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return LoadIcon(path, CInt(32 * screen.DpiX / 96))
            End Using
        End Function

        ''' <summary>
        ''' An .ico file loads at the size; any other file gives the icon associated with it.
        ''' </summary>
        Private Shared Function LoadIcon(ByVal path As String, ByVal pixels As Integer) As Icon
            If IO.Path.GetExtension(path).ToLower() = ".ico" Then Return New Icon(path, pixels, pixels)
            Using associated As Icon = Icon.ExtractAssociatedIcon(path)
                Return New Icon(associated, pixels, pixels)
            End Using
        End Function
    End Class

    Public Class DPI
        Public Shared Sub SetListViewColumnWidth(ByVal listView As ListView)
            Using screen As Graphics = listView.CreateGraphics()
                For Each column As ColumnHeader In listView.Columns
                    column.Width = CInt(column.Width * screen.DpiX / 96)
                Next
            End Using
        End Sub
    End Class
End Namespace
