' Stand-in for DevComponents.DotNetBar, a commercial UI library that can't be had here: only the
' members the program's forms and FolderScanner use, as plain Windows Forms parts.
Namespace DevComponents.DotNetBar
    Public Enum eButtonColor
        BlueWithBackground
    End Enum

    Public Enum eDotNetBarStyle
        Office2007
    End Enum

    ''' <summary>
    ''' A plain button; the colour table and style are kept but draw nothing different.
    ''' </summary>
    Public Class ButtonX
        Inherits Button

        Public Property ColorTable As eButtonColor

        Public Property Style As eDotNetBarStyle
    End Class

    ''' <summary>
    ''' A status bar item that only holds its text.
    ''' </summary>
    Public Class LabelItem
        Public Property Text As String
    End Class
End Namespace
