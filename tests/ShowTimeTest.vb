Imports System.IO
Imports Microsoft.Win32
Imports WindowsApplication1

''' <summary>
''' What every test starts from: no ShowTime registry key and no Songs or Setlists folder, two MIDI
''' stand-in devices ("Keys" and "Pads"), and standard output captured, where the FreeStyler
''' stand-in writes. Each modal window (message box, file dialog, About box) is answered from the
''' test's own thread: by the actions queued with OnNextDialog, else by its OK, Yes, Save or Open
''' button. The program's own windows are opened as a user opens them, from the main window.
''' </summary>
<Collection("ShowTime")>
Public MustInherit Class ShowTimeTest
    Implements IDisposable

    Protected Const RootKey As String = "HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\"
    Protected ReadOnly Media As String = Path.Combine(Path.GetTempPath(), "showtime-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly MidiFolder As String = Path.Combine(Media, "midi")
    ''' <summary>The text of every message box, in the order they were shown.</summary>
    Protected ReadOnly Messages As New List(Of String)
    Private ReadOnly output As New StringWriter
    Private ReadOnly standardOutput As TextWriter = Console.Out
    Private ReadOnly dialogActions As New Queue(Of Action(Of Form))
    Private ReadOnly dialogsSeen As New HashSet(Of Form)
    Private WithEvents dialogWatcher As Timer

    Protected Sub New()
        Registry.CurrentUser.DeleteSubKeyTree("Software\Jalrinia_Ltd\ShowTime", False)
        For Each folder As String In {"Songs", "Setlists"}
            Dim programFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, folder)
            If Directory.Exists(programFolder) Then Directory.Delete(programFolder, True)
        Next
        Directory.CreateDirectory(MidiFolder)
        File.WriteAllBytes(Path.Combine(MidiFolder, "Keys"), {})
        File.WriteAllBytes(Path.Combine(MidiFolder, "Pads"), {})
        Environment.SetEnvironmentVariable("MIDI_INPUT_DIR", MidiFolder)
        Console.SetOut(output)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If dialogWatcher IsNot Nothing Then dialogWatcher.Dispose()
        For Each device As Midi.InputDevice In Midi.InputDevice.InstalledDevices
            device.StopReceiving()
            device.Close()
            device.RemoveAllEventHandlers()
        Next
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            form.Dispose()
        Next
        Console.SetOut(standardOutput)
        Directory.Delete(Media, True)
    End Sub

    ''' <summary>Opens the main window as My.MyApplication does; its Load sets up the folders.</summary>
    Protected Function StartProgram() As frm_MainForm
        dialogWatcher = New Timer With {.Interval = 50, .Enabled = True}
        Dim main As New frm_MainForm
        main.Show()
        Pump()
        Return main
    End Function

    ''' <summary>Clicks a button that opens a window of type T and returns that window.</summary>
    Protected Function Open(Of T As Form)(ByVal opener As Action) As T
        opener()
        Pump()
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>Runs the window's messages until the condition holds (at most 5 s), or for 300 ms.</summary>
    Protected Sub Pump(Optional ByVal condition As Func(Of Boolean) = Nothing)
        Dim deadline As Date = Date.Now.AddMilliseconds(If(condition Is Nothing, 300, 5000))
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop Until Date.Now > deadline OrElse (condition IsNot Nothing AndAlso condition())
    End Sub

    Protected Sub OnNextDialog(ByVal action As Action(Of Form))
        dialogActions.Enqueue(action)
    End Sub

    Protected Sub Answer(ByVal button As String)
        OnNextDialog(Sub(dialog) ClickButton(dialog, button))
    End Sub

    Private Sub dialogWatcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles dialogWatcher.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If dialog.Modal AndAlso dialog.Visible AndAlso dialogsSeen.Add(dialog) Then
                Dim text As Reflection.FieldInfo = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(dialog)))
                If dialogActions.Count > 0 Then
                    dialogActions.Dequeue()(dialog)
                Else
                    For Each button As String In {"OK", "Yes", "Save", "Open"}
                        If ClickButton(dialog, button) Then Exit For
                    Next
                End If
            End If
        Next
    End Sub

    Private Shared Function ClickButton(ByVal parent As Control, ByVal text As String) As Boolean
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text.Replace("&", "") = text Then
                DirectCast(child, Button).PerformClick()
                Return True
            End If
            If ClickButton(child, text) Then Return True
        Next
        Return False
    End Function

    ''' <summary>The lines the FreeStyler stand-in has written so far.</summary>
    Protected Function FreeStylerLines() As String()
        Return output.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).Where(Function(line) line.StartsWith("FreeStyler ")).ToArray()
    End Function

    ''' <summary>Plays a note on a MIDI stand-in device: a raw note-on appended to its file.</summary>
    Protected Sub PlayNote(ByVal device As String, ByVal note As Byte)
        Using stream As New FileStream(Path.Combine(MidiFolder, device), FileMode.Append)
            stream.Write({&H90, note, &H64}, 0, 3)
        End Using
    End Sub

    ''' <summary>An empty section file (a chase or a sound) in the test's own folder.</summary>
    Protected Function MediaFile(ByVal name As String) As String
        Dim file As String = Path.Combine(Media, name)
        IO.File.WriteAllBytes(file, {})
        Return file
    End Function

    Protected ReadOnly Property SongFolder As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Songs")
        End Get
    End Property

    ''' <summary>
    ''' Writes a .sng file as Save Song does. A section is its file name, followed by the words
    ''' repeat, parallel or reverse for the boxes ticked; its file is made in the test's folder.
    ''' </summary>
    Protected Function WriteSong(ByVal title As String, ParamArray sections As String()) As String
        Dim song = <Song>
                       <title><%= title %></title>
                       <Creator>ShowTime 0.1</Creator>
                       <Sections>
                           <%= From section In sections Let words = section.Split(" "c) Select
                               <Sequence>
                                   <name><%= words(0) %></name>
                                   <file><%= MediaFile(words(0)) %></file>
                                   <repeat><%= words.Contains("repeat").ToString() %></repeat>
                                   <parallel><%= words.Contains("parallel").ToString() %></parallel>
                                   <reverse><%= words.Contains("reverse").ToString() %></reverse>
                               </Sequence> %>
                       </Sections>
                   </Song>
        Dim songFile As String = Path.Combine(SongFolder, title & ".sng")
        Directory.CreateDirectory(SongFolder)
        song.Save(songFile)
        Return songFile
    End Function

    ''' <summary>Clicks a control the way the mouse does, raising its Click event.</summary>
    Protected Shared Sub ClickOn(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>The values of one column of a grid, top to bottom.</summary>
    Protected Shared Function Column(ByVal grid As DataGridView, ByVal index As Integer) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(row) CStr(row.Cells(index).Value)).ToArray()
    End Function

    ''' <summary>The indexes of the selected rows of a grid, in order.</summary>
    Protected Shared Function SelectedRows(ByVal grid As DataGridView) As Integer()
        Return grid.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(row) row.Index).OrderBy(Function(index) index).ToArray()
    End Function

    ''' <summary>Clicks a row of a grid: it becomes the current row, then the grid is clicked.</summary>
    Protected Shared Sub ClickRow(ByVal grid As DataGridView, ByVal row As Integer)
        grid.CurrentCell = grid.Rows(row).Cells(0)
        ClickOn(grid)
    End Sub

    Protected ReadOnly Property SetlistFolder As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Setlists")
        End Get
    End Property

    ''' <summary>Writes a .set file as Save Setlist does, with the songs' titles and files.</summary>
    Protected Function WriteSetlist(ByVal title As String, ParamArray songFiles As String()) As String
        Dim setlist = <Setlist>
                          <title><%= title %></title>
                          <Creator>ShowTime 0.1</Creator>
                          <Songs>
                              <%= From songFile In songFiles Select
                                  <Song>
                                      <name><%= Path.GetFileNameWithoutExtension(songFile) %></name>
                                      <file><%= songFile %></file>
                                  </Song> %>
                          </Songs>
                      </Setlist>
        Dim setlistFile As String = Path.Combine(SetlistFolder, title & ".set")
        Directory.CreateDirectory(SetlistFolder)
        setlist.Save(setlistFile)
        Return setlistFile
    End Function

    Protected Const NextSectionNote As Byte = 60
    Protected Const PreviousSectionNote As Byte = 62
    Protected Const NextSongNote As Byte = 64
    Protected Const BlackoutNote As Byte = 65

    ''' <summary>
    ''' In Settings, turns MIDI on, selects the second device ("Pads"), learns the four notes above
    ''' from it and saves them.
    ''' </summary>
    Protected Sub SaveMidiSettings(ByVal main As frm_MainForm)
        Dim settings As frm_Settings = Open(Of frm_Settings)(AddressOf main.SettingsToolStripMenuItem.PerformClick)
        ClickOn(settings.chkbox_midi)
        settings.combo_MidiDevices.SelectedIndex = 1
        settings.btn_SelectDevice.PerformClick()
        Learn(settings.btn_NextSectionListen, settings.btn_NextSectionStop, settings.txt_NextSection, NextSectionNote)
        Learn(settings.btn_PreviousSectionListen, settings.btn_PreviousSectionStop, settings.txt_PreviousSection, PreviousSectionNote)
        Learn(settings.btn_NextSongListen, settings.btn_NextSongStop, settings.txt_NextSong, NextSongNote)
        Learn(settings.btn_BlackOutListen, settings.btn_BlackOutStop, settings.txt_Blackout, BlackoutNote)
        settings.btn_Save.PerformClick()
    End Sub

    ''' <summary>Listen, a note on "Pads" until the box shows it, then Stop.</summary>
    Protected Sub Learn(ByVal listen As Button, ByVal [stop] As Button, ByVal box As TextBox, ByVal note As Byte)
        Dim before As String = box.Text
        listen.PerformClick()
        PlayNote("Pads", note)
        Pump(Function() box.Text <> before)
        [stop].PerformClick()
    End Sub

End Class
