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
            cChord.Load(n - 1000 * CInt(Minor))
        Next
        Score_Initialize(fChord.picChord)
        Score_Initialize(fMain.picScore, True)
        MaxPosition = GetPosition(Score.RangeSopH, 4)
        MinPosition = GetPosition(Score.RangeBasL, 1)
    End Sub

    ' Enters a note as frmMain's keyboard entry does and fixes its voice.
    Private Shared Function AddNote(ByVal Area As Integer, ByVal Position As Short, ByVal Voice As Short) As Integer
        Dim X As Single = NotesAreaX(Area)
        Dim Y As Single = NotesAreaY(Area, CInt(Position))
        Dim Index As Integer = Note.Load("W", X, Y, fMain.picScore, nColorCurrent)
        mClickIndex = Index
        Note.SetCurrentNote(Index, True)
        Note.MouseUp(X, Y, fMain.picScore)
        mClickIndex = 0
        Note.FixVoice(Voice, Index, False)
        Return Index
    End Function

    <Fact>
    Public Sub NoteDataWrittenThroughOneNoteIsReadThroughCNote()
        NewScore(False)
        Dim a As Integer = AddNote(1, 43, 4)
        Dim first As clsNotes = CType(colNotes(CStr(a)), clsNotes)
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
        Tie.Load(b, a, fMain.picScore)
        Dim file As String = Path.Combine(Path.GetTempPath(), "ModelTie" & Guid.NewGuid().ToString("N") & ".hmn")
        Assert.Equal(file, fIO.ExercisesSave(file, False))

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

        Tie.Delete(2, fMain.picScore)

        Assert.False(Tie.Enabled(2))
        Assert.Equal(0, cNote.TieIndex(b))
        Assert.Equal(0, cNote.TieIndexPre(c))
        Assert.True(Tie.Enabled(1))
        Assert.Equal(1, cNote.TieIndex(a))
        Assert.Equal(1, cNote.TieIndexPre(b))
    End Sub

    <Fact>
    Public Sub ChordLoadAddsAKnownChordOnceAndRefusesAnUnknownNumber()
        colChords.Clear()
        Assert.True(cChord.Load(4))
        Assert.True(cChord.Load(4))
        Assert.False(cChord.Load(6))
        Assert.Equal(1, colChords.Count)
        Dim V As Chord = CType(colChords("4"), Chord)
        Assert.Equal(New Integer() {7, 7, 11, 2, -1, -1}, New Integer() {V(0), V(1), V(2), V(3), V(4), V(5)})
        Assert.Equal(11, Chord.Find(1004)(2))
    End Sub

    <Fact>
    Public Sub HalfCadenceIsFoundWhereTheSopranoFitsTheDominant()
        Dim HalfCadence As System.Reflection.MethodInfo = GetType(frmMain).GetMethod("HalfCadence", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
        NewScore(False)
        AddNote(3, 46, 4)
        AddNote(4, 43, 4)
        Assert.True(CBool(HalfCadence.Invoke(fMain, New Object() {4})))
        Assert.False(CBool(HalfCadence.Invoke(fMain, New Object() {3})))
    End Sub
End Class
