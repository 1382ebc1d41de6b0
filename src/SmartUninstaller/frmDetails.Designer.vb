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
        Me.SizeLink = New System.Windows.Forms.LinkLabel()
        Me.SizeCaptionLabel = New System.Windows.Forms.Label()
        Me.AboutCaptionLabel = New System.Windows.Forms.Label()
        Me.CommentsCaptionLabel = New System.Windows.Forms.Label()
        Me.AboutLink = New System.Windows.Forms.LinkLabel()
        Me.CommentsLink = New System.Windows.Forms.LinkLabel()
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
        'SizeLink
        '
        Me.SizeLink.BackColor = System.Drawing.SystemColors.Window
        Me.SizeLink.Location = New System.Drawing.Point(119, 147)
        Me.SizeLink.Name = "LinkLabel4"
        Me.SizeLink.Size = New System.Drawing.Size(454, 21)
        Me.SizeLink.TabIndex = 6
        Me.SizeLink.TabStop = True
        Me.SizeLink.Text = "LinkLabel4"
        '
        'SizeCaptionLabel
        '
        Me.SizeCaptionLabel.AutoSize = True
        Me.SizeCaptionLabel.BackColor = System.Drawing.SystemColors.Window
        Me.SizeCaptionLabel.Location = New System.Drawing.Point(31, 147)
        Me.SizeCaptionLabel.Name = "Label4"
        Me.SizeCaptionLabel.Size = New System.Drawing.Size(84, 17)
        Me.SizeCaptionLabel.TabIndex = 5
        Me.SizeCaptionLabel.Text = "Size Disk"
        Me.SizeCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'CommentsCaptionLabel
        '
        Me.CommentsCaptionLabel.AutoSize = True
        Me.CommentsCaptionLabel.BackColor = System.Drawing.SystemColors.Window
        Me.CommentsCaptionLabel.Location = New System.Drawing.Point(47, 89)
        Me.CommentsCaptionLabel.Name = "Label2"
        Me.CommentsCaptionLabel.Size = New System.Drawing.Size(68, 17)
        Me.CommentsCaptionLabel.TabIndex = 1
        Me.CommentsCaptionLabel.Text = "Comments"
        Me.CommentsCaptionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'CommentsLink
        '
        Me.CommentsLink.BackColor = System.Drawing.SystemColors.Window
        Me.CommentsLink.Location = New System.Drawing.Point(119, 89)
        Me.CommentsLink.Name = "LinkLabel2"
        Me.CommentsLink.Size = New System.Drawing.Size(454, 21)
        Me.CommentsLink.TabIndex = 2
        Me.CommentsLink.TabStop = True
        Me.CommentsLink.Text = "LinkLabel4"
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
        Me.Controls.Add(Me.SizeLink)
        Me.Controls.Add(Me.SizeCaptionLabel)
        Me.Controls.Add(Me.AboutCaptionLabel)
        Me.Controls.Add(Me.CommentsCaptionLabel)
        Me.Controls.Add(Me.AboutLink)
        Me.Controls.Add(Me.CommentsLink)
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
    Friend WithEvents SizeLink As System.Windows.Forms.LinkLabel
    Friend WithEvents SizeCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents AboutCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents CommentsCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents AboutLink As System.Windows.Forms.LinkLabel
    Friend WithEvents CommentsLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ProgramDetailsList As System.Windows.Forms.ListView
    Friend WithEvents ItemNameHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents InformationHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SelectedProgramGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ProgramIconLabel As System.Windows.Forms.Label
    Friend WithEvents ProgramsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
End Class
End Namespace
