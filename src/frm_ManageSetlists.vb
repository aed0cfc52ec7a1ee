Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Xml

Public Class frm_ManageSetlists

    '************************************
    '       EVENTS
    '*************************************
    ' SUB Form Load
    '   Disable some widgets, at start
    '   Get Setlist location from registry
    '   Call subroutine to populate list box
    Private Sub frm_ManageSetlists_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load



        'init widgets
        dgrid_AllSongs.Enabled = False
        ' Everything starts disabled; getSongNames enables the song grid and getSetLists the
        ' combo.
        dgrid_SetlistSongs.Enabled = False
        btn_AddToSetlist.Enabled = False
        btn_RemoveFromSetlist.Enabled = False
        btn_SaveSetlist.Enabled = False
        btn_DeleteSetlist.Enabled = False
        btn_MoveSongUp.Enabled = False
        btn_MoveSongDown.Enabled = False
        combo_SetlistList.Enabled = False


        ' GetValue falls back to "C:\ShowTime\" only when the value name is missing under an
        ' existing key; if the key itself is absent it returns Nothing instead.
        Dim setlistPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", _
                                                                 "SetlistPath", "C:\ShowTime\")
        Dim songPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", _
                                                                 "SongPath", "C:\ShowTime\")

        'get song names, add to data grid
        getSongNames(songPath)

        getSetLists(setlistPath)

    End Sub

    '******************************************************
    '   get the names of the songs in the library location
    '   popluate the "all songs" data grid.
    Private Sub getSongNames(ByVal folderPath As String)

        ' extract song name from inside file, ignoring folder structure

        Dim songNameList As ReadOnlyCollection(Of String)

        ' Only the top level of the folder is searched, and only for files ending in .sng.
        songNameList = My.Computer.FileSystem.GetFiles(folderPath, FileIO.SearchOption.SearchTopLevelOnly, "*.sng")


        Dim songTitleFromFile As String = ""


        For Each foundSong As String In songNameList
            songTitleFromFile = ""
            Using reader As XmlReader = XmlReader.Create(foundSong)

                'obtain songname (title) from within file
                While reader.Read()
                    ' MoveToContent skips the declaration, whitespace and comments so Name refers
                    ' to an element.
                    reader.MoveToContent()

                    ' The loop reads on after a match, so if a file has several title elements the
                    ' last one is kept.
                    If reader.Name.Equals("title") Then
                        songTitleFromFile = reader.ReadElementContentAsString()
                    End If

                End While

                ' Column 0 is the title shown and sorted on; hidden column 1 keeps the full path,
                ' which is what a saved setlist stores.
                dgrid_AllSongs.Rows.Add(songTitleFromFile, foundSong)
            End Using

            FileClose()

        Next
        ' order by title (col 0)
        dgrid_AllSongs.Sort(dgrid_AllSongs.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

        'data grid ready for use
        dgrid_AllSongs.Enabled = True


    End Sub

    '******************************************************
    Private Sub btn_NewSetlist_Click(sender As System.Object, e As System.EventArgs) Handles btn_NewSetlist.Click
        'enable data grids
        dgrid_AllSongs.Enabled = True
        dgrid_SetlistSongs.Enabled = True
        btn_AddToSetlist.Enabled = True
        ' No handler in this form enables it again, so only one new setlist can be started per
        ' opening.
        btn_NewSetlist.Enabled = False

        Dim newSetlistName As String = getSetlistNewName()

        'add the name to the combo 
        combo_SetlistList.Items.Add(newSetlistName)

        Dim i As Integer = 0
        Dim nameFoundIndex As Integer = 0

        Dim setlistListItem As String
        ' The combo is Sorted after getSetLists, so an added item lands at its sorted position and
        ' its index has to be searched for.
        For i = 0 To combo_SetlistList.Items.Count - 1 Step 1
            setlistListItem = combo_SetlistList.Items.Item(i)
            If setlistListItem = newSetlistName Then
                nameFoundIndex = i
                Exit For
            End If

        Next
        ' select the new setlist name in the combo

        If nameFoundIndex > 0 Then
            ' Setting SelectedIndex raises SelectedValueChanged; no file has the new title yet, so
            ' that handler only clears and enables the setlist grid.
            combo_SetlistList.SelectedIndex = nameFoundIndex
        Else
            combo_SetlistList.SelectedIndex = 0
        End If


        combo_SetlistList.Enabled = True
    End Sub

    '******************************************************
    ' SUB Add to Setlist
    '   the highlighted song from the all songs is added 
    '   to the setlist
    Private Sub btn_AddToSetlist_Click(sender As System.Object, e As System.EventArgs) Handles btn_AddToSetlist.Click

        ' With no song in the library there is nothing to add.
        If dgrid_AllSongs.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim selectedRowIndex As Integer
        selectedRowIndex = dgrid_AllSongs.CurrentRow.Index

        Dim songName As String = dgrid_AllSongs.Item(0, selectedRowIndex).Value
        Dim songFilename As String = dgrid_AllSongs.Item(1, selectedRowIndex).Value

        dgrid_SetlistSongs.Rows.Add(songName, songFilename)

        btn_SaveSetlist.Enabled = True
        btn_RemoveFromSetlist.Enabled = True

        ' Up and Down only make sense once there are at least two rows.
        If dgrid_SetlistSongs.Rows.Count > 1 Then
            enable_updown_buttons()
        End If

    End Sub


    '******************************************************
    Private Sub btn_RemoveFromSetlist_Click(sender As System.Object, e As System.EventArgs) Handles btn_RemoveFromSetlist.Click

        Dim currentRow As DataGridViewRow = dgrid_SetlistSongs.CurrentRow()
        dgrid_SetlistSongs.Rows.Remove(currentRow)

        If dgrid_SetlistSongs.Rows.Count() = 0 Then
            btn_RemoveFromSetlist.Enabled = False
            btn_SaveSetlist.Enabled = False

        End If

        If dgrid_SetlistSongs.Rows.Count > 1 Then
            enable_updown_buttons()
        Else
            btn_MoveSongUp.Enabled = False
            btn_MoveSongDown.Enabled = False
        End If

        btn_SaveSetlist.Enabled = True

    End Sub

    '******************************************************
    '   SUB ROw click on set list table
    Private Sub dgrid_SetlistSongs_RowClick(sender As System.Object, e As System.EventArgs) _
        Handles dgrid_SetlistSongs.Click

        ' An empty set list has no row to move or remove.
        If dgrid_SetlistSongs.Rows.Count > 0 Then
            enable_updown_buttons()
            btn_RemoveFromSetlist.Enabled = True
        End If

    End Sub

    '******************************************************
    '   SUB Enable the up and down buttons 
    Private Sub enable_updown_buttons()
        ' if the row above is not 0 ie then enable up btn
        '         the row below is not the last then enable down btn
        If dgrid_SetlistSongs.CurrentCell.RowIndex > 0 And dgrid_SetlistSongs.CurrentCell.RowIndex < (dgrid_SetlistSongs.Rows.Count() - 1) Then
            btn_MoveSongUp.Enabled = True
            btn_MoveSongDown.Enabled = True
        End If

        ' These checks run in this order, so a single row, both first and last, leaves both
        ' disabled.
        If dgrid_SetlistSongs.CurrentCell.RowIndex = 0 Then
            btn_MoveSongUp.Enabled = False
            btn_MoveSongDown.Enabled = True
        End If

        If dgrid_SetlistSongs.CurrentCell.RowIndex = (dgrid_SetlistSongs.Rows.Count() - 1) Then
            btn_MoveSongUp.Enabled = dgrid_SetlistSongs.CurrentCell.RowIndex > 0
            btn_MoveSongDown.Enabled = False
        End If

    End Sub

    '******************************************************
    '   SUB When moving up or down
    '       do the moving one row, then re-highlight 
    '       the moved row
    Private Sub MoveRow(ByVal i As Integer)
        Try

            ' Nothing moves when the new position lies outside the grid, so no row is lost.
            If dgrid_SetlistSongs.SelectedCells.Count > 0 AndAlso dgrid_SetlistSongs.CurrentCell.RowIndex + i >= 0 AndAlso dgrid_SetlistSongs.CurrentCell.RowIndex + i < dgrid_SetlistSongs.Rows.Count Then

                Dim selectedRowIndex As Integer = dgrid_SetlistSongs.CurrentCell.RowIndex
                Dim selectedColumnIndex As Integer = dgrid_SetlistSongs.CurrentCell.ColumnIndex

                'remove the selectedRow, then insert it in the required position
                Dim newSelectedRow As DataGridViewRow = dgrid_SetlistSongs.CurrentRow
                ' The index is taken before removal, so moving row 3 up removes it and inserts it
                ' at 2.
                dgrid_SetlistSongs.Rows.Remove(newSelectedRow)
                dgrid_SetlistSongs.Rows.Insert(selectedRowIndex + i, newSelectedRow)

                ' The current cell is put back on the moved row so enable_updown_buttons then
                ' reads its new index.
                dgrid_SetlistSongs.CurrentCell = dgrid_SetlistSongs(selectedColumnIndex, selectedRowIndex + i)

            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btn_MoveSongUp_Click(sender As System.Object, e As System.EventArgs) Handles btn_MoveSongUp.Click

        MoveRow(-1)
        enable_updown_buttons()
        btn_SaveSetlist.Enabled = True

    End Sub

    Private Sub btn_MoveSongDown_Click(sender As System.Object, e As System.EventArgs) Handles btn_MoveSongDown.Click

        MoveRow(1)
        enable_updown_buttons()

        btn_SaveSetlist.Enabled = True
    End Sub

    Private Sub btn_SaveSetlist_Click(sender As System.Object, e As System.EventArgs) Handles btn_SaveSetlist.Click

        ' SelectedText returns only the highlighted part of the edit text, so the whole text is
        ' selected first to read the full name.
        combo_SetlistList.SelectAll()

        Dim SetlistName As String = combo_SetlistList.GetItemText(combo_SetlistList.SelectedText)

        Dim setlistPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", _
                                             "SetlistPath", "C:\ShowTime\")

        ' GetFileName drops any folder part, then every ".set" is removed and one is appended, so
        ' "Summer Tour" and "Summer Tour.set" both give "Summer Tour.set".
        Dim setlistFilename As String = Path.GetFileName(SetlistName).Replace(".set", "") & ".set"

        'show a browse dialogue box
        Console.Write("Setlist: " & SetlistName & vbCrLf)

        Dim myFileDialog As New SaveFileDialog()


        With myFileDialog
            ' define properties of the filedialog 
            .Filter = "Setlist files (*.set)|*.set|All files (*.*)|*.*"

            .InitialDirectory = setlistPath
            .FileName = setlistFilename
            .FilterIndex = 1
        End With


        If myFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then


            'settings to pass into xmlwriter so I can format the output xml
            Dim writerSettings As New XmlWriterSettings()
            writerSettings.Indent = True

            Using writer As XmlWriter = XmlWriter.Create(myFileDialog.FileName, writerSettings)

                writer.WriteStartDocument()

                writer.WriteStartElement("Setlist")
                ' The title element, not the file name, is what getSetLists and the combo handler
                ' match on, so renaming the .set file keeps the setlist while changing the title
                ' renames it.
                writer.WriteElementString("title", SetlistName)
                writer.WriteElementString("Creator", "ShowTime 0.1")

                writer.WriteStartElement("Songs")
                Console.Write("Row count: " & dgrid_SetlistSongs.Rows.Count)
                For Each row As DataGridViewRow In dgrid_SetlistSongs.Rows
                    writer.WriteStartElement("Song")
                    ' Each Song holds a name and a file element, the pair the combo handler reads
                    ' back into the grid.
                    writer.WriteElementString("name", row.Cells(0).Value.ToString())
                    writer.WriteElementString("file", row.Cells(1).Value.ToString())
                    writer.WriteEndElement()
                Next

                writer.WriteEndElement()


                writer.WriteEndElement()

                writer.WriteEndDocument()
                writer.Close()
            End Using

            btn_SaveSetlist.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The Save button's Enabled state serves as the unsaved-changes flag for this check.
    ''' </summary>
    Private Sub btn_Close_Click(sender As System.Object, e As System.EventArgs) Handles btn_Close.Click

        '   if setlist not saved
        '   ask are sure 
        '       if yes close this form
        If btn_SaveSetlist.Enabled = False Then
            Me.Close()
        Else
            ' ask if they're sure they want to close... unsaved changes lost
            Dim closingsresult As DialogResult = MessageBox.Show("Closing will lose your changes, are you sure ?", "Discard changes", MessageBoxButtons.YesNo)

            If closingsresult = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If

        End If

    End Sub

    '********************************************************************
    Private Sub getSetLists(ByVal folderPath As String)

        ' extract setlist name from inside file, ignoring folder structure

        Dim setlistNameList As ReadOnlyCollection(Of String)

        setlistNameList = My.Computer.FileSystem.GetFiles(folderPath, FileIO.SearchOption.SearchTopLevelOnly, "*.set")

        Dim setlistTitleFromFile As String = ""

        For Each foundSetlist As String In setlistNameList
            setlistTitleFromFile = ""
            Using reader As XmlReader = XmlReader.Create(foundSetlist)

                'obtain setlist name (title) from within file
                While reader.Read()
                    reader.MoveToContent()

                    If reader.Name.Equals("title") Then
                        setlistTitleFromFile = reader.ReadElementContentAsString()
                    End If

                End While

                ' Titles are added as found, so two files with the same title give two identical
                ' entries.
                combo_SetlistList.Items.Add(setlistTitleFromFile)
            End Using

            FileClose()

        Next
        combo_SetlistList.Enabled = True
        ' Sorted orders the items already added and keeps later additions in order.
        combo_SetlistList.Sorted = True

    End Sub


    '************************************
    '       FUNCTIONS
    '*************************************

    Private Function getSetlistNewName()
        'determine the proposed name for a new setlist
        'check for "New Setlist" in setlist combo
        Dim newName As String = ""
        Dim i As Integer = 0
        Dim numericCount As Integer = 0
        Dim proposedname As String = "New Setlist"


        ' Contains tests the same name on every pass, so the count is either 0 or the number of
        ' items: with four items including "New Setlist" the result is "New Setlist-4".
        For i = 0 To (combo_SetlistList.Items.Count() - 1) Step 1
            If combo_SetlistList.Items.Contains(proposedname) Then
                numericCount = numericCount + 1
            End If

        Next i

        If numericCount > 0 Then
            newName = "New Setlist" & "-" & numericCount.ToString()
        Else
            newName = "New Setlist"
        End If


        Return newName
    End Function

    '*************************************************************
    ' Selct the songs that need to go into the table
    ' inorder/ group/lias or empty
    ' and do it!



    Private Sub combo_SetlistList_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles combo_SetlistList.SelectedValueChanged


        Dim setlistName As String = combo_SetlistList.GetItemText(combo_SetlistList.SelectedItem())

        Dim setlistPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", _
                                                                   "SetlistPath", "C:\ShowTime\")

        ' An empty name ends here before any file is read.
        If String.IsNullOrEmpty(setlistName) Then
            Exit Sub
        End If

        Dim setlistNameList As ReadOnlyCollection(Of String)

        setlistNameList = My.Computer.FileSystem.GetFiles(setlistPath, FileIO.SearchOption.SearchTopLevelOnly, "*.set")

        Dim setlistTitleFromFile As String = ""
        Dim foundSetlistFilename As String = ""

        'find the filename associated with the 
        For Each foundSetlist As String In setlistNameList
            If Not String.IsNullOrEmpty(foundSetlist) Then
                Using reader As XmlReader = XmlReader.Create(foundSetlist)
                    While reader.Read()
                        reader.MoveToContent()

                        If reader.Name.Equals("title") Then

                            setlistTitleFromFile = reader.ReadElementContentAsString()
                            ' The first file whose title matches wins; Exit For leaves both the
                            ' While and the For Each, and Using still disposes the reader.
                            If setlistName.Equals(setlistTitleFromFile) Then
                                foundSetlistFilename = foundSetlist
                                Exit For
                            End If
                        End If
                    End While
                End Using

                FileClose()
            End If

        Next

        ' The grid is cleared even when no file matches, which is the case for a new name.
        dgrid_SetlistSongs.Rows.Clear()

        dgrid_SetlistSongs.Enabled = True

        Dim songTitle As String = ""
        Dim songFile As String = ""

        If Not String.IsNullOrEmpty(foundSetlistFilename) Then

            ' The hidden lbl_SetlistFile holds the full path of the loaded setlist file; the Delete
            ' button reads it from here.
            lbl_SetlistFile.Text = foundSetlistFilename
            Console.WriteLine("Filename: " & foundSetlistFilename)

            Using reader As XmlReader = XmlReader.Create(foundSetlistFilename)
                While reader.Read()
                    reader.MoveToContent()

                    If reader.Name.Equals("name") Then
                        songTitle = reader.ReadElementContentAsString()
                    End If
                    If reader.Name.Equals("file") Then
                        songFile = reader.ReadElementContentAsString()
                    End If
                    ' A row is added only once both a name and a file have been read; clearing
                    ' them starts the next pair.
                    If (Not (String.IsNullOrEmpty(songTitle)) And Not (String.IsNullOrEmpty(songFile))) Then
                        dgrid_SetlistSongs.Rows.Add(songTitle, songFile)
                        songTitle = ""
                        songFile = ""
                    End If

                End While
            End Using

            If dgrid_SetlistSongs.Rows.Count > 0 Then
                btn_MoveSongUp.Enabled = False
                btn_MoveSongDown.Enabled = dgrid_SetlistSongs.Rows.Count > 1
            End If
            dgrid_SetlistSongs.ClearSelection()

            btn_AddToSetlist.Enabled = True
            btn_DeleteSetlist.Enabled = True

        End If
    End Sub

    '******************************************************************
    '   set "save set list" button enabled
    Private Sub combo_SetlistList_TextChanged(sender As System.Object, e As System.EventArgs) _
        Handles combo_SetlistList.TextChanged

        ' Any change to the combo text marks the setlist as needing a save.
        btn_SaveSetlist.Enabled = True

    End Sub

    Private Sub btn_DeleteSetlist_Click(sender As System.Object, e As System.EventArgs) Handles btn_DeleteSetlist.Click

        'get current active row from combo
        Dim pathOfSetlist As String = lbl_SetlistFile.Text
        ' With AllDialogs the user confirms the delete; DoNothing means a cancel returns without
        ' an exception and the reload below still runs.
        My.Computer.FileSystem.DeleteFile(pathOfSetlist, FileIO.UIOption.AllDialogs, FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.DoNothing)

        ' Both loaders append, so the combo and both grids are cleared before being rebuilt from
        ' disk.
        combo_SetlistList.Items.Clear()
        dgrid_AllSongs.Rows.Clear()
        dgrid_SetlistSongs.Rows.Clear()

        Dim setlistPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", _
               "SetlistPath", "C:\ShowTime\")
        Dim songPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", _
                                                                 "SongPath", "C:\ShowTime\")

        'get song names, add to data grid
        getSongNames(songPath)

        getSetLists(setlistPath)

        ' Delete stays disabled unless the load below finds a setlist.
        btn_DeleteSetlist.Enabled = False
        If combo_SetlistList.Items.Count > 0 Then
            ' Selecting the first item raises SelectedValueChanged, which loads that setlist and
            ' enables Delete.
            combo_SetlistList.SelectedIndex = 0
        End If
    End Sub
End Class
