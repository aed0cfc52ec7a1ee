' Runs a lighting show from XML set lists. Set list titles from a folder named in the registry
' fill combo_SetLists. Use Setlist checks the chosen list's song and sequence files, then fills
' dgrid_Songs, and the current song row decides which sections fill dgrid_Sections. Start Show
' reopens the stored MIDI input device and selects song row 0. nextSection, previousSection,
' nextSong and the previous-song button then move the grid selections and pass section rows to
' playSequence or playLightingSequence, which play .wav files or send chases through
' FreestylerConnection.sender. Selected section rows record what played last, and button captions
' record the show and blackout state.
Imports System.Reflection
Imports System.IO
Imports System.Xml
Imports FreestylerConnection


''' <summary>
''' Two button captions double as state: btn_StartStopShow.Text decides whether a click starts or
''' stops the show, and btn_BlackOut.Text decides which caption comes next, so those literal strings
''' must match the comparisons exactly.
''' </summary>
Public Class frm_ShowTime

    ''' <summary>
    ''' Path of the set list file whose title matched the combo selection, set by
    ''' btn_UseSetlist_Click. It is empty when no file matched, and readSongList is given it only
    ''' when validation found no problem.
    ''' </summary>
    Public Shared setFileName As String = ""


    ''' <summary>
    ''' Every payload sent with sendMessageFunction passes through here. Encoding.Default makes the
    ''' bytes depend on the platform's default encoding, so file names with characters outside it
    ''' may not arrive as typed.
    ''' </summary>
    Public Shared Function StrToByteArray(ByVal str As String) As Byte()

        Return System.Text.Encoding.Default.GetBytes(str)
    End Function


    ''' <summary>
    ''' Order matters: the FreeStyler warning comes first, every show control is disabled,
    ''' lastMidiTime is reset to 0 in the registry, and only then does getSetLists fill and
    ''' re-enable the set list combo. The default folder applies only when the SetlistPath value is
    ''' absent; if the whole key is missing, Registry.GetValue returns Nothing instead.
    ''' </summary>
    Private Sub frm_ShowTime_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Turns off the check that raises an exception when a control is touched from a thread
        ' other than the one that created it, so such access is no longer reported.
        Control.CheckForIllegalCrossThreadCalls = False

        startFreeStyler()
        Me.combo_SetLists.Enabled = False
        Me.btn_StartStopShow.Enabled = False
        Me.btn_BlackOut.Enabled = False
        Me.btn_NextSection.Enabled = False
        Me.btn_PreviousSection.Enabled = False
        Me.btn_UseSetlist.Enabled = False
        Me.btn_NextSong.Enabled = False
        Me.btn_PreviousSong.Enabled = False
        Me.dgrid_Songs.Enabled = False
        Me.dgrid_Sections.Enabled = False
        Dim regPath As String = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\"
        Dim setlistPath As String = My.Computer.Registry.GetValue(regPath, "SetlistPath", "C:\ShowTime\")
        My.Computer.Registry.SetValue(regPath, "lastMidiTime", 0)

        getSetLists(setlistPath)

    End Sub

    ''' <summary>
    ''' Sends command 45 with 255 only when a process with the exact main window title FreeStyler512
    ''' exists, then confirms with a message box; otherwise it does nothing and shows nothing.
    ''' </summary>
    Private Sub enableMultiSelect()
        Dim processStarted As Boolean = False
        ' MainWindowTitle is empty for processes without a main window, so FreeStyler is only
        ' found while its main window is open with exactly this title.
        For Each proc As Process In Process.GetProcesses
            If (proc.MainWindowTitle = "FreeStyler512") Then
                processStarted = True
            End If
        Next proc
        If (processStarted) Then
            FreestylerConnection.sender.sendCommandFunction(45, 255)
            MsgBox("Multi-select enabled")
        End If
    End Sub

    ''' <summary>
    ''' Only detects, never launches: it uses the same window-title test as enableMultiSelect, warns
    ''' when no match is found, and lets the form continue either way.
    ''' </summary>
    Private Sub startFreeStyler()

        Dim processStarted As Boolean = False
        For Each proc As Process In Process.GetProcesses
            If (proc.MainWindowTitle = "FreeStyler512") Then
                processStarted = True
            End If
        Next proc
        If (Not processStarted) Then

            MsgBox("FreeStyler doesn't appear to be running. If you are adding songs, or creating or editing set lists then this is not a problem. " + vbNewLine + vbNewLine + _
                   "However, if you are about to perform a gig then you NEED to start FreeStyler before proceeding further.")
        End If


    End Sub


    ''' <summary>
    ''' Each top-level *.set file adds exactly one combo item: the text of its last title element,
    ''' or an empty string when it has none. Two files with the same title add two identical items,
    ''' and getSetlistFile resolves both to the first matching file.
    ''' </summary>
    Private Sub getSetLists(folderPath As String)
        Dim files As ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(folderPath, FileIO.SearchOption.SearchTopLevelOnly, "*.set")
        Dim result As String = ""
        For Each fileName As String In files
            result = ""
            Using reader As XmlReader = XmlReader.Create(fileName)
                While reader.Read
                    ' MoveToContent skips whitespace and comments so Name is tested on an element;
                    ' ReadElementContentAsString then leaves the reader just past that element's
                    ' end tag.
                    reader.MoveToContent()
                    If reader.Name.Equals("title") Then
                        result = reader.ReadElementContentAsString()
                    End If
                End While
                Me.combo_SetLists.Items.Add(result)

            End Using

            FileClose()
        Next fileName
        ' Setting Sorted after the items are added sorts the items already present, so the combo
        ' shows titles alphabetically rather than in file order.
        Me.combo_SetLists.Enabled = True
        Me.combo_SetLists.Sorted = True
    End Sub


    ''' <summary>
    ''' Once any set list is chosen, Use Setlist stays enabled; nothing in this form disables it
    ''' again.
    ''' </summary>
    Private Sub combo_SetLists_SelectedIndexChanged(sender As Object, e As EventArgs) Handles combo_SetLists.SelectedIndexChanged
        Dim combo As ComboBox = CType(sender, ComboBox)
        If combo.SelectedItem Is Nothing Then
            Return
        End If
        Me.btn_UseSetlist.Enabled = True
    End Sub


    ''' <summary>
    ''' Returns the path of the first *.set file, in GetFiles order, whose title equals setListName
    ''' exactly (case-sensitive), or an empty string. Exit For leaves the While and the For Each at
    ''' once, and leaving the Using block disposes the reader.
    ''' </summary>
    Private Function getSetlistFile(folderPath As String, setListName As String) As String

        Dim files As ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(folderPath, FileIO.SearchOption.SearchTopLevelOnly, "*.set")
        Dim nameValue As String = ""
        Dim result As String = ""
        For Each fileName As String In files
            Using reader As XmlReader = XmlReader.Create(fileName)
                While reader.Read
                    reader.MoveToContent()
                    If reader.Name.Equals("title") Then
                        nameValue = reader.ReadElementContentAsString()
                        If nameValue.Equals(setListName) Then
                            result = fileName
                            Exit For
                        End If
                    End If
                End While
            End Using

            FileClose()
        Next fileName
        Return result
    End Function

    ''' <summary>
    ''' True when no MIDI input device is installed at all; otherwise True only if an installed
    ''' device's Name equals deviceName exactly.
    ''' </summary>
    Private Function checkMidiDevices(ByVal deviceName As String) As Boolean
        Dim result As Boolean = False
        If Midi.InputDevice.InstalledDevices.Count = 0 Then
            result = True
        Else
            For i = 0 To Midi.InputDevice.InstalledDevices.Count - 1
                If Midi.InputDevice.InstalledDevices(i).Name.Equals(deviceName) Then
                    result = True
                    Exit For
                End If
            Next

        End If

        Return result
    End Function


    ''' <summary>
    ''' Validates the selected set list before the show can start. After the MIDI prompts, it checks
    ''' that every song file listed in the set file exists and that every sequence file inside each
    ''' song exists, reporting each problem in its own message box. Only a pass with no problem
    ''' loads the song grid and enables Start Show, so one missing file blocks the whole set list.
    ''' </summary>
    Private Sub btn_UseSetlist_Click(sender As Object, e As EventArgs) Handles btn_UseSetlist.Click

        ' Resets the caption so the next Start/Stop click takes the start branch, even if a show
        ' was running.
        btn_StartStopShow.Text = "Start Show"

        Dim regPath As String = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\"
        ' The stored value is converted to Boolean implicitly, so a registry string such as True
        ' or False works; False applies when the value is missing.
        Dim useMidi As Boolean = My.Computer.Registry.GetValue(regPath, "useMidi", False)

        If Not useMidi Then

            Dim result As DialogResult = MessageBox.Show("If you're controlling FreeStyler using a MIDI device please click 'Cancel' and choose a MIDI device from the Settings menu otherwise click 'OK' to proceed", "No MIDI input device found", MessageBoxButtons.OKCancel)
            If result = DialogResult.Cancel Then
                Me.Close()
                Return
            End If
        End If

        ' When useMidi is False this condition fails too, so after OK on the first prompt the Else
        ' branch shows a second OK/Cancel prompt.
        If useMidi And Midi.InputDevice.InstalledDevices.Count > 0 Then

            Dim activeDeviceName As String = My.Computer.Registry.GetValue(regPath, "activeMidiDevice", "")
            Console.WriteLine("Device: " + activeDeviceName)
            ' A device that is not found only triggers a warning; loading the set list continues.
            If Not checkMidiDevices(activeDeviceName) Then
                MsgBox("Specified MIDI device " + activeDeviceName + " cannot be found")
            End If
        Else
            Dim result As DialogResult = MessageBox.Show("No MIDI devices found. If you are about to perform you need to press 'Cancel' and ensure that a MIDI input device is present.  Otherwise press 'OK' to continue", "No MIDI input device found", MessageBoxButtons.OKCancel)
            If result = DialogResult.Cancel Then
                Me.Close()
                Return
            End If

        End If


        ' SelectedItem is converted to String implicitly; with nothing selected it is Nothing,
        ' which leads to the "Set list name is null" branch.
        Dim setlistName As String = Me.combo_SetLists.SelectedItem
        Dim setListPath As String = My.Computer.Registry.GetValue(regPath, "SetlistPath", "C:\ShowTime\")
        ' problemFound is set whenever a problem is reported; any reported problem stops the song
        ' list from loading.
        Dim problemFound As Boolean = False
        Dim parallelUsed As Boolean = False
        Dim songCount As Integer = 0
        ' Validation walks the set file as name/file pairs: the file element must be the next
        ' element after name, and a pair counts as a song only when both texts are non-empty.
        If (Not String.IsNullOrEmpty(setlistName)) Then

            setFileName = getSetlistFile(setListPath, setlistName)

            Dim name As String = ""
            Dim file As String = ""
            If (Not String.IsNullOrEmpty(setFileName)) Then
                Using reader As XmlReader = XmlReader.Create(setFileName)

                    While reader.Read

                        name = ""
                        file = ""
                        reader.MoveToContent()
                        If reader.Name.Equals("name") Then
                            name = reader.ReadElementContentAsString()

                            reader.MoveToContent()
                            If reader.Name.Equals("file") Then
                                file = reader.ReadElementContentAsString()
                            End If
                        End If
                        If Not String.IsNullOrEmpty(name) And Not String.IsNullOrEmpty(file) Then
                            songCount = songCount + 1

                            Dim sectionName As String = ""
                            Dim sectionFile As String = ""
                            Dim parallel As String = ""
                            ' The song path is used as written in the set file; a relative path
                            ' resolves against the process's current directory.
                            If My.Computer.FileSystem.FileExists(file) Then
                                Using sectionReader As XmlReader = XmlReader.Create(file)

                                    While sectionReader.Read

                                        sectionName = ""
                                        sectionFile = ""
                                        sectionReader.MoveToContent()

                                        ' Each name element inside a song file is checked the same
                                        ' way. A missing sequence file sets problemFound, but
                                        ' scanning continues so every missing file is reported.
                                        If sectionReader.Name.Equals("name") Then

                                            sectionName = sectionReader.ReadElementContentAsString()

                                            sectionReader.MoveToContent()
                                            If sectionReader.Name.Equals("file") Then
                                                sectionFile = sectionReader.ReadElementContentAsString()

                                                If Not My.Computer.FileSystem.FileExists(sectionFile) Then
                                                    problemFound = True
                                                    MsgBox("Sequence file '" + sectionFile + "' is missing")
                                                End If
                                            End If
                                            ' Tested on whatever node the reader is on now: the
                                            ' element right after a name that had no file, or the
                                            ' node just after the file element, since no
                                            ' MoveToContent runs in between.
                                            If sectionReader.Name.Equals("parallel") Then

                                                parallel = sectionReader.ReadElementContentAsString()
                                                Console.WriteLine("Parallel Value: " + parallel.ToString())
                                                If parallel.Equals("True") Then
                                                    parallelUsed = True
                                                End If

                                            End If
                                        End If
                                    End While
                                End Using
                            Else
                                problemFound = True
                                MsgBox("Song file '" + file + "' is missing")
                            End If
                        End If
                    End While
                End Using
                ' A set file whose pairs all lacked a name or a file text counts as empty here and
                ' blocks loading.
                If songCount = 0 Then
                    problemFound = True
                    MsgBox("Set list '" + setlistName + "' has no songs")
                End If
            Else
                problemFound = True
                MsgBox("Set list file name is null")
            End If
        Else
            problemFound = True
            MsgBox("Set list name is null")
        End If


        FileClose()
        ' setFileName still holds the file matched by getSetlistFile above; readSongList reads it
        ' a second time to fill the grid.
        If Not problemFound Then
            readSongList(setFileName)
            Me.btn_StartStopShow.Enabled = True
        End If
        ' parallelUsed only feeds this log line; the reminder below does not depend on it.
        Console.WriteLine("ParallelUsed: " + parallelUsed.ToString())
        ' Shown after every Use Setlist click that gets this far, including ones where a problem
        ' was found.
        MsgBox("If this setlist uses cues that run in parallel please ensure that FreeStyler is set up to run cues in parallel from in Setup - FreeStyler Setup -> Preferences -> Extra Options.")

    End Sub

    ''' <summary>
    ''' Fills dgrid_Songs from the set file, then loads the sections of the current song row and
    ''' clears the song highlight, so no song appears selected until Start Show selects row 0.
    ''' </summary>
    Private Sub readSongList(setListFile As String)
        Dim songTitle As String = ""
        Dim songFile As String = ""

        Me.dgrid_Songs.Rows.Clear()
        Me.dgrid_Songs.Enabled = True
        If Not String.IsNullOrEmpty(setListFile) Then
            Using songReader As XmlReader = XmlReader.Create(setListFile)

                While songReader.Read

                    songReader.MoveToContent()
                    If songReader.Name.Equals("name") Then
                        songTitle = songReader.ReadElementContentAsString()

                    End If
                    If songReader.Name.Equals("file") Then
                        songFile = songReader.ReadElementContentAsString()
                    End If
                    ' Title and file accumulate until both are set, in either order, and then form
                    ' one row and reset. For example, name Intro followed by file intro.song adds
                    ' the row (Intro, intro.song). A later name replaces a pending one that has no
                    ' file yet.
                    If Not String.IsNullOrEmpty(songTitle) And Not String.IsNullOrEmpty(songFile) Then

                        Me.dgrid_Songs.Rows.Add(songTitle, songFile)
                        songTitle = ""
                        songFile = ""
                    End If
                End While
            End Using
            readSongSequences()
            Me.dgrid_Songs.ClearSelection()

        End If
    End Sub


    ''' <summary>
    ''' Section grid columns are, by index: 0 name, 1 file, 2 repeat, 3 parallel, 4 reverse.
    ''' nextSection and getSequences read them by these indexes.
    ''' </summary>
    Private Sub readSectionList(songFile As String)

        ' Fields accumulate across reader passes, and a row is added only once all five are
        ' non-empty, after which all five reset. A section lacking any one field adds no row, and
        ' its values stay pending and mix with the next section's. The closing ClearSelection
        ' leaves no section selected, which nextSection treats as "play row 0 next".
        Dim sectionName As String = ""
        Dim sequenceFile As String = ""
        Dim parallel As String = ""
        Dim repeat As String = ""
        Dim reverse As String = ""
        Me.dgrid_Sections.Rows.Clear()
        Me.dgrid_Sections.Enabled = True
        Using sectionReader As XmlReader = XmlReader.Create(songFile)

            While sectionReader.Read

                sectionReader.MoveToContent()
                If sectionReader.Name.Equals("name") Then

                    sectionName = sectionReader.ReadElementContentAsString()

                End If
                If sectionReader.Name.Equals("file") Then
                    sequenceFile = sectionReader.ReadElementContentAsString()

                End If
                If sectionReader.Name.Equals("repeat") Then
                    repeat = sectionReader.ReadElementContentAsString()

                End If
                If sectionReader.Name.Equals("reverse") Then
                    reverse = sectionReader.ReadElementContentAsString()

                End If
                If sectionReader.Name.Equals("parallel") Then
                    parallel = sectionReader.ReadElementContentAsString()

                End If
                ' Parallel sections are shown indented by four spaces. This test runs on every
                ' pass while parallel holds True and the row is still pending, so each extra pass
                ' before the row completes adds four more spaces.
                If parallel.Equals("True") Then
                    sectionName = "    " + sectionName

                End If
                If Not String.IsNullOrEmpty(sectionName) And Not String.IsNullOrEmpty(sequenceFile) And Not String.IsNullOrEmpty(repeat) And Not String.IsNullOrEmpty(parallel) And Not String.IsNullOrEmpty(reverse) Then
                    ' The parallel column keeps the raw text, and nextSection groups rows by
                    ' comparing it with True and False exactly.
                    Me.dgrid_Sections.Rows.Add(sectionName, sequenceFile, repeat, parallel, reverse)
                    sectionName = ""
                    sequenceFile = ""

                    parallel = ""
                    repeat = ""
                    reverse = ""

                End If
            End While
        End Using
        Me.dgrid_Sections.ClearSelection()

    End Sub

    ''' <summary>
    ''' readSongSequences loads the sections of the current song row; only that row is then
    ''' highlighted, and nothing is played.
    ''' </summary>
    Private Sub dgrid_Songs_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrid_Songs.CellClick

        readSongSequences()
        Me.dgrid_Songs.ClearSelection()
        Dim row As Integer = Me.dgrid_Songs.CurrentRow.Index
        Dim section = Me.dgrid_Sections.CurrentRow.Index
        dgrid_Songs.Rows(row).Selected = True

    End Sub

    ''' <summary>
    ''' Column 1 of the song grid holds the song file path that readSectionList parses.
    ''' </summary>
    Private Sub readSongSequences()

        Dim currentRowIndex As Integer = Me.dgrid_Songs.CurrentRow.Index
        Dim songFile As String = Me.dgrid_Songs.Item(1, currentRowIndex).Value
        readSectionList(songFile)
    End Sub

    ''' <summary>
    ''' The caption decides the branch. Starting reopens the stored MIDI device, enables the section
    ''' controls, makes song row 0 both selected and current, loads its sections and sends command
    ''' 525 with 255; since readSectionList leaves no section selected, the first nextSection then
    ''' plays row 0. Stopping disables the controls, empties the section grid and shuts the same
    ''' device down; the blackout caption is left as it is.
    ''' </summary>
    Private Sub btn_StartStopShow_Click(sender As Object, e As EventArgs) Handles btn_StartStopShow.Click
        Dim btnText As String = Me.btn_StartStopShow.Text
        Dim regPath As String = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\"
        Dim useMidi As Boolean = My.Computer.Registry.GetValue(regPath, "useMidi", False)
        ' The device is opened by its stored index into InstalledDevices, not by its name.
        Dim deviceId As Integer = My.Computer.Registry.GetValue(regPath, "deviceId", 0)
        If btnText.Equals("Start Show") Then

            ' With fewer devices than the stored index, the saved device is missing and the show
            ' runs without MIDI.
            If useMidi And Midi.InputDevice.InstalledDevices.Count > deviceId Then

                ' Stopping, closing and removing handlers first means a device still open from an
                ' earlier start is reopened from a closed state. StartReceiving is given Nothing
                ' as its clock. The summarizer is built on the device, and this form keeps no
                ' reference to it.
                Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices(deviceId)
                If device.IsReceiving Then
                    device.StopReceiving()
                End If
                If device.IsOpen Then
                    device.Close()
                End If
                device.RemoveAllEventHandlers()

                device.Open()

                device.StartReceiving(Nothing)
                Dim summarizer As New ShowtimeSummarizer(device)
            Else
                MsgBox("No MIDI devices found.")
            End If


            Me.btn_StartStopShow.Text = "Stop Show"
            Me.btn_BlackOut.Enabled = True
            Me.btn_NextSection.Enabled = True
            Me.btn_PreviousSection.Enabled = True
            ' With a single song there is no next song, so Next Song stays disabled.
            If Me.dgrid_Songs.RowCount > 1 Then
                Me.btn_NextSong.Enabled = True
            End If
            Me.dgrid_Songs.ClearSelection()


            ' Setting CurrentCell as well as Selected matters, because readSongSequences and
            ' nextSection read CurrentRow, not the selection.
            Me.dgrid_Songs.Rows(0).Selected = True
            Me.dgrid_Songs.CurrentCell = Me.dgrid_Songs.Rows.Item(0).Cells(0)

            readSongSequences()

            Dim sectionIndex = Me.dgrid_Sections.CurrentRow.Index
            FreestylerConnection.sender.sendCommandFunction(525, 255)

        Else
            Me.btn_StartStopShow.Text = "Start Show"
            Me.btn_BlackOut.Enabled = False
            Me.btn_NextSection.Enabled = False
            Me.btn_NextSong.Enabled = False
            Me.btn_PreviousSong.Enabled = False
            Me.btn_PreviousSection.Enabled = False
            Me.dgrid_Songs.ClearSelection()
            Me.dgrid_Sections.Rows.Clear()
            If useMidi And Midi.InputDevice.InstalledDevices.Count > deviceId Then

                Dim device As Midi.InputDevice = Midi.InputDevice.InstalledDevices(deviceId)
                If device.IsReceiving Then
                    device.StopReceiving()
                End If
                If device.IsOpen Then
                    device.Close()
                End If
                device.RemoveAllEventHandlers()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives the same result as readSongSequences: the sections of the current song row replace the
    ''' section grid.
    ''' </summary>
    Private Sub readSelectedSong()

        Dim currentRowIndex As Integer = Me.dgrid_Songs.CurrentRow.Index
        Dim songName As String = Me.dgrid_Songs.Item(0, currentRowIndex).Value
        Dim songFile As String = Me.dgrid_Songs.Item(1, currentRowIndex).Value
        readSectionList(songFile)
    End Sub

    Private Sub btn_NextSong_Click(sender As Object, e As EventArgs) Handles btn_NextSong.Click
        nextSong()

    End Sub
    ''' <summary>
    ''' Moves to the next song row and loads its sections without playing anything; the section grid
    ''' is left unselected, so the next nextSection plays that song's first group. songsSize is the
    ''' last row index: with 3 rows it is 2, so moving from row 1 to row 2 disables Next Song. On
    ''' the last row nothing moves, and because song then exceeds songsSize, the Else branch turns
    ''' Next Song back on.
    ''' </summary>
    Public Sub nextSong()
        Dim sectionIndex = Me.dgrid_Sections.CurrentRow.Index
        Dim selectedIndex As Integer
        selectedIndex = Me.dgrid_Songs.CurrentRow.Index

        Dim songsSize As Integer = Me.dgrid_Songs.Rows.Count - 1
        Dim song As Integer = selectedIndex + 1

        If selectedIndex < songsSize Then
            Me.dgrid_Songs.ClearSelection()
            Me.dgrid_Songs.Rows(song).Selected = True
            Me.dgrid_Songs.CurrentCell = Me.dgrid_Songs.Rows.Item(song).Cells(0)
            selectedIndex = song
            Dim songFile As String = dgrid_Songs.Item(1, selectedIndex).Value
            readSectionList(songFile)
        End If
        If song = songsSize Then
            Me.btn_NextSong.Enabled = False
            Me.btn_PreviousSong.Enabled = True
        Else
            If Me.dgrid_Songs.Rows.Count > 1 Then
                Me.btn_NextSong.Enabled = True
            End If
            Me.btn_PreviousSong.Enabled = True
        End If

    End Sub

    Private Sub btn_NextSection_Click(sender As Object, e As EventArgs) Handles btn_NextSection.Click

        nextSection()

    End Sub

    ''' <summary>
    ''' Plays the next section or parallel group. With nothing selected, it plays the group starting
    ''' at row 0. Otherwise it finds the last selected row. If that row is the song's last section,
    ''' it moves to the next song and plays that song's first group, or on the final song it
    ''' disables Next Section; if not, it plays the group starting at the row after it. A group is a
    ''' run of consecutive rows whose parallel text is True, or a single row otherwise.
    ''' </summary>
    Public Sub nextSection()

        Dim rowIndex As Integer = Me.dgrid_Songs.CurrentRow.Index
        Dim songsSize As Integer = Me.dgrid_Songs.Rows.Count - 1
        ' Selected rows mark the section or group played last; zero means nothing has played yet
        ' in the current song.
        Dim selectedSectionCount As Integer = Me.dgrid_Sections.Rows.GetRowCount(DataGridViewElementStates.Selected)

        Dim sectionIndex As Integer = Me.dgrid_Sections.CurrentRow.Index
        Dim parallel As String = ""

        If selectedSectionCount = 0 Then
            If rowIndex = 0 Then
                Me.btn_NextSong.Enabled = True
                Me.btn_PreviousSong.Enabled = False
            End If

            Me.dgrid_Sections.Rows(0).Selected = True
            Me.dgrid_Sections.CurrentCell = Me.dgrid_Sections.Rows.Item(0).Cells(0)


            parallel = Me.dgrid_Sections.Item(3, 0).Value
            Dim startRow = 0
            Dim endRow = 0
            If parallel.Equals("True") Then
                ' Scans for the first row whose parallel text is False, so endRow ends one past
                ' the group. For parallel values True, True, False the loop exits at 2 and endRow
                ' becomes 1, so rows 0 to 1 play together. If every row is True, the loop runs out
                ' with endRow equal to Rows.Count, and subtracting 1 gives the last row.
                For endRow = startRow To Me.dgrid_Sections.Rows.Count - 1
                    Dim rowParallel As Object = Me.dgrid_Sections.Item(3, endRow).Value
                    If rowParallel.Equals("False") Then
                        Exit For
                    End If
                Next
                endRow = endRow - 1
                Console.WriteLine("Parallel: " + startRow.ToString() + " -> " + endRow.ToString())
                Me.dgrid_Sections.ClearSelection()
                For i = startRow To endRow
                    Me.dgrid_Sections.Rows(i).Selected = True

                Next
                playSequence(getSequences(startRow, endRow))
            Else
                playSequence(getSequences(0, 0))
            End If
        Else


            ' Each play path sets CurrentCell to the group's first row, so scanning forward to the
            ' first unselected row finds the group's end. Selection on rows 2 to 4 of 6 stops at 5
            ' and sets sectionIndex to 4. If the selection runs to the last row, i finishes at
            ' RowCount and i - 1 is still the last row.
            If selectedSectionCount > 1 Then
                Console.WriteLine("More than 1 row selected")
                Dim i As Integer = 0
                For i = sectionIndex To Me.dgrid_Sections.RowCount - 1 Step 1
                    If Me.dgrid_Sections.Rows(i).Selected = False Then
                        Exit For
                    End If
                Next
                Console.WriteLine("Ends at: " + i.ToString())
                sectionIndex = i - 1

            End If

            Dim maxSectionIndex = Me.dgrid_Sections.Rows.Count - 1
            If maxSectionIndex = sectionIndex Then 'are we on the last section in this song
                Dim song As Integer = rowIndex + 1
                If song <= songsSize Then  'is there another song to play ?
                    'click on the next song row
                    If (song = songsSize) Then
                        Me.btn_NextSong.Enabled = False
                        Me.btn_PreviousSong.Enabled = True
                    End If
                    Me.dgrid_Songs.ClearSelection()
                    Me.dgrid_Songs.Rows(song).Selected = True
                    Me.dgrid_Songs.CurrentCell = Me.dgrid_Songs.Rows.Item(song).Cells(0)
                    Dim songFile As String = dgrid_Songs.Item(1, song).Value
                    ' The new song's sections replace the grid, so row 0 is selected and played as
                    ' that song's first group.
                    readSectionList(songFile)
                    Me.dgrid_Sections.Rows(0).Selected = True
                    Me.dgrid_Sections.CurrentCell = Me.dgrid_Sections.Rows.Item(0).Cells(0)


                    parallel = Me.dgrid_Sections.Item(3, 0).Value
                    Dim startRow = 0
                    Dim endRow = 0
                    If parallel.Equals("True") Then
                        For endRow = startRow To Me.dgrid_Sections.Rows.Count - 1
                            Dim rowParallel As Object = Me.dgrid_Sections.Item(3, endRow).Value
                            If rowParallel.Equals("False") Then
                                Exit For
                            End If
                        Next
                        endRow = endRow - 1
                        Console.WriteLine("Parallel: " + startRow.ToString() + " -> " + endRow.ToString())
                        Me.dgrid_Sections.ClearSelection()
                        For i = 0 To endRow
                            Me.dgrid_Sections.Rows(i).Selected = True

                        Next
                        playSequence(getSequences(startRow, endRow))

                    Else

                        playSequence(getSequences(0, 0))
                    End If
                Else
                    'disable down button
                    Me.btn_NextSection.Enabled = False
                End If
            Else
                ' This is the row just after the last one played; it exists because sectionIndex
                ' is below maxSectionIndex here.
                Dim nextSectionIndex As Integer = sectionIndex + 1
                Me.dgrid_Sections.ClearSelection()
                Me.dgrid_Sections.Rows(nextSectionIndex).Selected = True
                Me.dgrid_Sections.CurrentCell = Me.dgrid_Sections.Rows.Item(nextSectionIndex).Cells(0)
                parallel = Me.dgrid_Sections.Item(3, nextSectionIndex).Value

                Dim startRow = nextSectionIndex
                Dim endRow = 0
                If parallel.Equals("True") Then
                    For endRow = startRow To Me.dgrid_Sections.Rows.Count - 1
                        Dim rowParallel As Object = Me.dgrid_Sections.Item(3, endRow).Value
                        If rowParallel.Equals("False") Then
                            Exit For
                        End If
                    Next
                    endRow = endRow - 1
                    Console.WriteLine("Parallel: " + startRow.ToString() + " -> " + endRow.ToString())
                    Me.dgrid_Sections.ClearSelection()
                    For i = startRow To endRow
                        Me.dgrid_Sections.Rows(i).Selected = True

                    Next
                    playSequence(getSequences(startRow, endRow))

                Else
                    playSequence(getSequences(nextSectionIndex, nextSectionIndex))
                End If



            End If
        End If


    End Sub

    ''' <summary>
    ''' Copies file, repeat, parallel and reverse from grid columns 1 to 4 of each row from startRow
    ''' to endRow into slots 0, 1, 2 and so on, with first index 0 to 3 per field. The array is 5 by
    ''' 26 because VB bounds are inclusive. Unused slots stay Nothing, which playSequence skips, and
    ''' a range of more than 26 rows throws IndexOutOfRangeException.
    ''' </summary>
    Private Function getSequences(startRow As Integer, endRow As Integer) As Array


        Dim sequences(4, 25) As String
        Dim i As Integer = 0
        For row = startRow To endRow
            Dim sectionFile As Object = Me.dgrid_Sections.Item(1, row).Value
            Dim sectionRepeat As String = Me.dgrid_Sections.Item(2, row).Value
            Dim sectionParallel As String = Me.dgrid_Sections.Item(3, row).Value
            Dim sectionReverse As String = Me.dgrid_Sections.Item(4, row).Value
            sequences(0, i) = sectionFile
            sequences(1, i) = sectionRepeat
            sequences(2, i) = sectionParallel
            sequences(3, i) = sectionReverse
            i = i + 1
        Next

        Return sequences
    End Function

    ''' <summary>
    ''' Before anything plays, it sends commands 525 through 544, each with 255. It then walks slots
    ''' 0 to 20, so rows past the 21st in a group are never played. Each .wav path starts sound
    ''' playback, and each .chb path is sent as a chase in its own slot, taking run commands 505,
    ''' 506 and so on in order.
    ''' </summary>
    Private Sub playSequence(sequenceData As Array)

        Dim paddedSlot As String = ""
        Dim paddedOptions As String = ""
        Dim sequenceFilePath As String = ""
        Dim sequenceRepeat As String = ""
        Dim sequenceParallel As String = ""
        Dim sequenceReverse As String = ""
        Dim commandRunSingle As Integer = 505
        Dim commandLoadSequence As Integer = 525
        For i = commandLoadSequence To 544


            FreestylerConnection.sender.sendCommandFunction(i, 255)
        Next
        For row = 0 To 20
            ' Slots that getSequences never filled hold Nothing and are skipped.
            If Not sequenceData(0, row) = Nothing Then


                sequenceFilePath = sequenceData(0, row).ToString()
                sequenceRepeat = sequenceData(1, row).ToString()
                sequenceParallel = sequenceData(2, row).ToString()
                sequenceReverse = sequenceData(3, row).ToString()
                Console.WriteLine("Row: " + row.ToString() + " Sequence File: " + sequenceFilePath)
                If sequenceFilePath.Contains(".wav") Then

                    ' My.Computer.Audio.Play plays in the background and only one sound at a time,
                    ' so a later .wav in the same group replaces an earlier one.
                    My.Computer.Audio.Play(sequenceFilePath)


                End If

                If sequenceFilePath.Contains(".chb") Then

                    ' Options combine as bits: repeat adds 2 and reverse adds 4, so repeat alone
                    ' gives 2 and both give 6. The value never exceeds 6, so it is always padded
                    ' to two digits.
                    Dim options As Integer = 0
                    If sequenceRepeat.Equals("True") Then
                        options = options + 2
                    End If
                    If sequenceReverse.Equals("True") Then
                        options = options + 4
                    End If

                    ' Replace compares case-sensitively by default, so only that exact folder
                    ' prefix is stripped; a chase stored elsewhere is sent with its full path.
                    sequenceFilePath = Replace(sequenceFilePath, "C:\FreeStyler\Chases\", "")

                    ' The slot is the one that this chase's run command starts: 00 for 505, 01 for
                    ' 506, so a sound before it in the run takes no slot.
                    Dim slot As Integer = commandRunSingle - 505
                    If slot < 10 Then
                        paddedSlot = "0" + slot.ToString()
                    End If
                    If slot >= 10 Then
                        paddedSlot = slot.ToString()
                    End If
                    If options < 10 Then
                        paddedOptions = "0" + options.ToString()
                    Else
                        paddedOptions = options.ToString()
                    End If

                    ' For a chase Verse.chb in that folder, with repeat True and in the first
                    ' chase slot, this sends 00Verse.chb with argument 5, 0002 with argument 6,
                    ' and 0000 with argument 7, then run command 505.
                    Dim lineBytes As Byte() = StrToByteArray(paddedSlot + sequenceFilePath)
                    Dim optionBytes As Byte() = StrToByteArray(paddedSlot + paddedOptions)

                    FreestylerConnection.sender.sendMessageFunction(lineBytes, 5)
                    FreestylerConnection.sender.sendMessageFunction(optionBytes, 6)
                    FreestylerConnection.sender.sendMessageFunction(StrToByteArray("0000"), 7)
                    FreestylerConnection.sender.sendCommandFunction(commandRunSingle, 255)
                    commandRunSingle = commandRunSingle + 1


                End If
            End If

        Next

    End Sub

    Private Sub btn_PreviousSection_Click(sender As Object, e As EventArgs) Handles btn_PreviousSection.Click
        previousSection()
    End Sub

    ''' <summary>
    ''' Replays a single section rather than stepping back. It takes the row of the SelectedCells
    ''' entry at position (selected row count - 1), or row 0 when nothing is selected, makes that
    ''' row alone selected and current, and plays it without parallel grouping. A .wav plays
    ''' locally, and a .chb goes to playLightingSequence in slot 00.
    ''' </summary>
    Public Sub previousSection()
        Dim selectedSectionsCount As Integer = Me.dgrid_Sections.Rows.GetRowCount(DataGridViewElementStates.Selected)
        Dim selectedRowIndex As Integer = 0
        If selectedSectionsCount > 0 Then
            selectedRowIndex = Me.dgrid_Sections.SelectedCells(selectedSectionsCount - 1).RowIndex
        End If
        Me.dgrid_Sections.ClearSelection()
        Me.dgrid_Sections.Rows(selectedRowIndex).Selected = True
        Me.dgrid_Sections.CurrentCell = Me.dgrid_Sections.Rows.Item(selectedRowIndex).Cells(0)
        Dim sectionFile As String = Me.dgrid_Sections.Item(1, selectedRowIndex).Value
        Dim sectionRepeat As String = Me.dgrid_Sections.Item(2, selectedRowIndex).Value
        Dim sectionReverse As String = Me.dgrid_Sections.Item(4, selectedRowIndex).Value
        If sectionFile.Contains(".wav") Then
            My.Computer.Audio.Play(sectionFile)
        End If
        If sectionFile.Contains(".chb") Then
            ' The same options as playSequence: repeat adds 2 and reverse adds 4.
            Dim options As Integer = 0
            If sectionRepeat.Equals("True") Then
                options = options + 2
            End If
            If sectionReverse.Equals("True") Then
                options = options + 4
            End If
            playLightingSequence(sectionFile, options)
        End If
    End Sub

    ''' <summary>
    ''' Sends command 2 with 255; the same call serves both blackout captions.
    ''' </summary>
    Private Sub toggleblackOut()
        FreestylerConnection.sender.sendCommandFunction(2, 255)
    End Sub

    ''' <summary>
    ''' A single-slot form of the chase path in playSequence. The slot is fixed at 00, and only
    ''' command 525 is sent first instead of 525 through 544, before the name, options and 0000
    ''' messages and run command 505. Options above 9 would be sent unpadded.
    ''' </summary>
    Private Sub playLightingSequence(sequenceFile As String, sequenceOptions As Integer)

        sequenceFile = Replace(sequenceFile, "C:\FreeStyler\Chases\", "")
        Dim paddedSlot As String = "00"
        Dim paddedOptions As String = ""
        If sequenceOptions < 10 Then
            paddedOptions = "0" + sequenceOptions.ToString()
        Else
            paddedOptions = sequenceOptions.ToString()
        End If
        Dim lineBytes As Byte() = StrToByteArray(paddedSlot + sequenceFile)
        Dim optionBytes As Byte() = StrToByteArray(paddedSlot + paddedOptions)

        FreestylerConnection.sender.sendCommandFunction(525, 255)
        FreestylerConnection.sender.sendMessageFunction(lineBytes, 5)
        FreestylerConnection.sender.sendMessageFunction(optionBytes, 6)
        FreestylerConnection.sender.sendMessageFunction(StrToByteArray("0000"), 7)
        FreestylerConnection.sender.sendCommandFunction(505, 255)


    End Sub

    Private Sub btn_BlackOut_Click(sender As Object, e As EventArgs) Handles btn_BlackOut.Click
        blackout()
    End Sub
    ''' <summary>
    ''' Both branches send the same toggle; only the caption records which state is assumed, and
    ''' Stop Show does not reset it.
    ''' </summary>
    Public Sub blackout()
        Dim btnText As String = Me.btn_BlackOut.Text
        If btnText.Equals("Blackout") Then

            toggleblackOut()
            Me.btn_BlackOut.Text = "Blackout OFF"


        Else

            toggleblackOut()
            Me.btn_BlackOut.Text = "Blackout"

        End If
    End Sub

    ''' <summary>
    ''' Mirrors nextSong upwards: above row 0 it moves up one row and loads that song's sections
    ''' without playing them, and reaching row 0 disables Previous Song. On row 0 itself, song is
    ''' -1, nothing moves, and the Else branch enables both buttons.
    ''' </summary>
    Private Sub btn_PreviousSong_Click(sender As Object, e As EventArgs) Handles btn_PreviousSong.Click
        Dim sectionIndex = Me.dgrid_Sections.CurrentRow.Index
        Dim selectedIndex As Integer
        selectedIndex = Me.dgrid_Songs.CurrentRow.Index

        Dim song As Integer = selectedIndex - 1

        If selectedIndex > 0 Then
            Me.dgrid_Songs.ClearSelection()
            Me.dgrid_Songs.Rows(song).Selected = True
            Me.dgrid_Songs.CurrentCell = Me.dgrid_Songs.Rows.Item(song).Cells(0)
            selectedIndex = song
            Dim songFile As String = dgrid_Songs.Item(1, selectedIndex).Value
            readSectionList(songFile)
        End If

        If song = 0 Then
            Me.btn_NextSong.Enabled = True
            Me.btn_PreviousSong.Enabled = False
        Else
            Me.btn_NextSong.Enabled = True
            Me.btn_PreviousSong.Enabled = True

        End If
    End Sub
End Class
