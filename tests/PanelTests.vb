Imports System.Text.RegularExpressions

''' <summary>
''' The side panels: playback through fControl (its MIDI messages read from the MidiOut
''' stand-in's lines on standard output), fIndicator.KeyString and printing through fPrint.
''' </summary>
Public Class PanelTests

    ' Two bars of 4/4, one area a beat. Bass: a whole note C3, then C3 half tied to C3 half.
    ' Soprano: C D E(half) | F G A G.
    Private Shared Sub TwoBarScore()
        ' TestProgram.Base shows the shared main form only on its first call, so each test
        ' rebuilds Score and the layout on top of whatever an earlier test left.
        TestProgram.Base()
        With Score
            .Bars = 2
            .TimeSignature_Upper = 4
            .TimeSignature_Lower = 4
            .Resolution = 1
            .AreaCount = 8
            .Title = "Panel test"
            ' ReDim x(8) gives indexes 0 to 8, one slot per area from 1 to 8. Tonality is left at
            ' all zeros here.
            ReDim .IsMinor(8)
            ReDim .IsBase(8)
            ReDim .Tonality(8)
            .RangeBasL = 41 : .RangeBasH = 62 : .RangeTnrL = 48 : .RangeTnrH = 69
            .RangeAltL = 55 : .RangeAltH = 74 : .RangeSopL = 60 : .RangeSopH = 81
        End With
        ' The score is laid out before any note is added, because AddNote places each note with
        ' NotesAreaX and NotesAreaY for its area.
        Score_Initialize(fMain.picScore, True)
        AddNote(1, 1, 48, 1.0F)
        AddNote(1, 4, 72, 0.25F)
        AddNote(2, 4, 74, 0.25F)
        AddNote(3, 4, 76, 0.5F)
        ' The half note in area 5 is tied to the one in area 7, so the expected messages hold a
        ' single on48 for both and no restrike at area 7.
        Dim Tied As Integer = AddNote(5, 1, 48, 0.5F)
        Tie.Load(Tied, AddNote(7, 1, 48, 0.5F), fMain.picScore)
        AddNote(5, 4, 77, 0.25F)
        AddNote(6, 4, 79, 0.25F)
        AddNote(7, 4, 81, 0.25F)
        AddNote(8, 4, 79, 0.25F)
    End Sub

    ''' <summary>
    ''' Derives the staff position from the pitch and voice with GetPosition, puts a "q" glyph at
    ''' that area's X and that position's Y, and records position, pitch, voice and duration under
    ''' the returned note index.
    ''' </summary>
    Private Shared Function AddNote(ByVal Area As Integer, ByVal Voice As Short, ByVal Pitch As Short, ByVal Duration As Single) As Integer
        Dim Position As Short = GetPosition(Pitch, CInt(Voice))
        Dim i As Integer = Note.Load("q", NotesAreaX(Area), NotesAreaY(Area, CInt(Position)), fMain.picScore, Brushes.Black)
        cNote.Position(i) = Position
        cNote.PitchNumber(i) = Pitch
        cNote.Voice(i) = Voice
        cNote.Duration(i) = Duration
        Return i
    End Function

    ' Runs Action and returns the note messages written meanwhile, as "on72" / "off72".
    Private Shared Function Messages(ByVal Action As Action) As String
        ' The original writer is kept so that Finally restores it even if Action throws; otherwise
        ' later output would go to the discarded StringWriter.
        Dim Out As TextWriter = Console.Out
        Dim Log As New StringWriter
        Console.SetOut(Log)
        Try
            Action()
        Finally
            Console.SetOut(Out)
        End Try
        ' Only channel-0 note lines match. The On/Off group is lowercased and joined to the key,
        ' so "NoteOn ch=0 key=72" becomes "on72"; entries keep their output order, separated by
        ' spaces.
        Return String.Join(" ", From m As Match In Regex.Matches(Log.ToString(), "Note(On|Off) ch=0 key=(\d+)") _
                                Select m.Groups(1).Value.ToLower() & m.Groups(2).Value)
    End Function

    <Fact>
    Public Sub PlayingSoundsEachNoteForItsLengthAndTempoSetsTheStep()
        TwoBarScore()
        fControl.trbTempo.Value = 150
        fControl.Play_Music(1)
        ' Read right after Play_Music starts, so this is the step interval at tempo 150.
        Dim SlowStep As Integer = fControl.TimerPlay.Interval
        fControl.Stop_Music()

        fControl.trbTempo.Value = 300
        Dim Played As String = Messages(Sub()
                                            fControl.Play_Music(1)
                                            Dim Clock As Stopwatch = Stopwatch.StartNew()
                                            ' Pumps the message loop so that TimerPlay ticks on
                                            ' this thread; the loop ends when playback turns the
                                            ' timer off, or after 10 s so that a timer that never
                                            ' stops cannot hang the test.
                                            Do While fControl.TimerPlay.Enabled And Clock.ElapsedMilliseconds < 10000
                                                Application.DoEvents()
                                                Threading.Thread.Sleep(5)
                                            Loop
                                        End Sub)
        ' At area 5 the soprano's E and the bass's whole note both end (off76 off48) before the
        ' new notes start; the tie ends in the final step together with the last G.
        Assert.Equal("on48 on72 off72 on74 off74 on76 off76 off48 on48 on77 off77 on79 off79 on81 off81 on79 off48 off79", Played)
        Assert.False(fControl.TimerPlay.Enabled)
        ' Doubling the tempo from 150 to 300 must halve the step, so the slow interval is twice
        ' the fast one.
        Assert.Equal(2 * fControl.TimerPlay.Interval, SlowStep)
    End Sub

    <Fact>
    Public Sub PlayAfterPauseGoesOnFromTheNextArea()
        TwoBarScore()
        Dim Played As String = Messages(Sub()
                                            fControl.Play_Music(1)
                                            fControl.Pause_Music()
                                            ' After the pause, play resumes at StartPlayArea. The
                                            ' expected "on74" with no new on48 shows that it
                                            ' resumes at area 2 and does not restart the bass's
                                            ' held whole note.
                                            fControl.Play_Music(StartPlayArea)
                                        End Sub)
        ' Stop is called outside Messages, so its output is not captured, and it leaves the player
        ' stopped for later tests.
        fControl.Stop_Music()
        Assert.Equal("on48 on72 off48 off72 on74", Played)
    End Sub

    <Fact>
    Public Sub KeyStringHasOneFieldPerMusicalLanguage()
        TestProgram.Base()
        ' KeyString is read as three fixed 5-character fields (letter name, Japanese name,
        ' solfège), cut at 0, 5 and 10 with the padding trimmed.
        Dim Fields As Func(Of String, String()) = Function(s) {s.Substring(0, 5).TrimEnd(), s.Substring(5, 5).TrimEnd(), s.Substring(10, 5).TrimEnd()}
        Assert.Equal({"C", "ハ長調", "Do"}, Fields(fIndicator.KeyString(0, False)))
        Assert.Equal({"F#m", "嬰ヘ短調", "Fa#m"}, Fields(fIndicator.KeyString(3, True)))
        ' The key box reaches past 7 flats: -11 is read as 1 sharp.
        Assert.Equal({"Em", "ホ短調", "Mim"}, Fields(fIndicator.KeyString(-11, True)))
    End Sub

    <Fact>
    Public Sub PrintingAScoreWritesAPageImage()
        TwoBarScore()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "PanelTestsPrint")
        ' The folder is emptied first so that Assert.Single counts only this print's pages.
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Environment.SetEnvironmentVariable("DTH_PRINT_FOLDER", Folder)
        fPrint.PrintDocument1.Print()
        Dim Pages() As String = Directory.GetFiles(Folder, "*.png")
        Assert.Single(Pages)
        Using Page As Image = Image.FromFile(Pages(0))
            ' A4 is 8.27 inches wide, which is 827 in hundredths of an inch.
            Assert.Equal(827, Page.Width)
        End Using
    End Sub

    ' A one-row score on a landscape A4 page with one-inch margins, as page setup gives it.
    <Fact>
    Public Sub LandscapePrintOfOneRowIsOnePage()
        TwoBarScore()
        Dim Doc As Drawing.Printing.PrintDocument = fPrint.PrintDocument1
        ' Invokes PrintDocument's protected On... methods through reflection, so the document's
        ' print handlers run in begin, page, end order without a printer.
        Dim Run As Action(Of String, EventArgs) = Sub(Name, Args) GetType(Drawing.Printing.PrintDocument).GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Doc, New Object() {Args})
        Dim Pages As Integer = 0
        Dim e As Drawing.Printing.PrintPageEventArgs
        Run("OnBeginPrint", New Drawing.Printing.PrintEventArgs())
        ' Landscape A4 measures 1169 by 827 hundredths of an inch. One-inch margins leave 1169 -
        ' 200 = 969 by 827 - 200 = 627, at offset 100, 100.
        Using Page As New Bitmap(1169, 827), g As Graphics = Graphics.FromImage(Page)
            Do
                e = New Drawing.Printing.PrintPageEventArgs(g, New Rectangle(100, 100, 969, 627), New Rectangle(0, 0, 1169, 827), Doc.DefaultPageSettings)
                Run("OnPrintPage", e)
                Pages += 1
            Loop While e.HasMorePages And Pages < 5
        End Using
        Run("OnEndPrint", New Drawing.Printing.PrintEventArgs())
        Assert.Equal(1, Pages)
    End Sub

End Class
