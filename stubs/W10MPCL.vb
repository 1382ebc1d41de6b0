' Stand-in for the W10MPCL class library (the maker's own, not to be had): the form start and the
' known folder that the program calls.
Namespace W10MPCL
    Public Class FormSetting
        Public Shared Sub SubMainStart(Of T As {Form, New})()
            Application.EnableVisualStyles()
            Application.Run(New T())
        End Sub
    End Class

    Public Class KnownFolder
        Public Shared ReadOnly Property Folder_ProgramData As String
            Get
                Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            End Get
        End Property
    End Class
End Namespace
