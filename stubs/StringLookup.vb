' Stand-in for the program's hidden string table, which is not decoded here: GetString(n) returns
' the number n as text, so each value stays distinct and stable. Settings are therefore stored under
' numbered names, and texts that the table would give appear as their numbers.
Namespace App.Settings
    Public Class StringLookup
        Public Shared Function GetString(ByVal n As Integer) As String
            Return n.ToString()
        End Function
    End Class
End Namespace
