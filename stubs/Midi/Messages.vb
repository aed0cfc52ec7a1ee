' Stand-in for the MIDI input library's note messages (see InputDevice.vb).

Public Class NoteOnMessage

    Public Sub New(ByVal pitch As Pitch)
        Me.Pitch = pitch
    End Sub

    Public ReadOnly Property Pitch As Pitch

End Class

' ShowTime reads nothing from a note-off message.
Public Class NoteOffMessage
End Class

''' <summary>
''' A MIDI note number; note 60 is C4.
''' </summary>
Public Structure Pitch

    Private Shared ReadOnly noteNames As String() = {"C", "C#", "D", "D#", "E", "F", "F#", "G", "G#", "A", "A#", "B"}

    Private ReadOnly number As Integer

    Public Sub New(ByVal number As Integer)
        Me.number = number
    End Sub

    Public Function NotePreferringSharps() As String
        Return noteNames(number Mod 12)
    End Function

    Public Function Octave() As Integer
        Return number \ 12 - 1
    End Function

End Structure
