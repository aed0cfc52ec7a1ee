''' <summary>
''' Settings dialog for MIDI triggering. The root key holds useMidi and activeMidiDevice, and each
''' device gets a subkey named after its display name that holds the four note values.
''' </summary>
Public Class frm_Settings

    Private Sub frm_Settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Bind list of MIDI input devices
        combo_MidiDevices.Items.Clear()

        'Disable device selector combo box
        combo_MidiDevices.Enabled = False

        'Disable Select Device selector button
        btn_SelectDevice.Enabled = False

        'Disable all Listening Buttons
        btn_NextSectionListen.Enabled = False
        btn_NextSectionStop.Enabled = False

        btn_NextSongListen.Enabled = False
        btn_NextSongStop.Enabled = False

        btn_PreviousSectionListen.Enabled = False
        btn_PreviousSectionStop.Enabled = False

        btn_BlackOutListen.Enabled = False
        btn_BlackOutStop.Enabled = False

        'Disable Save Button
        btn_Save.Enabled = False

        'Determine number of midi input devices available
        Console.WriteLine("Number of devices found: " & Midi.InputDevice.InstalledDevices.Count.ToString)

        'If none are found then inform the user
        If Midi.InputDevice.InstalledDevices.Count = 0 Then
            ' The placeholder keeps the combo from being empty. Select stays disabled, so index 0
            ' is never used as a device index in this case.
            combo_MidiDevices.Items.Add("No devices found")
            combo_MidiDevices.SelectedIndex = 0
        End If

        'If one is found add the single value to the device select combobox
        If Midi.InputDevice.InstalledDevices.Count = 1 Then
            combo_MidiDevices.Items.Add(Midi.InputDevice.InstalledDevices.Item(0).Name)
            combo_MidiDevices.SelectedIndex = 0

            'Enable device selector button
            btn_SelectDevice.Enabled = True
        End If

        'If more than one is found add all devices to the device select combobox
        If Midi.InputDevice.InstalledDevices.Count > 1 Then
            ' Items are added in InstalledDevices order, so SelectedIndex can be used directly as
            ' the device index elsewhere in this form.
            For i As Integer = 0 To Midi.InputDevice.InstalledDevices.Count - 1
                combo_MidiDevices.Items.Add(Midi.InputDevice.InstalledDevices.Item(i).Name)
            Next

            combo_MidiDevices.SelectedIndex = 0

            'Enable device selector button
            btn_SelectDevice.Enabled = True

        End If

        'Read any configured values from the registry
        Dim RegistryPath As String = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\"
        ' The default False is used when the value is missing. The result goes through VB's
        ' implicit conversion to Boolean.
        Dim useMidi As Boolean = My.Computer.Registry.GetValue(RegistryPath, "useMidi", False)
        If (useMidi) And (Midi.InputDevice.InstalledDevices.Count > 0) Then
            Dim activeMidiDevice As String = My.Computer.Registry.GetValue(RegistryPath, "activeMidiDevice", "")
            ' And does not short-circuit, so findMidiDevice also runs for an empty name. It
            ' returns False for that name, so the outcome is the same.
            If (Not activeMidiDevice.Equals("")) And (findMidiDevice(activeMidiDevice)) Then
                chkbox_midi.Checked = True
                combo_MidiDevices.SelectedItem = activeMidiDevice

                'Next Section
                Dim nextSec As String
                'Previous Section
                Dim previousSec As String
                'Next Song
                Dim nextSong As String
                'BlackOut
                Dim blackOut As String

                'Get the Registry path
                RegistryPath = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\" & activeMidiDevice & "\"
                ' Save writes "blackOut" with this same case, which Mono's registry needs.
                nextSec = My.Computer.Registry.GetValue(RegistryPath, "nextSection", "")
                previousSec = My.Computer.Registry.GetValue(RegistryPath, "previousSection", "")
                nextSong = My.Computer.Registry.GetValue(RegistryPath, "nextSong", "")
                blackOut = My.Computer.Registry.GetValue(RegistryPath, "blackOut", "")

                'Display values
                txt_NextSection.Text = nextSec
                txt_PreviousSection.Text = previousSec
                txt_NextSong.Text = nextSong
                txt_Blackout.Text = blackOut

            End If


        End If

    End Sub

    ''' <summary>
    ''' Exact, case-sensitive match on the device Name. Returns False when no devices are installed.
    ''' </summary>
    Private Function findMidiDevice(ByVal activeMidiDevice As String) As Boolean
        Dim found As Boolean = False
        For i As Integer = 0 To Midi.InputDevice.InstalledDevices.Count - 1
            If Midi.InputDevice.InstalledDevices.Item(i).Name.Equals(activeMidiDevice) Then
                found = True
                Exit For
            End If
        Next

        Return found
    End Function

    Private Sub btn_SelectDevice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_SelectDevice.Click

        'Get reference to the selected MIDI device
        Dim deviceId As Integer = combo_MidiDevices.SelectedIndex
        ' Relies on the combo order matching InstalledDevices. A SelectedIndex of -1 would fail
        ' here.
        Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices.Item(deviceId)
        Dim deviceName As String
        Dim RegistryPath As String

        'set deviceName to selected value
        Dim selectedDevice As String = combo_MidiDevices.GetItemText(combo_MidiDevices.SelectedItem)
        ' The display name becomes part of the key path. A name containing a backslash therefore
        ' maps to a deeper subkey.
        RegistryPath = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\" & selectedDevice & "\"
        My.Computer.Registry.CurrentUser.CreateSubKey("Software\Jalrinia_Ltd\ShowTime\" & selectedDevice).Close()
        Console.WriteLine("RegistryPath: " & RegistryPath)

        Console.WriteLine("Index: " & deviceId)
        Console.WriteLine("Selected Device: " & selectedDevice)

        ' Only Save writes deviceName, so a non-Nothing value marks a device that was saved
        ' before. Nothing covers both a missing key and a missing value.
        deviceName = My.Computer.Registry.GetValue(RegistryPath, "deviceName", Nothing)
        Console.WriteLine("Retrieved DeviceName: " & deviceName)

        If deviceName IsNot Nothing Then
            Dim nextSong As String
            Dim blackOut As String
            Dim nextSection As String = My.Computer.Registry.GetValue(RegistryPath, "nextSection", Nothing)
            Dim previousSection As String = My.Computer.Registry.GetValue(RegistryPath, "previousSection", Nothing)
            nextSong = My.Computer.Registry.GetValue(RegistryPath, "nextSong", Nothing)
            ' Same value name as in Load and Save: Mono's registry matches value names by case.
            blackOut = My.Computer.Registry.GetValue(RegistryPath, "blackOut", Nothing)

            ' Set text box values
            txt_NextSection.Text = nextSection
            txt_PreviousSection.Text = previousSection
            txt_NextSong.Text = nextSong
            txt_Blackout.Text = blackOut
        Else
            ' Clear values
            txt_NextSection.Text = ""
            txt_PreviousSection.Text = ""
            txt_NextSong.Text = ""
            txt_Blackout.Text = ""
        End If


        'Clean up device
        device.RemoveAllEventHandlers()

        'Enable all Listen buttons
        btn_NextSectionListen.Enabled = True
        ' Listening only becomes possible after a device has been selected. Stop buttons stay
        ' disabled until a Listen starts.
        btn_NextSongListen.Enabled = True
        btn_PreviousSectionListen.Enabled = True
        btn_BlackOutListen.Enabled = True

    End Sub

    Private Sub btn_NextSectionListen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_NextSectionListen.Click

        'disable widgets and unsaved buttons
        btn_NextSectionListen.Enabled = False
        ' Only the matching Stop button is enabled, so one capture runs at a time. Cancel and Save
        ' stay disabled while the device is open, so the form is not closed with the device
        ' receiving.
        btn_NextSectionStop.Enabled = True
        btn_PreviousSectionListen.Enabled = False
        btn_NextSongListen.Enabled = False
        btn_BlackOutListen.Enabled = False
        btn_Cancel.Enabled = False
        btn_Save.Enabled = False


        'Get reference to the selected MIDI device
        Dim deviceId As Integer = combo_MidiDevices.SelectedIndex
        Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices.Item(deviceId)
        ' The device must be opened before StartReceiving is called.
        device.Open()

        ' With no clock given, incoming messages are delivered as they arrive rather than
        ' scheduled.
        device.StartReceiving(Nothing)
        'Add any device listeners
        Dim listener As New SettingsSummarizer(device, Me)


    End Sub

    Private Sub btn_PreviousSectionListen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PreviousSectionListen.Click
        btn_NextSectionListen.Enabled = False
        btn_PreviousSectionListen.Enabled = False
        btn_PreviousSectionStop.Enabled = True
        btn_NextSongListen.Enabled = False
        btn_BlackOutListen.Enabled = False
        btn_Cancel.Enabled = False
        btn_Save.Enabled = False

        'Get reference to the selected MIDI device
        Dim deviceId As Integer = combo_MidiDevices.SelectedIndex
        Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices.Item(deviceId)
        device.Open()

        device.StartReceiving(Nothing)
        'Add any device listeners
        Dim listener As New SettingsSummarizer(device, Me)

    End Sub
    Private Sub btn_NextSongListen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_NextSongListen.Click
        btn_NextSectionListen.Enabled = False
        btn_PreviousSectionListen.Enabled = False
        btn_NextSongListen.Enabled = False
        btn_NextSongStop.Enabled = True
        btn_BlackOutListen.Enabled = False
        btn_Cancel.Enabled = False
        btn_Save.Enabled = False

        'Get reference to the selected MIDI device
        Dim deviceId As Integer = combo_MidiDevices.SelectedIndex
        Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices.Item(deviceId)
        device.Open()

        device.StartReceiving(Nothing)
        'Add any device listeners
        Dim listener As New SettingsSummarizer(device, Me)
    End Sub

    Private Sub btn_BlackOutListen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_BlackOutListen.Click
        btn_NextSectionListen.Enabled = False
        btn_PreviousSectionListen.Enabled = False
        btn_NextSongListen.Enabled = False
        btn_BlackOutListen.Enabled = False
        btn_BlackOutStop.Enabled = True
        btn_SelectDevice.Enabled = False
        btn_Cancel.Enabled = False
        btn_Save.Enabled = False

        'Get reference to the selected MIDI device
        Dim deviceId As Integer = combo_MidiDevices.SelectedIndex
        Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices.Item(deviceId)
        device.Open()

        device.StartReceiving(Nothing)
        'Add any device listeners
        Dim listener As New SettingsSummarizer(device, Me)
    End Sub

    Private Sub btn_NextSectionStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_NextSectionStop.Click
        'Get reference to the selected MIDI device
        Dim deviceId As Integer = combo_MidiDevices.SelectedIndex
        ' Acts on the currently selected index, which must still be the device that Listen opened.
        Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices.Item(deviceId)
        ' Receiving must stop before the device is closed. Handlers are then removed so the next
        ' Listen does not add a second set on top of the old one.
        device.StopReceiving()
        device.Close()
        device.RemoveAllEventHandlers()

        btn_NextSectionListen.Enabled = True
        btn_PreviousSectionListen.Enabled = True
        btn_NextSongListen.Enabled = True
        btn_BlackOutListen.Enabled = True
        btn_NextSectionStop.Enabled = False
        btn_Cancel.Enabled = True
        btn_Save.Enabled = True
    End Sub

    Private Sub btn_PreviousSectionStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_PreviousSectionStop.Click
        'Get reference to the selected MIDI device
        Dim deviceId As Integer = combo_MidiDevices.SelectedIndex
        Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices.Item(deviceId)
        device.StopReceiving()
        device.Close()
        device.RemoveAllEventHandlers()

        btn_NextSectionListen.Enabled = True
        btn_PreviousSectionListen.Enabled = True
        btn_NextSongListen.Enabled = True
        btn_BlackOutListen.Enabled = True
        btn_PreviousSectionStop.Enabled = False
        btn_Cancel.Enabled = True
        btn_Save.Enabled = True
    End Sub

    Private Sub btn_NextSongStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_NextSongStop.Click
        'Get reference to the selected MIDI device
        Dim deviceId As Integer = combo_MidiDevices.SelectedIndex
        Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices.Item(deviceId)
        device.StopReceiving()
        device.Close()
        device.RemoveAllEventHandlers()

        btn_NextSectionListen.Enabled = True
        btn_PreviousSectionListen.Enabled = True
        btn_NextSongListen.Enabled = True
        btn_BlackOutListen.Enabled = True
        btn_NextSongStop.Enabled = False
        btn_Cancel.Enabled = True
        btn_Save.Enabled = True
    End Sub

    Private Sub btn_BlackOutStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_BlackOutStop.Click
        'Get reference to the selected MIDI device
        Dim deviceId As Integer = combo_MidiDevices.SelectedIndex
        Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices.Item(deviceId)
        device.StopReceiving()
        device.Close()
        device.RemoveAllEventHandlers()

        btn_NextSectionListen.Enabled = True
        btn_PreviousSectionListen.Enabled = True
        btn_NextSongListen.Enabled = True
        btn_BlackOutListen.Enabled = True
        btn_BlackOutStop.Enabled = False
        btn_SelectDevice.Enabled = True
        btn_Cancel.Enabled = True
        btn_Save.Enabled = True
    End Sub

    ''' <summary>
    ''' A capture still running when the window closes is stopped as its Stop button does, so no
    ''' later note reaches the closed window.
    ''' </summary>
    Private Sub frm_Settings_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        If btn_NextSectionStop.Enabled Then btn_NextSectionStop_Click(sender, e)
        If btn_PreviousSectionStop.Enabled Then btn_PreviousSectionStop_Click(sender, e)
        If btn_NextSongStop.Enabled Then btn_NextSongStop_Click(sender, e)
        If btn_BlackOutStop.Enabled Then btn_BlackOutStop_Click(sender, e)
    End Sub

    Private Sub btn_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    Private Sub btn_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Save.Click
        Dim deviceId As Integer
        Dim useMidi As Boolean = chkbox_midi.Checked
        Dim deviceName As String
        Dim RegistryPath As String
        Dim nextSection As String
        Dim nextSong As String
        Dim blackout As String
        Dim previousSection As String

        'Read values from text boxes
        'set deviceName to selected value
        deviceName = combo_MidiDevices.GetItemText(combo_MidiDevices.SelectedItem)
        ' Stored index refers to the device order at the time of saving and can differ on a later
        ' run if devices change.
        deviceId = combo_MidiDevices.SelectedIndex
        nextSection = txt_NextSection.Text()
        previousSection = txt_PreviousSection.Text()
        nextSong = txt_NextSong.Text()
        blackout = txt_Blackout.Text()

        'Check to ensure that there is at least one note defined
        Dim checkValues = checkNoteValues(nextSection, previousSection, nextSong, blackout)

        If checkValues = False Then
            MsgBox("At least one MIDI note needs to be defined for MIDI triggering to work")

            btn_Save.Enabled = False
            Exit Sub
        End If

        'Check to ensure that all note vales are unique
        Dim checkUnique = checkNoteUniqueness(nextSection, previousSection, nextSong, blackout)

        If checkUnique = False Then
            MsgBox("At least one MIDI note has been defined for two or more actions.  Please ensure that MIDI notes are unique")


            btn_Save.Enabled = False
            Exit Sub
        End If

        'Set useMidi to active
        RegistryPath = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\"
        ' The root values point Load at the per-device subkey written just below.
        My.Computer.Registry.SetValue(RegistryPath, "useMidi", useMidi)
        My.Computer.Registry.SetValue(RegistryPath, "activeMidiDevice", deviceName)
        ' The show and the song preview open the device by this index from the root key.
        My.Computer.Registry.SetValue(RegistryPath, "deviceId", deviceId)
        ' Stores the full per-device key path, for example the root path followed by "Keyboard\"
        ' for a device named Keyboard.
        My.Computer.Registry.SetValue(RegistryPath, "activeMidiDevicePath", RegistryPath & deviceName.ToString & "\")

        'Write values to the registry
        RegistryPath = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\" & deviceName.ToString & "\"
        Console.WriteLine("Path: " & RegistryPath)

        ' deviceName is written here, and Select uses its presence to decide whether saved notes
        ' exist.
        My.Computer.Registry.SetValue(RegistryPath, "deviceId", deviceId)
        My.Computer.Registry.SetValue(RegistryPath, "deviceName", deviceName)
        My.Computer.Registry.SetValue(RegistryPath, "nextSection", nextSection)
        My.Computer.Registry.SetValue(RegistryPath, "previousSection", previousSection)
        My.Computer.Registry.SetValue(RegistryPath, "nextSong", nextSong)
        My.Computer.Registry.SetValue(RegistryPath, "blackOut", blackout)


        Me.Close()

    End Sub

    ''' <summary>
    ''' Empty entries never count as clashes, so several unassigned actions are allowed. For
    ''' example, "60","","60","" gives False and "60","","","" gives True. Comparison is exact
    ''' string equality, so "60" and "060" count as different notes.
    ''' </summary>
    Private Function checkNoteUniqueness(ByVal nextSection As Object, ByVal previousSection As Object, ByVal nextSong As Object, ByVal blackout As Object) As Boolean
        Dim unique As Boolean = True

        Console.WriteLine("Next: " & nextSection)
        Console.WriteLine("Prev: " & previousSection)
        Console.WriteLine("Song: " & nextSong)
        Console.WriteLine("Blac: " & blackout)

        If ((nextSection.Equals("") = False) And (nextSection.Equals(previousSection) Or nextSection.Equals(nextSong) Or nextSection.Equals(blackout))) Then
            Console.WriteLine("1")
            unique = False
        End If

        If ((previousSection.Equals("") = False) And (previousSection.Equals(nextSection) Or previousSection.Equals(nextSong) Or previousSection.Equals(blackout))) Then
            Console.WriteLine("2")
            unique = False
        End If

        If ((nextSong.Equals("") = False) And (nextSong.Equals(nextSection) Or nextSong.Equals(previousSection) Or nextSong.Equals(blackout))) Then
            Console.WriteLine("3")
            unique = False
        End If

        If ((blackout.Equals("") = False) And (blackout.Equals(previousSection) Or blackout.Equals(nextSection) Or blackout.Equals(nextSong))) Then
            Console.WriteLine("4")
            unique = False
        End If

        Return unique


    End Function

    ''' <summary>
    ''' Only whether count is zero matters. One non-empty entry out of four is enough to return
    ''' True.
    ''' </summary>
    Private Function checkNoteValues(ByVal nextSection As Object, ByVal previousSection As Object, ByVal nextSong As Object, ByVal blackout As Object) As Boolean
        'Description: Function checks to ensure that there is at least one note entry
        '             Function returns true if there is at least one note value entry
        '             exists and false if all note entries are empty

        Dim noteFound As Boolean = False
        Dim count As Integer = 0

        If nextSection.Equals("") = False Then
            count = count + 1
        End If

        If previousSection.Equals("") = False Then
            count = count + 1
        End If

        If nextSong.Equals("") = False Then
            count = count + 1
        End If

        If blackout.Equals("") = False Then
            count = count + 1
        End If

        If count = 0 Then
            noteFound = False
        Else
            noteFound = True
        End If

        Return noteFound

    End Function

    ''' <summary>
    ''' Save stays enabled in both states so that turning MIDI off can still be saved as useMidi
    ''' False. Save's note checks still apply, so at least one note must be set.
    ''' </summary>
    Private Sub chkbox_midi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkbox_midi.CheckedChanged
        If chkbox_midi.Checked = True Then
            combo_MidiDevices.Enabled = True
            btn_Save.Enabled = True
        Else
            combo_MidiDevices.Enabled = False
            btn_Save.Enabled = True
        End If

    End Sub
End Class
