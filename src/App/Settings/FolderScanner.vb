' Lists the subfolders of a given directory that pass a set of name and content filters, adding
' one row per qualifying folder to a ListView. Each folder's name is first checked against strings
' from GetString. Its whole subtree is then searched for files, and those file paths and
' extensions are checked against more lookup strings. A folder with no files gets a row with size
' 0. A folder where no file matches gets a row with its formatted directory size. The status label
' and Application.DoEvents keep the UI updated while the scan runs.
Imports App.Settings.StringLookup

Namespace App.Settings
Module FolderScanner
    ''' <summary>
    ''' The outer Try ends the scan silently if anything outside the per-folder block fails. When
    ''' that happens, any rows already added stay in the list and the final status text is not set.
    ''' </summary>
    Public Sub PopulateFolderList(ByVal path As String, ByVal listView As ListView, ByVal statusLabel As DevComponents.DotNetBar.LabelItem)
        Try
            Dim files As String()
            Dim columns(2) As String
            Dim extension As String
            Dim found As Boolean = False
            Dim item As ListViewItem
            Dim folder As String
            Dim folderName As String
            Dim filePath As String
            Dim size As Long
            ' Only the immediate subdirectories of path are visited here. The recursion happens
            ' later, in the GetFiles call.
            For Each folder In System.IO.Directory.GetDirectories(path)
                statusLabel.Text = GetString(12387) & folder
                ' Lets the form repaint the status text and stay responsive between folders.
                Application.DoEvents()
                ' An exception while handling one folder, such as from GetFiles, skips only that
                ' folder and the loop moves on to the next.
                Try
                    ' Lowercasing the name makes the comparisons below case-insensitive, as long
                    ' as the lookup strings are lowercase.
                    folderName = System.IO.Path.GetFileName(folder).ToLower
                    If Not folderName.Contains(GetString(12408)) Then
                        If folderName <> GetString(12427) Then
                            If folderName <> GetString(12452) Then
                                If folderName <> GetString(12463) Then
                                    If folderName <> GetString(12506) Then
                                        If folderName <> GetString(12408) Then
                                            If folderName <> GetString(12533) Then
                                                If folderName <> GetString(12548) Then
                                                    If folderName <> GetString(12589) Then
                                                        ' SearchOption.AllDirectories collects matching
                                                        ' files from the entire subtree, so a nested file
                                                        ' counts for the top folder.
                                                        files = System.IO.Directory.GetFiles(folder, GetString(11448), System.IO.SearchOption.AllDirectories)
                                                        ' A folder whose subtree has no matching files is
                                                        ' listed at once, with "0" in the size column.
                                                        If files.Length = 0 Then
                                                            columns(0) = folder
                                                            columns(1) = 0
                                                            columns(2) = GetString(12604)
                                                            item = New ListViewItem(columns)
                                                            listView.Items.Add(item)
                                                        Else
                                                            ' The loop does not stop early, so found ends up
                                                            ' True if any file path or extension matches.
                                                            For Each filePath In files
                                                                extension = System.IO.Path.GetExtension(filePath).ToLower
                                                                If filePath.ToLower.Contains(GetString(12408)) OrElse
                                                                   filePath.ToLower.Contains(GetString(12589)) OrElse
                                                                   extension = GetString(12627) OrElse
                                                                   extension = GetString(12636) OrElse
                                                                   extension = GetString(12645) OrElse
                                                                   extension = GetString(12654) Then
                                                                    found = True
                                                                End If
                                                            Next
                                                            ' The folder is listed with its measured size only
                                                            ' when no file in the subtree matched.
                                                            If found = False Then
                                                                columns(0) = folder
                                                                size = RegistrySettings.GetDirectorySize(New System.IO.DirectoryInfo(folder))
                                                                columns(1) = W7MPCL.FormatUnit.GetFormatedByte(size)
                                                                columns(2) = GetString(12663)
                                                                item = New ListViewItem(columns)
                                                                listView.Items.Add(item)
                                                            Else
                                                                ' found is declared outside the folder loop, so it
                                                                ' must be cleared here. Otherwise a later folder
                                                                ' would start with True and be skipped wrongly.
                                                                found = False
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
            ' This final status is shown only when the whole loop finishes without leaving the
            ' outer Try.
            statusLabel.Text = GetString(12710)
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub
End Module
End Namespace
