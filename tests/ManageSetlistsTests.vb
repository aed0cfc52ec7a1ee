Imports System.IO
Imports WindowsApplication1

''' <summary>
''' Checks the setlist manager window, opened from the main window's button over song and setlist
''' files written straight into the program's folders. It covers listing by title, building a new
''' setlist by adding, moving and removing songs, the prompt on closing with changes, saving to a
''' .set file, opening a setlist by choosing its title, and deleting one. A prompt is answered by a
''' button queued with Answer just before the click that shows it, otherwise by the watcher's
''' default buttons.
''' </summary>
Public Class ManageSetlistsTests
    Inherits ShowTimeTest

    Private Function OpenManageSetlists() As frm_ManageSetlists
        Dim main As frm_MainForm = StartProgram()
        Return Open(Of frm_ManageSetlists)(AddressOf main.btn_ManageSetlists.PerformClick)
    End Function

    ''' <summary>
    ''' The row index is into the library grid as shown, which is sorted by title, not in the order
    ''' the songs were written.
    ''' </summary>
    Private Shared Sub AddSong(ByVal setlists As frm_ManageSetlists, ByVal row As Integer)
        setlists.dgrid_AllSongs.CurrentCell = setlists.dgrid_AllSongs.Rows(row).Cells(0)
        setlists.btn_AddToSetlist.PerformClick()
    End Sub

    <Fact>
    Public Sub ListsAllSongsAndSetListsByTitle()
        WriteSong("Zebra", "z.chb")
        WriteSong("Alpha", "a.chb")
        WriteSetlist("Summer")
        WriteSetlist("Autumn")

        Dim setlists As frm_ManageSetlists = OpenManageSetlists()

        ' Written as Zebra then Alpha, listed as Alpha then Zebra: both the library and the
        ' setlist titles are sorted.
        Assert.Equal({"Alpha", "Zebra"}, Column(setlists.dgrid_AllSongs, 0))
        Assert.Equal({"Autumn", "Summer"}, setlists.combo_SetlistList.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub EditingASetListAddsRemovesAndMovesSongsAndCloseAsksFirst()
        WriteSong("One", "a.chb")
        WriteSong("Three", "c.chb")
        WriteSong("Two", "b.chb")
        Dim setlists As frm_ManageSetlists = OpenManageSetlists()

        setlists.btn_NewSetlist.PerformClick()
        Assert.Equal("New Setlist", setlists.combo_SetlistList.SelectedItem)
        ' The library rows are One (0), Three (1), Two (2), so adding rows 0, 2 and 1 gives One,
        ' Two, Three.
        AddSong(setlists, 0)
        AddSong(setlists, 2)
        AddSong(setlists, 1)
        Assert.Equal({"One", "Two", "Three"}, Column(setlists.dgrid_SetlistSongs, 0))
        ' Row 2 (Three) moves up to give One, Three, Two; the move down must restore One, Two,
        ' Three, since removing row 0 then leaves Two, Three.
        ClickRow(setlists.dgrid_SetlistSongs, 2)
        setlists.btn_MoveSongUp.PerformClick()
        Assert.Equal({"One", "Three", "Two"}, Column(setlists.dgrid_SetlistSongs, 0))
        setlists.btn_MoveSongDown.PerformClick()
        ClickRow(setlists.dgrid_SetlistSongs, 0)
        setlists.btn_RemoveFromSetlist.PerformClick()
        Assert.Equal({"Two", "Three"}, Column(setlists.dgrid_SetlistSongs, 0))

        ' The first close is answered No, so the window stays and exactly one message is recorded;
        ' the second close gets Yes, the first default button a Yes/No box has, and the window
        ' hides.
        Answer("No")
        setlists.btn_Close.PerformClick()
        Assert.Equal("Closing will lose your changes, are you sure ?", Messages.Single())
        Assert.True(setlists.Visible)
        setlists.btn_Close.PerformClick()
        Assert.False(setlists.Visible)
    End Sub

    ''' <summary>
    ''' With no songs and no setlists, Add does nothing, the new setlist stays empty and Remove
    ''' stays disabled.
    ''' </summary>
    <Fact>
    Public Sub AnEmptyLibraryOrSetListAndASingleSongKeepTheSetListWhole()
        Dim main As frm_MainForm = StartProgram()
        Dim setlists As frm_ManageSetlists = Open(Of frm_ManageSetlists)(AddressOf main.btn_ManageSetlists.PerformClick)
        setlists.btn_NewSetlist.PerformClick()
        ClickOn(setlists.dgrid_SetlistSongs)
        setlists.btn_AddToSetlist.PerformClick()
        Assert.Equal(0, setlists.dgrid_SetlistSongs.RowCount)
        Assert.False(setlists.btn_RemoveFromSetlist.Enabled)

        WriteSetlist("Solo", WriteSong("One", "a.chb"))
        ' The window is opened again so the newly written "Solo" is listed; its single song can
        ' move neither down nor up.
        setlists = Open(Of frm_ManageSetlists)(AddressOf main.btn_ManageSetlists.PerformClick)
        setlists.combo_SetlistList.SelectedIndex = 0
        Assert.False(setlists.btn_MoveSongDown.Enabled)
        ClickRow(setlists.dgrid_SetlistSongs, 0)
        Assert.False(setlists.btn_MoveSongUp.Enabled)
    End Sub

    <Fact>
    Public Sub SaveWritesTheSetList()
        Dim one As String = WriteSong("One", "a.chb")
        Dim two As String = WriteSong("Two", "b.chb")
        Dim setlists As frm_ManageSetlists = OpenManageSetlists()
        setlists.btn_NewSetlist.PerformClick()
        AddSong(setlists, 1)
        AddSong(setlists, 0)
        ' Cancel on the save prompt writes no file and leaves Save enabled; the second click gets
        ' the default answer and writes.
        Answer("Cancel")
        setlists.btn_SaveSetlist.PerformClick()
        Assert.False(File.Exists(Path.Combine(SetlistFolder, "New Setlist.set")))
        Assert.True(setlists.btn_SaveSetlist.Enabled)

        setlists.btn_SaveSetlist.PerformClick()

        Dim setlist As XElement = XElement.Load(Path.Combine(SetlistFolder, "New Setlist.set"))
        Assert.Equal("New Setlist", setlist.<title>.Value)
        Assert.Equal("ShowTime 0.1", setlist.<Creator>.Value)
        ' Library rows 1 then 0 were added, so the file holds Two before One; backslashes in the
        ' saved paths become slashes before comparing with the paths WriteSong returned.
        Assert.Equal({"Two", "One"}, setlist.<Songs>.<Song>.<name>.Select(Function(e) e.Value))
        Assert.Equal({two, one}, setlist.<Songs>.<Song>.<file>.Select(Function(e) e.Value.Replace("\", "/")))
        ' After a successful save, Save is disabled again.
        Assert.False(setlists.btn_SaveSetlist.Enabled)
    End Sub

    <Fact>
    Public Sub ChoosingATitleOpensItsSongs()
        Dim one As String = WriteSong("One", "a.chb")
        Dim two As String = WriteSong("Two", "b.chb")
        WriteSetlist("Autumn", one)
        WriteSetlist("Summer", two, one)
        Dim setlists As frm_ManageSetlists = OpenManageSetlists()

        ' Index 1 is Summer in the title-sorted list; its songs appear in file order with their
        ' paths in column 1, and Delete becomes enabled.
        setlists.combo_SetlistList.SelectedIndex = 1

        Assert.Equal({"Two", "One"}, Column(setlists.dgrid_SetlistSongs, 0))
        Assert.Equal({two, one}, Column(setlists.dgrid_SetlistSongs, 1))
        Assert.True(setlists.btn_DeleteSetlist.Enabled)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSetList()
        Dim autumn As String = WriteSetlist("Autumn")
        WriteSetlist("Summer")
        Dim setlists As frm_ManageSetlists = OpenManageSetlists()
        ' Index 0 is Autumn; deleting it removes its file and its entry, leaving only Summer.
        setlists.combo_SetlistList.SelectedIndex = 0

        setlists.btn_DeleteSetlist.PerformClick()

        Assert.False(File.Exists(autumn))
        Assert.Equal({"Summer"}, setlists.combo_SetlistList.Items.Cast(Of String)())
    End Sub

End Class
