''' <summary>
''' The global state as the program's own code uses it: the Score record through frmIO's save and
''' open, User through User2.cfg at close and start, SaveCheck's answers and the licence table of
''' frmIO.OpenFiles for a user with no licence.
''' </summary>
Public Class GlobalStateTests
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "GlobalStateTests")

    Public Sub New()
        TestProgram.Base()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
    End Sub

    ' A new empty score of one 4/4 bar, made through dlgNew as the New button does.
    Private Sub NewScore(ByVal Title As String)
        Dim w As New dlgNew
        w.Tag = "New"
        w.Show()
        w.txtTitle.Text = Title
        w.nudBars.Value = 1
        w.OK_Button.PerformClick()
    End Sub

    ' Saves the open score through frmIO and returns the file.
    Private Function SaveScore(ByVal Name As String) As String
        Dim f As String = Path.Combine(Folder, Name)
        fIO.ExercisesSave(f, False)
        Assert.True(File.Exists(f))
        Return f
    End Function

    ' Answers the next message box with Result; Buttons gets the number of buttons it had.
    Private Function Answer(ByVal Result As DialogResult, ByVal Check As Func(Of Boolean), ByRef Buttons As Integer) As Boolean
        Dim n As Integer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Modal Then
                                       t.Stop()
                                       n = f.Controls.OfType(Of Button)().Count()
                                       f.DialogResult = Result
                                   End If
                               Next
                           End Sub
        t.Start()
        Dim r As Boolean = Check()
        t.Dispose()
        Buttons = n
        Return r
    End Function

    <Fact>
    Public Sub ScoreRoundTripsThroughItsFile()
        NewScore("Round trip")
        Score.ID = "Lser_Trial"
        Score.Tonality(0) = -3
        Score.IsMinor(0) = True
        Score.Tempo = 90
        Score.IntBoolean1 = 111111112
        Score.CommentURL = "http://lessons.example/comments/0123/page"
        Score.UnLock = True
        Dim f As String = SaveScore("round.hmn")
        Score = New ScoreData
        fIO.OpenFiles(f)
        Assert.Equal("Round trip", Score.Title)
        Assert.Equal("Lser_Trial", Score.ID)
        Assert.Equal(4, Score.AreaCount)
        Assert.Equal(-3, Score.Tonality(0))
        Assert.True(Score.IsMinor(0))
        Assert.Equal(90, Score.Tempo)
        Assert.Equal("http://lessons.example/comments/0123/page", Score.CommentURL)
        Assert.True(Score.UnLock)
        Assert.False(ScorePlus.ChangeKey)
        Assert.True(ScorePlus.NotHarmony)
        Assert.True(IsLicense)
    End Sub

    <Fact>
    Public Sub UserRoundTripsThroughUser2cfg()
        Dim domain As AppDomain = TestProgram.NewRun("user")
        Try
            domain.DoCallBack(AddressOf StartSetUserAndClose)
            Dim domain2 As AppDomain = TestProgram.NewRun("user2")
            Try
                domain2.DoCallBack(AddressOf StartAndReadUser)
                Assert.Equal("Composer", CStr(domain2.GetData("copyright")))
                Assert.Equal(79, CInt(domain2.GetData("soph")))
                Assert.True(CBool(domain2.GetData("fix")))
                Assert.Equal("ABC123", CStr(domain2.GetData("id")))
            Finally
                AppDomain.Unload(domain2)
            End Try
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

    Private Shared Sub StartSetUserAndClose()
        Dim f As frmBase = TestProgram.Base()
        User.Copyright = "Composer"
        User.RangeSopH = 79
        User.FixLength = True
        User.TextID = "ABC123"
        f.Close()
    End Sub

    Private Shared Sub StartAndReadUser()
        Dim f As frmBase = TestProgram.Base()
        With AppDomain.CurrentDomain
            .SetData("copyright", User.Copyright)
            .SetData("soph", CInt(User.RangeSopH))
            .SetData("fix", User.FixLength)
            .SetData("id", User.TextID)
        End With
        f.Close()
    End Sub

    <Fact>
    Public Sub SetAnswerListsAnAnswerFromItsScoreRecord()
        NewScore("Exercise")
        Score.ID = "Lser_Trial"
        Score.FileName = "exercise.hmn"
        Dim f As String = SaveScore("exercise.hmn")
        fIO.Build_Panel(Folder)
        fIO.ExercisesSave(f, True)
        Assert.Equal(f, Score.Parent)
        Dim expect As String = fMessage.StringWord(If(Score.Answer = 3, 315, 305 + Score.Answer))
        Dim pnl As Panel = fIO.pnlBase.Controls.OfType(Of Panel)().Single(Function(p) p.Tag = f)
        Assert.Contains(pnl.Controls.OfType(Of Label)(), Function(l) l.Text = "Exercise")
        Assert.Contains(pnl.Controls.OfType(Of Label)(), Function(l) l.Text = "4/4")
        Assert.All(pnl.Controls.OfType(Of Label)(), Sub(l) Assert.True(l.Height >= JapaneseLine(l.Font), l.Text))
        Dim cmb As ComboBox = pnl.Controls.OfType(Of ComboBox)().Single()
        Assert.True(cmb.ItemHeight >= JapaneseLine(cmb.Font))
        Assert.Equal(2, cmb.Items.Count)
        Assert.EndsWith(" " & expect, CStr(cmb.Items(1)))
    End Sub

    ' An edited score that can be saved: Yes saves it, No drops the changes, Cancel keeps it open.
    <Fact>
    Public Sub SaveCheckYesSavesTheScore()
        NewScore("Save yes")
        Score.ID = "Lser_Trial"
        Score.FileName = "saveyes.hmn"
        Score.FilePath = SaveScore("saveyes.hmn")
        IsLicense = True
        SetEdit(True)
        Dim n As Integer
        Assert.True(Answer(DialogResult.Yes, AddressOf SaveCheck, n))
        Assert.Equal(3, n)
        Assert.False(IsEdit)
        Assert.Single(Directory.GetFiles(Path.Combine(Folder, "Answer"), "saveyes_*.hmn"))
    End Sub

    <Fact>
    Public Sub SaveCheckNoDropsTheChanges()
        NewScore("Save no")
        IsLicense = True
        SetEdit(True)
        Dim n As Integer
        Assert.True(Answer(DialogResult.No, AddressOf SaveCheck, n))
        Assert.False(IsEdit)
    End Sub

    <Fact>
    Public Sub SaveCheckCancelKeepsTheScore()
        NewScore("Save cancel")
        IsLicense = True
        SetEdit(True)
        Dim n As Integer
        Assert.False(Answer(DialogResult.Cancel, AddressOf SaveCheck, n))
        Assert.True(IsEdit)
        SetEdit(False)
    End Sub

    ' Replace_Files refuses a score without a licence, so only closing without saving is offered.
    <Fact>
    Public Sub SaveCheckLetsAnUnsavableScoreClose()
        NewScore("Unlicensed")
        IsLicense = False
        SetEdit(True)
        Dim n As Integer
        Assert.True(Answer(DialogResult.OK, AddressOf SaveCheck, n))
        Assert.Equal(2, n)
        Assert.False(IsEdit)
    End Sub

    ' Writes one record of frmIO's old file format as FileGet reads it, field by field in the order
    ' of its structure; Fields are name and value pairs, the other fields are empty.
    Private Shared Sub OldRecord(ByVal w As BinaryWriter, ByVal Name As String, ByVal ParamArray Fields() As Object)
        For Each fi As Reflection.FieldInfo In GetType(frmIO).GetNestedType(Name, Reflection.BindingFlags.NonPublic).GetFields()
            Dim i As Integer = Array.IndexOf(Fields, fi.Name)
            Dim v As Object = If(i >= 0, Fields(i + 1), Nothing)
            Select Case Type.GetTypeCode(fi.FieldType)
                Case TypeCode.String
                    w.Write(CShort(Len(v))) : w.Write((CStr(v) & "").ToCharArray())
                Case TypeCode.Int16 : w.Write(CShort(v))
                Case TypeCode.Int32 : w.Write(CInt(v))
                Case TypeCode.Single : w.Write(CSng(v))
                Case TypeCode.Boolean : w.Write(CShort(CBool(v)))
            End Select
        Next
    End Sub

    ' An old exercise: one 4/4 bar, bass C3 and tenor Ab3 on beat 1, soprano E4 on beat 2, then a
    ' second apart alto D4 on beat 2 and alto D4 and soprano E4 on beat 1. It is imported after
    ' another score, and again after levels lower than its own were set.
    <Fact>
    Public Sub OldFileImportKeepsEveryPitchAndTheFileID()
        NewScore("Previous")
        Dim f As String = Path.Combine(Folder, "old.hm")
        Using w As New BinaryWriter(File.Create(f))
            OldRecord(w, "OldFileCheck", "AppTitle", "Old")
            OldRecord(w, "OldScoreData", "Bars", 1S, "ChordCount", 7S, "EXName", "Old", "StrID", "Lser_Trial", "TimeChild", 4S, "TimeMother", 4S)
            For Each n As Short() In {New Short() {1, 4, 48}, New Short() {1, 9, 56}, New Short() {2, 22, 64}, New Short() {2, 21, 62}, New Short() {1, 21, 62}, New Short() {1, 22, 64}}
                OldRecord(w, "OldNoteProperty", "AbsTime", n(0), "AbsNoteNum", n(1), "StdNoteNum", n(2), "Caption", If(n(2) = 56 Or n(2) = 64, "q", "Q"), "Tag", "U4", "LinkItem", "0", "Visible", True)
            Next
            For Each c As String In {"U0001", "U0002"}
                OldRecord(w, "OldNoteProperty", "LabelType", 2S, "Tag", c, "LinkItem", "0")
            Next
        End Using
        Dim OpenOldFiles As Reflection.MethodInfo = GetType(frmIO).GetMethod("OpenOldFiles", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        OpenOldFiles.Invoke(fIO, New Object() {f})
        Dim d As dlgNew = Application.OpenForms.OfType(Of dlgNew)().Single()
        d.nudCorrection.Value = 1
        d.nudChordAssistant.Value = 1
        d.btnOK.PerformClick()
        Assert.Equal({"Old", "Lser_Trial"}, {fIndicator.lblTitle.Text, fIndicator.txtLicense.Text})
        Assert.Equal(1, fBase.nudCorrection.Maximum)
        OpenOldFiles.Invoke(fIO, New Object() {f})
        Application.OpenForms.OfType(Of dlgNew)().Single().Close()
        Assert.Equal({48S, 56S, 64S}, Enumerable.Range(1, 3).Select(Function(i) cNote.PitchNumber(i)))
        Assert.Equal({1S, 2S, 4S}, Enumerable.Range(1, 3).Select(Function(i) cNote.Voice(i)))
        ' Each pair a second apart is set side by side, the one after the first pair too.
        Assert.Equal({4, 3, 6, 5}, Enumerable.Range(3, 4).Select(Function(i) cNote.Layer(i)))
        Assert.Equal("Lser_Trial", Score.ID)
        ' Saved and opened again, the licence is the one of its ID.
        Dim saved As String = SaveScore("converted.hmn")
        Score = New ScoreData
        IsLicense = False
        fIO.OpenFiles(saved)
        Assert.Equal("Lser_Trial", Score.ID)
        Assert.True(IsLicense)
    End Sub

    <Theory>
    <InlineData("Lser_Trial", False, True)>
    <InlineData("OKEDAWAY", True, True)>
    <InlineData("OKEDAWAY", False, False)>
    <InlineData("Lser_TOMBLUES", False, False)>
    Public Sub OpenFilesLicenceWithoutAnyKey(ByVal ID As String, ByVal IsSample As Boolean, ByVal Licensed As Boolean)
        NewScore("Licence")
        Score.ID = ID
        Score.IsSample = IsSample
        Dim f As String = SaveScore("licence.hmn")
        IsLicense = Not Licensed
        fIO.OpenFiles(f)
        Assert.Equal(ID, Score.ID)
        Assert.Equal(Licensed, IsLicense)
    End Sub
End Class
