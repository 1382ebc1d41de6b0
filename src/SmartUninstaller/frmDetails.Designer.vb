Namespace SmartUninstaller
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetails
    Inherits System.Windows.Forms.Form

    'Dispose untuk menangani proses dispose pada form
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Diperlukan oleh Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Catatan: Prosedur berikut diperlukan oleh Windows Form Designer
    'Dapat dimodifikasi menggunakan Windows Form Designer.  
    'Jangan dimodifikasi menggunakan editor kode.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UpdateLink = New System.Windows.Forms.LinkLabel()
        Me.UpdateCaptionLabel = New System.Windows.Forms.Label()
        Me.AboutCaptionLabel = New System.Windows.Forms.Label()
        Me.HelpCaptionLabel = New System.Windows.Forms.Label()
        Me.AboutLink = New System.Windows.Forms.LinkLabel()
        Me.HelpLink = New System.Windows.Forms.LinkLabel()
        Me.ProgramDetailsList = New System.Windows.Forms.ListView()
        Me.ItemNameHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.InformationHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SelectedProgramGroup = New System.Windows.Forms.GroupBox()
        Me.ProgramIconLabel = New System.Windows.Forms.Label()
        Me.ProgramsComboBox = New System.Windows.Forms.ComboBox()
        Me.BottomPanel = New System.Windows.Forms.Panel()
        Me.JumpToRegistryButton = New DevComponents.DotNetBar.ButtonX()
        Me.CancelActionButton = New DevComponents.DotNetBar.ButtonX()
        Me.SelectedProgramGroup.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'UpdateLink
        '
        Me.UpdateLink.BackColor = System.Drawing.SystemColors.Window
        Me.UpdateLink.Location = New System.Drawing.Point(119, 147)
        Me.UpdateLink.Name = "LinkLabel4"
        Me.UpdateLink.Size = New System.Drawing.Size(454, 21)
        Me.UpdateLink.TabIndex = 6
        Me.UpdateLink.TabStop = True
        Me.UpdateLink.Text = "LinkLabel4"
        '
        'UpdateCaptionLabel
        '
        Me.UpdateCaptionLabel.AutoSize = True
        Me.UpdateCaptionLabel.BackColor = System.Drawing.SystemColors.Window
        Me.UpdateCaptionLabel.Location = New System.Drawing.Point(31, 147)
        Me.UpdateCaptionLabel.Name = "Label4"
        Me.UpdateCaptionLabel.Size = New System.Drawing.Size(84, 17)
        Me.UpdateCaptionLabel.TabIndex = 5
        Me.UpdateCaptionLabel.Text = "Size Disk"
        Me.UpdateCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AboutCaptionLabel
        '
        Me.AboutCaptionLabel.AutoSize = True
        Me.AboutCaptionLabel.BackColor = System.Drawing.SystemColors.Window
        Me.AboutCaptionLabel.Location = New System.Drawing.Point(39, 118)
        Me.AboutCaptionLabel.Name = "Label3"
        Me.AboutCaptionLabel.Size = New System.Drawing.Size(76, 17)
        Me.AboutCaptionLabel.TabIndex = 3
        Me.AboutCaptionLabel.Text = "Publisher"
        Me.AboutCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HelpCaptionLabel
        '
        Me.HelpCaptionLabel.AutoSize = True
        Me.HelpCaptionLabel.BackColor = System.Drawing.SystemColors.Window
        Me.HelpCaptionLabel.Location = New System.Drawing.Point(47, 89)
        Me.HelpCaptionLabel.Name = "Label2"
        Me.HelpCaptionLabel.Size = New System.Drawing.Size(68, 17)
        Me.HelpCaptionLabel.TabIndex = 1
        Me.HelpCaptionLabel.Text = "Comments"
        Me.HelpCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AboutLink
        '
        Me.AboutLink.BackColor = System.Drawing.SystemColors.Window
        Me.AboutLink.Location = New System.Drawing.Point(119, 118)
        Me.AboutLink.Name = "LinkLabel3"
        Me.AboutLink.Size = New System.Drawing.Size(454, 21)
        Me.AboutLink.TabIndex = 4
        Me.AboutLink.TabStop = True
        Me.AboutLink.Text = "LinkLabel4"
        '
        'HelpLink
        '
        Me.HelpLink.BackColor = System.Drawing.SystemColors.Window
        Me.HelpLink.Location = New System.Drawing.Point(119, 89)
        Me.HelpLink.Name = "LinkLabel2"
        Me.HelpLink.Size = New System.Drawing.Size(454, 21)
        Me.HelpLink.TabIndex = 2
        Me.HelpLink.TabStop = True
        Me.HelpLink.Text = "LinkLabel4"
        '
        'ProgramDetailsList
        '
        Me.ProgramDetailsList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ItemNameHeader, Me.InformationHeader})
        Me.ProgramDetailsList.FullRowSelect = True
        Me.ProgramDetailsList.Location = New System.Drawing.Point(11, 180)
        Me.ProgramDetailsList.MultiSelect = False
        Me.ProgramDetailsList.Name = "livProgramDetails"
        Me.ProgramDetailsList.Size = New System.Drawing.Size(569, 260)
        Me.ProgramDetailsList.TabIndex = 7
        Me.ProgramDetailsList.UseCompatibleStateImageBehavior = False
        Me.ProgramDetailsList.View = System.Windows.Forms.View.Details
        '
        'ItemNameHeader
        '
        Me.ItemNameHeader.Tag = "ItemName"
        Me.ItemNameHeader.Text = "Item Name"
        Me.ItemNameHeader.Width = 147
        '
        'InformationHeader
        '
        Me.InformationHeader.Tag = "Information"
        Me.InformationHeader.Text = "Information"
        Me.InformationHeader.Width = 390
        '
        'SelectedProgramGroup
        '
        Me.SelectedProgramGroup.BackColor = System.Drawing.Color.Transparent
        Me.SelectedProgramGroup.Controls.Add(Me.ProgramIconLabel)
        Me.SelectedProgramGroup.Controls.Add(Me.ProgramsComboBox)
        Me.SelectedProgramGroup.Location = New System.Drawing.Point(11, 11)
        Me.SelectedProgramGroup.Name = "grpSelectedProgram"
        Me.SelectedProgramGroup.Size = New System.Drawing.Size(569, 71)
        Me.SelectedProgramGroup.TabIndex = 0
        Me.SelectedProgramGroup.TabStop = False
        Me.SelectedProgramGroup.Text = "Selected Program"
        '
        'ProgramIconLabel
        '
        Me.ProgramIconLabel.Location = New System.Drawing.Point(54, 26)
        Me.ProgramIconLabel.Name = "lblPic"
        Me.ProgramIconLabel.Size = New System.Drawing.Size(38, 37)
        Me.ProgramIconLabel.TabIndex = 0
        '
        'ProgramsComboBox
        '
        Me.ProgramsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ProgramsComboBox.Location = New System.Drawing.Point(115, 32)
        Me.ProgramsComboBox.Name = "cboPrograms"
        Me.ProgramsComboBox.Size = New System.Drawing.Size(355, 25)
        Me.ProgramsComboBox.TabIndex = 1
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.SystemColors.Control
        Me.BottomPanel.Controls.Add(Me.JumpToRegistryButton)
        Me.BottomPanel.Controls.Add(Me.CancelActionButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 452)
        Me.BottomPanel.Name = "pnlBottom"
        Me.BottomPanel.Size = New System.Drawing.Size(590, 41)
        Me.BottomPanel.TabIndex = 8
        '
        'JumpToRegistryButton
        '
        Me.JumpToRegistryButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.JumpToRegistryButton.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.JumpToRegistryButton.Location = New System.Drawing.Point(404, 6)
        Me.JumpToRegistryButton.Name = "btnXJumpToRegistry"
        Me.JumpToRegistryButton.Size = New System.Drawing.Size(86, 29)
        Me.JumpToRegistryButton.Style = CType(7, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.JumpToRegistryButton.TabIndex = 0
        Me.JumpToRegistryButton.Text = "Jump To Registry"
        '
        'CancelActionButton
        '
        Me.CancelActionButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.CancelActionButton.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.CancelActionButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelActionButton.Location = New System.Drawing.Point(496, 6)
        Me.CancelActionButton.Name = "btnXCancel"
        Me.CancelActionButton.Size = New System.Drawing.Size(86, 29)
        Me.CancelActionButton.Style = CType(7, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.CancelActionButton.TabIndex = 1
        Me.CancelActionButton.Text = "Close"
        '
        'frmDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.CancelActionButton
        Me.ClientSize = New System.Drawing.Size(590, 493)
        Me.Controls.Add(Me.BottomPanel)
        Me.Controls.Add(Me.UpdateLink)
        Me.Controls.Add(Me.UpdateCaptionLabel)
        Me.Controls.Add(Me.AboutCaptionLabel)
        Me.Controls.Add(Me.HelpCaptionLabel)
        Me.Controls.Add(Me.AboutLink)
        Me.Controls.Add(Me.HelpLink)
        Me.Controls.Add(Me.ProgramDetailsList)
        Me.Controls.Add(Me.SelectedProgramGroup)
        Me.Font = New System.Drawing.Font("Calibri", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDetails"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Program Details"
        Me.SelectedProgramGroup.ResumeLayout(False)
        Me.BottomPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents JumpToRegistryButton As DevComponents.DotNetBar.ButtonX
    Friend WithEvents CancelActionButton As DevComponents.DotNetBar.ButtonX
    Friend WithEvents UpdateLink As System.Windows.Forms.LinkLabel
    Friend WithEvents UpdateCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents AboutCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents HelpCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents AboutLink As System.Windows.Forms.LinkLabel
    Friend WithEvents HelpLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ProgramDetailsList As System.Windows.Forms.ListView
    Friend WithEvents ItemNameHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents InformationHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SelectedProgramGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ProgramIconLabel As System.Windows.Forms.Label
    Friend WithEvents ProgramsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
End Class
End Namespace
