Public Class frmControl

    Private Const Channel As Integer = 0
    Private Const Velocity As Integer = 100
    ' MIDI output; stubs/MidiOut.vb stands in for the device.
    Private Midi As New MidiOut
    ' The area sounded at the next step, the area playback started at, and the highlighted area.
    Private PlayArea As Integer
    Private FirstArea As Integer
    Private LitArea As Integer
    ' Keys sounding now, and the area at which each one stops.
    Private SoundKeys As New List(Of Integer)
    Private SoundEnds As New List(Of Integer)

    Private Sub frmControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Top = 0
        Left = 0
        lblProgramChange.Text = fMessage.StringWord(652)
    End Sub

    Private Sub trbTempo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbTempo.ValueChanged
        lblTempo.Text = "BPM=" & CStr(trbTempo.Value)
        ' Not while the form is being built: the score globals do not exist yet.
        If Created Then Score.Tempo = CShort(trbTempo.Value)
    End Sub

    Private Sub nudProgramChange_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudProgramChange.ValueChanged
        If Created Then Score.Instruments = CShort(nudProgramChange.Value)
        If TimerPlay.Enabled Then Midi.ProgramChange(Channel, CInt(nudProgramChange.Value))
    End Sub

    Private Sub TimerPlay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPlay.Tick
        PlayStep()
    End Sub

    '*************************************************************************************************
    '　処理概要　：StartArea から演奏する (1区間ずつ、テンポに合わせて)
    '*************************************************************************************************
    Public Sub Play_Music(ByVal StartArea As Integer)
        If Score.Bars = 0 Or TimerPlay.Enabled Then Return
        If StartArea < 1 Or StartArea > Score.AreaCount Then StartArea = 1
        FirstArea = StartArea
        PlayArea = StartArea
        Midi.Open()
        Midi.ProgramChange(Channel, CInt(nudProgramChange.Value))
        TimerPlay.Enabled = True
        PlayStep()
    End Sub

    '*************************************************************************************************
    '　処理概要　：一時停止 (次の演奏は次の区間から)
    '*************************************************************************************************
    Public Sub Pause_Music()
        If Not TimerPlay.Enabled Then Return
        TimerPlay.Enabled = False
        For Each Key As Integer In SoundKeys
            Midi.NoteOff(Channel, Key)
        Next
        SoundKeys.Clear()
        SoundEnds.Clear()
        Midi.Close()
        Highlight(0)
        StartPlayArea = PlayArea
    End Sub

    '*************************************************************************************************
    '　処理概要　：停止 (次の演奏は入力中の区間か最初から)
    '*************************************************************************************************
    Public Sub Stop_Music()
        Pause_Music()
        StartPlayArea = If(CurInsertArea > 0, CurInsertArea, 1)
    End Sub

    Public Sub PlayStop_Music()
        If TimerPlay.Enabled Then
            Stop_Music()
        Else
            Play_Music(StartPlayArea)
        End If
    End Sub

    ' One area: notes ending here stop, notes starting here sound, the area is highlighted.
    Private Sub PlayStep()
        If PlayArea > Score.AreaCount Then
            Stop_Music()
            Return
        End If
        For i As Integer = SoundKeys.Count - 1 To 0 Step -1
            If SoundEnds(i) <= PlayArea Then
                Midi.NoteOff(Channel, SoundKeys(i))
                SoundKeys.RemoveAt(i)
                SoundEnds.RemoveAt(i)
            End If
        Next
        For Index As Integer = 1 To colNotes.Count
            If cNote.Enabled(Index) And cNote.Item(Index) = PlayArea Then
                ' A note tied from the one before is held over, not struck again, unless
                ' playback starts on it.
                If PlayArea = FirstArea Or Not IsTied(cNote.TieIndexPre(Index)) Then
                    Midi.NoteOn(Channel, cNote.PitchNumber(Index), Velocity)
                    SoundKeys.Add(cNote.PitchNumber(Index))
                    SoundEnds.Add(EndArea(Index))
                End If
            End If
        Next
        Highlight(PlayArea)
        ' Read at every step, so moving the tempo bar acts at once. One area is 1/Resolution beat.
        TimerPlay.Interval = CInt(60000 / (trbTempo.Value * Score.Resolution))
        PlayArea += 1
    End Sub

    Private Function IsTied(ByVal TieIndex As Integer) As Boolean
        Return TieIndex > 0 AndAlso Tie.Enabled(TieIndex)
    End Function

    ' The area after the note and the notes tied on to it. Duration is in whole notes.
    Private Function EndArea(ByVal Index As Integer) As Integer
        Do While IsTied(cNote.TieIndex(Index))
            Index = Tie.NoteIndex2(cNote.TieIndex(Index))
        Loop
        Return cNote.Item(Index) + Math.Max(1, CInt(cNote.Duration(Index) * Score.TimeSignature_Lower * Score.Resolution))
    End Function

    ' The playing area's position label is coloured; the one before gets its own colour back.
    Private Sub Highlight(ByVal Area As Integer)
        If LitArea > 0 Then
            fMain.CheckNotePitch(LitArea)
            If LitArea = CurInsertArea Then DirectCast(collblPos(LitArea), Label).BackColor = clrCurInsert
        End If
        LitArea = Area
        If Area > 0 Then DirectCast(collblPos(Area), Label).BackColor = Color.Gold
    End Sub

End Class
