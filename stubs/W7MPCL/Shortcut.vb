' Stand-in for the W7MPCL class library (the maker's own, not to be had): the shortcut reader that
' GetUninstallerItems calls, written from the Shell Link (.lnk) binary format.
Namespace W7MPCL
    Public Class Shortcut
        Public Structure ShortcutArguments
            Public Path As String
            Public WorkingDirectory As String
            Public IconPath As String
        End Structure

        ''' <summary>
        ''' The target comes from LinkInfo's local base path; the working directory and the icon
        ''' location from StringData.
        ''' </summary>
        Public Shared Function GetShortcutArgs(ByVal lnkFile As String) As ShortcutArguments
            Dim result As New ShortcutArguments
            Using reader As New IO.BinaryReader(IO.File.OpenRead(lnkFile))
                Dim stream As IO.Stream = reader.BaseStream
                stream.Position = &H14
                Dim flags As Integer = reader.ReadInt32()
                ' The header is 0x4C bytes long; the target's ID list follows it, led by its size.
                stream.Position = &H4C
                If (flags And &H1) <> 0 Then
                    Dim idListSize As Integer = reader.ReadUInt16()
                    stream.Position += idListSize
                End If
                If (flags And &H2) <> 0 Then
                    Dim linkInfoStart As Long = stream.Position
                    Dim linkInfoSize As Integer = reader.ReadInt32()
                    stream.Position = linkInfoStart + 8
                    Dim linkInfoFlags As Integer = reader.ReadInt32()
                    stream.Position = linkInfoStart + 16
                    Dim localBasePathOffset As Integer = reader.ReadInt32()
                    If (linkInfoFlags And &H1) <> 0 Then
                        stream.Position = linkInfoStart + localBasePathOffset
                        Dim pathBytes As New List(Of Byte)
                        Dim b As Byte = reader.ReadByte()
                        While b <> 0
                            pathBytes.Add(b)
                            b = reader.ReadByte()
                        End While
                        result.Path = System.Text.Encoding.Default.GetString(pathBytes.ToArray())
                    End If
                    stream.Position = linkInfoStart + linkInfoSize
                End If
                ' StringData holds, each when its flag is set: name, relative path, working
                ' directory, arguments and icon location, each led by its count of characters.
                Dim strings(4) As String
                For i As Integer = 0 To 4
                    If (flags And (&H4 << i)) <> 0 Then
                        Dim count As Integer = reader.ReadUInt16()
                        If (flags And &H80) <> 0 Then
                            strings(i) = System.Text.Encoding.Unicode.GetString(reader.ReadBytes(count * 2))
                        Else
                            strings(i) = System.Text.Encoding.Default.GetString(reader.ReadBytes(count))
                        End If
                    End If
                Next
                result.WorkingDirectory = strings(2)
                result.IconPath = strings(4)
            End Using
            Return result
        End Function
    End Class
End Namespace
