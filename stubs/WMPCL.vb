' Stand-in for the WMPCL class library (the maker's own, not to be had): the one member that
' Module_SearchItemInfo calls.
Namespace WMPCL
    Public Class StringProcess
        ''' <summary>
        ''' The byte count of the text in the default encoding; 0 for Nothing.
        ''' </summary>
        Public Shared Function GetByteCount(ByVal text As String) As Integer
            If text Is Nothing Then Return 0
            Return System.Text.Encoding.Default.GetByteCount(text)
        End Function
    End Class
End Namespace
