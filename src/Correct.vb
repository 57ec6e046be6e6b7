''' <summary>
''' Harmony checker. The one instance cCorrect does the checking; every fault it finds is another
''' Correct kept in colCorrect, holding the areas, the message number and the voices concerned.
''' Only areas with all four voices (PitchNoteCount 4) and an enabled chord box are checked.
''' </summary>
Public Class Correct
    Private cCheckArea1 As Integer
    Private cCheckArea2 As Integer
    Private cEnabled As Boolean
    Private cMessageNo As Integer
    Private cVoice1 As Short
    Private cVoice2 As Short

    ''' <summary>
    ''' Chords each degree (I to VII) may move to, by degree; a degree may always repeat.
    ''' </summary>
    Private ReadOnly SequenceTable() As String = {"", "1234567", "257", "346", "1245", "156", "2456", "17"}

    Public Sub New()
    End Sub

    Public Sub New(ByVal Area1 As Integer, ByVal Area2 As Integer, ByVal MessageNo As Integer, ByVal Voice1 As Short, ByVal Voice2 As Short)
        cCheckArea1 = Area1
        cCheckArea2 = Area2
        cMessageNo = MessageNo
        cVoice1 = Voice1
        cVoice2 = Voice2
        cEnabled = True
    End Sub

    ''' <summary>
    ''' Earlier area of the fault; both areas are the same for a fault inside one area.
    ''' </summary>
    Public Property CheckArea1() As Integer
        Get
            CheckArea1 = cCheckArea1
        End Get
        Set(ByVal Value As Integer)
            cCheckArea1 = Value
        End Set
    End Property

    Public Property CheckArea2() As Integer
        Get
            CheckArea2 = cCheckArea2
        End Get
        Set(ByVal Value As Integer)
            cCheckArea2 = Value
        End Set
    End Property

    ''' <summary>
    ''' False hides the fault from the message list.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Enabled = cEnabled
        End Get
        Set(ByVal Value As Boolean)
            cEnabled = Value
        End Set
    End Property

    ''' <summary>
    ''' fMessage.StringWord index of the rule text.
    ''' </summary>
    Public Property MessageNo() As Integer
        Get
            MessageNo = cMessageNo
        End Get
        Set(ByVal Value As Integer)
            cMessageNo = Value
        End Set
    End Property

    ''' <summary>
    ''' 1 Bass, 2 Tenor, 3 Alto, 4 Soprano, 0 none.
    ''' </summary>
    Public Property Voice1() As Short
        Get
            Voice1 = cVoice1
        End Get
        Set(ByVal Value As Short)
            cVoice1 = Value
        End Set
    End Property

    Public Property Voice2() As Short
        Get
            Voice2 = cVoice2
        End Get
        Set(ByVal Value As Short)
            cVoice2 = Value
        End Set
    End Property

    '*************************************************************************************************
    '　処理概要　：エリアの音が作る和音を返す（指定の和音を優先）。無ければ 0
    '*************************************************************************************************
    Public Function CheckChord(ByVal ChordIndex As Integer, ByVal Area As Integer) As Short
        CheckChord = FindChord(ChordIndex, Area, ScorePlus.NotHarmony)
    End Function

    '*************************************************************************************************
    '　処理概要　：エリアの与えられた声部（1 バス、4 ソプラノ、0 全声部）に合う和音の一覧
    '*************************************************************************************************
    Public Function GetAreaChordCollection(ByVal Area As Integer, ByVal AreaPitchSequence As Short) As Collection
        Dim AreaChords As New Collection
        If Area < 1 Then Return AreaChords
        Dim Pitch() As Short = AreaPitch(Area)
        For Each Key As Chord In colChords
            If (Key.Index >= 1000) = Score.IsMinor(Area) Then
                Dim IsAgree As Boolean = True
                For Voice As Short = 1 To 4
                    If Pitch(Voice) >= 0 Then
                        If AreaPitchSequence = Voice Or (AreaPitchSequence = 0 And (Voice = 1 Or Not ScorePlus.NotHarmony)) Then
                            If Not IsChordTone(Key, Voice, Rel(Pitch(Voice), Area)) Then IsAgree = False
                        End If
                    End If
                Next
                If IsAgree Then AreaChords.Add(Key)
            End If
        Next
        Return AreaChords
    End Function

    '*************************************************************************************************
    '　処理概要　：和音の連結の可否。0 = 可、1 = 禁止の連結、2 = 弱拍から次の小節の強拍へ同じ和音
    '*************************************************************************************************
    Public Function ChordSequence(ByVal PreChordIndex As Integer, ByVal ChordIndex As Integer, ByVal PreBar As Integer, ByVal Bar As Integer, ByVal PreBeat As Integer, ByVal Beat As Integer) As Short
        Dim PreKey As Chord = Chord.Find(PreChordIndex)
        Dim Key As Chord = Chord.Find(ChordIndex)
        If PreKey Is Nothing Or Key Is Nothing Then Return 0
        Dim PreDegree As Short = Degree(PreKey)
        Dim CurDegree As Short = Degree(Key)
        If PreChordIndex = ChordIndex Then
            If Bar > PreBar And Beat = 1 And PreBeat > 1 Then Return 2
            Return 0
        End If
        If IsCadential(PreKey) Then
            ' The cadential 6-4 chord goes only to V.
            If CurDegree <> 5 Then Return 1
        ElseIf IsCadential(Key) Then
            If Not "1246".Contains(CStr(PreDegree)) Then Return 1
        ElseIf Not SequenceTable(PreDegree).Contains(CStr(CurDegree)) Then
            Return 1
        End If
        Return 0
    End Function

    '*************************************************************************************************
    '　処理概要　：楽譜全体を検査して colCorrect を作り直す。誤りの数を返す
    '*************************************************************************************************
    Public Function Correct_All(ByVal Display As Boolean) As Integer
        colCorrect.Clear()
        For Area As Integer = 1 To colChordLabel.Count
            If IsCheckArea(Area) Then
                CheckSingleArea(Area)
                Dim NextArea As Integer = NextCheckArea(Area)
                If NextArea > 0 Then CheckPair(Area, NextArea)
            End If
        Next
        If Display And My.Forms.frmBase.nudCorrection.Value > 0 Then fMessage.ReMake_Message()
        Return colCorrect.Count
    End Function

    '*************************************************************************************************
    '　処理概要　：リアルタイム修正。エリアと前後のエリアを検査し直す
    '*************************************************************************************************
    Public Sub Correct_Area(ByVal Area As Integer)
        If My.Forms.frmBase.nudCorrection.Value <> 2 Then Exit Sub
        For Counter As Integer = colCorrect.Count To 1 Step -1
            Dim CheckCorrect As Correct = DirectCast(colCorrect(Counter), Correct)
            If CheckCorrect.CheckArea1 <= Area And CheckCorrect.CheckArea2 >= Area Then colCorrect.Remove(Counter)
        Next
        If IsCheckArea(Area) Then
            CheckSingleArea(Area)
            Dim PreArea As Integer = 0
            For Counter As Integer = Area - 1 To 1 Step -1
                If IsNeighbour(Counter) Then
                    PreArea = Counter
                    Exit For
                End If
            Next
            If PreArea > 0 AndAlso IsCheckArea(PreArea) Then CheckPair(PreArea, Area)
            Dim NextArea As Integer = NextCheckArea(Area)
            If NextArea > 0 Then CheckPair(Area, NextArea)
        End If
        fMessage.ReMake_Message()
    End Sub

    ''' <summary>
    ''' Faults inside one area: range, crossing, spacing, chord, half cadence.
    ''' </summary>
    Private Sub CheckSingleArea(ByVal Area As Integer)
        Dim Pitch() As Short = AreaPitch(Area)
        Dim CheckLabel As ChordLabel = DirectCast(colChordLabel(Area), ChordLabel)
        Dim RangeL() As Short = {0, Score.RangeBasL, Score.RangeTnrL, Score.RangeAltL, Score.RangeSopL}
        Dim RangeH() As Short = {0, Score.RangeBasH, Score.RangeTnrH, Score.RangeAltH, Score.RangeSopH}
        For Voice As Short = 1 To 4
            If Pitch(Voice) < RangeL(Voice) Or Pitch(Voice) > RangeH(Voice) Then AddCorrect(Area, Area, 600, Voice, 0)
        Next
        For Voice As Short = 1 To 3
            If Pitch(Voice) > Pitch(Voice + 1) Then AddCorrect(Area, Area, 601, Voice, Voice + 1)
        Next
        If Not ScorePlus.OverInterval Then
            For Voice As Short = 2 To 3
                If Pitch(Voice + 1) - Pitch(Voice) > 12 Then AddCorrect(Area, Area, 602, Voice, Voice + 1)
            Next
        End If

        Dim FoundChord As Short = CheckChord(CheckLabel.ChordIndex, Area)
        If FoundChord = 0 Then
            ' A chord that fits apart from some upper voices: those voices hold non-chord tones.
            Dim Key As Chord = Chord.Find(FindChord(CheckLabel.ChordIndex, Area, True))
            If Key Is Nothing Then
                AddCorrect(Area, Area, 209, 0, 0)
            Else
                For Voice As Short = 2 To 4
                    If Not IsChordTone(Key, Voice, Rel(Pitch(Voice), Area)) Then AddCorrect(Area, Area, 603, Voice, 0)
                Next
            End If
        ElseIf CheckLabel.ChordIndex > 0 And FoundChord <> CheckLabel.ChordIndex Then
            AddCorrect(Area, Area, 208, 0, 0)
        End If
        If CheckLabel.HalfCadence And AreaChord(Area) <> 4 - (1000 * CShort(Score.IsMinor(Area))) Then
            AddCorrect(Area, Area, 604, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Faults between two neighbouring checked areas: parallel fifths and octaves, progression.
    ''' </summary>
    Private Sub CheckPair(ByVal Area1 As Integer, ByVal Area2 As Integer)
        Dim Pitch1() As Short = AreaPitch(Area1)
        Dim Pitch2() As Short = AreaPitch(Area2)
        For Voice1 As Short = 1 To 3
            For Voice2 As Short = Voice1 + 1 To 4
                ' Only when both voices move.
                If Pitch1(Voice1) <> Pitch2(Voice1) And Pitch1(Voice2) <> Pitch2(Voice2) Then
                    Dim Interval1 As Integer = Math.Abs(Pitch1(Voice2) - Pitch1(Voice1)) Mod 12
                    Dim Interval2 As Integer = Math.Abs(Pitch2(Voice2) - Pitch2(Voice1)) Mod 12
                    If Interval1 = 7 And Interval2 = 7 Then AddCorrect(Area1, Area2, 605, Voice1, Voice2)
                    If Interval1 = 0 And Interval2 = 0 Then AddCorrect(Area1, Area2, 606, Voice1, Voice2)
                End If
            Next
        Next
        Dim Label1 As ChordLabel = DirectCast(colChordLabel(Area1), ChordLabel)
        Dim Label2 As ChordLabel = DirectCast(colChordLabel(Area2), ChordLabel)
        Select Case ChordSequence(AreaChord(Area1), AreaChord(Area2), Label1.Bar, Label2.Bar, Label1.Beat, Label2.Beat)
            Case 1
                AddCorrect(Area1, Area2, 607, 0, 0)
            Case 2
                AddCorrect(Area1, Area2, 608, 0, 0)
        End Select
    End Sub

    Private Sub AddCorrect(ByVal Area1 As Integer, ByVal Area2 As Integer, ByVal MessageNo As Integer, ByVal Voice1 As Short, ByVal Voice2 As Short)
        colCorrect.Add(New Correct(Area1, Area2, MessageNo, Voice1, Voice2))
    End Sub

    ''' <summary>
    ''' The chosen chord of the area, else the chord its notes form.
    ''' </summary>
    Private Function AreaChord(ByVal Area As Integer) As Integer
        Dim CheckLabel As ChordLabel = DirectCast(colChordLabel(Area), ChordLabel)
        If CheckLabel.ChordIndex > 0 Then Return CheckLabel.ChordIndex
        Return CheckChord(0, Area)
    End Function

    ''' <summary>
    ''' Visible, enabled, holding notes: the areas PreChord and SelectChord look at.
    ''' </summary>
    Private Function IsNeighbour(ByVal Area As Integer) As Boolean
        Dim CheckLabel As ChordLabel = DirectCast(colChordLabel(Area), ChordLabel)
        Return CheckLabel.Visible And CheckLabel.EnabledChordBox And CurrentArea(Area, "NoteCount") > 0
    End Function

    Private Function IsCheckArea(ByVal Area As Integer) As Boolean
        Return IsNeighbour(Area) AndAlso CurrentArea(Area, "PitchNoteCount") = 4
    End Function

    ''' <summary>
    ''' The next neighbouring area if it is complete, else 0.
    ''' </summary>
    Private Function NextCheckArea(ByVal Area As Integer) As Integer
        For Counter As Integer = Area + 1 To colChordLabel.Count
            If IsNeighbour(Counter) Then
                If IsCheckArea(Counter) Then Return Counter
                Return 0
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Pitch of each voice (1 to 4) in the area: its latest note at or before the area in the same
    ''' bar; -1 when the voice has none.
    ''' </summary>
    Private Function AreaPitch(ByVal Area As Integer) As Short()
        Dim Pitch() As Short = {-1, -1, -1, -1, -1}
        Dim PitchArea(4) As Integer
        If Area < 1 Then Return Pitch
        Dim Bar As Integer = BarsForArea(Area)
        For Index As Integer = 1 To colNotes.Count
            Dim Voice As Short = cNote.Voice(Index)
            If cNote.Enabled(Index) And Voice >= 1 And Voice <= 4 Then
                If cNote.Bar(Index) = Bar And cNote(Index) <= Area And cNote(Index) >= PitchArea(Voice) Then
                    PitchArea(Voice) = cNote(Index)
                    Pitch(Voice) = cNote.PitchNumber(Index)
                End If
            End If
        Next
        Return Pitch
    End Function

    ''' <summary>
    ''' Pitch class above the tonic of the area's key, as frmMain.HalfCadence computes it.
    ''' </summary>
    Private Function Rel(ByVal PitchNumber As Short, ByVal Area As Integer) As Short
        Dim nTonality As Short = (Score.Tonality(Area) * 7) + CShort(Score.IsMinor(Area)) * 3
        Return ((PitchNumber + 60 - nTonality) Mod 12 + 12) Mod 12
    End Function

    ''' <summary>
    ''' The bass must be entry 0 of the chord; the other voices one of entries 1 to 5.
    ''' </summary>
    Private Function IsChordTone(ByVal Key As Chord, ByVal Voice As Short, ByVal PitchClass As Short) As Boolean
        If Voice = 1 Then Return Key(0) = PitchClass
        For Counter As Short = 1 To 5
            If Key(Counter) = PitchClass Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A chord fits when the bass is its bass tone, root and third sound, and the upper voices are
    ''' chord tones (any tone when NonChordTone).
    ''' </summary>
    Private Function IsFit(ByVal Key As Chord, ByVal Pitch() As Short, ByVal Area As Integer, ByVal NonChordTone As Boolean) As Boolean
        Dim IsRoot As Boolean = False
        Dim IsThird As Boolean = False
        For Voice As Short = 1 To 4
            Dim PitchClass As Short = Rel(Pitch(Voice), Area)
            If PitchClass = Key(1) Then IsRoot = True
            If PitchClass = Key(2) Then IsThird = True
            If Not IsChordTone(Key, Voice, PitchClass) Then
                If Voice = 1 Or Not NonChordTone Then Return False
            End If
        Next
        Return IsRoot And IsThird
    End Function

    Private Function FindChord(ByVal ChordIndex As Integer, ByVal Area As Integer, ByVal NonChordTone As Boolean) As Short
        Dim Pitch() As Short = AreaPitch(Area)
        For Voice As Short = 1 To 4
            If Pitch(Voice) < 0 Then Return 0
        Next
        Dim Key As Chord = Chord.Find(ChordIndex)
        If Key IsNot Nothing AndAlso IsFit(Key, Pitch, Area, NonChordTone) Then Return ChordIndex
        For Each Key In colChords
            If (Key.Index >= 1000) = Score.IsMinor(Area) AndAlso IsFit(Key, Pitch, Area, NonChordTone) Then Return Key.Index
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Degree I to VII from the root above the tonic; the minor III, VI and VII lie a semitone
    ''' lower than the major ones.
    ''' </summary>
    Private Function Degree(ByVal Key As Chord) As Short
        Select Case Key(1)
            Case 0
                Return 1
            Case 1, 2
                Return 2
            Case 3, 4
                Return 3
            Case 5, 6
                Return 4
            Case 7
                Return 5
            Case 8, 9
                Return 6
            Case Else
                Return 7
        End Select
    End Function

    ''' <summary>
    ''' I with its fifth in the bass.
    ''' </summary>
    Private Function IsCadential(ByVal Key As Chord) As Boolean
        Return Key(1) = 0 And Key(0) = Key(3)
    End Function
End Class
