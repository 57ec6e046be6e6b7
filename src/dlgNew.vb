''' <summary>
''' Score settings dialog. Tag "New": a new empty score. Tag "Edit": the settings of the open score
''' (bars, time, resolution and key only while it has no notes). No Tag: after an old .hm file was
''' converted, only the levels can be set (frmIO.OpenOldFiles fills and shows it).
''' </summary>
Public Class dlgNew

    Private Sub dlgNew_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With fMessage
            If Me.Tag = "New" Then Me.Text = .StringWord(700) Else Me.Text = .StringWord(701)
            ' Without a Tag frmIO has already put the old score's title into grpTitle.
            If Me.Tag IsNot Nothing Then grpTitle.Text = .StringWord(702)
            grpTonality.Text = .StringWord(703)
            rbtMajor.Text = .StringWord(704)
            rbtMinor.Text = .StringWord(705)
            grpTimeSignature.Text = .StringWord(706)
            grpBars.Text = .StringWord(707)
            grpResolution.Text = .StringWord(708)
            grpExercise.Text = .StringWord(709)
            rbtBass.Text = .StringWord(104)
            rbtSoprano.Text = .StringWord(107)
            lblCorrection.Text = .StringWord(710)
            lblChordAssistant.Text = .StringWord(711)
            Cancel_Button.Text = .StringWord(712)
        End With
        If Me.Tag = "New" Then
            cmbLower.Text = "4"
            nudCorrection.Value = User.CorrectLevel
            nudChordAssistant.Value = User.ChordAssist
            KeyItems(0)
        Else
            ' Edit and the old file start from the open score.
            With Score
                txtTitle.Text = .Title
                nudBars.Value = .Bars
                nudUpper.Value = .TimeSignature_Upper
                cmbLower.Text = CStr(.TimeSignature_Lower)
                nudResolution.Value = .Resolution
                If .IsMinor(0) Then rbtMinor.Checked = True
                If Not .IsBase(0) Then rbtSoprano.Checked = True
                nudCorrection.Value = .CorrectionLevel
                nudChordAssistant.Value = .ChordAssistant
            End With
            If Me.Tag = "Edit" Then
                pnlOldFile.Visible = True
                ' The notes stand on the areas and pitches of the present grid and key.
                If HasNotes() Then
                    grpBars.Enabled = False
                    grpTimeSignature.Enabled = False
                    grpResolution.Enabled = False
                    grpTonality.Enabled = False
                End If
            Else
                txtTitle.ReadOnly = True
            End If
            KeyItems(Score.Tonality(0))
        End If
    End Sub

    ''' <summary>
    ''' The key list holds the tonalities -7 (7 flats) to 7 (7 sharps) in the current mode, so the
    ''' index minus 7 is the tonality.
    ''' </summary>
    Private Sub KeyItems(ByVal Tonality As Integer)
        Dim lang As Integer = User.LanguageMusical
        cmbKey.Items.Clear()
        For i As Integer = -7 To 7
            cmbKey.Items.Add(fIndicator.KeyString(i, rbtMinor.Checked).Substring(lang * 5, 5).TrimEnd)
        Next
        cmbKey.SelectedIndex = Tonality + 7
    End Sub

    Private Sub rbtMinor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtMinor.CheckedChanged
        If cmbKey.SelectedIndex >= 0 Then KeyItems(cmbKey.SelectedIndex - 7)
    End Sub

    Private Function HasNotes() As Boolean
        For i As Integer = 1 To colNotes.Count
            If cNote.Enabled(i) Then Return True
        Next
        Return False
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Me.Tag = "Edit" And grpBars.Enabled = False Then
            ' Only what leaves the notes where they are.
            With Score
                .Title = txtTitle.Text
                For i As Integer = 0 To .AreaCount
                    .IsBase(i) = rbtBass.Checked
                Next
                .CorrectionLevel = nudCorrection.Value
                .ChordAssistant = nudChordAssistant.Value
            End With
            frmBase.lblTitle.Text = Score.Title
        Else
            BuildScore()
        End If
        ShowScore()
        SetEdit(Me.Tag = "Edit")
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Old file: the levels go to the score and to the toolbar, Maximum first as in OpenFiles, and
    ''' the indicator shows the converted score.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Score.CorrectionLevel = nudCorrection.Value
        Score.ChordAssistant = nudChordAssistant.Value
        ShowScore()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills Score for the asked grid as frmIO.GetOldScore does for old files, loads the chords of
    ''' the mode and draws the empty score. A new score gets the user's ranges, copyright and a
    ''' "User_" ID; Edit keeps what the file already had.
    ''' </summary>
    Private Sub BuildScore()
        With Score
            If Me.Tag = "New" Then
                .Advice = ""
                .Answer = 0
                .Copyright = User.Copyright
                .FileName = ""
                .FilePath = ""
                .ID = "User_" & User.TextID
                .Instruments = 0
                .IsSample = False
                .Parent = ""
                .Tempo = 120
                .IntBoolean1 = 0
                .CommentURL = ""
                .UnLock = True
                .Height = 0
                .StepCount = 0
                .StepWidth = 0
                .Width = 0
                .RangeAltH = User.RangeAltH
                .RangeAltL = User.RangeAltL
                .RangeBasH = User.RangeBasH
                .RangeBasL = User.RangeBasL
                .RangeSopH = User.RangeSopH
                .RangeSopL = User.RangeSopL
                .RangeTnrH = User.RangeTnrH
                .RangeTnrL = User.RangeTnrL
                ScorePlus.ChangeKey = False
                ScorePlus.NotHarmony = False
                ScorePlus.OverInterval = False
            End If
            .IsExercises = True
            .Title = txtTitle.Text
            .TimeSignature_Upper = nudUpper.Value
            .TimeSignature_Lower = CShort(cmbLower.Text)
            .Bars = nudBars.Value
            .Resolution = nudResolution.Value
            .AreaCount = .TimeSignature_Upper * .Resolution * .Bars
            .CorrectionLevel = nudCorrection.Value
            .ChordAssistant = nudChordAssistant.Value
            ReDim .IsMinor(.AreaCount)
            ReDim .IsBase(.AreaCount)
            ReDim .Tonality(.AreaCount)
            For i As Integer = 0 To .AreaCount
                .IsMinor(i) = rbtMinor.Checked
                .IsBase(i) = rbtBass.Checked
                .Tonality(i) = cmbKey.SelectedIndex - 7
            Next
        End With
        colChords.Clear()
        colChordsPlus.Clear()
        cChord.LoadMode(Score.IsMinor(0))
        Score_Initialize(fChord.picChord)
        Score_Initialize(fMain.picScore, True)
        frmBase.lblTitle.Text = Score.Title
    End Sub

    Private Sub ShowScore()
        ShowLevels()
        With fIndicator
            .lblKeySignature.Text = .KeyString(Score.Tonality(0), Score.IsMinor(0)).Substring(User.LanguageMusical * 5, 5).TrimEnd
            .lblKeySignature.Visible = True
            .Display(Score.FileName, Score.FilePath, Score.Parent)
            .lblTitle.Text = Score.Title
            .lblBars.Text = CStr(Score.Bars)
            .lblExercises.Text = fMessage.StringWord(104 + (1 + CInt(Score.IsBase(0))) * 3)
            .txtCopyright.Text = Score.Copyright
            .txtLicense.Text = Score.ID
            .lblFilePath.Text = Score.FilePath
            .lblSample.Visible = Score.IsSample
        End With
        fMain.Select()
    End Sub

    Private Sub ShowLevels()
        With frmBase
            .nudChordAssistant.Maximum = Score.ChordAssistant
            .nudChordAssistant.Value = Score.ChordAssistant
            .nudCorrection.Maximum = Score.CorrectionLevel
            .nudCorrection.Value = Score.CorrectionLevel
        End With
    End Sub

End Class
