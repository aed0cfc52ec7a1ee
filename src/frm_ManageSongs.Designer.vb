<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ManageSongs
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
        Me.components = New System.ComponentModel.Container()
        Me.btn_NewSong = New System.Windows.Forms.Button()
        Me.btn_SaveSong = New System.Windows.Forms.Button()
        Me.btn_DeleteSong = New System.Windows.Forms.Button()
        Me.txtSongName = New System.Windows.Forms.TextBox()
        Me.dgrid_SongList = New System.Windows.Forms.DataGridView()
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.btn_SectionRemove = New System.Windows.Forms.Button()
        Me.btn_SectionDown = New System.Windows.Forms.Button()
        Me.btn_SectionUp = New System.Windows.Forms.Button()
        Me.dgrid_SongTitles = New System.Windows.Forms.DataGridView()
        Me.title = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.filename = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_NextSection = New System.Windows.Forms.Button()
        Me.chk_UseMidi = New System.Windows.Forms.CheckBox()
        Me.chk_Preview = New System.Windows.Forms.CheckBox()
        Me.btn_AddFiles = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FrmManageSongsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.FrmManageSongsBindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.dgrid_Section = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgrid_Filename = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgrid_Repeat = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Parallel = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Reverse = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.dgrid_SongList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgrid_SongTitles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FrmManageSongsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FrmManageSongsBindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_NewSong
        '
        Me.btn_NewSong.Location = New System.Drawing.Point(28, 385)
        Me.btn_NewSong.Name = "btn_NewSong"
        Me.btn_NewSong.Size = New System.Drawing.Size(85, 23)
        Me.btn_NewSong.TabIndex = 0
        Me.btn_NewSong.Text = "New Song"
        Me.btn_NewSong.UseVisualStyleBackColor = True
        '
        'btn_SaveSong
        '
        Me.btn_SaveSong.Location = New System.Drawing.Point(119, 385)
        Me.btn_SaveSong.Name = "btn_SaveSong"
        Me.btn_SaveSong.Size = New System.Drawing.Size(85, 23)
        Me.btn_SaveSong.TabIndex = 1
        Me.btn_SaveSong.Text = "Save Song"
        Me.btn_SaveSong.UseVisualStyleBackColor = True
        '
        'btn_DeleteSong
        '
        Me.btn_DeleteSong.Location = New System.Drawing.Point(28, 414)
        Me.btn_DeleteSong.Name = "btn_DeleteSong"
        Me.btn_DeleteSong.Size = New System.Drawing.Size(85, 23)
        Me.btn_DeleteSong.TabIndex = 3
        Me.btn_DeleteSong.Text = "Delete Song"
        Me.btn_DeleteSong.UseVisualStyleBackColor = True
        '
        'txtSongName
        '
        Me.txtSongName.Location = New System.Drawing.Point(323, 45)
        Me.txtSongName.Name = "txtSongName"
        Me.txtSongName.Size = New System.Drawing.Size(559, 20)
        Me.txtSongName.TabIndex = 5
        '
        'dgrid_SongList
        '
        Me.dgrid_SongList.AllowDrop = True
        Me.dgrid_SongList.AllowUserToAddRows = False
        Me.dgrid_SongList.AllowUserToResizeColumns = False
        Me.dgrid_SongList.AllowUserToResizeRows = False
        Me.dgrid_SongList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgrid_SongList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgrid_Section, Me.dgrid_Filename, Me.dgrid_Repeat, Me.Parallel, Me.Reverse})
        Me.dgrid_SongList.Location = New System.Drawing.Point(257, 81)
        Me.dgrid_SongList.Name = "dgrid_SongList"
        Me.dgrid_SongList.RowHeadersVisible = False
        Me.dgrid_SongList.Size = New System.Drawing.Size(625, 293)
        Me.dgrid_SongList.TabIndex = 6
        '
        'btn_Close
        '
        Me.btn_Close.Location = New System.Drawing.Point(119, 414)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(85, 23)
        Me.btn_Close.TabIndex = 7
        Me.btn_Close.Text = "Close"
        Me.btn_Close.UseVisualStyleBackColor = True
        '
        'btn_SectionRemove
        '
        Me.btn_SectionRemove.Location = New System.Drawing.Point(807, 385)
        Me.btn_SectionRemove.Name = "btn_SectionRemove"
        Me.btn_SectionRemove.Size = New System.Drawing.Size(75, 23)
        Me.btn_SectionRemove.TabIndex = 8
        Me.btn_SectionRemove.Text = "Remove"
        Me.btn_SectionRemove.UseVisualStyleBackColor = True
        '
        'btn_SectionDown
        '
        Me.btn_SectionDown.Location = New System.Drawing.Point(751, 385)
        Me.btn_SectionDown.Name = "btn_SectionDown"
        Me.btn_SectionDown.Size = New System.Drawing.Size(50, 23)
        Me.btn_SectionDown.TabIndex = 9
        Me.btn_SectionDown.Text = "Down"
        Me.btn_SectionDown.UseVisualStyleBackColor = True
        '
        'btn_SectionUp
        '
        Me.btn_SectionUp.Location = New System.Drawing.Point(695, 385)
        Me.btn_SectionUp.Name = "btn_SectionUp"
        Me.btn_SectionUp.Size = New System.Drawing.Size(50, 23)
        Me.btn_SectionUp.TabIndex = 10
        Me.btn_SectionUp.Text = "Up"
        Me.btn_SectionUp.UseVisualStyleBackColor = True
        '
        'dgrid_SongTitles
        '
        Me.dgrid_SongTitles.AllowUserToAddRows = False
        Me.dgrid_SongTitles.AllowUserToDeleteRows = False
        Me.dgrid_SongTitles.AllowUserToResizeRows = False
        Me.dgrid_SongTitles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgrid_SongTitles.ColumnHeadersVisible = False
        Me.dgrid_SongTitles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.title, Me.filename})
        Me.dgrid_SongTitles.Location = New System.Drawing.Point(28, 45)
        Me.dgrid_SongTitles.Name = "dgrid_SongTitles"
        Me.dgrid_SongTitles.ReadOnly = True
        Me.dgrid_SongTitles.RowHeadersVisible = False
        Me.dgrid_SongTitles.Size = New System.Drawing.Size(210, 329)
        Me.dgrid_SongTitles.TabIndex = 11
        '
        'title
        '
        Me.title.HeaderText = "Title"
        Me.title.Name = "title"
        Me.title.ReadOnly = True
        Me.title.Width = 207
        '
        'filename
        '
        Me.filename.HeaderText = "Filename"
        Me.filename.Name = "filename"
        Me.filename.ReadOnly = True
        Me.filename.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Song Library"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(254, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Song Name"
        '
        'btn_NextSection
        '
        Me.btn_NextSection.Location = New System.Drawing.Point(323, 385)
        Me.btn_NextSection.Name = "btn_NextSection"
        Me.btn_NextSection.Size = New System.Drawing.Size(99, 23)
        Me.btn_NextSection.TabIndex = 15
        Me.btn_NextSection.Text = "Next Section"
        Me.btn_NextSection.UseVisualStyleBackColor = True
        '
        'chk_UseMidi
        '
        Me.chk_UseMidi.AutoSize = True
        Me.chk_UseMidi.Location = New System.Drawing.Point(428, 388)
        Me.chk_UseMidi.Name = "chk_UseMidi"
        Me.chk_UseMidi.Size = New System.Drawing.Size(85, 17)
        Me.chk_UseMidi.TabIndex = 16
        Me.chk_UseMidi.Text = "MIDI Control"
        Me.chk_UseMidi.UseVisualStyleBackColor = True
        '
        'chk_Preview
        '
        Me.chk_Preview.AutoSize = True
        Me.chk_Preview.Location = New System.Drawing.Point(257, 388)
        Me.chk_Preview.Name = "chk_Preview"
        Me.chk_Preview.Size = New System.Drawing.Size(64, 17)
        Me.chk_Preview.TabIndex = 17
        Me.chk_Preview.Text = "Preview"
        Me.chk_Preview.UseVisualStyleBackColor = True
        '
        'btn_AddFiles
        '
        Me.btn_AddFiles.Location = New System.Drawing.Point(600, 385)
        Me.btn_AddFiles.Name = "btn_AddFiles"
        Me.btn_AddFiles.Size = New System.Drawing.Size(75, 23)
        Me.btn_AddFiles.TabIndex = 18
        Me.btn_AddFiles.Text = "Add Files"
        Me.btn_AddFiles.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Multiselect = True
        '
        'FrmManageSongsBindingSource
        '
        Me.FrmManageSongsBindingSource.DataSource = GetType(WindowsApplication1.frm_ManageSongs)
        '
        'FrmManageSongsBindingSource1
        '
        Me.FrmManageSongsBindingSource1.DataSource = GetType(WindowsApplication1.frm_ManageSongs)
        '
        'dgrid_Section
        '
        Me.dgrid_Section.HeaderText = "Section"
        Me.dgrid_Section.Name = "dgrid_Section"
        Me.dgrid_Section.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrid_Section.Width = 240
        '
        'dgrid_Filename
        '
        Me.dgrid_Filename.HeaderText = "Source File"
        Me.dgrid_Filename.Name = "dgrid_Filename"
        Me.dgrid_Filename.ReadOnly = True
        Me.dgrid_Filename.Width = 230
        '
        'dgrid_Repeat
        '
        Me.dgrid_Repeat.FillWeight = 20.0!
        Me.dgrid_Repeat.HeaderText = "Repeat"
        Me.dgrid_Repeat.Name = "dgrid_Repeat"
        Me.dgrid_Repeat.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrid_Repeat.Width = 50
        '
        'Parallel
        '
        Me.Parallel.HeaderText = "Parallel"
        Me.Parallel.Name = "Parallel"
        Me.Parallel.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Parallel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Parallel.Width = 50
        '
        'Reverse
        '
        Me.Reverse.HeaderText = "Reverse"
        Me.Reverse.Name = "Reverse"
        Me.Reverse.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Reverse.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Reverse.Width = 50
        '
        'frm_ManageSongs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(910, 471)
        Me.Controls.Add(Me.btn_AddFiles)
        Me.Controls.Add(Me.chk_Preview)
        Me.Controls.Add(Me.chk_UseMidi)
        Me.Controls.Add(Me.btn_NextSection)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgrid_SongTitles)
        Me.Controls.Add(Me.btn_SectionUp)
        Me.Controls.Add(Me.btn_SectionDown)
        Me.Controls.Add(Me.btn_SectionRemove)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.dgrid_SongList)
        Me.Controls.Add(Me.txtSongName)
        Me.Controls.Add(Me.btn_DeleteSong)
        Me.Controls.Add(Me.btn_SaveSong)
        Me.Controls.Add(Me.btn_NewSong)
        Me.Name = "frm_ManageSongs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Song List"
        CType(Me.dgrid_SongList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgrid_SongTitles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FrmManageSongsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FrmManageSongsBindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_NewSong As System.Windows.Forms.Button
    Friend WithEvents btn_SaveSong As System.Windows.Forms.Button
    Friend WithEvents btn_DeleteSong As System.Windows.Forms.Button
    Friend WithEvents txtSongName As System.Windows.Forms.TextBox
    Friend WithEvents dgrid_SongList As System.Windows.Forms.DataGridView
    Friend WithEvents FrmManageSongsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents FrmManageSongsBindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents btn_SectionRemove As System.Windows.Forms.Button
    Friend WithEvents btn_SectionDown As System.Windows.Forms.Button
    Friend WithEvents btn_SectionUp As System.Windows.Forms.Button
    Friend WithEvents dgrid_SongTitles As System.Windows.Forms.DataGridView
    Friend WithEvents title As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents filename As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_NextSection As System.Windows.Forms.Button
    Friend WithEvents chk_UseMidi As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Preview As System.Windows.Forms.CheckBox
    Friend WithEvents btn_AddFiles As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dgrid_Section As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgrid_Filename As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgrid_Repeat As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Parallel As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Reverse As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
