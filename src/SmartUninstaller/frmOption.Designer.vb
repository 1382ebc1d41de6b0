Namespace SmartUninstaller
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOption
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BottomPanel = New System.Windows.Forms.Panel
        Me.OkButton = New DevComponents.DotNetBar.ButtonX
        Me.CancelChangesButton = New DevComponents.DotNetBar.ButtonX
        Me.ShowMicrosoftCheckBox = New System.Windows.Forms.CheckBox
        Me.NotMarkedRedCheckBox = New System.Windows.Forms.CheckBox
        Me.ShowHotFixCheckBox = New System.Windows.Forms.CheckBox
        Me.OptionsGroupBox = New System.Windows.Forms.GroupBox
        Me.BottomPanel.SuspendLayout()
        Me.OptionsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.SystemColors.Control
        Me.BottomPanel.Controls.Add(Me.OkButton)
        Me.BottomPanel.Controls.Add(Me.CancelChangesButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 184)
        Me.BottomPanel.Name = "Panel1"
        Me.BottomPanel.Size = New System.Drawing.Size(378, 41)
        Me.BottomPanel.TabIndex = 1
        '
        'OkButton
        '
        Me.OkButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.OkButton.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.OkButton.Location = New System.Drawing.Point(191, 6)
        Me.OkButton.Name = "btnXOK"
        Me.OkButton.Size = New System.Drawing.Size(86, 29)
        Me.OkButton.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.OkButton.TabIndex = 0
        Me.OkButton.Text = "OK"
        '
        'CancelChangesButton
        '
        Me.CancelChangesButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.CancelChangesButton.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.CancelChangesButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelChangesButton.Location = New System.Drawing.Point(283, 6)
        Me.CancelChangesButton.Name = "btnXCancel"
        Me.CancelChangesButton.Size = New System.Drawing.Size(86, 29)
        Me.CancelChangesButton.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.CancelChangesButton.TabIndex = 1
        Me.CancelChangesButton.Text = "Cancel"
        '
        'ShowMicrosoftCheckBox
        '
        Me.ShowMicrosoftCheckBox.AutoSize = True
        Me.ShowMicrosoftCheckBox.BackColor = System.Drawing.SystemColors.Window
        Me.ShowMicrosoftCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ShowMicrosoftCheckBox.Location = New System.Drawing.Point(15, 54)
        Me.ShowMicrosoftCheckBox.Name = "chkShowMicrosoft"
        Me.ShowMicrosoftCheckBox.Size = New System.Drawing.Size(220, 21)
        Me.ShowMicrosoftCheckBox.TabIndex = 1
        Me.ShowMicrosoftCheckBox.Text = "Show Microsoft Installed Update(s)"
        Me.ShowMicrosoftCheckBox.UseVisualStyleBackColor = True
        '
        'NotMarkedRedCheckBox
        '
        Me.NotMarkedRedCheckBox.AutoSize = True
        Me.NotMarkedRedCheckBox.BackColor = System.Drawing.SystemColors.Window
        Me.NotMarkedRedCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NotMarkedRedCheckBox.Location = New System.Drawing.Point(15, 22)
        Me.NotMarkedRedCheckBox.Name = "chkNotMarkedRed"
        Me.NotMarkedRedCheckBox.Size = New System.Drawing.Size(319, 21)
        Me.NotMarkedRedCheckBox.TabIndex = 0
        Me.NotMarkedRedCheckBox.Text = "Do Not Mark Valid Update(s) Red color in Uninstall list"
        Me.NotMarkedRedCheckBox.UseVisualStyleBackColor = True
        '
        'ShowHotFixCheckBox
        '
        Me.ShowHotFixCheckBox.AutoSize = True
        Me.ShowHotFixCheckBox.BackColor = System.Drawing.SystemColors.Window
        Me.ShowHotFixCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ShowHotFixCheckBox.Location = New System.Drawing.Point(15, 86)
        Me.ShowHotFixCheckBox.Name = "chkShowHotFix"
        Me.ShowHotFixCheckBox.Size = New System.Drawing.Size(126, 21)
        Me.ShowHotFixCheckBox.TabIndex = 2
        Me.ShowHotFixCheckBox.Text = "Show All Hotfix(s)"
        Me.ShowHotFixCheckBox.UseVisualStyleBackColor = True
        '
        'OptionsGroupBox
        '
        Me.OptionsGroupBox.Controls.Add(Me.NotMarkedRedCheckBox)
        Me.OptionsGroupBox.Controls.Add(Me.ShowMicrosoftCheckBox)
        Me.OptionsGroupBox.Controls.Add(Me.ShowHotFixCheckBox)
        Me.OptionsGroupBox.Location = New System.Drawing.Point(12, 3)
        Me.OptionsGroupBox.Name = "GroupBox1"
        Me.OptionsGroupBox.Size = New System.Drawing.Size(354, 170)
        Me.OptionsGroupBox.TabIndex = 0
        Me.OptionsGroupBox.TabStop = False
        '
        'frmOption
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.CancelChangesButton
        Me.ClientSize = New System.Drawing.Size(378, 225)
        Me.Controls.Add(Me.OptionsGroupBox)
        Me.Controls.Add(Me.BottomPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Option"
        Me.BottomPanel.ResumeLayout(False)
        Me.OptionsGroupBox.ResumeLayout(False)
        Me.OptionsGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents ShowMicrosoftCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents NotMarkedRedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ShowHotFixCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OptionsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents OkButton As DevComponents.DotNetBar.ButtonX
    Friend WithEvents CancelChangesButton As DevComponents.DotNetBar.ButtonX
End Class
End Namespace
