' Stand-in for the MIDI output device (there is no MIDI device on these machines).
' It makes no sound: every message frmControl sends is written as one line to standard output,
' "<ms since Open> ms <NoteOn|NoteOff|ProgramChange> ch=<channel> key=<key> vel=<velocity>"
' (for ProgramChange, key is the program number), so that a run can be read.
Public Class MidiOut
    Private Clock As Stopwatch

    Public Sub Open()
        Clock = Stopwatch.StartNew()
    End Sub

    Public Sub Close()
        Clock = Nothing
    End Sub

    Public Sub ProgramChange(ByVal Channel As Integer, ByVal Program As Integer)
        Send("ProgramChange", Channel, Program, 0)
    End Sub

    Public Sub NoteOn(ByVal Channel As Integer, ByVal Key As Integer, ByVal Velocity As Integer)
        Send("NoteOn", Channel, Key, Velocity)
    End Sub

    Public Sub NoteOff(ByVal Channel As Integer, ByVal Key As Integer)
        Send("NoteOff", Channel, Key, 0)
    End Sub

    ' A closed device takes no messages.
    Private Sub Send(ByVal Kind As String, ByVal Channel As Integer, ByVal Key As Integer, ByVal Velocity As Integer)
        If Clock Is Nothing Then Return
        Console.WriteLine(CStr(Clock.ElapsedMilliseconds) & " ms " & Kind & " ch=" & CStr(Channel) & " key=" & CStr(Key) & " vel=" & CStr(Velocity))
    End Sub
End Class
