''' <summary>
''' The harmony checker cCorrect on one-bar C-major scores built through Score_Initialize and
''' Notes2.Load, one area per beat.
''' </summary>
Public Class CorrectTests
    ' Bass, tenor, alto, soprano of I - IV - V - I, without faults.
    Private Shared ReadOnly Good()() As Short = {New Short() {48, 55, 64, 72}, New Short() {53, 57, 65, 72}, New Short() {43, 55, 62, 71}, New Short() {48, 55, 64, 72}}

    Private Shared Sub NewScore(ByVal Areas As Integer, ByVal IsBase As Boolean)
        TestProgram.Base()
        With Score
            .Bars = 1
            .TimeSignature_Upper = Areas
            .TimeSignature_Lower = 4
            .Resolution = 1
            .AreaCount = Areas
            .IsExercises = IsBase
            ReDim .IsMinor(Areas)
            ReDim .IsBase(Areas)
            ReDim .Tonality(Areas)
            For i As Integer = 0 To Areas
                .IsBase(i) = IsBase
            Next
            .RangeBasL = 41 : .RangeBasH = 62 : .RangeTnrL = 48 : .RangeTnrH = 69
            .RangeAltL = 55 : .RangeAltH = 74 : .RangeSopL = 60 : .RangeSopH = 81
        End With
        ScorePlus = New ScorePlusData
        colChords.Clear()
        For Each n As Integer In {1, 2, 3, 4, 5, 11, 12, 13, 14, 21, 22, 23}
            cChord.Load(n)
        Next
        Score_Initialize(fMain.picScore, True)
    End Sub

    Private Shared Function AddNote(ByVal Area As Integer, ByVal Voice As Short, ByVal Pitch As Short) As Integer
        Dim Position As Short = GetPosition(Pitch, CInt(Voice))
        Dim i As Integer = Note.Load("q", NotesAreaX(Area), NotesAreaY(Area, CInt(Position)), fMain.picScore, Brushes.Black)
        cNote.Position(i) = Position
        cNote.PitchNumber(i) = Pitch
        cNote.Voice(i) = Voice
        Return i
    End Function

    Private Shared Sub AddChords(ByVal Chords()() As Short)
        For Area As Integer = 1 To Chords.Length
            For Voice As Short = 1 To 4
                AddNote(Area, Voice, Chords(Area - 1)(Voice - 1))
            Next
        Next
    End Sub

    Private Shared Function Faults() As String()
        Return (From c As Correct In colCorrect Select String.Format("{0} {1}-{2} {3}{4}", c.MessageNo, c.CheckArea1, c.CheckArea2, c.Voice1, c.Voice2)).ToArray()
    End Function

    <Fact>
    Public Sub CorrectProgressionHasNoFault()
        NewScore(4, False)
        AddChords(Good)
        Dim Chosen() As Integer = {1, 3, 4, 1}
        For Area As Integer = 1 To 4
            DirectCast(colChordLabel(Area), ChordLabel).ChordIndex = Chosen(Area - 1)
        Next
        Assert.Equal(0, cCorrect.Correct_All(True))
        Assert.Empty(Faults())
    End Sub

    <Fact>
    Public Sub ParallelFifthsAreFoundBetweenTheirAreas()
        NewScore(4, False)
        ' IV (F C A F) to V (G D B D): bass and tenor move a fifth apart.
        AddChords({New Short() {48, 52, 60, 67}, New Short() {53, 60, 69, 77}, New Short() {55, 62, 71, 74}, New Short() {48, 60, 72, 76}})
        Assert.Equal(1, cCorrect.Correct_All(True))
        Assert.Equal({"605 2-3 12"}, Faults())
    End Sub

    <Fact>
    Public Sub CrossedVoicesAndOutOfRangeAreFound()
        NewScore(2, False)
        ' Tenor above alto; then the alto above its highest note 74.
        AddChords({New Short() {48, 67, 64, 72}, New Short() {48, 64, 76, 79}})
        cCorrect.Correct_All(True)
        Assert.Equal({"601 1-1 23", "600 2-2 30"}, Faults())
    End Sub

    <Fact>
    Public Sub ChordSequenceAllowsVToIAndRefusesVToIV()
        Assert.Equal(0S, cCorrect.ChordSequence(4, 1, 1, 1, 3, 4))
        Assert.NotEqual(0S, cCorrect.ChordSequence(4, 3, 1, 1, 3, 4))
    End Sub

    <Fact>
    Public Sub BassExerciseOffersOnlyChordsOnTheGivenBass()
        NewScore(1, True)
        Dim Bass As Integer = AddNote(1, 1, 43)
        Dim Offered = From c As Chord In cCorrect.GetAreaChordCollection(1, 1) Select c.Index
        Assert.Equal({4, 21}, Offered.ToArray())
        ' V chosen in the chord box is not offered once the bass moves to C: the box, opened and
        ' closed again, must not put the chord now at V's place on the label.
        Dim Label As ChordLabel = colChordLabel(1)
        Dim Box As ChordBox = colChordBox(1)
        Dim Level As Decimal = fBase.nudChordAssistant.Value
        IsLicense = True
        Try
            fBase.nudChordAssistant.Value = 1
            fMain.ChordLabel_Click(Label, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            Box.SelectedIndex = 1
            fMain.ChordBox_DropDownClosed(Box, EventArgs.Empty)
            Assert.Equal(4, Label.ChordIndex)
            cNote.PitchNumber(Bass) = 48
            fMain.ChordLabel_Click(Label, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
            Assert.True(Box.Items.Count > 1)
            fMain.ChordBox_DropDownClosed(Box, EventArgs.Empty)
            Assert.Equal(0, Label.ChordIndex)
        Finally
            Box.DroppedDown = False
            fBase.nudChordAssistant.Value = Level
            IsLicense = False
        End Try
    End Sub

    ' Area 3 of a C major score changed to E minor in its key box (row 4) takes the minor chords;
    ' E minor chosen there again keeps its key label.
    <Fact>
    Public Sub KeyOfTheOtherModeBringsItsChords()
        NewScore(4, False)
        IsLicense = True
        ScorePlus.ChangeKey = True
        Dim KeyBox As ComboBox = DirectCast(colKeyBox(3), ComboBox)
        For Pass As Integer = 1 To 2
            fMain.ChordLabel_Click(colChordLabel(3), New MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0))
            KeyBox.SelectedIndex = 5
            fMain.KeyBox_DropDownClosed(KeyBox, EventArgs.Empty)
        Next
        Assert.True(DirectCast(colKeyLabel(3), Label).Visible)
        For Voice As Short = 1 To 4
            AddNote(3, Voice, {52S, 59S, 67S, 76S}(Voice - 1))
        Next
        Assert.Contains(1001, From c As Chord In cCorrect.GetAreaChordCollection(3, 0) Select c.Index)
    End Sub

    <Fact>
    Public Sub ExercisesSaveClassifiesTheAnswer()
        Dim FileName As String = Path.Combine(Path.GetTempPath(), "CorrectTests.hmn")
        NewScore(4, True)
        TestProgram.Base().EditNewToolStripSeparator.Visible = False
        Dim Notes(4, 4) As Integer
        For Area As Integer = 1 To 4
            Notes(Area, 1) = AddNote(Area, 1, Good(Area - 1)(0))
        Next
        fIO.ExercisesSave(FileName, False)
        Assert.Equal(0S, Score.Answer)
        For Voice As Short = 2 To 4
            Notes(1, Voice) = AddNote(1, Voice, Good(0)(Voice - 1))
        Next
        fIO.ExercisesSave(FileName, False)
        Assert.Equal(1S, Score.Answer)
        For Area As Integer = 2 To 4
            For Voice As Short = 2 To 4
                Notes(Area, Voice) = AddNote(Area, Voice, Good(Area - 1)(Voice - 1))
            Next
        Next
        fIO.ExercisesSave(FileName, False)
        Assert.Equal(3S, Score.Answer)
        ' The tenor of the first chord drops below the bass.
        cNote.PitchNumber(Notes(1, 2)) = 40
        fIO.ExercisesSave(FileName, False)
        Assert.Equal(2S, Score.Answer)
        File.Delete(FileName)
    End Sub
End Class
