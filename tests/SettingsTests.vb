Imports Microsoft.Win32
Imports WindowsApplication1

''' <summary>
''' Checks the Settings window, opened from the main window's menu. It covers the device list built
''' from the folder of file devices and showing the notes saved for a chosen device. It also covers
''' learning a note with Listen and Stop, saving the device and its notes to the registry and
''' reading them back, and the warnings that stop a save and keep the window open.
''' </summary>
Public Class SettingsTests
    Inherits ShowTimeTest

    Private Function OpenSettings(ByVal main As frm_MainForm) As frm_Settings
        Return Open(Of frm_Settings)(AddressOf main.SettingsToolStripMenuItem.PerformClick)
    End Function

    ''' <summary>
    ''' The boxes come in the order next section, previous section, next song, blackout, the order
    ''' in which SaveMidiSettings learns notes 60, 62, 64 and 65.
    ''' </summary>
    Private Shared Function Notes(ByVal settings As frm_Settings) As String()
        Return {settings.txt_NextSection.Text, settings.txt_PreviousSection.Text, settings.txt_NextSong.Text, settings.txt_Blackout.Text}
    End Function

    <Fact>
    Public Sub DevicesAreListedOrNoDevicesFound()
        Dim main As frm_MainForm = StartProgram()
        Dim settings As frm_Settings = OpenSettings(main)
        ' The devices are the two files in name order, and Select is enabled when any exist.
        Assert.Equal({"Keys", "Pads"}, settings.combo_MidiDevices.Items.Cast(Of String)())
        Assert.True(settings.btn_SelectDevice.Enabled)

        ' A folder that does not exist gives no installed devices; a newly opened window shows one
        ' placeholder entry and disables Select.
        Environment.SetEnvironmentVariable("MIDI_INPUT_DIR", IO.Path.Combine(Media, "none"))
        settings = OpenSettings(main)
        Assert.Equal({"No devices found"}, settings.combo_MidiDevices.Items.Cast(Of String)())
        Assert.False(settings.btn_SelectDevice.Enabled)
    End Sub

    <Fact>
    Public Sub SelectShowsTheNotesSavedForThatDevice()
        Dim main As frm_MainForm = StartProgram()
        SaveMidiSettings(main)
        Dim settings As frm_Settings = OpenSettings(main)

        ' Index 0 is Keys, which has no saved notes; index 1 is Pads, whose notes 60, 62, 64 and
        ' 65 read C4, D4, E4 and F4 (60 Mod 12 = 0 gives C, and 60 \ 12 - 1 = 4).
        settings.combo_MidiDevices.SelectedIndex = 0
        settings.btn_SelectDevice.PerformClick()
        Assert.Equal({"", "", "", ""}, Notes(settings))
        settings.combo_MidiDevices.SelectedIndex = 1
        settings.btn_SelectDevice.PerformClick()
        Assert.Equal({"C4", "D4", "E4", "F4"}, Notes(settings))
        Assert.True(settings.btn_NextSectionListen.Enabled)
    End Sub

    <Fact>
    Public Sub ListenFillsTheBoxFromTheDeviceUntilStop()
        Dim main As frm_MainForm = StartProgram()
        Dim settings As frm_Settings = OpenSettings(main)
        settings.combo_MidiDevices.SelectedIndex = 1
        settings.btn_SelectDevice.PerformClick()

        ' While listening, Save is disabled. Note 54 reads F#3: 54 Mod 12 = 6 gives F#, and 54 \
        ' 12 - 1 = 3.
        settings.btn_BlackOutListen.PerformClick()
        Assert.False(settings.btn_Save.Enabled)
        PlayNote("Pads", 54)
        Pump(Function() settings.txt_Blackout.Text <> "")
        Assert.Equal("F#3", settings.txt_Blackout.Text)
        settings.btn_BlackOutStop.PerformClick()
        Assert.True(settings.btn_BlackOutListen.Enabled)
        Assert.True(settings.btn_Save.Enabled)
        ' After Stop, a further note changes neither box; the plain Pump gives the receiving
        ' thread 300 ms to see it.
        PlayNote("Pads", 60)
        Pump()
        Assert.Equal("F#3", settings.txt_Blackout.Text)
        Assert.Equal("", settings.txt_NextSection.Text)
    End Sub

    <Fact>
    Public Sub SaveStoresTheDeviceAndItsNotesAndLoadShowsThemAgain()
        Dim main As frm_MainForm = StartProgram()
        SaveMidiSettings(main)

        ' useMidi is stored as the text "True", deviceId as 1, the same as Pads' index in the
        ' list, and the device's notes go under a subkey named after it.
        Assert.Equal("True", Registry.GetValue(RootKey, "useMidi", Nothing))
        Assert.Equal("Pads", Registry.GetValue(RootKey, "activeMidiDevice", Nothing))
        Assert.Equal(1, Registry.GetValue(RootKey, "deviceId", Nothing))
        Assert.Equal(RootKey & "Pads\", Registry.GetValue(RootKey, "activeMidiDevicePath", Nothing))
        Assert.Equal("F4", Registry.GetValue(RootKey & "Pads\", "blackOut", Nothing))
        ' A valid save shows no message box.
        Assert.Empty(Messages)
        ' Reopening Settings shows the saved state, and saving again unchanged keeps the same
        ' device and id.
        Dim settings As frm_Settings = OpenSettings(main)
        Assert.True(settings.chkbox_midi.Checked)
        Assert.Equal("Pads", settings.combo_MidiDevices.SelectedItem)
        Assert.Equal({"C4", "D4", "E4", "F4"}, Notes(settings))
        settings.btn_Save.PerformClick()
        Assert.Equal("Pads", Registry.GetValue(RootKey, "activeMidiDevice", Nothing))
        Assert.Equal(1, Registry.GetValue(RootKey, "deviceId", Nothing))
    End Sub

    <Fact>
    Public Sub SaveWarnsWhenNoNoteIsSetOrANoteIsUsedTwice()
        Dim main As frm_MainForm = StartProgram()
        Dim settings As frm_Settings = OpenSettings(main)
        ' With MIDI ticked but no device or note chosen, Save warns, stores nothing and leaves the
        ' window open.
        ClickOn(settings.chkbox_midi)
        settings.btn_Save.PerformClick()
        Assert.Equal({"At least one MIDI note needs to be defined for MIDI triggering to work"}, Messages)
        Assert.Null(Registry.GetValue(RootKey, "useMidi", Nothing))
        Assert.False(settings.IsDisposed)

        settings.combo_MidiDevices.SelectedIndex = 1
        settings.btn_SelectDevice.PerformClick()
        ' Note 60 is learnt for two actions; after clearing the earlier messages, the duplicate
        ' warning is the only one and nothing is stored.
        Learn(settings.btn_NextSectionListen, settings.btn_NextSectionStop, settings.txt_NextSection, 60)
        Learn(settings.btn_NextSongListen, settings.btn_NextSongStop, settings.txt_NextSong, 60)
        Messages.Clear()
        settings.btn_Save.PerformClick()
        Assert.Equal({"At least one MIDI note has been defined for two or more actions.  Please ensure that MIDI notes are unique"}, Messages)
        Assert.Null(Registry.GetValue(RootKey, "useMidi", Nothing))
        Assert.False(settings.IsDisposed)
    End Sub

End Class
