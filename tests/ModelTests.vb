''' <summary>
''' Notes, ties and chords (clsNotes, Ties, Chord) as the program's own code uses them.
''' </summary>
Public Class ModelTests

    ' A new one-bar 4/4 score in C major or A minor, set up as the program sets up a new score.
    Private Shared Sub NewScore(ByVal Minor As Boolean)
        TestProgram.Base()
        With Score
            .Bars = 1
            .TimeSignature_Upper = 4
            .TimeSignature_Lower = 4
            .Resolution = 1
            .AreaCount = 4
            ' Sized 4 so that index 0 and areas 1 to 4 exist; index 0 is set to the same mode as
            ' the areas.
            ReDim .IsMinor(4), .IsBase(4), .Tonality(4)
            For i As Integer = 0 To 4
                .IsMinor(i) = Minor
            Next
            .RangeSopH = User.RangeSopH : .RangeSopL = User.RangeSopL
            .RangeAltH = User.RangeAltH : .RangeAltL = User.RangeAltL
            .RangeTnrH = User.RangeTnrH : .RangeTnrL = User.RangeTnrL
            .RangeBasH = User.RangeBasH : .RangeBasL = User.RangeBasL
            .ID = "User_model"
            .Title = "Model"
            .Parent = ""
            .FilePath = ""
            .IsExercises = False
        End With
        colChords.Clear()
        For Each n As Integer In {1, 2, 3, 4, 5}
            ' CInt(True) is -1 in VB, so a minor score loads chords 1001 to 1005 and a major one
            ' chords 1 to 5.
            cChord.Load(n - 1000 * CInt(Minor))
        Next
        Score_Initialize(fChord.picChord)
        Score_Initialize(fMain.picScore, True)
        ' Position limits: the soprano's highest and the bass's lowest allowed pitch, as staff
        ' positions.
        MaxPosition = GetPosition(Score.RangeSopH, 4)
        MinPosition = GetPosition(Score.RangeBasL, 1)
    End Sub

    ' Enters a note as frmMain's keyboard entry does and fixes its voice.
    Private Shared Function AddNote(ByVal Area As Integer, ByVal Position As Short, ByVal Voice As Short) As Integer
        Dim X As Single = NotesAreaX(Area)
        Dim Y As Single = NotesAreaY(Area, CInt(Position))
        ' Loaded in the current-note colour and made current with mClickIndex set, so MouseUp
        ' finishes the entry as after a click; mClickIndex goes back to 0 so later mouse calls
        ' reach no note.
        Dim Index As Integer = Note.Load("W", X, Y, fMain.picScore, nColorCurrent)
        mClickIndex = Index
        Note.SetCurrentNote(Index, True)
        Note.MouseUp(X, Y, fMain.picScore)
        mClickIndex = 0
        ' The voice is fixed last, after MouseUp has placed the note.
        Note.FixVoice(Voice, Index, False)
        Return Index
    End Function

    <Fact>
    Public Sub NoteDataWrittenThroughOneNoteIsReadThroughCNote()
        NewScore(False)
        Dim a As Integer = AddNote(1, 43, 4)
        Dim first As clsNotes = CType(colNotes(CStr(a)), clsNotes)
        ' Set through the clsNotes stored for note a, read below through cNote, a different
        ' object: the per-note data are shared between them, and note b keeps its own flag.
        first.Locked(a) = True
        Dim b As Integer = AddNote(2, 46, 4)

        Assert.NotSame(first, cNote)
        Assert.True(cNote.Locked(a))
        Assert.False(cNote.Locked(b))
        Assert.Equal(1, cNote(a))
        Assert.Equal(4, CInt(colNotes(a).nVoice))
    End Sub

    <Fact>
    Public Sub TieIsSavedAndOpenedWithTheSameNotes()
        NewScore(False)
        Dim a As Integer = AddNote(1, 43, 4)
        Dim b As Integer = AddNote(2, 43, 4)
        ' Load gets the later note first, yet after saving and opening the tie's first note is a.
        Tie.Load(b, a, fMain.picScore)
        ' A GUID in the name keeps each run's file apart.
        Dim file As String = Path.Combine(Path.GetTempPath(), "ModelTie" & Guid.NewGuid().ToString("N") & ".hmn")
        Assert.Equal(file, fIO.ExercisesSave(file, False))

        ' A fresh score before opening, so the notes and tie found afterwards come from the file.
        NewScore(False)
        fIO.OpenFiles(file)

        Assert.Equal(1, colTies.Count)
        Assert.True(Tie.Enabled(1))
        Assert.Equal(a, Tie.NoteIndex1(1))
        Assert.Equal(b, Tie.NoteIndex2(1))
        Assert.Equal(1, cNote.TieIndex(a))
        Assert.Equal(1, cNote.TieIndexPre(b))
    End Sub

    <Fact>
    Public Sub DeletingATieKeepsTheTieArrivingAtItsFirstNote()
        NewScore(False)
        Dim a As Integer = AddNote(1, 43, 4)
        Dim b As Integer = AddNote(2, 43, 4)
        Dim c As Integer = AddNote(3, 43, 4)
        Tie.Load(a, b, fMain.picScore)
        Tie.Load(b, c, fMain.picScore)

        ' In the chain a to b to c, deleting tie 2 clears b's outgoing and c's incoming link,
        ' while tie 1 from a to b stays whole.
        Tie.Delete(2, fMain.picScore)

        Assert.False(Tie.Enabled(2))
        Assert.Equal(0, cNote.TieIndex(b))
        Assert.Equal(0, cNote.TieIndexPre(c))
        Assert.True(Tie.Enabled(1))
        Assert.Equal(1, cNote.TieIndex(a))
        Assert.Equal(1, cNote.TieIndexPre(b))
    End Sub

    <Fact>
    Public Sub DeletingASignRelinksEachLaterNoteToItsOwnNearestEarlierSign()
        NewScore(False)
        ' Soprano notes entered in areas 4, 3 and 1, then alto in areas 2 and 3, all on position 43.
        Dim d As Integer = AddNote(4, 43, 4)
        Dim c As Integer = AddNote(3, 43, 4)
        Dim a As Integer = AddNote(1, 43, 4)
        Dim h As Integer = AddNote(2, 43, 3)
        Dim g As Integer = AddNote(3, 43, 3)
        ' Base is the unaltered pitch of position 43; before any deletion c, in area 3, is linked
        ' to sign 1, a's sharp in area 1.
        Dim Base As Short = GetPitchNumber(43, False, 1)
        cSharpFlat.HalfInterval("#", a, 1)
        cSharpFlat.HalfInterval("#", h, 1)
        cSharpFlat.HalfInterval("n", g, -1)
        Assert.Equal(1, cNote.LinkOther(c))

        ' Removing a's sharp: d in area 4 takes g's natural in area 3, the nearest earlier sign on
        ' its line, and sounds Base; c takes h's sharp in area 2 and sounds Base + 1.
        cSharpFlat.HalfInterval("Default", a, -1)

        Assert.Equal(cNote.LinkItem(g), cNote.LinkOther(d))
        Assert.Equal(Base, cNote.PitchNumber(d))
        Assert.Equal(cNote.LinkItem(h), cNote.LinkOther(c))
        Assert.Equal(CShort(Base + 1), cNote.PitchNumber(c))

        ' Two signs a third apart: the later one is shifted left. Deleted first, it stays where it
        ' was, undrawn, when the earlier one is deleted.
        NewScore(False)
        Dim p As Integer = AddNote(1, 43, 4)
        Dim q As Integer = AddNote(1, 41, 3)
        ' Positions 43 and 41 are a third apart in one area, so q's sign, the second, is placed 6
        ' left of its note.
        cSharpFlat.HalfInterval("#", p, 1)
        cSharpFlat.HalfInterval("#", q, 1)
        Dim Later As SharpFlat = colSharpFlat(2)
        Assert.Equal(cNote.LocationX(q) - 6, Later.LocationX)
        ' q's sign is removed first; removing p's afterwards leaves the removed sign's stored
        ' location unchanged.
        cSharpFlat.HalfInterval("Default", q, -1)
        cSharpFlat.HalfInterval("Default", p, -1)
        Assert.Equal(cNote.LocationX(q) - 6, Later.LocationX)
    End Sub

    <Fact>
    Public Sub NoteDraggedOffItsSignTakesTheEarlierSignOfItsNewLine()
        NewScore(False)
        ' Alto: a sharp on 45 in area 1, a sharp on 43 in area 2, and a natural on 43 in area 3,
        ' which is dragged up to 45.
        Dim e As Integer = AddNote(1, 45, 3)
        Dim f As Integer = AddNote(2, 43, 3)
        Dim x As Integer = AddNote(3, 43, 3)
        cSharpFlat.HalfInterval("#", e, 1)
        cSharpFlat.HalfInterval("#", f, 1)
        cSharpFlat.HalfInterval("n", x, -1)
        Dim X0 As Single = cNote.LocationX(x)
        ' mClickIndex names the dragged note as a real click would, for the MouseDown, MouseMove,
        ' MouseUp drag from 43 to 45.
        mClickIndex = x
        Note.MouseDown(X0, cNote.LocationY(x), fMain.picScore, x)
        Note.MouseMove(X0, NotesAreaY(3, 45), fMain.picScore)
        Note.MouseUp(X0, NotesAreaY(3, 45), fMain.picScore)

        ' On 45 the nearest earlier sign is e's sharp in area 1, so x takes its link and e's
        ' pitch.
        Assert.Equal(cNote.LinkItem(e), cNote.LinkOther(x))
        Assert.Equal(cNote.PitchNumber(e), cNote.PitchNumber(x))
    End Sub

    <Fact>
    Public Sub ChordLoadAddsAKnownChordOnceAndRefusesAnUnknownNumber()
        colChords.Clear()
        Assert.True(cChord.Load(4))
        ' A second Load of a known number still returns True but adds nothing; 6 is not a known
        ' number.
        Assert.True(cChord.Load(4))
        Assert.False(cChord.Load(6))
        Assert.Equal(1, colChords.Count)
        ' Chords are keyed by their number as a string and expose six values by index.
        Dim V As Chord = CType(colChords("4"), Chord)
        Assert.Equal(New Integer() {7, 7, 11, 2, -1, -1}, New Integer() {V(0), V(1), V(2), V(3), V(4), V(5)})
        ' Find is asked for 1004, which was not loaded into colChords here.
        Assert.Equal(11, Chord.Find(1004)(2))
    End Sub

    <Fact>
    Public Sub HalfCadenceIsFoundWhereTheSopranoFitsTheDominant()
        ' HalfCadence is private to frmMain, so it is reached by reflection on the fMain instance.
        Dim HalfCadence As System.Reflection.MethodInfo = GetType(frmMain).GetMethod("HalfCadence", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
        NewScore(False)
        AddNote(3, 46, 4)
        AddNote(4, 43, 4)
        ' A soprano on 43 in area 4 gives a half cadence there; area 3, with its soprano on 46,
        ' does not.
        Assert.True(CBool(HalfCadence.Invoke(fMain, New Object() {4})))
        Assert.False(CBool(HalfCadence.Invoke(fMain, New Object() {3})))
    End Sub
End Class
