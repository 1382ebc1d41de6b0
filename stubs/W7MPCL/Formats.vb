' Stand-in for the W7MPCL class library (the maker's own, not to be had): the size formatting, the
' GUID match and the OS bitness that the program calls.
Namespace W7MPCL
    Public Class FormatUnit
        Private Shared ReadOnly Units As String() = {"B", "KB", "MB", "GB", "TB"}

        ''' <summary>
        ''' A count of bytes in the largest unit that keeps it at 1 or more, e.g. "1.5 MB".
        ''' </summary>
        Public Shared Function GetFormatedByte(ByVal bytes As Long) As String
            Dim value As Double = bytes
            Dim unit As Integer = 0
            While value >= 1024 AndAlso unit < Units.Length - 1
                value /= 1024
                unit += 1
            End While
            Return value.ToString("0.#") & " " & Units(unit)
        End Function

        ''' <summary>
        ''' A size in KB, as an Uninstall entry's EstimatedSize holds it.
        ''' </summary>
        Public Shared Function GetFormatedKB(ByVal kiloBytes As Long) As String
            Return GetFormatedByte(kiloBytes * 1024)
        End Function
    End Class

    Public Class Detect_x86orx64
        Public Shared Function Detect_x86x64() As String
            Return If(Environment.Is64BitOperatingSystem, "64-bit", "32-bit")
        End Function
    End Class

    Public Class MatchExtractGUID
        ''' <summary>
        ''' The whole text is a GUID, with or without braces.
        ''' </summary>
        Public Shared Function MatchGUID(ByVal text As String) As Boolean
            Dim parsed As Guid
            Return Guid.TryParseExact(text, "D", parsed) OrElse Guid.TryParseExact(text, "B", parsed)
        End Function
    End Class
End Namespace
