Imports Midi

''' <summary>
''' Learn mode for the MIDI settings window. Each incoming note is written into every mapping box
''' whose Stop button is enabled.
''' </summary>
Public Class SettingsSummarizer

    Private inputDevice As InputDevice
    ''' <summary>
    ''' This is the window whose buttons are read and whose text boxes are written. It has to stay
    ''' usable for as long as the device raises notes.
    ''' </summary>
    Dim callerInstance As frm_Settings

    ' Our constructor captures the instance of our inputDevice
    ' and registers some events
    Public Sub New(ByVal inputDevice As InputDevice, ByVal caller As frm_Settings)
        Me.inputDevice = inputDevice
        AddHandler inputDevice.NoteOn, AddressOf Me.NoteOn
        AddHandler inputDevice.NoteOff, AddressOf Me.NoteOff
        callerInstance = caller
    End Sub

    ' Receives the note on message
    Public Sub NoteOn(ByVal msg As NoteOnMessage)

        SyncLock Me

            ' Convert the note to a string.
            Dim noteValue, noteOctave, noteName As String

            'Get the value for the current note
            noteValue = msg.Pitch.NotePreferringSharps().ToString
            'Get the current note's octave
            noteOctave = msg.Pitch.Octave().ToString
            'Concatenate the two to get a note name
            noteName = noteValue + noteOctave

            ' Don't need to explicitly lock this to the UI.
            ' This'll take care of itself.

            If callerInstance.btn_NextSectionStop.Enabled = True Then

                ' Set the value of the next section box.
                Me.SetNextSectionText(noteName)
            End If
            ' The checks are independent, so one note fills every box that is still listening, not
            ' just the first.
            If callerInstance.btn_PreviousSectionStop.Enabled = True Then
                Me.SetPreviousSectionText(noteName)
            End If
            If callerInstance.btn_NextSongStop.Enabled = True Then
                Me.SetNextSongText(noteName)
            End If
            If callerInstance.btn_BlackOutStop.Enabled = True Then
                Me.SetBlackoutText(noteName)
            End If

            ' This prints only the pitch, without the octave, while the boxes receive pitch plus
            ' octave.
            System.Console.WriteLine("Note: " + noteValue)

        End SyncLock
    End Sub

    ' Receives the note off message
    Public Sub NoteOff(ByVal msg As NoteOffMessage)
        SyncLock Me
        End SyncLock
    End Sub

    ' Use this delegate to set the value of the next section text box.
    Private Delegate Sub SetNextSectionTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Called on the MIDI thread. Invoke runs this same method again on the window's thread, where
    ''' InvokeRequired is false. It blocks until the text is set, while NoteOn still holds this
    ''' instance's lock.
    ''' </summary>
    Private Sub SetNextSectionText(ByVal [text] As String)

        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If callerInstance.txt_NextSection.InvokeRequired Then
            Dim d As New SetNextSectionTextCallback(AddressOf SetNextSectionText)
            callerInstance.Invoke(d, New Object() {[text]})
        Else
            callerInstance.txt_NextSection.Text = [text]
        End If

    End Sub

    Private Delegate Sub SetPreviousSectionTextCallback(ByVal [text] As String)

    Private Sub SetPreviousSectionText(ByVal [text] As String)

        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If callerInstance.txt_PreviousSection.InvokeRequired Then
            Dim d As New SetPreviousSectionTextCallback(AddressOf SetPreviousSectionText)
            callerInstance.Invoke(d, New Object() {[text]})
        Else
            callerInstance.txt_PreviousSection.Text = [text]
        End If

    End Sub

    ' Use this delegate to set the value of the next song text box.
    Private Delegate Sub SetNextSongTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Same pattern as SetNextSectionText: a cross-thread call is passed to the window's thread and
    ''' waits for it to finish.
    ''' </summary>
    Private Sub SetNextSongText(ByVal [text] As String)

        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If callerInstance.txt_NextSong.InvokeRequired Then
            Dim d As New SetNextSongTextCallback(AddressOf SetNextSongText)
            callerInstance.Invoke(d, New Object() {[text]})
        Else
            callerInstance.txt_NextSong.Text = [text]
        End If

    End Sub

    ' Use this delegate to set the blackout text.
    Private Delegate Sub SetBlackoutTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Same pattern again, this time for the blackout box.
    ''' </summary>
    Private Sub SetBlackoutText(ByVal [text] As String)

        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If callerInstance.txt_Blackout.InvokeRequired Then
            Dim d As New SetBlackoutTextCallback(AddressOf SetBlackoutText)
            callerInstance.Invoke(d, New Object() {[text]})
        Else
            callerInstance.txt_Blackout.Text = [text]
        End If

    End Sub
End Class
