Imports Midi

''' <summary>
''' Live-show MIDI handler. It maps notes to next section, next song, previous section and blackout
''' on the open ShowTime window.
''' </summary>
Public Class ShowtimeSummarizer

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

        ' This serialises notes for this instance only; PreviewSummarizer takes its own separate
        ' lock.
        SyncLock Me

            ' Convert the note to a string.
            Dim noteValue, noteOctave, noteName As String

            ' Get the value for the current note
            noteValue = msg.Pitch.NotePreferringSharps().ToString
            'Get the current note's octave
            noteOctave = msg.Pitch.Octave().ToString
            'Concatenate the two to get a note name
            noteName = noteValue + noteOctave

            System.Console.WriteLine("Note: " + noteValue)

            Dim nextSectionObject, nextSongObject As String
            'Get the current mididevicename
            Dim currentMidiDevicePath As String
            ' This is the full registry key path of the active device. The four note mappings are
            ' read from it on every note, so changes made in settings apply without a restart.
            currentMidiDevicePath = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "activeMidiDevicePath", "")

            ' Check to see if the noteName is nextsection
            nextSectionObject = My.Computer.Registry.GetValue(currentMidiDevicePath, "nextSection", "")
            Dim previousSectionObject As String
            previousSectionObject = My.Computer.Registry.GetValue(currentMidiDevicePath, "previousSection", "")
            nextSongObject = My.Computer.Registry.GetValue(currentMidiDevicePath, "nextSong", "")
            Dim blackoutObject As String
            blackoutObject = My.Computer.Registry.GetValue(currentMidiDevicePath, "blackOut", "")

            ' Get the last time the note rang so we don't perform this function twice in a row.
            Dim currentMidiTime As Long
            currentMidiTime = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "lastMidiTime", 0)

            ' Get the current time as a long so we can compare

            Dim baseDate As New DateTime(1970, 1, 1)
            Dim currentDateInMilliseconds As Long

            ' TotalMilliseconds is a Double; assigning it to a Long rounds it to whole
            ' milliseconds since the start of 1970 in UTC, which a change of local time leaves as
            ' it is.
            currentDateInMilliseconds = (DateTime.UtcNow - baseDate).TotalMilliseconds()
            ' Same 1000 ms gap as in preview, sharing lastMidiTime. Any accepted note starts the
            ' next window, whether it matched or not.
            If currentDateInMilliseconds - currentMidiTime >= 1000 Then
                ' The window is looked up and called on its own thread, not on the MIDI input's.
                windowContext.Send(Sub()
                    ' The first matching Case wins, so a note mapped to more than one action fires only
                    ' one. The priority is next section, then next song, then previous section, then
                    ' blackout.
                    Select Case noteName
                        Case nextSectionObject

                            System.Console.WriteLine("Next section called by MIDI")
                            Dim currentShowtimeType As String
                            ' The form is looked up by type name on every note; if the window is closed or
                            ' the class is renamed, the action is skipped. The call is late bound, so the
                            ' method name must exist on the form at run time.
                            currentShowtimeType = "frm_ShowTime"

                            ' Find the current ShowTime instance

                            Dim instance = (From form In Application.OpenForms.Cast(Of Object)() Where form.GetType().Name = currentShowtimeType Select form).FirstOrDefault()

                            ' If instance is nothing, the form is no longer open.
                            If Not instance Is Nothing Then
                                    ' CallNextSection
                                    instance.nextSection()
                            End If

                        Case nextSongObject

                            System.Console.WriteLine("Next song called by MIDI")
                            Dim currentShowtimeType As String
                            currentShowtimeType = "frm_ShowTime"

                            ' Find the current ShowTime instance

                            Dim instance = (From form In Application.OpenForms.Cast(Of Object)() Where form.GetType().Name = currentShowtimeType Select form).FirstOrDefault()

                            ' If instance is nothing, the form is no longer open.
                            If Not instance Is Nothing Then
                                    ' CallNextSong
                                    instance.nextSong()
                            End If

                        Case previousSectionObject

                            System.Console.WriteLine("Previous section called by MIDI")
                            Dim currentShowtimeType As String
                            currentShowtimeType = "frm_ShowTime"

                            ' Find the current ShowTime instance

                            Dim instance = (From form In Application.OpenForms.Cast(Of Object)() Where form.GetType().Name = currentShowtimeType Select form).FirstOrDefault()

                            ' If instance is nothing, the form is no longer open.
                            If Not instance Is Nothing Then
                                    ' CallPreviousSection
                                    instance.previousSection()
                            End If

                        Case blackoutObject

                            System.Console.WriteLine("Blackout called by MIDI")
                            Dim currentShowtimeType As String
                            currentShowtimeType = "frm_ShowTime"

                            ' Find the current ShowTime instance

                            Dim instance = (From form In Application.OpenForms.Cast(Of Object)() Where form.GetType().Name = currentShowtimeType Select form).FirstOrDefault()

                            ' If instance is nothing, the form is no longer open.
                            If Not instance Is Nothing Then
                                    ' CallBlackout
                                    instance.blackout()
                            End If
                    End Select
                End Sub, Nothing)
                ' Written only after an accepted note, so dropped notes never extend the wait.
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
