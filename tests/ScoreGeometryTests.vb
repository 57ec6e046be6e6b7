''' <summary>
''' Score geometry on 4/4 scores laid out by Score_Initialize (four bars a row), with notes placed
''' through Notes2.Load: position, pitch and Y, area counts, the position checks, and the per-area
''' controls with their handlers.
''' </summary>
Public Class ScoreGeometryTests

    ''' <summary>
    ''' Builds a 4/4 score with one area per beat, so AreaCount = 4 × Bars; six bars give 24 areas
    ''' over two rows. Every area from 0 to AreaCount gets the same Tonality.
    ''' </summary>
    Private Shared Sub NewScore(ByVal Bars As Integer, ByVal Tonality As Short)
        TestProgram.Base()
        With Score
            .Bars = Bars
            .TimeSignature_Upper = 4
            .TimeSignature_Lower = 4
            .Resolution = 1
            .AreaCount = Bars * 4
            ReDim .IsMinor(.AreaCount)
            ReDim .IsBase(.AreaCount)
            ReDim .Tonality(.AreaCount)
            For i As Integer = 0 To .AreaCount
                .Tonality(i) = Tonality
            Next
            .RangeBasL = 41 : .RangeBasH = 62 : .RangeTnrL = 48 : .RangeTnrH = 69
            .RangeAltL = 55 : .RangeAltH = 74 : .RangeSopL = 60 : .RangeSopH = 81
        End With
        Score_Initialize(fMain.picScore, True)
    End Sub

    ''' <summary>
    ''' Unlike the one in PanelTests, this AddNote takes a staff position and derives the pitch from
    ''' the area's key with GetPitchNumber; Duration is left unset.
    ''' </summary>
    Private Shared Function AddNote(ByVal Area As Integer, ByVal Voice As Short, ByVal Position As Short) As Integer
        Dim i As Integer = Note.Load("q", NotesAreaX(Area), NotesAreaY(Area, CInt(Position)), fMain.picScore, Brushes.Black)
        cNote.Position(i) = Position
        cNote.PitchNumber(i) = GetPitchNumber(Position, False, Area)
        cNote.Voice(i) = Voice
        Return i
    End Function

    ''' <summary>
    ''' Calls Control's protected mouse method on picScore with one click and no wheel delta, so the
    ''' form's own handlers run as they would for a real mouse event.
    ''' </summary>
    Private Shared Sub Mouse(ByVal Name As String, ByVal Button As MouseButtons, ByVal X As Integer, ByVal Y As Integer)
        GetType(Control).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fMain.picScore, New Object() {New MouseEventArgs(Button, 1, X, Y, 0)})
    End Sub

    <Fact>
    Public Sub PositionPitchAndYAgreeInBothStavesAndInSharpAndFlatKeys()
        NewScore(6, -1)
        ' Positions run from 10 (F2, the bass low 41) to 51 (A5, the soprano high 81).
        Assert.Equal(51S, MaxPosition)
        Assert.Equal(10S, MinPosition)
        ' Area 1 is on the first row, area 21 (bar 6) on the second; B4 and F3 in F major.
        For Each Area As Integer In {1, 21}
            For Each p As Short In {45S, 17S}
                Dim X As Single = NotesAreaX(Area)
                Dim Y As Single = NotesAreaY(Area, CInt(p))
                ' GetSteps gives the row: area 1 lies in bar 1 (row 1), and area 21 = (21 - 1) / 4
                ' + 1 = bar 6, which lies in row 2.
                Assert.Equal(If(Area = 1, 1, 2), GetSteps(Y))
                Assert.Equal(p, GetPosition(X, Y))
                ' A point 3 px right of and 1.5 px below a position still snaps to that position,
                ' and NotesAreaY(Y + 1) snaps a Y back onto its line.
                Assert.Equal(p, GetPosition(X + 3, Y + 1.5F))
                Assert.Equal(Y, NotesAreaY(Y + 1))
                Assert.Equal(Area, NotesArea(X + 5, Y))
            Next
        Next
        ' Position 45 in F major gives Bb4 = 70; with the second argument True the flat is not
        ' applied, giving 71.
        Assert.Equal(70S, GetPitchNumber(45, False, 21))
        Assert.Equal(71S, GetPitchNumber(45, True, 21))
        Assert.Equal(53S, GetPitchNumber(17, False, 1))
        Assert.Equal("Bb4", GetNoteString(70, 1).Substring(0, 5).TrimEnd())
        ' D major: F#4 on the upper staff, C#3 on the lower.
        For i As Integer = 0 To Score.AreaCount
            Score.Tonality(i) = 2
        Next
        Assert.Equal(66S, GetPitchNumber(42, False, 21))
        Assert.Equal(49S, GetPitchNumber(14, False, 1))
        ' The voice chooses the staff: 66 with voice 4 maps back to 42 on the upper staff, and 49
        ' with voice 1 maps to 14 on the lower one.
        Assert.Equal(42S, GetPosition(CShort(66), 4))
        Assert.Equal(14S, GetPosition(CShort(49), 1))
        Assert.Equal("F#4", GetNoteString(66, 1).Substring(0, 5).TrimEnd())
    End Sub

    <Fact>
    Public Sub NoteEnteredByMouseLandsOnTheNearestPositionOfItsArea()
        NewScore(2, -1)
        IsLicense = True
        Try
            Dim X As Integer = NotesAreaX(6) + 3
            Dim Y As Integer = NotesAreaY(6, 45) + 1
            Mouse("OnMouseMove", MouseButtons.None, X, Y)
            Mouse("OnMouseDown", MouseButtons.Left, X, Y)
            ' A drag 4 px up from position 45 ends one position higher, at 46, which is C5 = 72 in
            ' F major.
            Mouse("OnMouseMove", MouseButtons.Left, X, Y - 4)
            Mouse("OnMouseUp", MouseButtons.Left, X, Y - 4)
            Assert.Equal(1, colNotes.Count)
            Assert.Equal(6, cNote(1))
            Assert.Equal(46S, cNote.Position(1))
            Assert.Equal(72S, cNote.PitchNumber(1))
            ' C6 is above the score's top (A5): no note.
            Y = NotesAreaY(6, 53)
            Mouse("OnMouseMove", MouseButtons.None, X, Y)
            Mouse("OnMouseDown", MouseButtons.Left, X, Y)
            Assert.Equal(1, colNotes.Count)
            ' A new note dropped between the staves goes back to where it was made.
            X = NotesAreaX(7)
            Y = NotesAreaY(7, 45)
            Mouse("OnMouseMove", MouseButtons.None, X, Y)
            Mouse("OnMouseDown", MouseButtons.Left, X, Y)
            ' Position 31 lies between the staves (BadPosition gives 3 there), so the note returns
            ' to position 45 and to that position's Y.
            Mouse("OnMouseUp", MouseButtons.Left, X, NotesAreaY(7, 31))
            Assert.Equal(45S, cNote.Position(2))
            Assert.Equal(NotesAreaY(7, 45), cNote.LocationY(2))
        Finally
            IsLicense = False
        End Try
    End Sub

    <Fact>
    Public Sub CurrentAreaCountsTheNotesOfAnArea()
        NewScore(1, 0)
        Dim Soprano As Integer = AddNote(2, 4, 45)
        AddNote(2, 3, 43)
        ' The voice -1 note counts in NoteCount but not in PitchNoteCount, giving 3 against 2.
        AddNote(2, -1, 17)
        AddNote(3, 1, 14)
        Assert.Equal(3S, CurrentArea(2, "NoteCount"))
        Assert.Equal(2S, CurrentArea(2, "PitchNoteCount"))
        Assert.Equal(1S, CurrentArea(2, "Soprano"))
        Assert.Equal(0S, CurrentArea(2, "Bass"))
        Assert.Equal(1S, CurrentArea(2, 3))
        Assert.Equal(1S, CurrentArea(3, "PitchNoteCount"))
        ' A disabled note drops out of both the voice count and NoteCount.
        cNote.Enabled(Soprano) = False
        Assert.Equal(0S, CurrentArea(2, "Soprano"))
        Assert.Equal(2S, CurrentArea(2, "NoteCount"))
    End Sub

    <Fact>
    Public Sub BadPositionRefusesOutOfRangeAndASecondNoteOfAVoice()
        NewScore(1, 0)
        Dim Soprano As Integer = AddNote(1, 4, 45)
        ' Codes: 1 lies above the voice's range (A5 = 81 is above the alto's 74), 2 lies below it
        ' (F2 = 41 is below the tenor's 48), 3 is the wrong staff or the gap between the staves,
        ' and 0 is allowed.
        Assert.Equal(1S, BadPosition(51, 1, 3))  ' A5 above the alto
        Assert.Equal(2S, BadPosition(10, 1, 2))  ' F2 below the tenor
        Assert.Equal(3S, BadPosition(45, 1, 1))  ' bass on the upper staff
        Assert.Equal(3S, BadPosition(31, 1, 0))  ' between the staves
        Assert.Equal(0S, BadPosition(43, 1, 3))
        ' The area already has a soprano, so a second soprano at 44 is refused.
        Assert.True(BadPositionUD(44, 1, 4))
        Assert.False(BadPositionUD(43, 1, 3))
        ' The current note is the one being moved, so it does not count against itself.
        CurNoteIndex = Soprano
        Assert.False(BadPositionUD(44, 1, 4))
        ' Reset to 0 so that every note counts against the positions checked next.
        CurNoteIndex = 0
        AddNote(1, 3, 43)
        Assert.Equal(5S, BadPosition(41, 1, 0))
        Assert.True(BadPositionUD(41, 1, 0))
    End Sub

    <Fact>
    Public Sub ScoreInitializeMakesTheAreaControlsAndRestoresAnOpenedScore()
        ' Two bars give 8 areas; areas 5 to 8 get key 1 while areas 1 to 4 stay at 0.
        NewScore(2, 0)
        For i As Integer = 5 To 8
            Score.Tonality(i) = 1
        Next
        colChords.Clear()
        cChord.Load(1)
        Dim Label2 As New ChordLabelPropaty
        With Label2
            .Area = 2 : .ChordIndex = 1 : .Enabled = True : .Locked = -1 : .Tag = 1 : .Text = "I" : .HalfCadence = True
        End With
        colChordLabelTemp.Clear()
        ' The saved label is keyed by its area's text "2". Score_Initialize, called without True,
        ' rebuilds it as the label of area 2, and the collection is then cleared so that no later
        ' initialization restores it again.
        colChordLabelTemp.Add(Label2, "2")
        Score_Initialize(fMain.picScore)
        colChordLabelTemp.Clear()

        Assert.Equal(1, colChords.Count)
        Assert.Equal(8, collblPos.Count)
        Assert.Equal(8, colChordBox.Count)
        Assert.Equal(8, colKeyBox.Count)
        Dim Restored As ChordLabel = colChordLabel(2)
        Assert.Equal("I", Restored.Text)
        Assert.Equal(1, Restored.ChordIndex)
        ' Locked was stored as -1, Visual Basic's True.
        Assert.True(Restored.Locked)
        Assert.Equal(clrHalfCadence, Restored.BackColor)
        Assert.Equal("", CType(colChordLabel(1), ChordLabel).Text)
        ' The key label shows at area 5, where the key changes from 0 to 1, and stays hidden at
        ' area 4.
        Assert.True(CType(colKeyLabel(5), Label).Visible)
        Assert.All({Restored, colKeyLabel(5)}, Sub(l) Assert.True(l.Height >= JapaneseLine(l.Font), l.Text))
        Assert.True(CType(colKeyBox(5), ComboBox).ItemHeight >= JapaneseLine(CType(colKeyBox(5), ComboBox).Font))
        Assert.False(CType(colKeyLabel(4), Label).Visible)

        ' A click on a position label reaches frmMain.lblPos_Click: area 3 becomes the insert point.
        IsLicense = True
        Try
            Dim Click As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Click.Invoke(collblPos(3), New Object() {New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)})
            Assert.Equal(3, CurInsertArea)
            ' A single click on area 3's position label sets both the insert point and the play
            ' start.
            Assert.Equal(3, StartPlayArea)
        Finally
            IsLicense = False
        End Try
    End Sub

    ' Mono asks frmMain.IsInputKey twice for one key press: the key acts once, in KeyDown.
    <Fact>
    Public Sub EachArrowKeyPressMovesTheInsertPointOrTheNoteOnce()
        NewScore(1, 0)
        IsLicense = True
        Try
            Dim Soprano As Integer = AddNote(1, 4, 46)
            fBase.Voice_Select(3)
            Assert.Equal(1, CurInsertArea)
            Note.SetCurrentNote(Soprano, True)
            Dim IsInputKey As Reflection.MethodInfo = GetType(frmMain).GetMethod("IsInputKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            For Each k As Keys In {Keys.Right, Keys.Up}
                Assert.True(CBool(IsInputKey.Invoke(fMain, New Object() {k})))
                ' IsInputKey is asked twice per key, yet the key acts only once: Right moves the
                ' insert point from area 1 to 2, and Up raises the current soprano from 46 (C5 =
                ' 72) to 47 (D5 = 74).
                Assert.True(CBool(IsInputKey.Invoke(fMain, New Object() {k})))
                GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fMain, New Object() {New KeyEventArgs(k)})
            Next
            Assert.Equal(2, CurInsertArea)
            Assert.Equal(47S, cNote.Position(Soprano))
            Assert.Equal(74S, cNote.PitchNumber(Soprano))
        Finally
            ' Runs even when an assertion fails, before IsLicense is reset for later tests.
            fBase.FinishKeyPress()
            IsLicense = False
        End Try
    End Sub
End Class
