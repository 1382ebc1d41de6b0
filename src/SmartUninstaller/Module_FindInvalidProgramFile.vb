' Looks for leftover folders directly under a given program-files directory and adds each one it
' finds to an AdvTree, with its size and a status. Folders with no files at any depth are listed
' as empty, and folders whose files include none of a few kinds (executables, controls, shortcuts,
' bitmaps, or paths naming certain vendors) are listed as missing an executable. The status texts
' are swapped for the current language before the scan, and the label is updated per folder, with
' Application.DoEvents letting the form repaint while the scan runs on the UI thread.
Imports WMPCL.MultiLanguage
Imports WMPCL.WindowsAnalyze
Imports WMPCL.VistaChkMacr0
Imports WMPCL.OperateFile
Imports WMPCL.EnvironmentVariable
Imports WMPCL.FileDirectoryInfo
Imports WMPCL.ManageTask
Imports WMPCL.MyClsIcon
Imports WMPCL.SoftwareInfo
Imports WMPCL.FormSetting
Imports WMPCL.FormatUnit
Imports Microsoft.Win32
Imports savStart
Imports System.IO
Imports System.Drawing.Text
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.AdvTree
Imports System.Security.Permissions

Namespace SmartUninstaller
Module Module_FindInvalidProgramFile

    Private strAnalyzingStatus As String = "Analyzing..."
    Private strNullFolderStatus As String = "NullFolder"
    Private strMissingExecutableFileStatus As String = "MissingExecutableFile"
    Private strAnalyzingCompletedStatus As String = "Analyzing completed."

    Public Sub ScanInvalidProgramFile(ByVal ProgramFilesDir As String, ByVal AdvTreeName As AdvTree, ByVal LabelItemName As LabelItem)
        ' Each status string is overwritten with the language text for its table id before any
        ' node or label uses it.
        StringUpdateLangText(strAnalyzingStatus, 82)
        StringUpdateLangText(strNullFolderStatus, 282)
        StringUpdateLangText(strMissingExecutableFileStatus, 817)
        StringUpdateLangText(strAnalyzingCompletedStatus, 813)
        ' Reused buffer for one row: 0 is the folder path, 1 the size text, 2 the status text.
        Dim node(2) As String
        Dim curFiles() As String
        Dim curExtension As String

        ' Set to True by any matching file and reset at the end of that folder, so each folder
        ' starts with False.
        Dim IsHasExeFile As Boolean = False
        Try
            ' If the directory is missing or can't be listed, this throws, the outer Catch ends
            ' the scan silently, and the completion text is never shown.
            For Each dirName As String In Directory.GetDirectories(ProgramFilesDir)
                LabelItemName.Text = strAnalyzingStatus & " - " & dirName
                Application.DoEvents()
                Try
                    Dim shortDirName As String = Path.GetFileName(dirName).ToLower
                    ' A folder whose name contains "microsoft" anywhere is skipped, e.g.
                    ' "Microsoft Office"; the names below are skipped only on an exact lower-case
                    ' match.
                    If shortDirName.Contains("microsoft") = False Then
                        If shortDirName <> "uninstall information" AndAlso
                       shortDirName <> "movie maker" AndAlso
                       shortDirName <> "intel" AndAlso
                       shortDirName <> "licencemanager" AndAlso
                       shortDirName <> "microsoft" AndAlso
                       shortDirName <> "mozilla firefox" AndAlso
                       shortDirName <> "adobe" AndAlso
                       shortDirName <> "realtek" AndAlso
                       shortDirName <> "winzip" Then
                            ' Lists every file at any depth; if some subfolder can't be read this
                            ' throws, and the inner Catch skips the folder without adding a node.
                            curFiles = Directory.GetFiles(dirName, "*", SearchOption.AllDirectories)
                            ' A folder holding only empty subfolders also counts here; no size is
                            ' worked out, so the size column shows "-".
                            If curFiles.Length = 0 Then
                                node(0) = dirName
                                node(1) = "-"
                                node(2) = strNullFolderStatus
                                Dim objNode As New Node(node(0))
                                objNode.Cells.Add(New Cell(node(1)))
                                objNode.Cells.Add(New Cell(node(2)))
                                objNode.CheckBoxVisible = True
                                objNode.Image = CType(GetFileFolderDefaultImage(node(0), IconSize.Small), Image)
                                Call SetAdvTreeNodeHeightFromContext(objNode)
                                AdvTreeName.Nodes.Add(objNode)
                            Else
                                For Each curFileName As String In curFiles
                                    curExtension = Path.GetExtension(curFileName).ToLower
                                    ' The full path is tested, so if ProgramFilesDir itself
                                    ' contains "microsoft", every file matches and no folder is
                                    ' reported. Extensions are lower-cased first: setup.EXE keeps
                                    ' a folder off the list, while a folder with only readme.txt
                                    ' and data.dat is reported.
                                    If curFileName.ToLower.Contains("microsoft") OrElse
                                curFileName.ToLower.Contains("winzip") OrElse
                                curExtension = ".ocx" OrElse
                                curExtension = ".exe" OrElse
                                curExtension = ".lnk" OrElse
                                curExtension = ".bmp" Then
                                        IsHasExeFile = True
                                    End If

                                Next
                                If IsHasExeFile = False Then
                                    node(0) = dirName
                                    ' The size is worked out only for reported folders and then
                                    ' formatted as a number with a unit for the second column.
                                    Dim nFileSize As Long = GetDirectorySize(New DirectoryInfo(dirName), 0)
                                    node(1) = ConvertBytesToNumberAndUnitSize(nFileSize)
                                    node(2) = strMissingExecutableFileStatus
                                    Dim objNode As New Node(node(0))
                                    objNode.Cells.Add(New Cell(node(1)))
                                    objNode.Cells.Add(New Cell(node(2)))
                                    objNode.CheckBoxVisible = True
                                    objNode.Image = CType(GetFileFolderDefaultImage(node(0), IconSize.Small), Image)
                                    Call SetAdvTreeNodeHeightFromContext(objNode)
                                    AdvTreeName.Nodes.Add(objNode)
                                Else
                                    ' Resets the flag so the next folder is judged on its own
                                    ' files.
                                    IsHasExeFile = False
                                End If
                            End If


                        End If
                    End If
                Catch ex As Exception
                End Try
            Next

            ' The completion text replaces the last per-folder status once every folder has been
            ' checked.
            LabelItemName.Text = strAnalyzingCompletedStatus & vbCrLf
            Application.DoEvents()
        Catch ex As Exception

        End Try
    End Sub

End Module
End Namespace
