Imports Midi

''' <summary>
''' Listens to one MIDI input during preview. When a note matches the nextSection value under the
''' preview key, it asks the open song manager for the next section.
''' </summary>
Public Class PreviewSummarizer


    Private inputDevice As InputDevice
    ' The context of the window thread that creates this listener.
    Private ReadOnly windowContext As Threading.SynchronizationContext = Threading.SynchronizationContext.Current

    ' Our constructor captures the instance of our inputDevice
    ' and registers some events
    Public Sub New(ByVal inputDevice As InputDevice)
        Me.inputDevice = inputDevice
        AddHandler inputDevice.NoteOn, AddressOf Me.NoteOn
        AddHandler inputDevice.NoteOff, AddressOf Me.NoteOff
    End Sub

    ' Receives the note on message
    Public Sub NoteOn(ByVal msg As NoteOnMessage)

        SyncLock Me
            ' Check to see if this note is the current preview note and
            ' perform a new preview if necessary.
            Dim noteValue, noteOctave, noteName, currentPreviewRegistryPath As String
            Dim currentMidiTime As Long
            ' Get the current preview note, if there is one
            currentPreviewRegistryPath = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "activeMidiDevicePath", "")

            'Get the value for the current note
            noteValue = msg.Pitch.NotePreferringSharps().ToString
            'Get the current note's octave
            noteOctave = msg.Pitch.Octave().ToString
            'Concatenate the two to get a note name
            noteName = noteValue + noteOctave

            ' Check to see if the noteName is nextsection
            Dim nextPreviewObject As String
            nextPreviewObject = My.Computer.Registry.GetValue(currentPreviewRegistryPath, "nextSection", "")

            ' Get the last time the note rang so we don't perform this function twice in a row.
            currentMidiTime = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "lastMidiTime", 0)

            ' Get the current time as a long so we can compare

            Dim baseDate As New DateTime(1970, 1, 1)
            Dim currentDateInMilliseconds As Long

            currentDateInMilliseconds = (DateTime.UtcNow - baseDate).TotalMilliseconds()
            ' A note is acted on only if at least 1000 ms have passed since the last accepted
            ' note. With notes at 5000 and 5600, the second is dropped; a note at 6000 would run.
            ' Any accepted note starts a new window, whether it matched or not.
            If currentDateInMilliseconds - currentMidiTime >= 1000 Then
                ' The song manager is looked up and called on its window's thread, not on the MIDI
                ' input's.
                windowContext.Send(Sub()
                    Select Case noteName
                        Case nextPreviewObject
                            System.Console.WriteLine("Next section called by MIDI")
                            Dim currentPreviewType As String
                            currentPreviewType = "frm_ManageSongs"

                            ' Find the currentPreviewInstance

                            Dim instance = (From form In Application.OpenForms.Cast(Of Object)() Where form.GetType().Name = currentPreviewType Select form).FirstOrDefault()

                            ' If instance is nothing, the form is no longer open.
                            If Not instance Is Nothing Then
                                ' CallNextSection
                                instance.NextSection()
                            End If

                    End Select
                End Sub, Nothing)
                ' ShowtimeSummarizer reads and writes this same value, so notes in preview and in
                ' the show share one 1000 ms window.
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "lastMidiTime", currentDateInMilliseconds)

            End If
        End SyncLock

    End Sub

    ' Receives the note off message
    Public Sub NoteOff(ByVal msg As NoteOffMessage)
        SyncLock Me
            System.Console.WriteLine("Noteoff")
        End SyncLock
    End Sub

End Class
