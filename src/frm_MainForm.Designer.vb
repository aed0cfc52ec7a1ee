<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_MainForm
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
        Me.btn_ManageSongs = New System.Windows.Forms.Button()
        Me.btn_ManageSetlists = New System.Windows.Forms.Button()
        Me.btn_ShowTime = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_ManageSongs
        '
        Me.btn_ManageSongs.Location = New System.Drawing.Point(12, 48)
        Me.btn_ManageSongs.Name = "btn_ManageSongs"
        Me.btn_ManageSongs.Size = New System.Drawing.Size(128, 105)
        Me.btn_ManageSongs.TabIndex = 0
        Me.btn_ManageSongs.Text = "Manage Songs"
        Me.btn_ManageSongs.UseVisualStyleBackColor = True
        '
        'btn_ManageSetlists
        '
        Me.btn_ManageSetlists.Location = New System.Drawing.Point(146, 48)
        Me.btn_ManageSetlists.Name = "btn_ManageSetlists"
        Me.btn_ManageSetlists.Size = New System.Drawing.Size(128, 105)
        Me.btn_ManageSetlists.TabIndex = 1
        Me.btn_ManageSetlists.Text = "Manage Setlists"
        Me.btn_ManageSetlists.UseVisualStyleBackColor = True
        '
        'btn_ShowTime
        '
        Me.btn_ShowTime.Location = New System.Drawing.Point(12, 159)
        Me.btn_ShowTime.Name = "btn_ShowTime"
        Me.btn_ShowTime.Size = New System.Drawing.Size(262, 95)
        Me.btn_ShowTime.TabIndex = 2
        Me.btn_ShowTime.Text = "Show Time!"
        Me.btn_ShowTime.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(292, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'frm_MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.btn_ShowTime)
        Me.Controls.Add(Me.btn_ManageSetlists)
        Me.Controls.Add(Me.btn_ManageSongs)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frm_MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ShowTime"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_ManageSongs As System.Windows.Forms.Button
    Friend WithEvents btn_ManageSetlists As System.Windows.Forms.Button
    Friend WithEvents btn_ShowTime As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
