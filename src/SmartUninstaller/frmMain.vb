Imports App.Settings

Namespace SmartUninstaller
''' <summary>
''' The main window owns the one GetUninstallerItems instance; the Details and Option dialogs reach
''' its list through their shared objFrmMain field, and the list is saved when the window closes.
''' </summary>
Public Class frmMain

    Public objUninstaller As New GetUninstallerItems

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title
        ' The dialogs reach the main list through these shared fields.
        frmDetails.objFrmMain = Me
        frmOption.objFrmMain = Me
        ' The view mode is read from the stored settings before the first scan fills the list.
        Me.lvwPrograms.View = RegistrySettings.ListViewMode
        GetItems()
    End Sub

    ''' <summary>
    ''' Rescans the list. Entries without an icon use image 0, so each image list starts with a blank
    ''' placeholder there.
    ''' </summary>
    Public Sub GetItems()
        Me.lvwPrograms.Items.Clear()
        Me.imgLst.Images.Clear()
        Me.imgLstSmall.Images.Clear()
        ' The large list gets a 32 px blank and the small list a 16 px blank, so a found icon
        ' added to both later sits at the same index in each.
        Me.imgLst.Images.Add(New Bitmap(32, 32))
        Me.imgLstSmall.Images.Add(New Bitmap(16, 16))
        objUninstaller.GetUnistallItems(Me.lvwPrograms, Me.imgLst, Me.imgLstSmall)
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The saved list marks programs that are new on the next start.
        objUninstaller.WriteInstalledPrograms(Me.lvwPrograms)
    End Sub

    Private Sub UninstallButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UninstallButton.Click
        If Me.lvwPrograms.SelectedItems.Count = 0 Then Return
        ' The name is kept before the rescan, because GetItems clears the list and the selected
        ' item with it.
        Dim programName As String = Me.lvwPrograms.SelectedItems(0).Text
        Try
            ' Column 10 holds the uninstall command, and True makes Shell wait for it to end so
            ' that the rescan sees its result; if Shell throws, the message is shown and nothing
            ' is rescanned.
            Shell(Me.lvwPrograms.SelectedItems(0).SubItems(10).Text, AppWinStyle.NormalFocus, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return
        End Try
        GetItems()
        ' If the program still lists after the rescan, the uninstall did not remove it, so its
        ' saved record is kept.
        For Each item As ListViewItem In Me.lvwPrograms.Items
            If item.Text = programName Then Return
        Next
        objUninstaller.DeleteRegWritedItem(programName)
    End Sub

    Private Sub DetailsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailsButton.Click
        If Me.lvwPrograms.SelectedItems.Count = 0 Then Return
        ' Using disposes the dialog once the modal call returns.
        Using details As New frmDetails
            details.ShowDialog(Me)
        End Using
    End Sub

    Private Sub OptionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionButton.Click
        Using options As New frmOption
            options.ShowDialog(Me)
        End Using
    End Sub
End Class
End Namespace
