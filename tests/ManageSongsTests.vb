Imports System.IO
Imports WindowsApplication1

''' <summary>
''' Checks the song manager window, opened from the main window. The library grid lists .sng files
''' by title. Sections are built by dropping files on the section grid, where columns 2 to 4 hold
''' the repeat, parallel and reverse boxes, and can be moved, removed, saved and deleted. Preview
''' sends each section to FreeStyler, and the test reads those calls back as output lines. The last
''' test also steps the preview with a learnt MIDI note written to the "Pads" file device.
''' </summary>
Public Class ManageSongsTests
    Inherits ShowTimeTest

    Private Function OpenManageSongs() As frm_ManageSongs
        Dim main As frm_MainForm = StartProgram()
        Return Open(Of frm_ManageSongs)(AddressOf main.btn_ManageSongs.PerformClick)
    End Function

    ''' <summary>Drops files from a file manager on the grid.</summary>
    Private Shared Sub Drop(ByVal grid As DataGridView, ParamArray files As String())
        ' OnDragDrop is protected, so it is invoked by reflection; it raises the grid's DragDrop
        ' event with a file-drop data object, as a real drop does.
        Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {drop})
    End Sub

    <Fact>
    Public Sub LibraryListsEverySongByTitleSorted()
        WriteSong("Zebra", "z.chb")
        WriteSong("Alpha", "a.chb")
        ' A file without the .sng extension in the Songs folder must not be listed.
        File.WriteAllText(Path.Combine(SongFolder, "notes.txt"), "")

        Dim songs As frm_ManageSongs = OpenManageSongs()

        Assert.Equal({"Alpha", "Zebra"}, Column(songs.dgrid_SongTitles, 0))
        ' Column 1 holds the song's file path, named after its title by WriteSong.
        Assert.EndsWith("Alpha.sng", Column(songs.dgrid_SongTitles, 1)(0))
    End Sub

    <Fact>
    Public Sub EditingASongAddsMovesAndRemovesSectionsAndCloseAsksFirst()
        Dim songs As frm_ManageSongs = OpenManageSongs()
        songs.btn_NewSong.PerformClick()
        songs.txtSongName.Text = "Opener"

        ' The .txt among the four dropped files is skipped; the three accepted files are named
        ' Sequence-0 to Sequence-2 by their position among the accepted ones.
        Drop(songs.dgrid_SongList, MediaFile("intro.chb"), MediaFile("notes.txt"), MediaFile("crowd.wav"), MediaFile("verse.chb"))
        Assert.Equal({"Sequence-0", "Sequence-1", "Sequence-2"}, Column(songs.dgrid_SongList, 0))
        Assert.Equal({"intro.chb", "crowd.wav", "verse.chb"}, Column(songs.dgrid_SongList, 1).Select(AddressOf Path.GetFileName))

        ' Repeat is ticked on row 0 before it moves down; after the move Up is enabled, and Remove
        ' takes out Sequence-0 at row 1, so the moved row stays current.
        songs.dgrid_SongList.Rows(0).Cells(2).Value = True
        ClickRow(songs.dgrid_SongList, 0)
        songs.btn_SectionDown.PerformClick()
        Assert.Equal({"Sequence-1", "Sequence-0", "Sequence-2"}, Column(songs.dgrid_SongList, 0))
        Assert.True(songs.btn_SectionUp.Enabled)
        songs.btn_SectionRemove.PerformClick()
        Assert.Equal({"Sequence-1", "Sequence-2"}, Column(songs.dgrid_SongList, 0))

        ' The first close is answered No and leaves the window open; the second gets the default
        ' Yes and hides it.
        Answer("No")
        songs.btn_Close.PerformClick()
        Assert.Equal("Closing will lose your changes, are you sure ?", Messages.Single())
        Assert.True(songs.Visible)
        songs.btn_Close.PerformClick()
        Assert.False(songs.Visible)
    End Sub

    <Fact>
    Public Sub SaveWritesTheSongAndRelistsTheLibrary()
        Dim songs As frm_ManageSongs = OpenManageSongs()
        songs.btn_NewSong.PerformClick()
        songs.txtSongName.Text = "Encore"
        ' After the ticks, a is repeat, b and c are parallel, and d is reverse.
        Drop(songs.dgrid_SongList, MediaFile("a.chb"), MediaFile("b.chb"), MediaFile("c.wav"), MediaFile("d.chb"))
        songs.dgrid_SongList.Rows(0).Cells(2).Value = True
        songs.dgrid_SongList.Rows(1).Cells(3).Value = True
        songs.dgrid_SongList.Rows(2).Cells(3).Value = True
        songs.dgrid_SongList.Rows(3).Cells(4).Value = True
        ' Cancel on the save prompt writes no file and Save stays enabled; the second click saves.
        Answer("Cancel")
        songs.btn_SaveSong.PerformClick()
        Assert.False(File.Exists(Path.Combine(SongFolder, "Encore.sng")))
        Assert.True(songs.btn_SaveSong.Enabled)

        songs.btn_SaveSong.PerformClick()

        Dim song As XElement = XElement.Load(Path.Combine(SongFolder, "Encore.sng"))
        Assert.Equal("Encore", song.<title>.Value)
        Assert.Equal("ShowTime 0.1", song.<Creator>.Value)
        Dim sections = song.<Sections>.<Sequence>
        Assert.Equal({"Sequence-0", "Sequence-1", "Sequence-2", "Sequence-3"}, sections.<name>.Select(Function(e) e.Value))
        Assert.Equal({"True", "False", "False", "False"}, sections.<repeat>.Select(Function(e) e.Value))
        Assert.Equal({"False", "True", "True", "False"}, sections.<parallel>.Select(Function(e) e.Value))
        Assert.Equal({"False", "False", "False", "True"}, sections.<reverse>.Select(Function(e) e.Value))
        ' The second parallel row keeps the order of the first.
        Assert.Equal({"1", "2", "2", "3"}, sections.<order>.Select(Function(e) e.Value))
        ' After saving, the library is listed again and shows the new title, and Save is disabled.
        Assert.Equal({"Encore"}, Column(songs.dgrid_SongTitles, 0))
        Assert.False(songs.btn_SaveSong.Enabled)
    End Sub

    <Fact>
    Public Sub UpAndDownKeepASectionThatCannotMove()
        ' Ballad has one section, Duet two; by title Ballad is row 0.
        WriteSong("Ballad", "slow.chb")
        WriteSong("Duet", "one.chb", "two.chb")
        Dim songs As frm_ManageSongs = OpenManageSongs()

        ClickRow(songs.dgrid_SongTitles, 0)
        ' With only one section, Down is disabled as soon as Ballad is opened, and Up is disabled
        ' once that row is clicked.
        Assert.False(songs.btn_SectionDown.Enabled)
        ClickRow(songs.dgrid_SongList, 0)
        Assert.False(songs.btn_SectionUp.Enabled)

        ClickRow(songs.dgrid_SongTitles, 1)
        ClickRow(songs.dgrid_SongList, 0)
        ' Removing Duet's first section leaves one row, so the Down click changes nothing and Down
        ' ends disabled; section names are the file names WriteSong gave.
        songs.btn_SectionRemove.PerformClick()
        songs.btn_SectionDown.PerformClick()
        Assert.Equal({"two.chb"}, Column(songs.dgrid_SongList, 0))
        Assert.False(songs.btn_SectionDown.Enabled)
    End Sub

    <Fact>
    Public Sub ClickingATitleOpensItsSections()
        ' The words after each file set its boxes: slow.chb is repeat, and rain.wav is parallel
        ' and reverse; the grid shows them as "True" or "False".
        WriteSong("Ballad", "slow.chb repeat", "rain.wav parallel reverse")
        Dim songs As frm_ManageSongs = OpenManageSongs()

        ClickRow(songs.dgrid_SongTitles, 0)

        Assert.Equal("Ballad", songs.txtSongName.Text)
        Assert.Equal({"slow.chb", "rain.wav"}, Column(songs.dgrid_SongList, 0))
        Assert.Equal({"True", "False"}, Column(songs.dgrid_SongList, 2))
        Assert.Equal({"False", "True"}, Column(songs.dgrid_SongList, 3))
        Assert.Equal({"False", "True"}, Column(songs.dgrid_SongList, 4))
        Assert.True(songs.btn_DeleteSong.Enabled)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSong()
        Dim ballad As String = WriteSong("Ballad", "slow.chb")
        WriteSong("Closer", "end.chb")
        Dim songs As frm_ManageSongs = OpenManageSongs()
        ' Row 0 is Ballad by title; deleting it removes its file, relists the library and empties
        ' the section grid.
        ClickRow(songs.dgrid_SongTitles, 0)

        songs.btn_DeleteSong.PerformClick()

        Assert.False(File.Exists(ballad))
        Assert.Equal({"Closer"}, Column(songs.dgrid_SongTitles, 0))
        Assert.Equal(0, songs.dgrid_SongList.RowCount)
    End Sub

    <Fact>
    Public Sub PreviewPlaysTheClickedSectionAndThenTheNextParallelRun()
        ' Five sections: a with repeat, a parallel run b, c and d with d reversed, and e alone.
        ' Clicking row 0 with preview on plays a, and Next plays the run at rows 1 to 3.
        Dim song As String = WriteSong("Ballad", "a.chb repeat", "b.wav parallel", "c.chb parallel", "d.chb parallel reverse", "e.chb")
        Dim songs As frm_ManageSongs = OpenManageSongs()
        ClickRow(songs.dgrid_SongTitles, 0)
        ClickOn(songs.chk_Preview)

        ClickRow(songs.dgrid_SongList, 0)
        songs.btn_NextSection.PerformClick()

        ' Builds the path where WriteSong made the section's file.
        Dim chase = Function(name As String) Path.Combine(Media, name)
        ' Commands 525 through 544, each with 255, come before each step's lines.
        Dim loadAll As IEnumerable(Of String) = Enumerable.Range(525, 20).Select(Function(command) "FreeStyler command " & command & " 255")
        ' In the run, b.wav adds no lines; d, the reversed one, has "01" before its path and ends
        ' with command 506 where the others have "00" and 505.
        Assert.Equal(loadAll.Concat({"FreeStyler message 5 00" & chase("a.chb"), "FreeStyler message 6 0002", "FreeStyler message 7 0000", "FreeStyler command 505 255"}).Concat(loadAll).Concat({
                     "FreeStyler message 5 00" & chase("c.chb"), "FreeStyler message 6 0000", "FreeStyler message 7 0000", "FreeStyler command 505 255",
                     "FreeStyler message 5 01" & chase("d.chb"), "FreeStyler message 6 0104", "FreeStyler message 7 0000", "FreeStyler command 506 255"}),
                     FreeStylerLines())
        ' After Next the whole parallel run, rows 1 to 3, is selected.
        Assert.Equal({1, 2, 3}, SelectedRows(songs.dgrid_SongList))
    End Sub

    <Fact>
    Public Sub MidiNextSectionNoteStepsThePreview()
        WriteSong("Ballad", "a.chb", "b.chb")
        Dim main As frm_MainForm = StartProgram()
        ' Learns the four notes from "Pads" and saves them, so the preview has a device and notes
        ' to listen for.
        SaveMidiSettings(main)
        Dim songs As frm_ManageSongs = Open(Of frm_ManageSongs)(AddressOf main.btn_ManageSongs.PerformClick)
        ClickRow(songs.dgrid_SongTitles, 0)
        ClickOn(songs.chk_Preview)
        ClickOn(songs.chk_UseMidi)

        ' A note-on for the next-section note is appended to the Pads file; Pump waits up to 5 s
        ' for more than the 20 load commands.
        PlayNote("Pads", NextSectionNote)
        Pump(Function() FreeStylerLines().Length > 20)

        Assert.Contains("FreeStyler message 5 00" & Path.Combine(Media, "a.chb"), FreeStylerLines())
        ' With the Pads file deleted, Keys is still installed but the saved device is gone, and
        ' ticking Use MIDI again shows exactly one message.
        ClickOn(songs.chk_UseMidi)
        File.Delete(Path.Combine(MidiFolder, "Pads"))
        ClickOn(songs.chk_UseMidi)
        Assert.Equal({"No MIDI devices found."}, Messages)
    End Sub

End Class
