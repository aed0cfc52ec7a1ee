' Stand-in for the MIDI input library that ShowTime imports (namespace Midi, this project's root
' namespace). A MIDI device is hardware, so here a device is a plain file: every file in the folder
' named by the environment variable MIDI_INPUT_DIR is one input device, named after the file. Raw
' MIDI bytes appended to the file while the device receives are its incoming messages, so
'   printf '\x90\x3c\x64' >> "$MIDI_INPUT_DIR/Pads"
' plays C4 on the device "Pads".

Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Threading

Public Class InputDevice

    Public Event NoteOn(ByVal msg As NoteOnMessage)
    Public Event NoteOff(ByVal msg As NoteOffMessage)

    ' One object per file, so every look-up of a device hands back the one that was opened.
    Private Shared ReadOnly knownDevices As New Dictionary(Of String, InputDevice)

    Private ReadOnly path As String
    Private receiver As Thread
    Private receiving As Boolean
    Private opened As Boolean

    Private Sub New(ByVal path As String)
        Me.path = path
    End Sub

    ''' <summary>
    ''' The devices in MIDI_INPUT_DIR, in name order; none when it is unset or missing.
    ''' </summary>
    Public Shared ReadOnly Property InstalledDevices As ReadOnlyCollection(Of InputDevice)
        Get
            Dim devices As New List(Of InputDevice)
            Dim folder As String = Environment.GetEnvironmentVariable("MIDI_INPUT_DIR")
            If Not String.IsNullOrEmpty(folder) AndAlso Directory.Exists(folder) Then
                Dim files As String() = Directory.GetFiles(folder)
                Array.Sort(files, StringComparer.Ordinal)
                SyncLock knownDevices
                    For Each file As String In files
                        If Not knownDevices.ContainsKey(file) Then
                            knownDevices(file) = New InputDevice(file)
                        End If
                        devices.Add(knownDevices(file))
                    Next
                End SyncLock
            End If
            Return devices.AsReadOnly()
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return System.IO.Path.GetFileName(path)
        End Get
    End Property

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return opened
        End Get
    End Property

    Public ReadOnly Property IsReceiving As Boolean
        Get
            Return receiving
        End Get
    End Property

    Public Sub Open()
        opened = True
    End Sub

    Public Sub Close()
        opened = False
    End Sub

    ''' <summary>
    ''' Reads, on a thread of its own, the bytes appended to the device's file from now on. The
    ''' clock is not used: messages are raised as they arrive.
    ''' </summary>
    Public Sub StartReceiving(ByVal clock As Object)
        receiving = True
        Dim start As Long = New FileInfo(path).Length
        receiver = New Thread(Sub() Receive(start))
        receiver.IsBackground = True
        receiver.Start()
    End Sub

    ' The thread is not waited for: a handler may be waiting on the window that calls this.
    Public Sub StopReceiving()
        receiving = False
    End Sub

    Public Sub RemoveAllEventHandlers()
        NoteOnEvent = Nothing
        NoteOffEvent = Nothing
    End Sub

    Private Sub Receive(ByVal position As Long)
        Dim message As New List(Of Byte)
        Dim thisThread As Thread = Thread.CurrentThread
        While receiving AndAlso receiver Is thisThread
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                stream.Position = position
                Dim value As Integer = stream.ReadByte()
                While value >= 0
                    ' A status byte starts a new message; a note message has two data bytes.
                    If value >= &H80 Then
                        message.Clear()
                    End If
                    message.Add(CByte(value))
                    If message.Count = 3 Then
                        Dispatch(message(0), message(1), message(2))
                        message.Clear()
                    End If
                    value = stream.ReadByte()
                End While
                position = stream.Position
            End Using
            Thread.Sleep(10)
        End While
    End Sub

    Private Sub Dispatch(ByVal status As Byte, ByVal note As Byte, ByVal velocity As Byte)
        Dim kind As Integer = status And &HF0
        If kind = &H90 AndAlso velocity > 0 Then
            RaiseEvent NoteOn(New NoteOnMessage(New Pitch(note)))
        ElseIf kind = &H80 OrElse kind = &H90 Then
            RaiseEvent NoteOff(New NoteOffMessage())
        End If
    End Sub

End Class
