' Defines an attribute, usable only within this assembly, that accepts a string.
Namespace My

    Friend Class AssemblyInfoAttribute
        Inherits Attribute

        ''' <summary>
        ''' The string is not stored or exposed.
        ''' </summary>
        Public Sub New(ByVal str As String)

        End Sub
    End Class
End Namespace
