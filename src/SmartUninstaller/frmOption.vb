Imports App.Settings

Namespace SmartUninstaller
Public Class frmOption

    Public Shared objFrmMain As frmMain

    Private Sub frmOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' StoredFlagOne holds the not-red choice, Two the hotfix choice, Three the Microsoft
        ' choice; OkButton_Click must save them to the same flags.
        Me.NotMarkedRedCheckBox.Checked = RegistrySettings.StoredFlagOne
        Me.ShowHotFixCheckBox.Checked = RegistrySettings.StoredFlagTwo
        Me.ShowMicrosoftCheckBox.Checked = RegistrySettings.StoredFlagThree

    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.Hide()
        RegistrySettings.StoredFlagOne = Me.NotMarkedRedCheckBox.Checked
        RegistrySettings.StoredFlagThree = Me.ShowMicrosoftCheckBox.Checked
        RegistrySettings.StoredFlagTwo = Me.ShowHotFixCheckBox.Checked
        ' objFrmMain is shared and must be assigned before OK is clicked, or this throws.
        objFrmMain.GetItems()
        objFrmMain.objUninstaller.SetItemColorForAllProgram(objFrmMain.lvwPrograms)
        Me.Close()
    End Sub

    Private Sub CancelChangesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelChangesButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
