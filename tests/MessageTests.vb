''' <summary>
''' The message panel fMessage: its string table and the fault list under the score.
''' </summary>
Public Class MessageTests
    ' A one-beat C-major score whose chord C G E C has the tenor above the alto: one fault.
    Private Shared Function CrossedScore() As Integer()
        TestProgram.Base()
        With Score
            .Bars = 1
            .TimeSignature_Upper = 1
            .TimeSignature_Lower = 4
            .Resolution = 1
            .AreaCount = 1
            .IsExercises = False
            ' Sized 1 so that both index 0 and area 1 exist.
            ReDim .IsMinor(1), .IsBase(1), .Tonality(1)
            .RangeBasL = 41 : .RangeBasH = 62 : .RangeTnrL = 48 : .RangeTnrH = 69
            .RangeAltL = 55 : .RangeAltH = 74 : .RangeSopL = 60 : .RangeSopH = 81
        End With
        ScorePlus = New ScorePlusData
        colChords.Clear()
        For Each n As Integer In {1, 2, 3, 4, 5, 11, 12, 13, 14, 21, 22, 23}
            cChord.Load(n)
        Next
        Score_Initialize(fMain.picScore, True)
        ' Bass, tenor, alto, soprano: the tenor's 67 lies above the alto's 64, which is the one
        ' fault.
        Dim Pitch() As Short = {48, 67, 64, 72}
        Dim Index(3) As Integer
        For Voice As Short = 1 To 4
            ' Each pitch's staff position is found per voice and places the note's drawing;
            ' position, pitch and voice are then stored on the note.
            Dim Position As Short = GetPosition(Pitch(Voice - 1), CInt(Voice))
            Index(Voice - 1) = Note.Load("q", NotesAreaX(1), NotesAreaY(1, CInt(Position)), fMain.picScore, Brushes.Black)
            cNote.Position(Index(Voice - 1)) = Position
            cNote.PitchNumber(Index(Voice - 1)) = Pitch(Voice - 1)
            cNote.Voice(Index(Voice - 1)) = Voice
        Next
        ' Indexes come back in voice order, so a test can delete one voice's note.
        Return Index
    End Function

    <Fact>
    Public Sub TextsFollowTheDisplayLanguage()
        ' The display language is global, so it is restored in Finally.
        Dim Lang As Short = User.LanguageDisplay
        Dim Dialog As New OpenFileDialog
        Try
            User.LanguageDisplay = 0
            Assert.Equal("Bass", fMessage.StringWord(104))
            Assert.Equal("Lock", fMessage.StringDisplay(70))
            ' OpenFileDialog.Filter throws on a malformed filter string, so this assignment checks
            ' each language's filter text.
            Dialog.Filter = fMessage.StringWord(110)
            User.LanguageDisplay = 1
            Assert.Equal("バス", fMessage.StringWord(104))
            Assert.Equal("ロック", fMessage.StringDisplay(70))
            Dialog.Filter = fMessage.StringWord(110)
            ' An unknown string number gives an empty string.
            Assert.Equal("", fMessage.StringWord(99999))
        Finally
            User.LanguageDisplay = Lang
        End Try
    End Sub

    <Fact>
    Public Sub ButtonCorrectListsTheFaultUnderTheScore()
        CrossedScore()
        Dim f As frmBase = TestProgram.Base()
        f.nudCorrection.Value = 1
        fMessage.ButtonCorrect()
        ' ButtonCorrect docks the message panel under the score, and the status line ends with the
        ' fault count.
        Assert.Same(f.SplitContainer2.Panel2, fMessage.Parent)
        Assert.Equal(fMessage.StringWord(502) & "1", f.lblMessage.Text)
        Assert.Equal(1, fMessage.lstMessage.Items.Count)
        Assert.Contains(fMessage.StringWord(601), CStr(fMessage.lstMessage.Items(0)))
    End Sub

    <Fact>
    Public Sub DeletingANoteDropsItsFaultFromTheList()
        Dim Index() As Integer = CrossedScore()
        TestProgram.Base().nudCorrection.Value = 2
        cCorrect.Correct_All(True)
        Assert.Equal(1, fMessage.lstMessage.Items.Count)
        ' The area is no longer complete: frmMain.Correct switches its entry off.
        Note.Delete(Index(2), fMain.picScore)
        ' The fault stays in colCorrect; only its line in the list disappears.
        Assert.Equal(1, colCorrect.Count)
        Assert.Empty(fMessage.lstMessage.Items)
    End Sub
End Class
