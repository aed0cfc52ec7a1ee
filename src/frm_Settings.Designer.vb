<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Settings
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
        Me.combo_MidiDevices = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_SelectDevice = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_NextSectionListen = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btn_PreviousSectionListen = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btn_NextSongListen = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btn_BlackOutListen = New System.Windows.Forms.Button()
        Me.btn_NextSectionStop = New System.Windows.Forms.Button()
        Me.btn_PreviousSectionStop = New System.Windows.Forms.Button()
        Me.btn_NextSongStop = New System.Windows.Forms.Button()
        Me.btn_BlackOutStop = New System.Windows.Forms.Button()
        Me.txt_NextSection = New System.Windows.Forms.TextBox()
        Me.txt_PreviousSection = New System.Windows.Forms.TextBox()
        Me.txt_NextSong = New System.Windows.Forms.TextBox()
        Me.txt_Blackout = New System.Windows.Forms.TextBox()
        Me.lbl_Status = New System.Windows.Forms.Label()
        Me.btn_Save = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkbox_midi = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'combo_MidiDevices
        '
        Me.combo_MidiDevices.FormattingEnabled = True
        Me.combo_MidiDevices.Location = New System.Drawing.Point(106, 45)
        Me.combo_MidiDevices.Name = "combo_MidiDevices"
        Me.combo_MidiDevices.Size = New System.Drawing.Size(212, 21)
        Me.combo_MidiDevices.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(33, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "MIDI Device"
        '
        'btn_SelectDevice
        '
        Me.btn_SelectDevice.Location = New System.Drawing.Point(324, 45)
        Me.btn_SelectDevice.Name = "btn_SelectDevice"
        Me.btn_SelectDevice.Size = New System.Drawing.Size(75, 23)
        Me.btn_SelectDevice.TabIndex = 2
        Me.btn_SelectDevice.Text = "Select"
        Me.btn_SelectDevice.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(33, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Next Section"
        '
        'btn_NextSectionListen
        '
        Me.btn_NextSectionListen.Location = New System.Drawing.Point(243, 99)
        Me.btn_NextSectionListen.Name = "btn_NextSectionListen"
        Me.btn_NextSectionListen.Size = New System.Drawing.Size(75, 23)
        Me.btn_NextSectionListen.TabIndex = 6
        Me.btn_NextSectionListen.Text = "Listen"
        Me.btn_NextSectionListen.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(33, 145)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Previous Section"
        '
        'btn_PreviousSectionListen
        '
        Me.btn_PreviousSectionListen.Location = New System.Drawing.Point(243, 140)
        Me.btn_PreviousSectionListen.Name = "btn_PreviousSectionListen"
        Me.btn_PreviousSectionListen.Size = New System.Drawing.Size(75, 23)
        Me.btn_PreviousSectionListen.TabIndex = 9
        Me.btn_PreviousSectionListen.Text = "Listen"
        Me.btn_PreviousSectionListen.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(33, 189)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Next Song"
        '
        'btn_NextSongListen
        '
        Me.btn_NextSongListen.Location = New System.Drawing.Point(243, 183)
        Me.btn_NextSongListen.Name = "btn_NextSongListen"
        Me.btn_NextSongListen.Size = New System.Drawing.Size(75, 23)
        Me.btn_NextSongListen.TabIndex = 12
        Me.btn_NextSongListen.Text = "Listen"
        Me.btn_NextSongListen.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(33, 237)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Black Out"
        '
        'btn_BlackOutListen
        '
        Me.btn_BlackOutListen.Location = New System.Drawing.Point(243, 227)
        Me.btn_BlackOutListen.Name = "btn_BlackOutListen"
        Me.btn_BlackOutListen.Size = New System.Drawing.Size(75, 23)
        Me.btn_BlackOutListen.TabIndex = 15
        Me.btn_BlackOutListen.Text = "Listen"
        Me.btn_BlackOutListen.UseVisualStyleBackColor = True
        '
        'btn_NextSectionStop
        '
        Me.btn_NextSectionStop.Location = New System.Drawing.Point(324, 99)
        Me.btn_NextSectionStop.Name = "btn_NextSectionStop"
        Me.btn_NextSectionStop.Size = New System.Drawing.Size(75, 23)
        Me.btn_NextSectionStop.TabIndex = 16
        Me.btn_NextSectionStop.Text = "Stop"
        Me.btn_NextSectionStop.UseVisualStyleBackColor = True
        '
        'btn_PreviousSectionStop
        '
        Me.btn_PreviousSectionStop.Location = New System.Drawing.Point(324, 140)
        Me.btn_PreviousSectionStop.Name = "btn_PreviousSectionStop"
        Me.btn_PreviousSectionStop.Size = New System.Drawing.Size(75, 23)
        Me.btn_PreviousSectionStop.TabIndex = 17
        Me.btn_PreviousSectionStop.Text = "Stop"
        Me.btn_PreviousSectionStop.UseVisualStyleBackColor = True
        '
        'btn_NextSongStop
        '
        Me.btn_NextSongStop.Location = New System.Drawing.Point(324, 184)
        Me.btn_NextSongStop.Name = "btn_NextSongStop"
        Me.btn_NextSongStop.Size = New System.Drawing.Size(75, 23)
        Me.btn_NextSongStop.TabIndex = 18
        Me.btn_NextSongStop.Text = "Stop"
        Me.btn_NextSongStop.UseVisualStyleBackColor = True
        '
        'btn_BlackOutStop
        '
        Me.btn_BlackOutStop.Location = New System.Drawing.Point(324, 228)
        Me.btn_BlackOutStop.Name = "btn_BlackOutStop"
        Me.btn_BlackOutStop.Size = New System.Drawing.Size(75, 23)
        Me.btn_BlackOutStop.TabIndex = 19
        Me.btn_BlackOutStop.Text = "Stop"
        Me.btn_BlackOutStop.UseVisualStyleBackColor = True
        '
        'txt_NextSection
        '
        Me.txt_NextSection.Location = New System.Drawing.Point(126, 99)
        Me.txt_NextSection.Name = "txt_NextSection"
        Me.txt_NextSection.ReadOnly = True
        Me.txt_NextSection.Size = New System.Drawing.Size(100, 20)
        Me.txt_NextSection.TabIndex = 20
        '
        'txt_PreviousSection
        '
        Me.txt_PreviousSection.Location = New System.Drawing.Point(126, 140)
        Me.txt_PreviousSection.Name = "txt_PreviousSection"
        Me.txt_PreviousSection.ReadOnly = True
        Me.txt_PreviousSection.Size = New System.Drawing.Size(100, 20)
        Me.txt_PreviousSection.TabIndex = 21
        '
        'txt_NextSong
        '
        Me.txt_NextSong.Location = New System.Drawing.Point(126, 186)
        Me.txt_NextSong.Name = "txt_NextSong"
        Me.txt_NextSong.ReadOnly = True
        Me.txt_NextSong.Size = New System.Drawing.Size(100, 20)
        Me.txt_NextSong.TabIndex = 22
        '
        'txt_Blackout
        '
        Me.txt_Blackout.Location = New System.Drawing.Point(126, 227)
        Me.txt_Blackout.Name = "txt_Blackout"
        Me.txt_Blackout.ReadOnly = True
        Me.txt_Blackout.Size = New System.Drawing.Size(100, 20)
        Me.txt_Blackout.TabIndex = 23
        '
        'lbl_Status
        '
        Me.lbl_Status.AutoSize = True
        Me.lbl_Status.Location = New System.Drawing.Point(360, 71)
        Me.lbl_Status.Name = "lbl_Status"
        Me.lbl_Status.Size = New System.Drawing.Size(0, 13)
        Me.lbl_Status.TabIndex = 24
        '
        'btn_Save
        '
        Me.btn_Save.Location = New System.Drawing.Point(243, 285)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(75, 23)
        Me.btn_Save.TabIndex = 25
        Me.btn_Save.Text = "Save"
        Me.btn_Save.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Location = New System.Drawing.Point(324, 285)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 26
        Me.btn_Cancel.Text = "Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkbox_midi)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 249)
        Me.GroupBox1.TabIndex = 27
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'chkbox_midi
        '
        Me.chkbox_midi.AutoSize = True
        Me.chkbox_midi.Location = New System.Drawing.Point(8, 0)
        Me.chkbox_midi.Name = "chkbox_midi"
        Me.chkbox_midi.Size = New System.Drawing.Size(106, 17)
        Me.chkbox_midi.TabIndex = 0
        Me.chkbox_midi.Text = "Use MIDI control"
        Me.chkbox_midi.UseVisualStyleBackColor = True
        '
        'frm_Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 335)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Save)
        Me.Controls.Add(Me.lbl_Status)
        Me.Controls.Add(Me.txt_Blackout)
        Me.Controls.Add(Me.txt_NextSong)
        Me.Controls.Add(Me.txt_PreviousSection)
        Me.Controls.Add(Me.txt_NextSection)
        Me.Controls.Add(Me.btn_BlackOutStop)
        Me.Controls.Add(Me.btn_NextSongStop)
        Me.Controls.Add(Me.btn_PreviousSectionStop)
        Me.Controls.Add(Me.btn_NextSectionStop)
        Me.Controls.Add(Me.btn_BlackOutListen)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btn_NextSongListen)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btn_PreviousSectionListen)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btn_NextSectionListen)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btn_SelectDevice)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.combo_MidiDevices)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frm_Settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents combo_MidiDevices As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_SelectDevice As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_NextSectionListen As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_PreviousSectionListen As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btn_NextSongListen As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btn_BlackOutListen As System.Windows.Forms.Button
    Friend WithEvents btn_NextSectionStop As System.Windows.Forms.Button
    Friend WithEvents btn_PreviousSectionStop As System.Windows.Forms.Button
    Friend WithEvents btn_NextSongStop As System.Windows.Forms.Button
    Friend WithEvents btn_BlackOutStop As System.Windows.Forms.Button
    Friend WithEvents txt_PreviousSection As System.Windows.Forms.TextBox
    Friend WithEvents txt_NextSong As System.Windows.Forms.TextBox
    Friend WithEvents txt_Blackout As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Status As System.Windows.Forms.Label
    Friend WithEvents txt_NextSection As System.Windows.Forms.TextBox
    Friend WithEvents btn_Save As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkbox_midi As System.Windows.Forms.CheckBox
End Class
