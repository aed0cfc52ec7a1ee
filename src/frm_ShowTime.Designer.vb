<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ShowTime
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
        Me.combo_SetLists = New System.Windows.Forms.ComboBox()
        Me.btn_UseSetlist = New System.Windows.Forms.Button()
        Me.btn_StartStopShow = New System.Windows.Forms.Button()
        Me.dgrid_Songs = New System.Windows.Forms.DataGridView()
        Me.songName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.songFile = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgrid_Sections = New System.Windows.Forms.DataGridView()
        Me.col_SequenceName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_SequenceFile = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Repeat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Parallel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Reverse = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btn_PreviousSection = New System.Windows.Forms.Button()
        Me.btn_NextSection = New System.Windows.Forms.Button()
        Me.btn_BlackOut = New System.Windows.Forms.Button()
        Me.btn_NextSong = New System.Windows.Forms.Button()
        Me.lbl_Songs = New System.Windows.Forms.Label()
        Me.lbl_SongSections = New System.Windows.Forms.Label()
        Me.btn_PreviousSong = New System.Windows.Forms.Button()
        CType(Me.dgrid_Songs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgrid_Sections, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'combo_SetLists
        '
        Me.combo_SetLists.FormattingEnabled = True
        Me.combo_SetLists.Location = New System.Drawing.Point(12, 21)
        Me.combo_SetLists.Name = "combo_SetLists"
        Me.combo_SetLists.Size = New System.Drawing.Size(445, 21)
        Me.combo_SetLists.TabIndex = 0
        '
        'btn_UseSetlist
        '
        Me.btn_UseSetlist.Location = New System.Drawing.Point(483, 21)
        Me.btn_UseSetlist.Name = "btn_UseSetlist"
        Me.btn_UseSetlist.Size = New System.Drawing.Size(75, 23)
        Me.btn_UseSetlist.TabIndex = 7
        Me.btn_UseSetlist.Text = "Use Setlist"
        Me.btn_UseSetlist.UseVisualStyleBackColor = True
        '
        'btn_StartStopShow
        '
        Me.btn_StartStopShow.Location = New System.Drawing.Point(12, 370)
        Me.btn_StartStopShow.Name = "btn_StartStopShow"
        Me.btn_StartStopShow.Size = New System.Drawing.Size(212, 213)
        Me.btn_StartStopShow.TabIndex = 12
        Me.btn_StartStopShow.Text = "Start Show"
        Me.btn_StartStopShow.UseVisualStyleBackColor = True
        '
        'dgrid_Songs
        '
        Me.dgrid_Songs.AllowUserToAddRows = False
        Me.dgrid_Songs.AllowUserToDeleteRows = False
        Me.dgrid_Songs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgrid_Songs.ColumnHeadersVisible = False
        Me.dgrid_Songs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.songName, Me.songFile})
        Me.dgrid_Songs.Location = New System.Drawing.Point(12, 87)
        Me.dgrid_Songs.Name = "dgrid_Songs"
        Me.dgrid_Songs.ReadOnly = True
        Me.dgrid_Songs.RowHeadersVisible = False
        Me.dgrid_Songs.Size = New System.Drawing.Size(261, 264)
        Me.dgrid_Songs.TabIndex = 13
        '
        'songName
        '
        Me.songName.HeaderText = "songName"
        Me.songName.Name = "songName"
        Me.songName.ReadOnly = True
        Me.songName.Width = 260
        '
        'songFile
        '
        Me.songFile.HeaderText = "songFile"
        Me.songFile.Name = "songFile"
        Me.songFile.ReadOnly = True
        Me.songFile.Visible = False
        '
        'dgrid_Sections
        '
        Me.dgrid_Sections.AllowUserToAddRows = False
        Me.dgrid_Sections.AllowUserToDeleteRows = False
        Me.dgrid_Sections.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgrid_Sections.ColumnHeadersVisible = False
        Me.dgrid_Sections.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_SequenceName, Me.col_SequenceFile, Me.col_Repeat, Me.col_Parallel, Me.col_Reverse})
        Me.dgrid_Sections.Location = New System.Drawing.Point(318, 87)
        Me.dgrid_Sections.Name = "dgrid_Sections"
        Me.dgrid_Sections.ReadOnly = True
        Me.dgrid_Sections.RowHeadersVisible = False
        Me.dgrid_Sections.Size = New System.Drawing.Size(240, 264)
        Me.dgrid_Sections.TabIndex = 14
        '
        'col_SequenceName
        '
        Me.col_SequenceName.HeaderText = "SectionName"
        Me.col_SequenceName.Name = "col_SequenceName"
        Me.col_SequenceName.ReadOnly = True
        Me.col_SequenceName.Width = 250
        '
        'col_SequenceFile
        '
        Me.col_SequenceFile.HeaderText = "SequenceFile"
        Me.col_SequenceFile.Name = "col_SequenceFile"
        Me.col_SequenceFile.ReadOnly = True
        Me.col_SequenceFile.Visible = False
        '
        'col_Repeat
        '
        Me.col_Repeat.HeaderText = "Parallel"
        Me.col_Repeat.Name = "col_Repeat"
        Me.col_Repeat.ReadOnly = True
        Me.col_Repeat.Visible = False
        '
        'col_Parallel
        '
        Me.col_Parallel.HeaderText = "Loop"
        Me.col_Parallel.Name = "col_Parallel"
        Me.col_Parallel.ReadOnly = True
        Me.col_Parallel.Visible = False
        '
        'col_Reverse
        '
        Me.col_Reverse.HeaderText = "Reverse"
        Me.col_Reverse.Name = "col_Reverse"
        Me.col_Reverse.ReadOnly = True
        Me.col_Reverse.Visible = False
        '
        'btn_PreviousSection
        '
        Me.btn_PreviousSection.Location = New System.Drawing.Point(240, 370)
        Me.btn_PreviousSection.Name = "btn_PreviousSection"
        Me.btn_PreviousSection.Size = New System.Drawing.Size(95, 48)
        Me.btn_PreviousSection.TabIndex = 16
        Me.btn_PreviousSection.Text = "Restart Section"
        Me.btn_PreviousSection.UseVisualStyleBackColor = True
        '
        'btn_NextSection
        '
        Me.btn_NextSection.Location = New System.Drawing.Point(346, 370)
        Me.btn_NextSection.Name = "btn_NextSection"
        Me.btn_NextSection.Size = New System.Drawing.Size(212, 213)
        Me.btn_NextSection.TabIndex = 17
        Me.btn_NextSection.Text = "Next Section"
        Me.btn_NextSection.UseVisualStyleBackColor = True
        '
        'btn_BlackOut
        '
        Me.btn_BlackOut.Location = New System.Drawing.Point(240, 535)
        Me.btn_BlackOut.Name = "btn_BlackOut"
        Me.btn_BlackOut.Size = New System.Drawing.Size(95, 48)
        Me.btn_BlackOut.TabIndex = 18
        Me.btn_BlackOut.Text = "Blackout"
        Me.btn_BlackOut.UseVisualStyleBackColor = True
        '
        'btn_NextSong
        '
        Me.btn_NextSong.Location = New System.Drawing.Point(240, 478)
        Me.btn_NextSong.Name = "btn_NextSong"
        Me.btn_NextSong.Size = New System.Drawing.Size(95, 48)
        Me.btn_NextSong.TabIndex = 19
        Me.btn_NextSong.Text = "Next Song"
        Me.btn_NextSong.UseVisualStyleBackColor = True
        '
        'lbl_Songs
        '
        Me.lbl_Songs.AutoSize = True
        Me.lbl_Songs.Location = New System.Drawing.Point(9, 58)
        Me.lbl_Songs.Name = "lbl_Songs"
        Me.lbl_Songs.Size = New System.Drawing.Size(40, 13)
        Me.lbl_Songs.TabIndex = 20
        Me.lbl_Songs.Text = "Songs:"
        '
        'lbl_SongSections
        '
        Me.lbl_SongSections.AutoSize = True
        Me.lbl_SongSections.Location = New System.Drawing.Point(315, 58)
        Me.lbl_SongSections.Name = "lbl_SongSections"
        Me.lbl_SongSections.Size = New System.Drawing.Size(79, 13)
        Me.lbl_SongSections.TabIndex = 21
        Me.lbl_SongSections.Text = "Song Sections:"
        '
        'btn_PreviousSong
        '
        Me.btn_PreviousSong.Location = New System.Drawing.Point(240, 424)
        Me.btn_PreviousSong.Name = "btn_PreviousSong"
        Me.btn_PreviousSong.Size = New System.Drawing.Size(95, 48)
        Me.btn_PreviousSong.TabIndex = 22
        Me.btn_PreviousSong.Text = "Previous Song"
        Me.btn_PreviousSong.UseVisualStyleBackColor = True
        '
        'frm_ShowTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(577, 595)
        Me.Controls.Add(Me.btn_PreviousSong)
        Me.Controls.Add(Me.lbl_SongSections)
        Me.Controls.Add(Me.lbl_Songs)
        Me.Controls.Add(Me.btn_NextSong)
        Me.Controls.Add(Me.btn_BlackOut)
        Me.Controls.Add(Me.btn_NextSection)
        Me.Controls.Add(Me.btn_PreviousSection)
        Me.Controls.Add(Me.dgrid_Sections)
        Me.Controls.Add(Me.dgrid_Songs)
        Me.Controls.Add(Me.btn_StartStopShow)
        Me.Controls.Add(Me.btn_UseSetlist)
        Me.Controls.Add(Me.combo_SetLists)
        Me.Name = "frm_ShowTime"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Show Time !"
        CType(Me.dgrid_Songs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgrid_Sections, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents combo_SetLists As System.Windows.Forms.ComboBox
    Friend WithEvents btn_UseSetlist As System.Windows.Forms.Button
    Friend WithEvents btn_StartStopShow As System.Windows.Forms.Button
    Friend WithEvents dgrid_Songs As System.Windows.Forms.DataGridView
    Friend WithEvents dgrid_Sections As System.Windows.Forms.DataGridView
    Friend WithEvents songName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents songFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btn_PreviousSection As System.Windows.Forms.Button
    Friend WithEvents btn_NextSection As System.Windows.Forms.Button
    Friend WithEvents btn_BlackOut As System.Windows.Forms.Button
    Friend WithEvents btn_NextSong As System.Windows.Forms.Button
    Friend WithEvents lbl_Songs As System.Windows.Forms.Label
    Friend WithEvents lbl_SongSections As System.Windows.Forms.Label
    Friend WithEvents col_SequenceName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_SequenceFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Repeat As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Parallel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Reverse As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btn_PreviousSong As System.Windows.Forms.Button

End Class
