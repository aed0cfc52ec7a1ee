' Edits a song library in which each song is an XML .sng file holding a title and an ordered list
' of sequences. Each sequence is a .wav sound or a .chb chase with repeat, parallel and reverse
' flags. The title grid lists every .sng file in the song folder named in the registry, and
' clicking a title loads its sequences into the song grid. In that grid, rows are added by drag
' and drop or a file dialog, reordered, removed and saved back. With Preview on, a row click or
' Next plays that row together with its adjacent run of parallel rows: getSequences packs the rows
' into a table, and playSequence plays wav files and sends chase data and commands through sender.
' The Save button's enabled state is the unsaved-changes flag, which edits set and the Close
' button checks.
Imports System.ComponentModel
Imports System.Xml
Imports FreestylerConnection

Public Class frm_ManageSongs

    Private Sub frm_ManageSongs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Disable everything until a library item is selected
        dgrid_SongList.Enabled = False
        dgrid_SongTitles.Enabled = False
        btn_SaveSong.Enabled = False
        btn_SectionUp.Enabled = False
        btn_SectionDown.Enabled = False
        btn_SectionRemove.Enabled = False
        btn_NextSection.Enabled = False
        btn_DeleteSong.Enabled = False
        btn_AddFiles.Enabled = False
        chk_Preview.Enabled = False
        chk_UseMidi.Enabled = False
        txtSongName.Text = ""

        'Load Songs
        Control.CheckForIllegalCrossThreadCalls = False
        ' When the SongPath value is missing under the key, the default folder is used.
        Dim path As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "SongPath", "C:\ShowTime\")
        ListFiles(path)

    End Sub

    ''' <summary>
    ''' Rebuilds the title grid from scratch with one row per .sng file directly in folderPath
    ''' (subfolders are not searched), holding the title and the full path. Column 1's path is what
    ''' the load, save and delete handlers read back.
    ''' </summary>
    Private Sub ListFiles(ByVal folderPath As String)
        'Get song files
        Dim fileNames As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(
            folderPath, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.sng")
        Dim title As String = ""
        dgrid_SongTitles.Rows.Clear()
        'Loop through files and extract Song Title and Location
        For Each songFile As String In fileNames
            ' Reset per file so that a file with no title element gets an empty title rather than
            ' the previous file's; if a file has several title elements, the last one read wins.
            title = ""
            Using reader As XmlReader = XmlReader.Create(songFile)
                While reader.Read()
                    reader.MoveToContent()
                    If reader.Name.Equals("title") Then
                        title = reader.ReadElementContentAsString
                    End If
                End While
                ' Every file gets a row, even one without a title, so it can still be opened or
                ' deleted.
                dgrid_SongTitles.Rows.Add(title, songFile)
            End Using
            FileClose()
        Next
        ' Sorting on column 0 orders rows alphabetically by title. ClearSelection then leaves no
        ' title selected, which makes the next save default to a new file named after the text
        ' box.
        dgrid_SongTitles.Sort(dgrid_SongTitles.Columns(0), ListSortDirection.Ascending)
        dgrid_SongTitles.Enabled = True
        dgrid_SongTitles.ClearSelection()
    End Sub

    ''' <summary>
    ''' Adds one row per dropped file whose extension is .chb or .wav. The comparison is
    ''' case-sensitive, so upper-case extensions are ignored. The columns are name, file, repeat,
    ''' parallel and reverse.
    ''' </summary>
    Private Sub dgrid_SongList_DragDrop(ByVal sender As Object,
                                        ByVal e As DragEventArgs) Handles dgrid_SongList.DragDrop
        'Capture filenames in Drag & Drop directory
        Dim filenames As String() = e.Data.GetData(DataFormats.FileDrop)
        'Check if file extension is WAV or CHB
        For Each path As String In filenames
            Dim extension As String = IO.Path.GetExtension(path)
            If extension.Equals(".chb") Or extension.Equals(".wav") Then
                'Add row to grid, if file type is WAV or CHB
                Dim rowCount As Integer = dgrid_SongList.RowCount
                ' The name uses the row count before the add, so the first row is Sequence-0 and
                ' the third is Sequence-2; after removals a name can come up again.
                Dim SequenceName As String = "Sequence-" + rowCount.ToString()
                dgrid_SongList.Rows.Add(SequenceName, path, False, False, False)
            End If
        Next
        ' Save, Remove and Preview unlock only once the grid holds at least one row.
        If dgrid_SongList.RowCount > 0 Then
            btn_SaveSong.Enabled = True
            btn_SectionRemove.Enabled = True
            chk_Preview.Enabled = True
        End If
    End Sub

    Private Sub dgrid_SongList_DragEnter(ByVal sender As Object,
   ByVal e As DragEventArgs) Handles dgrid_SongList.DragEnter
        'Enable Drag & Drop to DataGridView
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Without a Copy effect the drop is refused and DragDrop never fires; dragged data
            ' that is not files leaves the effect unset.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>
    ''' Clears the sequence grid for a fresh song but leaves the title grid's selection as it is, so
    ''' a still-selected title decides the file name Save suggests.
    ''' </summary>
    Private Sub btn_NewSong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_NewSong.Click
        'Create New Song
        txtSongName.Text = "New Song"
        ' Selecting the placeholder text lets typing replace it at once.
        txtSongName.SelectAll()
        dgrid_SongList.Enabled = True
        dgrid_SongList.Rows.Clear()
        btn_AddFiles.Enabled = True
        btn_SectionUp.Enabled = False
        btn_SectionDown.Enabled = False
        btn_SectionRemove.Enabled = False
    End Sub

    ''' <summary>
    ''' Writes the song grid to a .sng file chosen in a save dialog, then relists the library
    ''' whether or not the dialog was confirmed.
    ''' </summary>
    Private Sub btn_SaveSong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SaveSong.Click
        'Populate Save File Dialog Settings
        Dim songDialog As New SaveFileDialog()
        songDialog.Filter = "Song files (*.sng)|*.sng|All files (*.*)|*.*"
        songDialog.FilterIndex = 1
        Dim path As String = My.Computer.Registry.GetValue(
            "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "SongPath", "C:\ShowTime\")
        Dim titlerow As Integer = -1
        Dim songFile As String = ""
        If dgrid_SongTitles.SelectedRows.Count > 0 Then
            'Save existing Song
            titlerow = dgrid_SongTitles.CurrentRow.Index
            ' An existing song keeps its file name: any .sng in the name is removed and one is
            ' appended, so song.sng stays song.sng.
            songFile = IO.Path.GetFileName(dgrid_SongTitles.Item(1, titlerow).Value).Replace(".sng", "") + ".sng"
        Else
            'Save as New Song
            songFile = txtSongName.Text.Replace(".sng", "") + ".sng"
        End If
        songDialog.InitialDirectory = path
        songDialog.FileName = songFile
        'Show Save Dialog
        Dim previousRow As String
        If (songDialog.ShowDialog = DialogResult.OK) Then
            'Initiate Writer
            Dim settings As XmlWriterSettings = New XmlWriterSettings
            settings.Indent = True
            ' order numbers the play steps from 1, and parallel rows that follow a parallel row
            ' share the step number.
            Dim order As Integer = 0
            Dim currentRow As String
            previousRow = "False"
            ' XmlWriter.Create replaces any existing file at the chosen path.
            Using writer As XmlWriter = XmlWriter.Create(songDialog.FileName, settings)
                writer.WriteStartDocument()
                writer.WriteStartElement("Song")
                ' The stored title comes from the text box, not from the selected file, so editing
                ' the text box changes the title but not the suggested file name.
                writer.WriteElementString("title", txtSongName.Text.ToString)
                writer.WriteElementString("Creator", "ShowTime 0.1")
                writer.WriteStartElement("Sections")
                'Check if a row is Parallel with the previous row. If so set order to same as previous row
                For Each row As DataGridViewRow In dgrid_SongList.Rows
                    ' Cells hold Booleans for rows added in this form and strings for rows loaded
                    ' from a file; ToString turns both into True or False, the text the comparison
                    ' below expects.
                    currentRow = row.Cells(3).Value.ToString
                    System.Console.WriteLine("Current: " + currentRow)
                    System.Console.WriteLine("Previous: " + previousRow)
                    System.Console.WriteLine("Order: " & order)
                    System.Console.WriteLine("")
                    writer.WriteStartElement("Sequence")
                    ' Parallel flags False, True, True, False give orders 1, 2, 2, 3. The first
                    ' True of a run still starts a new step because its predecessor was False, and
                    ' previousRow starting as False makes the first row always take order 1.
                    If currentRow.Equals("True") And previousRow.Equals("True") Then
                        'No need to increase order if row is parallel
                        writer.WriteElementString("name", row.Cells(0).Value.ToString)
                        writer.WriteElementString("file", row.Cells(1).Value.ToString)
                        writer.WriteElementString("repeat", row.Cells(2).Value.ToString)
                        writer.WriteElementString("parallel", row.Cells(3).Value.ToString)
                        writer.WriteElementString("reverse", row.Cells(4).Value.ToString)
                        writer.WriteElementString("order", order.ToString)
                    Else
                        order += 1
                        writer.WriteElementString("name", row.Cells(0).Value.ToString)
                        writer.WriteElementString("file", row.Cells(1).Value.ToString)
                        writer.WriteElementString("repeat", row.Cells(2).Value.ToString)
                        writer.WriteElementString("parallel", row.Cells(3).Value.ToString)
                        writer.WriteElementString("reverse", row.Cells(4).Value.ToString)
                        writer.WriteElementString("order", order.ToString)
                    End If
                    writer.WriteEndElement()
                    previousRow = currentRow
                Next
                writer.WriteEndElement()
                writer.WriteEndElement()
                writer.WriteEndDocument()
                writer.Close()
            End Using
            'Disable Save
            btn_SaveSong.Enabled = False
        End If

        ' Relisting picks up a new file and clears the title selection.
        ListFiles(path)
    End Sub

    ''' <summary>
    ''' Loads the song of the current title row into the sequence grid, replacing what it held
    ''' without asking about unsaved changes.
    ''' </summary>
    Private Sub dgrid_songTitles_RowClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgrid_SongTitles.Click
        'Get selected song
        Dim rowIdx As Integer = dgrid_SongTitles.CurrentRow.Index
        Dim songFile As String = dgrid_SongTitles.Item(1, rowIdx).Value
        If Not String.IsNullOrEmpty(songFile) Then
            'Clear SongList
            dgrid_SongList.Rows.Clear()
            dgrid_SongList.Enabled = True
            'Load selected song, to dataGrid
            Using reader As XmlReader = XmlReader.Create(songFile)
                Dim sectionName As String = ""
                Dim file As String = ""
                Dim repeat As String = ""
                Dim parallelValue As String = ""
                Dim reverseValue As String = ""
                Dim title As String = ""
                ' ReadElementContentAsString leaves the reader past the element it read, and
                ' MoveToContent skips whitespace so that the Name checks see the next element.
                While reader.Read()
                    reader.MoveToContent()
                    If reader.Name.Equals("title") Then
                        title = reader.ReadElementContentAsString
                        txtSongName.Text = title
                    End If
                    If reader.Name.Equals("name") Then
                        sectionName = reader.ReadElementContentAsString
                    End If
                    If reader.Name.Equals("file") Then
                        file = reader.ReadElementContentAsString
                    End If
                    If reader.Name.Equals("repeat") Then
                        repeat = reader.ReadElementContentAsString
                    End If
                    If reader.Name.Equals("parallel") Then
                        parallelValue = reader.ReadElementContentAsString
                    End If
                    If reader.Name.Equals("reverse") Then
                        reverseValue = reader.ReadElementContentAsString
                    End If
                    ' A grid row is added only once all five fields of a Sequence have been read
                    ' as non-empty text; the order element is not read, so rows appear in file
                    ' order. The fields are then cleared for the next Sequence.
                    If Not String.IsNullOrEmpty(sectionName) And Not String.IsNullOrEmpty(file) And Not String.IsNullOrEmpty(repeat) And Not String.IsNullOrEmpty(parallelValue) And Not String.IsNullOrEmpty(reverseValue) Then
                        dgrid_SongList.Rows.Add(sectionName, file, repeat, parallelValue, reverseValue)
                        'Reset Element Data
                        sectionName = ""
                        file = ""
                        repeat = ""
                        parallelValue = ""
                        reverseValue = ""
                    End If
                End While
            End Using

            'Enable Buttons
            If dgrid_SongList.Rows.Count > 0 Then
                btn_SectionUp.Enabled = False
                ' Up starts off, and Down needs at least two rows; MIDI stays off until Preview is
                ' switched on.
                btn_SectionDown.Enabled = dgrid_SongList.Rows.Count > 1
                btn_SectionRemove.Enabled = True
                btn_AddFiles.Enabled = True
                chk_Preview.Enabled = True
                chk_UseMidi.Enabled = False
            End If
            ' Delete is enabled even when the loaded song has no sections.
            btn_DeleteSong.Enabled = True
        End If
    End Sub

    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        'If nothing is changed or if load songs is clicked just close dialog
        If btn_SaveSong.Enabled = False Then

            Me.Close()
        Else
            'If something is changed ask to save.
            Dim result As DialogResult = MessageBox.Show("Closing will lose your changes, are you sure ?",
                                                         "Discard changes",
                                                         MessageBoxButtons.YesNo)
            If result = DialogResult.Yes Then
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' index is a signed offset, -1 for up and +1 for down; with the current row at 2, MoveRow(-1)
    ''' puts it at row 1 and keeps the same column current. The same row object is reinserted, so
    ''' its cells travel with it, and any exception is swallowed, leaving the grid as it stood at
    ''' that point.
    ''' </summary>
    Private Sub MoveRow(ByVal index As Integer)
        Try
            ' Nothing moves when the new position lies outside the grid, so no row is lost.
            If dgrid_SongList.SelectedCells.Count > 0 AndAlso dgrid_SongList.CurrentCell.RowIndex + index >= 0 AndAlso dgrid_SongList.CurrentCell.RowIndex + index < dgrid_SongList.Rows.Count Then
                Dim selectRow As Integer = dgrid_SongList.CurrentCell.RowIndex
                Dim selectCol As Integer = dgrid_SongList.CurrentCell.ColumnIndex
                'Get current Row
                Dim row As DataGridViewRow = dgrid_SongList.CurrentRow
                'Remove from current position
                dgrid_SongList.Rows.Remove(row)
                'Insert at new position
                dgrid_SongList.Rows.Insert(selectRow + index, row)

                ' Keeping the moved row current lets repeated clicks keep moving the same row.
                dgrid_SongList.CurrentCell = dgrid_SongList.Item(selectCol, selectRow + index)
            End If
        Catch exp As Exception
        End Try
    End Sub

    Private Sub btn_SectionUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SectionUp.Click
        MoveRow(-1)
        ' Save turns on even when the row was already at the top and did not move.
        btn_SaveSong.Enabled = True
        enable_updown_buttons()
    End Sub

    Private Sub btn_SectionDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SectionDown.Click
        MoveRow(+1)
        btn_SaveSong.Enabled = True
        enable_updown_buttons()
    End Sub

    ''' <summary>
    ''' Removes the current row; when the grid becomes empty, Remove turns off but Save stays on so
    ''' the emptied song can still be written.
    ''' </summary>
    Private Sub btn_SectionRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SectionRemove.Click
        Dim row As DataGridViewRow = dgrid_SongList.CurrentRow
        dgrid_SongList.Rows.Remove(row)
        btn_SaveSong.Enabled = True
        If dgrid_SongList.Rows.Count = 0 Then

            btn_SectionRemove.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Together with the dirty-state and name handlers below, this enables Save on any edit.
    ''' CurrentCellDirtyStateChanged fires as soon as a cell starts changing, before its value is
    ''' committed.
    ''' </summary>
    Private Sub dgrid_SongList_CellValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgrid_SongList.CellValueChanged
        btn_SaveSong.Enabled = True
    End Sub

    Private Sub dgrid_SongList_CurrentCellDirtyStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgrid_SongList.CurrentCellDirtyStateChanged
        btn_SaveSong.Enabled = True
    End Sub

    Private Sub txtSongName_ModifiedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSongName.ModifiedChanged
        btn_SaveSong.Enabled = True
    End Sub

    ''' <summary>
    ''' Without Preview, a click only updates Up and Down; with Preview, it selects the clicked
    ''' row's whole parallel group and plays it.
    ''' </summary>
    Private Sub dgrid_SongList_RowClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgrid_SongList.Click
        If chk_Preview.Checked = False Then
            If dgrid_SongList.Rows.Count > 0 Then
                enable_updown_buttons()
            End If
        Else
            Dim selectedRow As Integer = dgrid_SongList.CurrentRow.Index
            dgrid_SongList.ClearSelection()
            dgrid_SongList.Rows(selectedRow).Selected = True
            dgrid_SongList.CurrentCell = dgrid_SongList.Rows(selectedRow).Cells(0)
            Dim parallelValue As String = dgrid_SongList.Item(3, selectedRow).Value
            Dim parallelStart As Integer = selectedRow
            Dim parallelEnd As Integer = selectedRow
            Dim idx As Integer
            ' Values are compared as text, so only an exact True counts as parallel.
            If parallelValue.Equals("True") Then
                'Find how many parallel sequences and play
                For idx = selectedRow To 0 Step -1
                    Dim rowParallel As String = dgrid_SongList.Item(3, idx).Value
                    If rowParallel.Equals("False") Then
                        Exit For
                    End If
                Next
                ' Flags False, True, True, False and a click on row 2: the backward scan stops at
                ' row 0, so the start is 1; the forward scan stops at row 3, so the end is 2, and
                ' rows 1 and 2 play together.
                parallelStart = idx + 1
                For idx = selectedRow To dgrid_SongList.Rows.Count - 1 Step 1
                    Dim rowParallel As String = dgrid_SongList.Item(3, idx).Value
                    If rowParallel.Equals("False") Then
                        Exit For
                    End If
                Next
                ' If every row to the end is parallel, the loop finishes with idx equal to the row
                ' count, so the group ends at the last row.
                parallelEnd = idx - 1
                System.Console.WriteLine("Parallel: " + parallelStart.ToString + " -> " + parallelEnd.ToString)
                dgrid_SongList.ClearSelection()
                For idx = parallelStart To parallelEnd Step 1
                    dgrid_SongList.Rows(idx).Selected = True
                Next
                playSequence(getSequences(parallelStart, parallelEnd))
            Else
                playSequence(getSequences(selectedRow, selectedRow))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Up and Down from the current row's position: middle rows get both, the first row gets
    ''' only Down and the last row only Up.
    ''' </summary>
    Private Sub enable_updown_buttons()
        'Move sections up and down
        If dgrid_SongList.CurrentCell.RowIndex > 0 And dgrid_SongList.CurrentCell.RowIndex < dgrid_SongList.Rows.Count - 1 Then
            btn_SectionUp.Enabled = True
            btn_SectionDown.Enabled = True
        End If
        ' A single-row grid meets both the first-row and last-row checks, which leave Up and Down
        ' both disabled.
        If dgrid_SongList.CurrentCell.RowIndex = 0 Then
            btn_SectionUp.Enabled = False
            btn_SectionDown.Enabled = True
        End If
        If dgrid_SongList.CurrentCell.RowIndex = dgrid_SongList.Rows.Count - 1 Then
            btn_SectionUp.Enabled = dgrid_SongList.CurrentCell.RowIndex > 0
            btn_SectionDown.Enabled = False
        End If

    End Sub
    Private Sub btn_NextSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_NextSection.Click
        NextSection()
    End Sub

    ''' <summary>
    ''' Advances the preview to the step after the current selection and plays it. With nothing
    ''' selected it starts at row 0; after a parallel group it continues past the group's last row;
    ''' at the last row it disables Next instead of playing. Unlike the other members here it is
    ''' Public, so it can be called from outside the form.
    ''' </summary>
    Public Sub NextSection()
        ' The count of selected rows, not the current row, decides whether playback has started.
        Dim rowcount As Integer = dgrid_SongList.Rows.GetRowCount(DataGridViewElementStates.Selected)
        Dim currentrow As Integer = dgrid_SongList.CurrentRow.Index
        System.Console.WriteLine("Song section: " + currentrow.ToString + " RowCount: " + rowcount.ToString)
        Dim parallelValue As String = ""
        Dim idx As Integer
        If rowcount = 0 Then
            dgrid_SongList.Rows(0).Selected = True
            dgrid_SongList.CurrentCell = dgrid_SongList.Rows(0).Cells(0)
            parallelValue = dgrid_SongList.Item(3, 0).Value
            Dim parallelStart As Integer = 0
            Dim parallelEnd As Integer = 0
            If parallelValue.Equals("True") Then
                'Find how many parallel sequences and play
                For idx = parallelStart To dgrid_SongList.Rows.Count - 1 Step 1
                    Dim rowParallel As String = dgrid_SongList.Item(3, idx).Value
                    If rowParallel.Equals("False") Then
                        Exit For
                    End If
                Next
                ' A parallel group at the top runs from row 0 through the last consecutive True
                ' row.
                parallelEnd = idx - 1
                System.Console.WriteLine("Parallel: " + parallelStart.ToString + " -> " + parallelEnd.ToString)
                dgrid_SongList.ClearSelection()
                For idx = parallelStart To parallelEnd Step 1
                    dgrid_SongList.Rows(idx).Selected = True
                Next
                playSequence(getSequences(parallelStart, parallelEnd))
            Else
                playSequence(getSequences(0, 0))
            End If
        Else
            ' With rows 3 to 5 selected as a group and any of them current, the scan stops at row
            ' 6, the first unselected row, so currentrow becomes 5 and row 6 plays next. If no
            ' unselected row follows, currentrow becomes the last row.
            If rowcount > 1 Then
                System.Console.WriteLine("More than 1 row selected")
                Dim endRow As Integer = 0
                For endRow = currentrow To dgrid_SongList.RowCount - 1 Step 1
                    If dgrid_SongList.Rows(endRow).Selected = False Then
                        Exit For
                    End If
                Next
                System.Console.WriteLine("Ends at: " + endRow.ToString)
                currentrow = endRow - 1
            End If
            Dim lastRow As Integer = dgrid_SongList.Rows.Count - 1
            ' At the last row the walk stops; Next stays off until Preview is switched off and on
            ' again.
            If lastRow = currentrow Then
                btn_NextSection.Enabled = False
            Else
                Dim nextRow As Integer = currentrow + 1
                dgrid_SongList.ClearSelection()
                dgrid_SongList.Rows(nextRow).Selected = True
                dgrid_SongList.CurrentCell = dgrid_SongList.Rows(nextRow).Cells(0)
                parallelValue = dgrid_SongList.Item(3, nextRow).Value
                Dim parallelEnd As Integer = 0
                Dim parallelStart As Integer = nextRow
                If parallelValue.Equals("True") Then
                    'Find how many parallel sequences and play
                    For idx = parallelStart To dgrid_SongList.Rows.Count - 1 Step 1
                        Dim rowParallel As String = dgrid_SongList.Item(3, idx).Value
                        If rowParallel.Equals("False") Then
                            Exit For
                        End If
                    Next
                    parallelEnd = idx - 1
                    System.Console.WriteLine("Parallel: " + parallelStart.ToString + " -> " + parallelEnd.ToString)
                    dgrid_SongList.ClearSelection()
                    For idx = parallelStart To parallelEnd Step 1
                        dgrid_SongList.Rows(idx).Selected = True
                    Next
                    playSequence(getSequences(parallelStart, parallelEnd))
                Else
                    playSequence(getSequences(nextRow, nextRow))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Packs rows startRow through endRow into a string table: first index 0 is the file path, 1
    ''' repeat, 2 parallel and 3 reverse, and the second index is the position within the group,
    ''' from 0. Rows 4 to 5 fill positions 0 and 1, and positions past the group stay Nothing.
    ''' </summary>
    Private Function getSequences(ByVal startRow As Integer, ByVal endRow As Integer) As System.Array
        Dim sequenceArray(4, 25) As String
        Dim idx As Integer = 0
        For rowIndex As Integer = startRow To endRow Step 1
            ' Assigning cell values to String variables turns Boolean cells into True or False
            ' text.
            Dim sequenceFile As Object = dgrid_SongList.Item(1, rowIndex).Value
            Dim repeatValue As String = dgrid_SongList.Item(2, rowIndex).Value
            Dim parallelValue As String = dgrid_SongList.Item(3, rowIndex).Value
            Dim reverseValue As String = dgrid_SongList.Item(4, rowIndex).Value
            sequenceArray(0, idx) = sequenceFile
            sequenceArray(1, idx) = repeatValue
            sequenceArray(2, idx) = parallelValue
            sequenceArray(3, idx) = reverseValue
            idx += 1
        Next
        Return sequenceArray
    End Function

    ''' <summary>
    ''' Plays one step. It first sends command numbers 525 through 544, twenty in all, each with
    ''' 255. It then walks positions 0 to 20 of the table, playing each .wav and sending each .chb
    ''' to its own command number, counting up from 505.
    ''' </summary>
    Private Sub playSequence(ByVal sequenceData As System.Array)
        Dim commandId As Integer = 505
        Dim paddedOptions As String = ""
        Dim paddedSlot As String = ""
        Dim idx As Integer

        'init variables
        Dim sequence As String = ""
        Dim repeat As String = ""
        Dim parallelValue As String = ""
        Dim reverseValue As String = ""
        'initialize sequences to Master Run Mode
        For i As Integer = 525 To (525 + 19) Step 1
            sender.sendCommandFunction(i, 255)
        Next
        'send sequences
        For idx = 0 To 20 Step 1
            ' Empty positions are skipped rather than ending the loop.
            If Not sequenceData(0, idx) = Nothing Then
                sequence = sequenceData(0, idx).ToString
                repeat = sequenceData(1, idx).ToString
                parallelValue = sequenceData(2, idx).ToString
                reverseValue = sequenceData(3, idx).ToString
                System.Console.WriteLine("Row: " + idx.ToString + " Sequence File: " + sequence)
                ' The test is Contains, not an extension check. My.Computer.Audio.Play returns at
                ' once and plays the sound in the background.
                If sequence.Contains(".wav") Then
                    My.Computer.Audio.Play(sequence)
                End If
                If sequence.Contains(".chb") Then
                    ' options is a bit set: 2 for repeat and 4 for reverse.
                    Dim options As Integer = 0
                    If repeat.Equals("True") Then
                        options += 2
                    End If
                    If reverseValue.Equals("True") Then
                        options += 4
                    End If
                    ' Chases under the fixed chases folder are sent by their name relative to it;
                    ' chases elsewhere keep their full path.
                    sequence = Replace(sequence, "C:\FreeStyler\Chases\", "")
                    ' The two-digit prefix is the slot that this chase's command runs: "00" for 505,
                    ' "01" for 506. A group of a wav followed by a chase sends the chase with
                    ' prefix "00".
                    Dim slot As Integer = commandId - 505
                    If slot < 10 Then
                        paddedSlot = "0" + slot.ToString
                    End If
                    If slot >= 10 Then
                        paddedSlot = slot.ToString
                    End If
                    ' options can only be 0, 2, 4 or 6 (repeat adds 2, reverse adds 4), so it
                    ' always takes the zero-padded form. Repeat and reverse together give "06".
                    If options < 10 Then
                        paddedOptions = "0" + options.ToString
                    Else
                        paddedOptions = options.ToString
                    End If

                    ' The first chase, C:\FreeStyler\Chases\intro.chb with repeat on, sends
                    ' 00intro.chb with 5, 0002 with 6 and 0000 with 7, then command 505 with 255;
                    ' a second chase in the same group uses 01 and 506.
                    Dim lineBytes() As Byte = StrToByteArray(paddedSlot + sequence)
                    Dim optionBytes() As Byte = StrToByteArray(paddedSlot + paddedOptions)
                    sender.sendMessageFunction(lineBytes, 5)
                    sender.sendMessageFunction(optionBytes, 6)

                    sender.sendMessageFunction(StrToByteArray("0000"), 7)
                    sender.sendCommandFunction(commandId, 255)
                    commandId += 1
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Uses the platform's default encoding, so the bytes sent for non-ASCII names depend on that
    ''' setting.
    ''' </summary>
    Public Shared Function StrToByteArray(ByVal str As String) As Byte()
        Return System.Text.Encoding.Default.GetBytes(str)
    End Function

    Private Sub chk_Preview_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Preview.CheckStateChanged
        ' Preview gates both Next and the MIDI option; switching it off disables them but leaves
        ' the MIDI box's checked state and any open device as they were.
        If chk_Preview.Checked = True Then
            btn_NextSection.Enabled = True
            chk_UseMidi.Enabled = True
        Else
            btn_NextSection.Enabled = False
            chk_UseMidi.Enabled = False
        End If

    End Sub

    Private Sub chk_UseMidi_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_UseMidi.CheckedChanged
    End Sub

    Private Sub chk_UseMidi_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_UseMidi.CheckStateChanged


        ' useMidi and deviceId are read from the registry on each toggle, so changes there apply
        ' the next time the box is ticked.
        Dim basekey As String = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\"
        ' A missing useMidi value counts as False.
        Dim useMidi As Boolean = My.Computer.Registry.GetValue(basekey, "useMidi", False)
        'default is 0
        Dim deviceId As Integer = My.Computer.Registry.GetValue(basekey, "deviceId", 0)

        If chk_UseMidi.Checked Then

            ' MIDI is used only when the registry flag useMidi is set and the input device at
            ' deviceId exists. deviceId indexes InstalledDevices directly.
            If useMidi And Midi.InputDevice.InstalledDevices.Count > deviceId Then
                Dim rawDevice As Midi.InputDevice = Midi.InputDevice.InstalledDevices(deviceId)
                ' The device is stopped, closed and cleared of handlers before reopening, so
                ' ticking the box again leaves no handlers from an earlier session attached.
                If rawDevice.IsReceiving Then
                    rawDevice.StopReceiving()
                End If
                If rawDevice.IsOpen Then
                    rawDevice.Close()
                End If
                rawDevice.RemoveAllEventHandlers()

                rawDevice.Open()
                rawDevice.StartReceiving(Nothing)
                ' The summarizer is built around the receiving device; the form keeps no reference
                ' to it.
                Dim summarizer As New PreviewSummarizer(rawDevice)

            Else
                ' This message also appears when useMidi is off even if devices are installed, and
                ' the box stays ticked either way.
                MsgBox("No MIDI devices found.")
            End If

        Else
            'The user is disabling the MIDI sumarizer
            If useMidi And Midi.InputDevice.InstalledDevices.Count > deviceId Then
                Dim rawDevice As Midi.InputDevice = Midi.InputDevice.InstalledDevices(deviceId)
                If rawDevice.IsReceiving Then
                    rawDevice.StopReceiving()
                End If
                If rawDevice.IsOpen Then
                    rawDevice.Close()
                End If
                rawDevice.RemoveAllEventHandlers()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sends the selected song's file to the Recycle Bin with the system's confirmation dialogs.
    ''' With UICancelOption.DoNothing a cancel raises no exception, and the editor is still cleared
    ''' and the list reloaded.
    ''' </summary>
    Private Sub btn_DeleteSong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_DeleteSong.Click
        Dim rowIdx As Integer = dgrid_SongTitles.CurrentRow.Index
        Dim songFile As String = dgrid_SongTitles.Item(1, rowIdx).Value
        My.Computer.FileSystem.DeleteFile(
    songFile, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs,
    Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin,
    Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        txtSongName.Text = ""
        dgrid_SongList.Rows.Clear()
        Dim path As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "SongPath", "C:\ShowTime\")
        ListFiles(path)
        ' Delete stays off until another title is clicked.
        btn_DeleteSong.Enabled = False
    End Sub

    ''' <summary>
    ''' Applies the same extension filter and row naming as a drop, to the files picked in
    ''' OpenFileDialog1.
    ''' </summary>
    Private Sub btn_AddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_AddFiles.Click
        Dim chosenDialog As DialogResult = OpenFileDialog1.ShowDialog()
        If chosenDialog = DialogResult.OK Then
            'Capture filenames in File Dialog
            Dim filenames As String() = OpenFileDialog1.FileNames
            'Check if file extension is WAV or CHB
            For Each path As String In filenames
                Dim extension As String = IO.Path.GetExtension(path)
                If extension.Equals(".chb") Or extension.Equals(".wav") Then
                    'Add row to grid, if file type is WAV or CHB
                    Dim rowCount As Integer = dgrid_SongList.RowCount
                    Dim SequenceName As String = "Sequence-" + rowCount.ToString()
                    dgrid_SongList.Rows.Add(SequenceName, path, False, False, False)
                End If
            Next
            If dgrid_SongList.RowCount > 0 Then
                btn_SaveSong.Enabled = True
                btn_SectionRemove.Enabled = True
                chk_Preview.Enabled = True
            End If
        End If
    End Sub
End Class
