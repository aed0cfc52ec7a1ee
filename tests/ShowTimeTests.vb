Imports System.IO
Imports WindowsApplication1

Public Class ShowTimeTests
    Inherits ShowTimeTest

    ''' <summary>
    ''' Holds the main form shared by OpenShowTime and StartShow. StartShow always replaces it,
    ''' while OpenShowTime reuses it, so a second OpenShowTime in the same test opens Show Time from
    ''' the same main form.
    ''' </summary>
    Private main As frm_MainForm

    Private Function OpenShowTime() As frm_ShowTime
        ' The program is started lazily, so a test that never calls StartShow still gets a main
        ' form on its first OpenShowTime.
        If main Is Nothing Then main = StartProgram()
        ' The Show Time form is obtained through the base class's Open helper, handing it the main
        ' form's Show Time button click to perform.
        Return Open(Of frm_ShowTime)(AddressOf main.btn_ShowTime.PerformClick)
    End Function

    ''' <summary>Saves the MIDI settings, opens Show Time, uses the only set list and starts the show.</summary>
    Private Function StartShow() As frm_ShowTime
        ' A fresh program is started even when one already exists, so each show begins from a
        ' newly started main form.
        main = StartProgram()
        ' The MIDI settings are saved before Show Time opens, so starting the show finds a saved
        ' device to open.
        SaveMidiSettings(main)
        Dim show As frm_ShowTime = OpenShowTime()
        ' Index 0 is the only set list, because the tests that call StartShow write exactly one.
        show.combo_SetLists.SelectedIndex = 0
        show.btn_UseSetlist.PerformClick()
        show.btn_StartStopShow.PerformClick()
        Return show
    End Function

    ''' <summary>The chases FreeStyler was given, as slot and file name, from the line after the mark.</summary>
    Private Function ChasesSent(Optional ByVal from As Integer = 0) As String()
        ' The prefix "FreeStyler message 5 " is 21 characters, so the next two characters are the
        ' slot and the rest is the file path. For example, "FreeStyler message 5 01" followed by
        ' the full path of d.chb becomes "01d.chb". Passing a mark skips the lines logged before
        ' it.
        Return FreeStylerLines().Skip(from).Where(Function(line) line.StartsWith("FreeStyler message 5 ")).Select(Function(line) line.Substring(21, 2) & Path.GetFileName(line.Substring(23))).ToArray()
    End Function

    <Fact>
    Public Sub OpenListsTheSetListsAndWarnsThatFreeStylerIsNotRunning()
        WriteSetlist("Summer")
        WriteSetlist("Autumn")

        Dim show As frm_ShowTime = OpenShowTime()

        ' Autumn comes first although Summer was written first, so the combo lists set lists in
        ' sorted order rather than creation order.
        Assert.Equal({"Autumn", "Summer"}, show.combo_SetLists.Items.Cast(Of String)())
        ' Start Show stays disabled right after opening; it is enabled only once a set list has
        ' been used.
        Assert.StartsWith("FreeStyler doesn't appear to be running.", Messages.Single())
        Assert.False(show.btn_StartStopShow.Enabled)
    End Sub

    <Fact>
    Public Sub UseSetlistListsTheSongsWithTheFirstSongsSections()
        WriteSetlist("Summer", WriteSong("Opener", "a.chb", "b.wav parallel"), WriteSong("Closer", "z.chb"))
        Dim show As frm_ShowTime = OpenShowTime()
        show.combo_SetLists.SelectedIndex = 0
        ' Messages is cleared so that only the messages raised by Use Setlist are counted.
        Messages.Clear()

        show.btn_UseSetlist.PerformClick()

        ' No MIDI settings were saved in this test, hence the "No MIDI devices found." message.
        ' The third message appears because a section runs in parallel.
        Assert.Equal(3, Messages.Count)
        Assert.StartsWith("If you're controlling FreeStyler using a MIDI device", Messages(0))
        Assert.StartsWith("No MIDI devices found.", Messages(1))
        Assert.StartsWith("If this setlist uses cues that run in parallel", Messages(2))
        Assert.Equal({"Opener", "Closer"}, Column(show.dgrid_Songs, 0))
        ' Section names are shown without their options, and a parallel section is indented, so
        ' names are trimmed before comparison and the indent is checked separately.
        Assert.Equal({"a.chb", "b.wav"}, Column(show.dgrid_Sections, 0).Select(Function(name) name.Trim()))
        Assert.StartsWith("    ", Column(show.dgrid_Sections, 0)(1))
        Assert.True(show.btn_StartStopShow.Enabled)

        ' The second opening reuses the same main form. Cancel is queued as the answer to the
        ' single message, which closes Show Time and makes the main form visible again.
        show = OpenShowTime()
        show.combo_SetLists.SelectedIndex = 0
        Messages.Clear()
        Answer("Cancel")
        show.btn_UseSetlist.PerformClick()
        Assert.Single(Messages)
        Assert.True(show.IsDisposed)
        Assert.True(main.Visible)
    End Sub

    <Fact>
    Public Sub UseSetlistReportsAMissingFileOrAnEmptySetListAndLoadsNoSongs()
        Dim closer As String = WriteSong("Closer", "z.chb")
        WriteSetlist("Summer", WriteSong("Opener", "a.chb", "b.chb"), closer)
        WriteSetlist("Winter")
        ' Deleting one sequence file and one song file makes Use Setlist report both missing
        ' files.
        File.Delete(Path.Combine(Media, "b.chb"))
        File.Delete(closer)
        Dim show As frm_ShowTime = OpenShowTime()
        show.combo_SetLists.SelectedIndex = 0

        show.btn_UseSetlist.PerformClick()

        Assert.Contains("Sequence file '" & Path.Combine(Media, "b.chb") & "' is missing", Messages)
        Assert.Contains("Song file '" & closer & "' is missing", Messages)
        ' A set list with any missing file loads no songs at all and leaves Start Show disabled.
        Assert.Equal(0, show.dgrid_Songs.RowCount)
        Assert.False(show.btn_StartStopShow.Enabled)
        ' Index 1 is Winter because the list is sorted.
        show.combo_SetLists.SelectedIndex = 1
        show.btn_UseSetlist.PerformClick()
        Assert.Contains("Set list 'Winter' has no songs", Messages)
        Assert.False(show.btn_StartStopShow.Enabled)
    End Sub

    <Fact>
    Public Sub StartShowOpensTheSavedDeviceAndStopShowClosesIt()
        WriteSetlist("Summer", WriteSong("Opener", "a.chb"))
        Dim pads As Midi.InputDevice = Midi.InputDevice.InstalledDevices(1)

        Dim show As frm_ShowTime = StartShow()

        Assert.True(pads.IsOpen AndAlso pads.IsReceiving)
        ' Starting the show ends with command 525 being sent to FreeStyler.
        Assert.Equal("FreeStyler command 525 255", FreeStylerLines().Last())
        Assert.Equal("Stop Show", show.btn_StartStopShow.Text)
        Assert.True(show.btn_NextSection.Enabled AndAlso show.btn_PreviousSection.Enabled AndAlso show.btn_BlackOut.Enabled)
        show.btn_StartStopShow.PerformClick()
        Assert.False(pads.IsOpen OrElse pads.IsReceiving)
        Assert.False(show.btn_NextSection.Enabled OrElse show.btn_PreviousSection.Enabled OrElse show.btn_BlackOut.Enabled)
        Assert.Equal("Start Show", show.btn_StartStopShow.Text)

        ' Without the Pads settings file the show still toggles to running and only reports that
        ' no MIDI device was found. Stopping it afterwards still works.
        File.Delete(Path.Combine(MidiFolder, "Pads"))
        Messages.Clear()
        show.btn_StartStopShow.PerformClick()
        Assert.Equal({"No MIDI devices found."}, Messages)
        Assert.Equal("Stop Show", show.btn_StartStopShow.Text)
        show.btn_StartStopShow.PerformClick()
        Assert.Equal("Start Show", show.btn_StartStopShow.Text)
    End Sub

    <Fact>
    Public Sub NextSectionPlaysEachSectionOrParallelRunThenTheNextSong()
        WriteSetlist("Summer", WriteSong("Opener", "a.chb", "b.wav parallel", "c.chb parallel", "d.chb parallel repeat"), WriteSong("Closer", "z.chb reverse"))
        Dim show As frm_ShowTime = StartShow()

        show.btn_NextSection.PerformClick()
        ' The first Next Section plays only a.chb, in slot 00.
        Assert.Equal({"00a.chb"}, ChasesSent())
        Dim mark As Integer = FreeStylerLines().Length
        show.btn_NextSection.PerformClick()
        ' The sound takes no slot: the chases after it go to slots 00 and 01, run by 505 and 506.
        Assert.Equal({"00c.chb", "01d.chb"}, ChasesSent(mark))
        ' Only the tail of the log after the first 21 lines past the mark is compared. Each chase
        ' is loaded into its slot and configured before its run command is sent.
        Assert.Equal({"FreeStyler message 6 0000", "FreeStyler message 7 0000", "FreeStyler command 505 255", "FreeStyler message 5 01" & Path.Combine(Media, "d.chb"), "FreeStyler message 6 0102", "FreeStyler message 7 0000", "FreeStyler command 506 255"}, FreeStylerLines().Skip(mark + 21))
        ' The whole parallel run, rows 1 to 3, is selected together.
        Assert.Equal({1, 2, 3}, SelectedRows(show.dgrid_Sections))
        mark = FreeStylerLines().Length
        ' The note arrives from the Pads device asynchronously, so messages are pumped until a
        ' chase is sent. Past the last run of the song, Next Section moves to the next song and
        ' plays its first section.
        PlayNote("Pads", NextSectionNote)
        Pump(Function() ChasesSent(mark).Any())

        ' The "reverse" option is not part of the file name that is sent.
        Assert.Equal({"00z.chb"}, ChasesSent(mark))
        Assert.Equal({1}, SelectedRows(show.dgrid_Songs))
        Assert.Equal({"z.chb"}, Column(show.dgrid_Sections, 0))
    End Sub

    <Fact>
    Public Sub NextAndPreviousSongMoveThroughTheSetListAndAClickLoadsASong()
        WriteSetlist("Summer", WriteSong("One", "a.chb"), WriteSong("Two", "b.chb"), WriteSong("Three", "c.chb", "d.chb"))
        Dim show As frm_ShowTime = StartShow()

        show.btn_NextSong.PerformClick()
        Assert.Equal({1}, SelectedRows(show.dgrid_Songs))
        Assert.Equal({"b.chb"}, Column(show.dgrid_Sections, 0))
        PlayNote("Pads", NextSongNote)
        ' The note is handled asynchronously, so the test waits until Three's two sections are
        ' shown.
        Pump(Function() show.dgrid_Sections.RowCount = 2)
        Assert.Equal({2}, SelectedRows(show.dgrid_Songs))
        Assert.Equal({"c.chb", "d.chb"}, Column(show.dgrid_Sections, 0))
        ' On the last song, Next Song is disabled; Previous Song enables it again.
        Assert.False(show.btn_NextSong.Enabled)
        show.btn_PreviousSong.PerformClick()
        Assert.Equal({1}, SelectedRows(show.dgrid_Songs))
        Assert.Equal({"b.chb"}, Column(show.dgrid_Sections, 0))
        Assert.True(show.btn_NextSong.Enabled)

        show.dgrid_Songs.CurrentCell = show.dgrid_Songs.Rows(0).Cells(0)
        ' DataGridView has no public way to raise a cell click, so the protected OnCellClick is
        ' invoked by reflection after setting the current cell.
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(show.dgrid_Songs, {New DataGridViewCellEventArgs(0, 0)})
        Assert.Equal({"a.chb"}, Column(show.dgrid_Sections, 0))
        show.btn_StartStopShow.PerformClick()
        ' Stopping the show disables the song navigation buttons.
        Assert.False(show.btn_PreviousSong.Enabled)
    End Sub

    <Fact>
    Public Sub RestartSectionPlaysTheCurrentSectionAgainOrTheFirst()
        WriteSetlist("Summer", WriteSong("Opener", "a.chb repeat reverse", "b.chb", "c.chb"))
        Dim show As frm_ShowTime = StartShow()
        show.btn_NextSection.PerformClick()
        show.btn_NextSection.PerformClick()
        Dim mark As Integer = FreeStylerLines().Length

        ' After b.chb has played, Previous Section replays b.chb in slot 00 rather than going back
        ' to a.chb, sending command 525 first.
        show.btn_PreviousSection.PerformClick()

        Assert.Equal({1}, SelectedRows(show.dgrid_Sections))
        ' The replay sends the same load, configuration and run lines as a normal play of that
        ' section.
        Assert.Equal({"FreeStyler command 525 255", "FreeStyler message 5 00" & Path.Combine(Media, "b.chb"), "FreeStyler message 6 0000", "FreeStyler message 7 0000", "FreeStyler command 505 255"}, FreeStylerLines().Skip(mark))
        mark = FreeStylerLines().Length
        PlayNote("Pads", PreviousSectionNote)
        ' The note path behaves like the button: it replays the current section.
        Pump(Function() ChasesSent(mark).Any())
        Assert.Equal({"00b.chb"}, ChasesSent(mark))
        Assert.Equal({1}, SelectedRows(show.dgrid_Sections))
        mark = FreeStylerLines().Length
        show.btn_NextSection.PerformClick()
        Assert.Equal({"00c.chb"}, ChasesSent(mark))

        ' Stopping and restarting the show resets the position, so Previous Section then plays the
        ' first section.
        show.btn_StartStopShow.PerformClick()
        show.btn_StartStopShow.PerformClick()
        mark = FreeStylerLines().Length
        show.btn_PreviousSection.PerformClick()
        Assert.Equal({0}, SelectedRows(show.dgrid_Sections))
        ' The first logged line is skipped and only the chase load and its first configuration
        ' line are compared. The configuration value differs from the one for b.chb because a.chb
        ' carries options.
        Assert.Equal({"FreeStyler message 5 00" & Path.Combine(Media, "a.chb"), "FreeStyler message 6 0006"}, FreeStylerLines().Skip(mark + 1).Take(2))
    End Sub

    <Fact>
    Public Sub BlackoutTogglesByButtonAndByNote()
        WriteSetlist("Summer", WriteSong("Opener", "a.chb"))
        Dim show As frm_ShowTime = StartShow()
        Dim mark As Integer = FreeStylerLines().Length

        ' The button and the note toggle the same state, and each toggle sends command 2. On and
        ' off therefore send an identical command, as the final assertion shows.
        show.btn_BlackOut.PerformClick()
        Assert.Equal("Blackout OFF", show.btn_BlackOut.Text)
        PlayNote("Pads", BlackoutNote)
        Pump(Function() show.btn_BlackOut.Text = "Blackout")

        Assert.Equal("Blackout", show.btn_BlackOut.Text)
        Assert.Equal({"FreeStyler command 2 255", "FreeStyler command 2 255"}, FreeStylerLines().Skip(mark))
    End Sub

End Class
