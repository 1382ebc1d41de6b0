Imports App.Settings

Namespace SmartUninstaller
Public Class frmOption

    ''' <summary>
    ''' Shared, so every options form instance refreshes the same main form, whichever caller
    ''' assigned it last.
    ''' </summary>
    Public Shared objFrmMain As frmMain

    ''' <summary>
    ''' Copies the three stored registry settings into the checkboxes so the dialog opens showing
    ''' the current choices.
    ''' </summary>
    Private Sub frmOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.NotMarkedRedCheckBox.Checked = RegistrySettings.NotMarkedRed
        Me.ShowHotFixCheckBox.Checked = RegistrySettings.ShowHotFix
        Me.ShowMicrosoftCheckBox.Checked = RegistrySettings.ShowMicrosoft

    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.Hide()
        ' The settings are saved first, and only then is the main form's list reloaded and
        ' recoloured.
        RegistrySettings.NotMarkedRed = Me.NotMarkedRedCheckBox.Checked
        RegistrySettings.ShowMicrosoft = Me.ShowMicrosoftCheckBox.Checked
        RegistrySettings.ShowHotFix = Me.ShowHotFixCheckBox.Checked
        ' objFrmMain is shared and must be assigned before OK is clicked, or this throws.
        objFrmMain.GetItems()
        objFrmMain.objUninstaller.SetItemColorForAllProgram(objFrmMain.lvwPrograms)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without writing anything, so the stored settings keep their previous values.
    ''' </summary>
    Private Sub CancelChangesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelChangesButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
