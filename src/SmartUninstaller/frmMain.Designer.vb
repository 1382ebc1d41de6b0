Namespace SmartUninstaller
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("lvg64bit", "64-bit Programs")
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("lvg32bit", "32-bit Programs")
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("lvgMicrosoft", "Microsoft")
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("lvgHotFix", "Hotfixes")
        Me.lvwPrograms = New System.Windows.Forms.ListView
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.imgLstSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.BottomPanel = New System.Windows.Forms.Panel
        Me.UninstallButton = New DevComponents.DotNetBar.ButtonX
        Me.DetailsButton = New DevComponents.DotNetBar.ButtonX
        Me.OptionButton = New DevComponents.DotNetBar.ButtonX
        Me.BottomPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwPrograms
        '
        Me.lvwPrograms.Columns.Add("Name", 200)
        Me.lvwPrograms.Columns.Add("Location", 200)
        Me.lvwPrograms.Columns.Add("Size", 70)
        Me.lvwPrograms.Columns.Add("Install Date", 90)
        Me.lvwPrograms.Columns.Add("Publisher", 150)
        Me.lvwPrograms.Columns.Add("About URL", 150)
        Me.lvwPrograms.Columns.Add("Version", 80)
        Me.lvwPrograms.Columns.Add("Language", 70)
        Me.lvwPrograms.Columns.Add("InstallDate", 80)
        Me.lvwPrograms.Columns.Add("Comments", 150)
        Me.lvwPrograms.Columns.Add("Uninstall Command", 200)
        Me.lvwPrograms.Columns.Add("", 0)
        Me.lvwPrograms.Columns.Add("RegParent", 200)
        Me.lvwPrograms.Columns.Add("RegChildGUID", 150)
        Me.lvwPrograms.Columns.Add("Bitness", 60)
        Me.lvwPrograms.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwPrograms.FullRowSelect = True
        Me.lvwPrograms.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3, ListViewGroup4})
        Me.lvwPrograms.HideSelection = False
        Me.lvwPrograms.LargeImageList = Me.imgLst
        Me.lvwPrograms.Location = New System.Drawing.Point(0, 0)
        Me.lvwPrograms.MultiSelect = False
        Me.lvwPrograms.Name = "lvwPrograms"
        Me.lvwPrograms.Size = New System.Drawing.Size(784, 420)
        Me.lvwPrograms.SmallImageList = Me.imgLstSmall
        Me.lvwPrograms.TabIndex = 0
        Me.lvwPrograms.UseCompatibleStateImageBehavior = False
        '
        'imgLst
        '
        Me.imgLst.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgLst.ImageSize = New System.Drawing.Size(32, 32)
        '
        'imgLstSmall
        '
        Me.imgLstSmall.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgLstSmall.ImageSize = New System.Drawing.Size(16, 16)
        '
        'BottomPanel
        '
        Me.BottomPanel.BackColor = System.Drawing.SystemColors.Control
        Me.BottomPanel.Controls.Add(Me.UninstallButton)
        Me.BottomPanel.Controls.Add(Me.DetailsButton)
        Me.BottomPanel.Controls.Add(Me.OptionButton)
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Location = New System.Drawing.Point(0, 420)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(784, 41)
        Me.BottomPanel.TabIndex = 1
        '
        'UninstallButton
        '
        Me.UninstallButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.UninstallButton.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.UninstallButton.Location = New System.Drawing.Point(506, 6)
        Me.UninstallButton.Name = "UninstallButton"
        Me.UninstallButton.Size = New System.Drawing.Size(86, 29)
        Me.UninstallButton.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.UninstallButton.TabIndex = 0
        Me.UninstallButton.Text = "Uninstall"
        '
        'DetailsButton
        '
        Me.DetailsButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.DetailsButton.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.DetailsButton.Location = New System.Drawing.Point(598, 6)
        Me.DetailsButton.Name = "DetailsButton"
        Me.DetailsButton.Size = New System.Drawing.Size(86, 29)
        Me.DetailsButton.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.DetailsButton.TabIndex = 1
        Me.DetailsButton.Text = "Details"
        '
        'OptionButton
        '
        Me.OptionButton.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.OptionButton.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.OptionButton.Location = New System.Drawing.Point(690, 6)
        Me.OptionButton.Name = "OptionButton"
        Me.OptionButton.Size = New System.Drawing.Size(86, 29)
        Me.OptionButton.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.OptionButton.TabIndex = 2
        Me.OptionButton.Text = "Option"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(784, 461)
        Me.Controls.Add(Me.lvwPrograms)
        Me.Controls.Add(Me.BottomPanel)
        Me.Font = New System.Drawing.Font("Tahoma", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.BottomPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvwPrograms As System.Windows.Forms.ListView
    Friend WithEvents imgLst As System.Windows.Forms.ImageList
    Friend WithEvents imgLstSmall As System.Windows.Forms.ImageList
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents UninstallButton As DevComponents.DotNetBar.ButtonX
    Friend WithEvents DetailsButton As DevComponents.DotNetBar.ButtonX
    Friend WithEvents OptionButton As DevComponents.DotNetBar.ButtonX
End Class
End Namespace
