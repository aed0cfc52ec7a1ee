<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ManageSetlists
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
        Me.btn_AddToSetlist = New System.Windows.Forms.Button()
        Me.btn_RemoveFromSetlist = New System.Windows.Forms.Button()
        Me.combo_SetlistList = New System.Windows.Forms.ComboBox()
        Me.btn_NewSetlist = New System.Windows.Forms.Button()
        Me.btn_SaveSetlist = New System.Windows.Forms.Button()
        Me.btn_DeleteSetlist = New System.Windows.Forms.Button()
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.dgrid_AllSongs = New System.Windows.Forms.DataGridView()
        Me.AllSongsSongName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.songFilename = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgrid_SetlistSongs = New System.Windows.Forms.DataGridView()
        Me.setlistSongName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.setlistSongFilename = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_MoveSongUp = New System.Windows.Forms.Button()
        Me.btn_MoveSongDown = New System.Windows.Forms.Button()
        Me.lbl_SetlistFile = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.dgrid_AllSongs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgrid_SetlistSongs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_AddToSetlist
        '
        Me.btn_AddToSetlist.Location = New System.Drawing.Point(225, 74)
        Me.btn_AddToSetlist.Name = "btn_AddToSetlist"
        Me.btn_AddToSetlist.Size = New System.Drawing.Size(75, 23)
        Me.btn_AddToSetlist.TabIndex = 2
        Me.btn_AddToSetlist.Text = ">>"
        Me.btn_AddToSetlist.UseVisualStyleBackColor = True
        '
        'btn_RemoveFromSetlist
        '
        Me.btn_RemoveFromSetlist.Location = New System.Drawing.Point(225, 114)
        Me.btn_RemoveFromSetlist.Name = "btn_RemoveFromSetlist"
        Me.btn_RemoveFromSetlist.Size = New System.Drawing.Size(75, 23)
        Me.btn_RemoveFromSetlist.TabIndex = 3
        Me.btn_RemoveFromSetlist.Text = "<<"
        Me.btn_RemoveFromSetlist.UseVisualStyleBackColor = True
        '
        'combo_SetlistList
        '
        Me.combo_SetlistList.FormattingEnabled = True
        Me.combo_SetlistList.Location = New System.Drawing.Point(51, 30)
        Me.combo_SetlistList.Name = "combo_SetlistList"
        Me.combo_SetlistList.Size = New System.Drawing.Size(461, 21)
        Me.combo_SetlistList.TabIndex = 4
        '
        'btn_NewSetlist
        '
        Me.btn_NewSetlist.Location = New System.Drawing.Point(13, 405)
        Me.btn_NewSetlist.Name = "btn_NewSetlist"
        Me.btn_NewSetlist.Size = New System.Drawing.Size(75, 23)
        Me.btn_NewSetlist.TabIndex = 5
        Me.btn_NewSetlist.Text = "New Setlist"
        Me.btn_NewSetlist.UseVisualStyleBackColor = True
        '
        'btn_SaveSetlist
        '
        Me.btn_SaveSetlist.Location = New System.Drawing.Point(94, 405)
        Me.btn_SaveSetlist.Name = "btn_SaveSetlist"
        Me.btn_SaveSetlist.Size = New System.Drawing.Size(75, 23)
        Me.btn_SaveSetlist.TabIndex = 6
        Me.btn_SaveSetlist.Text = "Save Setlist"
        Me.btn_SaveSetlist.UseVisualStyleBackColor = True
        '
        'btn_DeleteSetlist
        '
        Me.btn_DeleteSetlist.Location = New System.Drawing.Point(175, 405)
        Me.btn_DeleteSetlist.Name = "btn_DeleteSetlist"
        Me.btn_DeleteSetlist.Size = New System.Drawing.Size(80, 23)
        Me.btn_DeleteSetlist.TabIndex = 7
        Me.btn_DeleteSetlist.Text = "Delete Setlist"
        Me.btn_DeleteSetlist.UseVisualStyleBackColor = True
        '
        'btn_Close
        '
        Me.btn_Close.Location = New System.Drawing.Point(437, 405)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(75, 23)
        Me.btn_Close.TabIndex = 8
        Me.btn_Close.Text = "Close"
        Me.btn_Close.UseVisualStyleBackColor = True
        '
        'dgrid_AllSongs
        '
        Me.dgrid_AllSongs.AllowUserToAddRows = False
        Me.dgrid_AllSongs.AllowUserToDeleteRows = False
        Me.dgrid_AllSongs.AllowUserToResizeColumns = False
        Me.dgrid_AllSongs.AllowUserToResizeRows = False
        Me.dgrid_AllSongs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgrid_AllSongs.ColumnHeadersVisible = False
        Me.dgrid_AllSongs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AllSongsSongName, Me.songFilename})
        Me.dgrid_AllSongs.Location = New System.Drawing.Point(13, 74)
        Me.dgrid_AllSongs.Name = "dgrid_AllSongs"
        Me.dgrid_AllSongs.ReadOnly = True
        Me.dgrid_AllSongs.RowHeadersVisible = False
        Me.dgrid_AllSongs.Size = New System.Drawing.Size(206, 315)
        Me.dgrid_AllSongs.TabIndex = 9
        '
        'AllSongsSongName
        '
        Me.AllSongsSongName.HeaderText = "Song"
        Me.AllSongsSongName.Name = "AllSongsSongName"
        Me.AllSongsSongName.ReadOnly = True
        Me.AllSongsSongName.Width = 200
        '
        'songFilename
        '
        Me.songFilename.HeaderText = "Column1"
        Me.songFilename.Name = "songFilename"
        Me.songFilename.ReadOnly = True
        Me.songFilename.Visible = False
        '
        'dgrid_SetlistSongs
        '
        Me.dgrid_SetlistSongs.AllowUserToAddRows = False
        Me.dgrid_SetlistSongs.AllowUserToDeleteRows = False
        Me.dgrid_SetlistSongs.AllowUserToResizeColumns = False
        Me.dgrid_SetlistSongs.AllowUserToResizeRows = False
        Me.dgrid_SetlistSongs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgrid_SetlistSongs.ColumnHeadersVisible = False
        Me.dgrid_SetlistSongs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.setlistSongName, Me.setlistSongFilename})
        Me.dgrid_SetlistSongs.Location = New System.Drawing.Point(306, 74)
        Me.dgrid_SetlistSongs.Name = "dgrid_SetlistSongs"
        Me.dgrid_SetlistSongs.ReadOnly = True
        Me.dgrid_SetlistSongs.RowHeadersVisible = False
        Me.dgrid_SetlistSongs.Size = New System.Drawing.Size(206, 315)
        Me.dgrid_SetlistSongs.TabIndex = 10
        '
        'setlistSongName
        '
        Me.setlistSongName.HeaderText = "Song"
        Me.setlistSongName.Name = "setlistSongName"
        Me.setlistSongName.ReadOnly = True
        Me.setlistSongName.Width = 200
        '
        'setlistSongFilename
        '
        Me.setlistSongFilename.HeaderText = "Filename"
        Me.setlistSongFilename.Name = "setlistSongFilename"
        Me.setlistSongFilename.ReadOnly = True
        Me.setlistSongFilename.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Song Library"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(303, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Setlist Songs"
        '
        'btn_MoveSongUp
        '
        Me.btn_MoveSongUp.Location = New System.Drawing.Point(325, 405)
        Me.btn_MoveSongUp.Name = "btn_MoveSongUp"
        Me.btn_MoveSongUp.Size = New System.Drawing.Size(50, 23)
        Me.btn_MoveSongUp.TabIndex = 13
        Me.btn_MoveSongUp.Text = "Up"
        Me.btn_MoveSongUp.UseVisualStyleBackColor = True
        '
        'btn_MoveSongDown
        '
        Me.btn_MoveSongDown.Location = New System.Drawing.Point(381, 405)
        Me.btn_MoveSongDown.Name = "btn_MoveSongDown"
        Me.btn_MoveSongDown.Size = New System.Drawing.Size(50, 23)
        Me.btn_MoveSongDown.TabIndex = 14
        Me.btn_MoveSongDown.Text = "Down"
        Me.btn_MoveSongDown.UseVisualStyleBackColor = True
        '
        'lbl_SetlistFile
        '
        Me.lbl_SetlistFile.AutoSize = True
        Me.lbl_SetlistFile.Location = New System.Drawing.Point(12, 445)
        Me.lbl_SetlistFile.Name = "lbl_SetlistFile"
        Me.lbl_SetlistFile.Size = New System.Drawing.Size(0, 13)
        Me.lbl_SetlistFile.TabIndex = 15
        Me.lbl_SetlistFile.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Setlist"
        '
        'frm_ManageSetlists
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(541, 467)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbl_SetlistFile)
        Me.Controls.Add(Me.btn_MoveSongDown)
        Me.Controls.Add(Me.btn_MoveSongUp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgrid_SetlistSongs)
        Me.Controls.Add(Me.dgrid_AllSongs)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.btn_DeleteSetlist)
        Me.Controls.Add(Me.btn_SaveSetlist)
        Me.Controls.Add(Me.btn_NewSetlist)
        Me.Controls.Add(Me.combo_SetlistList)
        Me.Controls.Add(Me.btn_RemoveFromSetlist)
        Me.Controls.Add(Me.btn_AddToSetlist)
        Me.Name = "frm_ManageSetlists"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manage Setlists"
        CType(Me.dgrid_AllSongs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgrid_SetlistSongs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_AddToSetlist As System.Windows.Forms.Button
    Friend WithEvents btn_RemoveFromSetlist As System.Windows.Forms.Button
    Friend WithEvents combo_SetlistList As System.Windows.Forms.ComboBox
    Friend WithEvents btn_NewSetlist As System.Windows.Forms.Button
    Friend WithEvents btn_SaveSetlist As System.Windows.Forms.Button
    Friend WithEvents btn_DeleteSetlist As System.Windows.Forms.Button
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents dgrid_AllSongs As System.Windows.Forms.DataGridView
    Friend WithEvents dgrid_SetlistSongs As System.Windows.Forms.DataGridView
    Friend WithEvents AllSongsSongName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents songFilename As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents setlistSongName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents setlistSongFilename As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btn_MoveSongUp As System.Windows.Forms.Button
    Friend WithEvents btn_MoveSongDown As System.Windows.Forms.Button
    Friend WithEvents lbl_SetlistFile As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
