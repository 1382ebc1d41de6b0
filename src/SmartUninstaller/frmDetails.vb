Namespace SmartUninstaller
Public Class frmDetails
    ''' <summary>
    ''' Must be set before this form loads, because Load reads its program list and image list.
    ''' </summary>
    Public Shared objFrmMain As frmMain
    Dim objGui As GetUninstallerItems

    Private Sub frmDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        W7MPCL.DPI.SetListViewColumnWidth(ProgramDetailsList)
        'set ImageList utk list hasil enumerasi dr semua sub key registry terkait informasi2 program2 yg terinstall
        ProgramIconLabel.ImageList = objFrmMain.imgLst
        'ambil informasi terkait program2 yg terinstall
        For i = 0 To objFrmMain.lvwPrograms.Items.Count - 1
            ProgramsComboBox.Items.Add(objFrmMain.lvwPrograms.Items(i).Text)
        Next
        ' The combo rows were added in lvwPrograms order, so the index matches. Setting it raises
        ' SelectedIndexChanged, which fills the details. A row must be selected in the main list.
        ProgramsComboBox.SelectedIndex = objFrmMain.lvwPrograms.SelectedItems(0).Index
        Application.DoEvents()
    End Sub
    Private Sub cboPrograms_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProgramsComboBox.SelectedIndexChanged
        Try
            ' Relies on the combo and lvwPrograms keeping the same order.
            Dim tItem As ListViewItem = objFrmMain.lvwPrograms.Items(ProgramsComboBox.SelectedIndex)
            ProgramIconLabel.ImageIndex = tItem.ImageIndex
            ' Fixed column positions in lvwPrograms: 9 is comments, 5 is the publisher's about
            ' URL, 2 is disk size.
            CommentsLink.Text = tItem.SubItems(9).Text 'get Comments info
            AboutLink.Text = tItem.SubItems(5).Text 'get publisher's page
            SizeLink.Text = tItem.SubItems(2).Text 'get Size disk used
            'bersihkan elemen didalam ProgramDetailsList
            ProgramDetailsList.Items.Clear()
            'aktifkan prosedur GetMoreProgramInfo() utk menampilkan infromasi program pada ProgramDetailsList
            GetMoreProgramInfo(objFrmMain.lvwPrograms, ProgramDetailsList, tItem)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
        End Try
    End Sub

    Private Sub GetMoreProgramInfo(ByVal objListViewSource As ListView, ByVal objListViewTarget As ListView, ByVal tItem As ListViewItem)
        'sumber : objListViewSource ex: objFrmMain.lvwPrograms
        'tujuan : objListViewTarget ex: ProgramDetailsList
        'Parameter akan mengembalikan informasi mendetail program kedalam ProgramDetailsList
        'tampilkan hanya yg ada isinya saja
        For i As Byte = 0 To objListViewSource.Columns.Count - 1 Step 1
            ' Every source column needs a matching subitem in tItem, or the exception reaches the
            ' caller's message box.
            If tItem.SubItems(i).Text <> "" Then
                objListViewTarget.Items.Add(objListViewSource.Columns(i).Text).SubItems.Add(tItem.SubItems(i).Text)
            End If
        Next
    End Sub

    Private Sub btnXJumpToRegistry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JumpToRegistryButton.Click
        Dim strRegParent As String = ""
        Dim strRegChildGUID As String = ""
        Dim lvItemBuffer As ListViewItem
        For Each lvItemBuffer In ProgramDetailsList.Items
            ' These rows exist only when their value was non-empty. A missing one leaves its part
            ' of the path empty.
            If lvItemBuffer.Text = "RegParent" Then
                strRegParent = lvItemBuffer.SubItems(1).Text
            End If
            If lvItemBuffer.Text = "RegChildGUID" Then
                strRegChildGUID = lvItemBuffer.SubItems(1).Text
            End If
        Next
        W7MPCL.RegistryJump.RegEditJump(strRegParent & "\" & strRegChildGUID, "")
    End Sub

    Private Sub btnXCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelActionButton.Click
        Me.Close()
    End Sub

    Private Sub llLinks_LinkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles SizeLink.Click, AboutLink.Click, CommentsLink.Click
        Try
            ' The link text itself is used as the address, and start failures are ignored.
            System.Diagnostics.Process.Start(DirectCast(sender, LinkLabel).Text)
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
