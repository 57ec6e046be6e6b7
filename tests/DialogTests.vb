''' <summary>
''' Drives the dialogs dlgNew, DlgOption and frmRegist and frmBase's start-up version check through
''' their controls and buttons, then reads the global Score, User, settings and files the clicks
''' leave. The registration and version tests start a local HTTP listener over a temp folder on one
''' fixed port, point htpFol at it, and close it in Finally so a failed assert cannot keep the port
''' taken for later tests. RunVerCheck writes the file that listener serves and pumps the message
''' loop until frmBase's timer switches itself off.
''' </summary>
Public Class DialogTests

    Private Const ServerUrl As String = "http://127.0.0.1:8766"

    <Fact>
    Public Sub NewScoreHasTheAskedBarsAreasAndKeyAndNoNotes()
        TestProgram.Base()
        Dim d As New dlgNew
        d.Tag = "New"
        d.Show()
        d.nudBars.Value = 3
        d.nudUpper.Value = 3
        d.nudResolution.Value = 2
        d.rbtMinor.Checked = True
        ' Written as 7 - 2 because, as the Tonality(18) assert below expects, index 5 is the key
        ' with tonality -2.
        d.cmbKey.SelectedIndex = 7 - 2
        Assert.True(d.cmbKey.ItemHeight >= JapaneseLine(d.cmbKey.Font))
        ' Mono draws a button's caption only where the button is 8 px higher than its line.
        Assert.All({d.OK_Button, d.Cancel_Button}, Sub(b) Assert.True(b.Height >= JapaneseLine(b.Font) + 8, b.Name))
        d.OK_Button.PerformClick()
        Assert.Equal(3, Score.Bars)
        ' Areas are bars times beats times resolution: 3 × 3 × 2 = 18, so area 18 is the last one
        ' and carries the chosen minor key.
        Assert.Equal(18, Score.AreaCount)
        Assert.Equal(CShort(-2), Score.Tonality(18))
        Assert.True(Score.IsMinor(18))
        ' The minor choice shows in colChords as chord 1004, numbered 1000 above chord 4.
        Assert.True(colChords.Contains("1004"))
        Assert.Equal(18, collblPos.Count)
        Assert.Equal(0, colNotes.Count)
        Assert.All(colChordLabel.Cast(Of ChordLabel), Sub(l) Assert.Equal("", l.Text))
    End Sub

    <Fact>
    Public Sub OptionOkStoresAChangedVoiceRangeInUser2cfg()
        TestProgram.Base()
        Dim wanted As Short = User.RangeSopH - 1
        Dim o As New DlgOption
        o.Show()
        o.nudSopH.Value = wanted
        Assert.All({o.cmbLanguage, o.cmbLanguageMusical}, Sub(c) Assert.True(c.ItemHeight >= JapaneseLine(c.Font), c.Name))
        o.OK_Button.PerformClick()
        ' The file itself is read back with FileGet into a fresh UserData, so the assert checks
        ' what OK wrote to disk, not the User record in memory.
        Dim u As New UserData
        Dim fn As Integer = FreeFile()
        FileOpen(fn, Application.UserAppDataPath & "\User2.cfg", OpenMode.Binary, OpenAccess.Read)
        FileGet(fn, u)
        FileClose(fn)
        Assert.Equal(wanted, u.RangeSopH)
    End Sub

    <Fact>
    Public Sub ChangeKeyButtonChecksOnClickAndEditShowsTheNewTitle()
        TestProgram.Base()
        With fBase.ChangekeyToolStripBtn
            .Visible = True
            .Checked = False
            .PerformClick()
            Assert.True(.Checked)
            ' The checked button shows the caption StringDisplay(35); a second click clears it,
            ' and the button is hidden again for later tests.
            Assert.Equal(fMessage.StringDisplay(35), .Text)
            .PerformClick()
            Assert.False(.Checked)
            .Visible = False
        End With
        Dim d As New dlgNew
        d.Tag = "New"
        d.Show()
        d.txtTitle.Text = "Before"
        d.OK_Button.PerformClick()
        ' One note makes the score non-empty, the case in which the Edit dialog is expected to
        ' disable the bar settings.
        Note.Load("q", NotesAreaX(1), NotesAreaY(1, 46), fMain.picScore, Brushes.Black)
        Dim w As New dlgNew
        w.Tag = "Edit"
        w.Show()
        Assert.False(w.grpBars.Enabled)
        w.txtTitle.Text = "After"
        w.OK_Button.PerformClick()
        ' The trailing asterisk marks the score as edited; SetEdit(False) clears that state so
        ' later tests start unedited.
        Assert.Equal("After*", fBase.lblTitle.Text)
        SetEdit(False)
    End Sub

    <Fact>
    Public Sub RegistrationStoresNothingWhenTheServerRefuses()
        TestProgram.Base()
        Dim server As Net.HttpListener = LocalServer.LocalServer.Start(Path.GetTempPath(), ServerUrl & "/")
        Try
            htpFol = ServerUrl
            Dim r As New frmRegist
            r.Show()
            r.txtKey.Text = "ABCD-EFGH-IJKL-MNOP"
            r.btnOK.PerformClick()
            Assert.Equal(fMessage.StringWord(738), r.lblMessage.Text)
            r.Close()
            Dim s As DeskTopHarmony2._00.My.MySettings = DeskTopHarmony2._00.My.MySettings.Default
            ' None of these licence or entry settings may have been written after the refusal.
            For Each p As String In {"Vol1STD", "Vol1PRO", "Vol1EX", "Vol2STD", "Vol2PRO", "Vol2EX", "Vol3PRO", "CEL01", "CEL02"}
                Assert.Equal("", s(p & "License"))
                Assert.Equal("", s(p & "Entry"))
            Next
            ' The local licence of a "User_" score is not written either.
            Score.ID = "User_T1"
            Dim u As New frmRegist
            u.Tag = "User"
            u.Show()
            u.btnOK.PerformClick()
            u.Close()
            Assert.False(File.Exists(DocFolderPath & "\LocalLi.txt"))
        Finally
            server.Close()
        End Try
    End Sub

    <Fact>
    Public Sub VersionCheckAnnouncesAHigherVersionOnly()
        Dim f As frmBase = TestProgram.Base()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "dth_version")
        Directory.CreateDirectory(folder)
        Dim server As Net.HttpListener = LocalServer.LocalServer.Start(folder, ServerUrl & "/")
        Try
            htpFol = ServerUrl & "/dth2"
            User.NoStartUp = True
            User.FileOpened = True
            User.WorkFolder = ""
            ' The test runner's own arguments must not be taken for a score to open.
            GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                .SetValue(DeskTopHarmony2._00.My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String)))
            With DeskTopHarmony2._00.My.MySettings.Default
                .UpdateDisplay = 1
                .WebMessage = ""
                Dim v() As Integer = User.AppVersion
                ' The first number is one above the running version and the rest are zeros, so the
                ' file announces a higher version: message 423 appears and UpdateDisplay goes from
                ' 1 to 2.
                RunVerCheck(f, folder, v(0) + 1 & vbLf & "0" & vbLf & "0" & vbLf & "0" & vbLf & "0" & vbLf & vbLf)
                Assert.Equal(fMessage.StringWord(423), f.lblMessage.Text)
                Assert.Equal(2, .UpdateDisplay)
                ' The running version itself must not bring message 423, and UpdateDisplay stays
                ' at 2.
                RunVerCheck(f, folder, String.Join(vbLf, v) & vbLf & "0" & vbLf & vbLf)
                Assert.NotEqual(fMessage.StringWord(423), f.lblMessage.Text)
                Assert.Equal(2, .UpdateDisplay)
            End With
        Finally
            server.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the version file the server hands out and lets frmBase's start timer run VerCheck.
    ''' </summary>
    Private Sub RunVerCheck(ByVal f As frmBase, ByVal Folder As String, ByVal Text As String)
        File.WriteAllText(Path.Combine(Folder, "version" & Lang & ".txt"), Text)
        ' A 10 ms interval makes the timer fire at once; the loop waits for its handler to disable
        ' it, and the 20-second limit keeps a check that never ends from hanging the run.
        f.Timer1.Interval = 10
        f.Timer1.Enabled = True
        Dim limit As Date = Now.AddSeconds(20)
        Do While f.Timer1.Enabled And Now < limit
            Application.DoEvents()
        Loop
        ' Switched off in case the limit ran out first, so the timer cannot fire during a later
        ' test.
        f.Timer1.Enabled = False
    End Sub

End Class
