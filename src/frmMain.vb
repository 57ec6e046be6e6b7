''' <summary>
''' A form that draws the score and turns mouse and key input on it into note moves, note entry,
''' chord choices and key changes for each area. A left click swaps an area's ChordLabel for a
''' ChordBox that SelectChord fills. A right click swaps it for a KeyBox of nine keys that are kept
''' in BoxTonality. The DropDownClosed handlers write the choice back to the label's ChordIndex, or
''' to Score.Tonality and Score.IsMinor. After each edit, CheckNotePitch recolours the area's chord
''' and position labels, and Correct, ChordBox_DropDownClosed and TimerCorrect put off
''' cCorrect.Correct_Area until the area holds four notes. Keys pass through IsInputKey and MoveKey
''' before frmMain_KeyDown, which enters notes into CurInsertArea and moves on with NextArea.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Area number of the position label that picScore_MouseMove has widened under the mouse. It is
    ''' 0 when no label is widened, and the restore code checks it before shrinking a label back.
    ''' </summary>
    Public CurPosIndex As Integer
    ''' <summary>
    ''' Label that shows the note name under the mouse. It starts as a new Label that is never
    ''' placed, and picScore_MouseMove replaces it with collblPos(Area) once the mouse rests over an
    ''' enabled area.
    ''' </summary>
    Dim CurPosLabel As Label = New Label
    ''' <summary>
    ''' X of the clicked note, or of the click itself, taken at mouse down. picScore_MouseMove
    ''' passes it to Note.MouseMove, so a dragged note keeps that X and only its line changes.
    ''' </summary>
    Dim DownX As Integer
    ''' <summary>
    ''' Area handed to cCorrect.Correct_Area when TimerCorrect ticks. Correct and
    ''' ChordBox_DropDownClosed set it before they enable the timer, so the last of them to run
    ''' wins.
    ''' </summary>
    Dim CorrectArea As Integer
    ''' <summary>
    ''' Nine (tonality, minor flag) rows that ChordLabel_Click builds when it opens a KeyBox.
    ''' KeyBox_DropDownClosed reads them back at SelectedIndex - 1, so both handlers depend on these
    ''' rows staying unchanged between the two.
    ''' </summary>
    Dim BoxTonality(8, 1) As Short
    Dim StartX As Integer
    Dim StartY As Integer
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Scans colChordLabel from the last label back to the first, and uses the first label whose
    ''' Area is before Area, that is visible, and whose area has notes. Parm picks what comes back:
    ''' 0 the chord, 1 the bar, 2 the area and 3 the beat. When Area is 1 or less, or no label
    ''' matches, the function is left unset and returns 0. SelectChord calls it up to four times per
    ''' candidate, and each call scans again.
    ''' </summary>
    Private Function PreChord(ByVal Area As Integer, ByVal Parm As Short) As Integer
        Dim CheckChordLabel As ChordLabel
        ' Area 1 has no area before it, so no scan is made and 0 is returned.
        If Area > 1 Then
            For Counter As Integer = colChordLabel.Count To 1 Step -1
                CheckChordLabel = colChordLabel(Counter)
                With CheckChordLabel
                    If .Area < Area Then
                        ' Areas without notes are passed over, so the match is the first label,
                        ' going back, whose area holds notes.
                        If .Visible And CurrentArea(.Area, "NoteCount") > 0 Then
                            Select Case Parm
                                Case 0
                                    ' A label with no chord chosen falls back to
                                    ' cCorrect.CheckChord(0, .Area), which can also give 0.
                                    ' SelectChord reads a 0 here as "no chord before".
                                    If .ChordIndex > 0 Then
                                        PreChord = .ChordIndex
                                    Else
                                        PreChord = cCorrect.CheckChord(0, .Area)
                                    End If
                                Case 1
                                    PreChord = .Bar
                                Case 2
                                    PreChord = .Area
                                Case 3
                                    PreChord = .Beat
                            End Select
                            Exit For
                        End If
                    End If
                End With
            Next
        End If
    End Function

    ''' <summary>
    ''' Refills the drop-down for one area. The candidate list depends on the nudChordAssistant
    ''' level. At 0 every chord in colChords is listed. At 1 the area's candidates from cCorrect are
    ''' listed, or only the cadence chord when the label is set to half cadence. At 2 candidates
    ''' must also pass cCorrect.ChordSequence from the chord before. At 3 they must also pass it
    ''' into the next enabled area. The label is coloured by whether its current chord made the
    ''' list, and its Tag is set to the chord's place in colBoxItem.
    ''' </summary>
    Private Sub SelectChord(ByVal Area As Integer, ByVal BoxIndex As Integer)
        Dim CheckChord As Integer
        Dim ChordBox As ChordBox = DirectCast(colChordBox(BoxIndex), ChordBox)
        Dim ChordLabel As ChordLabel = DirectCast(colChordLabel(BoxIndex), ChordLabel)
        Dim ChordListed As Boolean = False
        Dim AreaPitchSequence As Short
        ' AreaPitchSequence stays 0 for a free score. In exercises, CShort of a True IsBase is -1,
        ' so it is 4 + (-3) = 1 for a bass exercise area and 4 for any other area.
        If Score.IsExercises Then
            AreaPitchSequence = 4 + (CShort(Score.IsBase(Area)) * 3)
        End If

        ' The items are cleared before any Change_ChordBox call, so each opening starts from an
        ' empty list.
        ChordBox.Items.Clear()
        With ChordLabel
            ' At level 0 the Else branch lists every chord, with no filtering and no colouring.
            If My.Forms.frmBase.nudChordAssistant.Value > 0 Then
                If .HalfCadence Then
                    ' This is the cadence chord key also used by HalfCadence: 4 in a major area,
                    ' and 4 + 1000 = 1004 in a minor one because CShort of the minor flag is -1.
                    CheckChord = 4 - (1000 * CShort(Score.IsMinor(Area)))
                    ' Counter 0 and then counter 1 are both passed with the cadence chord. The
                    ' filtered loop below likewise starts with counter 0.
                    For Counter As Integer = 0 To 1
                        Change_ChordBox(ChordBox, CheckChord, Counter)
                    Next
                    ' Only the cadence chord is listed here, so any other chosen chord leaves
                    ' ChordListed False, and the label turns magenta below.
                    If CheckChord = .ChordIndex Then
                        ChordListed = True
                    End If
                Else
                    Dim AreaChords As Collection = cCorrect.GetAreaChordCollection(Area, AreaPitchSequence)
                    If AreaChords.Count > 0 Then
                        ' The loop starts at 0, so counter 0 skips every check and reaches
                        ' Change_ChordBox with boxchordsequence 0. Counters 1 to Count take each
                        ' candidate chord in turn.
                        For Counter As Integer = 0 To AreaChords.Count
                            Dim boxchordsequence As Short = 0
                            If Counter > 0 Then
                                Dim AreaChord As Chord = CType(AreaChords(Counter), Chord)
                                CheckChord = AreaChord.Index
                                'Check  Label
                                If My.Forms.frmBase.nudChordAssistant.Value > 1 Then
                                    ' The three PreChord calls should point to the same earlier
                                    ' label, because each call runs the same scan over unchanged
                                    ' labels.
                                    Dim PreChordIndex As Integer = PreChord(Area, 0)
                                    Dim PreBar As Integer = PreChord(Area, 1)
                                    Dim PreBeat As Integer = PreChord(Area, 3)
                                    If PreChordIndex > 0 Then
                                        ' With a chord found before this area, the candidate is
                                        ' tested against that chord alone, using both bars and
                                        ' both beats.
                                        boxchordsequence = cCorrect.ChordSequence(PreChordIndex, CheckChord, PreBar, .Bar, PreBeat, .Beat)
                                    ElseIf Area > 1 Then
                                        'Previous  Area
                                        Dim PreAreaChords As Collection = cCorrect.GetAreaChordCollection(PreChord(Area, 2), AreaPitchSequence)
                                        ' When there is no earlier chord, each candidate of the
                                        ' earlier area is tried, and the candidate passes as soon
                                        ' as one of them gives 0. An empty list leaves
                                        ' boxchordsequence at 0, so the candidate passes.
                                        If PreAreaChords.Count > 0 Then
                                            For PreCounter As Integer = 1 To PreAreaChords.Count
                                                Dim PreAreaChord As Chord = CType(PreAreaChords(PreCounter), Chord)
                                                Dim PreAreaChordIndex As Integer = PreAreaChord.Index
                                                boxchordsequence = cCorrect.ChordSequence(PreAreaChordIndex, CheckChord, PreBar, .Bar, PreBeat, .Beat)
                                                If boxchordsequence = 0 Then Exit For
                                            Next
                                        End If
                                    End If
                                End If
                                'Check  next Area
                                If boxchordsequence = 0 Then
                                    ' Level 3 also needs the candidate to lead into at least one
                                    ' chord of the next enabled area.
                                    If My.Forms.frmBase.nudChordAssistant.Value > 2 Then
                                        'Next Area
                                        Dim NextArea As Integer
                                        Dim NextBar As Integer
                                        Dim NextBeat As Integer
                                        ' The search starts at BoxIndex + 1 and takes the first
                                        ' label with EnabledChordBox set, so locked areas in
                                        ' between are skipped.
                                        For NextCounter As Integer = BoxIndex + 1 To Score.AreaCount
                                            Dim NextChordLabel As ChordLabel = DirectCast(colChordLabel(NextCounter), ChordLabel)
                                            If NextChordLabel.EnabledChordBox Then
                                                NextArea = NextChordLabel.Area
                                                NextBar = NextChordLabel.Bar
                                                NextBeat = NextChordLabel.Beat
                                                Exit For
                                            End If
                                        Next
                                        ' When no later enabled label exists, NextArea stays 0 and
                                        ' the forward test is skipped, so the candidate passes.
                                        If NextArea > 0 Then
                                            Dim NextAreaChords As Collection = cCorrect.GetAreaChordCollection(NextArea, AreaPitchSequence)
                                            If NextAreaChords.Count > 0 Then
                                                For NCounter As Integer = 1 To NextAreaChords.Count
                                                    Dim NextAreaChord As Chord = CType(NextAreaChords(NCounter), Chord)
                                                    Dim NextAreaChordIndex As Integer = NextAreaChord.Index
                                                    ' Here the candidate comes first in ChordSequence
                                                    ' and the later area's chord second, the reverse of
                                                    ' the backward test.
                                                    boxchordsequence = cCorrect.ChordSequence(CheckChord, NextAreaChordIndex, .Bar, NextBar, .Beat, NextBeat)
                                                    If boxchordsequence = 0 Then Exit For
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' Rejected candidates are never handed to Change_ChordBox, so the box
                            ' holds only chords that passed every active level.
                            If boxchordsequence = 0 Then
                                Change_ChordBox(ChordBox, CheckChord, Counter)
                                If CheckChord = .ChordIndex Then
                                    ChordListed = True
                                End If
                            End If
                        Next
                    End If
                End If
                ' Colour code 0 gives black with no tooltip, and 1 gives magenta with message 208
                ' (see ChordColor).
                If ChordListed Then
                    ChordColor(ChordLabel, 0)
                Else
                    ChordColor(ChordLabel, 1)
                End If
            Else
                ' This branch also starts at counter 0, with CheckChord still 0, before listing
                ' each chord in colChords.
                For ChordCounter As Integer = 0 To colChords.Count
                    If ChordCounter > 0 Then
                        CheckChord = colChords(ChordCounter).Index
                    End If
                    Change_ChordBox(ChordBox, CheckChord, ChordCounter)
                Next

            End If
            ' Tag records the chord's position in colBoxItem. ChordLabel_Click uses it as the
            ' box's SelectedIndex, and ChordBox_DropDownClosed reads colBoxItem(.Tag) back, so the
            ' box items and colBoxItem must stay in the same order. When the chord is not found,
            ' Tag is 0, the blank item.
            .Tag = 0
            ' With no chord chosen, the search is skipped and Tag stays 0.
            If .ChordIndex > 0 Then
                For Counter As Integer = 1 To colBoxItem.Count
                    If .ChordIndex = colBoxItem(Counter) Then
                        .Tag = Counter
                        Exit For
                    End If
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Reacts to a note that has just moved. With nudCorrection at 2 it either schedules the timed
    ''' correction of the note's area or switches off that area's corrections. With no insert area
    ''' active, it then rechecks the later areas of the same bar.
    ''' </summary>
    Public Sub Correct(ByVal Index As Integer)
        ' Stopping the timer first means a correction that is still pending is dropped and only
        ' this call can restart it.
        TimerCorrect.Enabled = False
        My.Forms.frmBase.lblMessage.Text = ""
        ' Notes with voice 0 are left alone.
        If cNote.Voice(Index) > 0 Then
            ' cNote(Index) gives the note's area number, which is used as an index into
            ' colChordLabel below.
            CorrectArea = cNote(Index)
            If My.Forms.frmBase.nudCorrection.Value = 2 Then
                ' CheckNotePitch returns the area's pitched note count. Only a full area of 4
                ' starts TimerCorrect, which fires after the 300 ms set in frmMain_Load.
                If CheckNotePitch(CorrectArea) = 4 Then
                    TimerCorrect.Enabled = True
                Else
                    Dim CheckCorrect As Correct
                    ' Any correction that names this area as CheckArea1 or CheckArea2 is switched
                    ' off, and then the message list is rebuilt so it no longer shows them.
                    For counter As Integer = 1 To colCorrect.Count
                        CheckCorrect = colCorrect(counter)
                        If CheckCorrect.CheckArea1 = CorrectArea Or CheckCorrect.CheckArea2 = CorrectArea Then
                            CheckCorrect.Enabled = False
                        End If
                    Next
                    fMessage.ReMake_Message()
                End If
            End If

            ' Only while no insert area is active, the later areas are rechecked up to the first
            ' label in a later bar. For example, with the note in area 5 in bar 2, areas 6 and 7
            ' in bar 2 and area 8 in bar 3, areas 6 and 7 are checked.
            If CurInsertArea = 0 Then
                Dim CheckChordLabel As ChordLabel = DirectCast(colChordLabel(CorrectArea), ChordLabel)
                Dim CheckBar As Integer = CheckChordLabel.Bar
                For Area As Integer = CorrectArea + 1 To Score.AreaCount
                    CheckChordLabel = DirectCast(colChordLabel(Area), ChordLabel)
                    If CheckChordLabel.Bar > CheckBar Then
                        Exit For
                    Else
                        CheckNotePitch(Area)
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Judges the chord of one area from its pitched notes, sets the chord label colour through
    ''' ChordColor, and tints the area's position label by note count. The colour code goes into the
    ''' function variable, which the Select below reads. The final Return replaces it with the note
    ''' count, so callers get 0 to 4 and test for 4.
    ''' </summary>
    Public Function CheckNotePitch(ByVal Area As Integer) As Short
        Dim NoteCount As Short = CurrentArea(Area, "PitchNoteCount")
        Dim ChordLabel As ChordLabel = DirectCast(colChordLabel(Area), ChordLabel)
        ' Only a full area of four pitched notes is judged. With fewer notes, the label goes
        ' black.
        If NoteCount = 4 Then
            With ChordLabel
                ' When EnabledChordBox is off, the label keeps its colour and the code stays 0.
                If .EnabledChordBox Then
                    ' The chosen chord and the area are passed to cCorrect.CheckChord. The result
                    ' is compared with the chosen chord, or taken alone when no chord is chosen.
                    Dim CheckChord As Short = cCorrect.CheckChord(.ChordIndex, .Area)
                    If .ChordIndex > 0 Then
                        ' A chosen chord that matches CheckChord is black (0). A mismatch is
                        ' magenta with message 208 (1).
                        If .ChordIndex = CheckChord Then
                            fMain.ChordColor(ChordLabel, 0)
                            CheckNotePitch = 0
                        Else
                            fMain.ChordColor(ChordLabel, 1)
                            CheckNotePitch = 1
                        End If
                    Else
                        ' With no chord chosen, notes that CheckChord recognises stay black.
                        ' Otherwise the label turns magenta with message 209 (2).
                        If CheckChord > 0 Then
                            fMain.ChordColor(ChordLabel, 0)
                            CheckNotePitch = 0
                        Else
                            fMain.ChordColor(ChordLabel, 2)
                            CheckNotePitch = 2
                        End If

                    End If
                End If
            End With

        Else
            fMain.ChordColor(ChordLabel, 0)
            CheckNotePitch = 0
        End If
        ' The position label tint goes by note count. At 4 it is orange when the chord was
        ' flagged, else clrlblPos. Counts 3, 2 and 1 give lighter shades, and 0 goes back to
        ' clrlblPosInit. Any other count leaves the colour as it is.
        Dim lblPos As Label = DirectCast(collblPos(Area), Label)
        Select Case NoteCount
            Case 4
                If CheckNotePitch > 0 Then
                    lblPos.BackColor = Color.Orange

                Else
                    lblPos.BackColor = clrlblPos

                End If
            Case 3
                lblPos.BackColor = Color.LemonChiffon

            Case 2
                lblPos.BackColor = Color.Ivory

            Case 1
                lblPos.BackColor = Color.GhostWhite

            Case 0
                lblPos.BackColor = clrlblPosInit

        End Select
        Return NoteCount
    End Function
    ''' <summary>
    ''' Left click replaces an unlocked label with its ChordBox and opens it. Right click, when
    ''' ScorePlus.ChangeKey allows, opens the area's KeyBox with nine keys built around the key of
    ''' area 0. Without IsLicense, a message is shown unless Score.ID is "LAYLA".
    ''' </summary>
    Public Sub ChordLabel_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ChordLabel.Click
        Dim cLabel As ChordLabel = CType(sender, ChordLabel)
        If IsLicense Then
            ' Locked labels react to neither button. Locking and unlocking are done from
            ' BreakContextMenuStrip.
            If Not cLabel.Locked Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    Me.Cursor = Cursors.WaitCursor
                    ' The label is hidden and sent back, and the box is brought forward, so the
                    ' two swap places. ChordBox_MouseLeave and ChordBox_DropDownClosed swap them
                    ' back.
                    cLabel.Visible = False
                    cLabel.SendToBack()
                    Dim cbox As ChordBox = DirectCast(colChordBox(cLabel.Index), ChordBox)
                    With cbox
                        .BringToFront()
                        .Text = cLabel.Text
                        ' SelectChord must run before SelectedIndex is set, because it fills the
                        ' items and sets cLabel.Tag to the chord's place in the list.
                        SelectChord(.Area, .Index)
                        ' The count check keeps SelectedIndex inside the items that SelectChord
                        ' produced.
                        If .Items.Count > cLabel.Tag Then
                            .SelectedIndex = cLabel.Tag
                        End If
                        .DroppedDown = True
                        .Visible = True
                    End With
                ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                    If ScorePlus.ChangeKey Then
                        ' This is the opposite of the condition under which
                        ' BreakContextMenuStrip_Opening shows its lock and half cadence menu, so a
                        ' right click leads to one of the two, not both.
                        If Not (My.Forms.frmBase.EditNewToolStripSeparator.Visible And Not My.Forms.frmBase.ChangekeyToolStripBtn.Checked) Then
                            cLabel.SendToBack()
                            cLabel.Visible = False
                            ' minor holds the opposite of the mode of area 0. It feeds the
                            ' mode-flipping rows below.
                            Dim minor As Boolean = If(Math.Abs(CShort(Score.IsMinor(0))) = 1, False, True)
                            ' This is +1 for a major key and -1 for a minor one. The "- 3 * ModeSign"
                            ' rows below therefore shift the tonality by -3 in major and by +3 in
                            ' minor.
                            Dim ModeSign As Short = CShort(Score.IsMinor(0)) * 2 + 1
                            ' The nine keys are built from the key of area 0, not from the key of
                            ' the clicked area.
                            Dim tonality As Short = Score.Tonality(0)
                            Dim KeyBox As ComboBox = DirectCast(colKeyBox(cLabel.Index), ComboBox)
                            ' Each row is (tonality, minor flag as -1 or 0). Rows 0-2 keep the
                            ' tonality, rows 3-5 add 1 and rows 6-8 subtract 1. In each group the
                            ' first row keeps the mode, the second flips it, and the third flips
                            ' it and shifts by 3 * ModeSign. Example: tonality 2 major gives (2,0)
                            ' (2,-1) (-1,-1) (3,0) (3,-1) (0,-1) (1,0) (1,-1) (-2,-1).
                            BoxTonality(0, 0) = tonality
                            BoxTonality(0, 1) = CShort(Score.IsMinor(0))
                            BoxTonality(1, 0) = tonality
                            BoxTonality(1, 1) = CShort(minor)
                            BoxTonality(2, 0) = tonality - (3 * ModeSign)
                            BoxTonality(2, 1) = CShort(minor)
                            BoxTonality(3, 0) = tonality + 1
                            BoxTonality(3, 1) = CShort(Score.IsMinor(0))
                            BoxTonality(4, 0) = tonality + 1
                            BoxTonality(4, 1) = CShort(minor)
                            BoxTonality(5, 0) = tonality + 1 - (3 * ModeSign)
                            BoxTonality(5, 1) = CShort(minor)
                            BoxTonality(6, 0) = tonality - 1
                            BoxTonality(6, 1) = CShort(Score.IsMinor(0))
                            BoxTonality(7, 0) = tonality - 1
                            BoxTonality(7, 1) = CShort(minor)
                            BoxTonality(8, 0) = tonality - 1 - (3 * ModeSign)
                            BoxTonality(8, 1) = CShort(minor)
                            With KeyBox.Items
                                .Clear()
                                ' A blank first item is why KeyBox_DropDownClosed subtracts 1 from
                                ' SelectedIndex to reach a BoxTonality row.
                                .Add("")
                                For counter As Integer = 0 To 8
                                    ' KeyString is cut to five characters starting at
                                    ' LanguageMusical * 5, and trailing spaces are trimmed. For
                                    ' example, LanguageMusical 1 takes characters 5 to 9.
                                    .Add(fIndicator.KeyString(BoxTonality(counter, 0), BoxTonality(counter, 1)).Substring(User.LanguageMusical * 5, 5).TrimEnd())
                                Next
                            End With

                            ' The KeyBox is shown and dropped down without hiding any other
                            ' control. KeyBox_MouseLeave hides it and shows the chord label again.
                            KeyBox.Visible = True
                            KeyBox.DroppedDown = True
                        End If
                    End If
                End If
                ' The wait cursor set by the left click is reset here, and a right click passes
                ' through here too.
                Me.Cursor = Cursors.Default
            End If
        Else
            If Not Score.ID = "LAYLA" Then
                MessageBox.Show(fMessage.StringWord(338), fMessage.StringDisplay(20), MessageBoxButtons.OK)
            End If
        End If
    End Sub

    ''' <summary>
    ''' StaticCount lets only the first MouseEnter after a MouseLeave do the work, since MouseLeave
    ''' resets it to 0. The label is enlarged for hover. A full area whose notes CheckChord
    ''' recognises shows that chord's name in green, and fChord.ChordBuild is given the chosen
    ''' chord, or else the recognised one.
    ''' </summary>
    Public Sub ChordLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChordLabel.MouseEnter
        Dim CheckChord As Integer
        If IsLicense Or Score.ID = "LAYLA" Then
            StaticCount += 1
            If StaticCount = 1 Then
                Dim cLabel As ChordLabel = DirectCast(sender, ChordLabel)
                With cLabel
                    If .EnabledChordBox Then
                        .Visible = False
                        ' Width 60, 15 pixels to the left and font size 9 are undone by
                        ' ChordLabel_MouseLeave from DefaultLeft, DefaultWidth and size 8.
                        .Width = 60
                        .Left = .DefaultLeft - 15
                        .Font = New Font(Me.Font.Name, Single.Parse(9))
                        ' CheckChord stays 0 unless the area has four pitched notes, so a
                        ' part-filled area with no chosen chord builds nothing.
                        If CurrentArea(.Area, "PitchNoteCount") = 4 Then
                            CheckChord = cCorrect.CheckChord(.ChordIndex, .Area)
                            If CheckChord > 0 Then
                                .ForeColor = Color.Green
                                .Text = fMessage.ChordName(CheckChord)
                            End If
                        End If
                        If .ChordIndex > 0 Then
                            fChord.ChordBuild(.ChordIndex, .Area)
                        Else
                            If CheckChord > 0 Then
                                fChord.ChordBuild(CheckChord, .Area)
                            End If
                        End If
                        .Visible = True
                        .BringToFront()
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the size, place and font changed by MouseEnter, and rewrites the text from
    ''' ChordIndex, so a green hover name is removed. ForeColor comes back from CheckForeColor,
    ''' which ChordColor keeps.
    ''' </summary>
    Public Sub ChordLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChordLabel.MouseLeave
        Dim cLabel As ChordLabel = DirectCast(sender, ChordLabel)
        With cLabel
            .Visible = False
            .Left = .DefaultLeft
            .Width = .DefaultWidth
            .Font = New Font(Me.Font.Name, Single.Parse(8))
            If .ChordIndex = 0 Then
                .Text = ""
            Else
                .Text = fMessage.ChordName(.ChordIndex)
            End If
            .ForeColor = .CheckForeColor
            .Visible = True
        End With
        ' This reset lets the next MouseEnter act again.
        StaticCount = 0
    End Sub

    ''' <summary>
    ''' Swaps the box back to the label without reading the box, so a selection that was not closed
    ''' by DropDownClosed is not stored.
    ''' </summary>
    Public Sub ChordBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cBox As ChordBox = DirectCast(sender, ChordBox)
        Dim cLabel As ChordLabel = DirectCast(colChordLabel(cBox.Index), ChordLabel)
        cLabel.Visible = True
        cBox.Visible = False
    End Sub

    ''' <summary>
    ''' KeyBox.Tag holds the area number, which serves as the index into colChordLabel here and into
    ''' colKeyLabel in KeyBox_DropDownClosed.
    ''' </summary>
    Public Sub KeyBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim KeyBox As ComboBox = DirectCast(sender, ComboBox)
        Dim cLabel As ChordLabel = DirectCast(colChordLabel(KeyBox.Tag), ChordLabel)
        cLabel.Visible = True
        KeyBox.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the chosen item back to the chord label. The score is marked edited only when the
    ''' text really changed. The chord index is taken from colBoxItem at the label's Tag, or set to
    ''' 0 for the blank item. Then a correction is scheduled if the area is full.
    ''' </summary>
    Public Sub ChordBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cBox As ChordBox = DirectCast(sender, ChordBox)
        Dim cLabel As ChordLabel = DirectCast(colChordLabel(cBox.Index), ChordLabel)
        With cLabel
            ' When the text is unchanged, Tag keeps the value SelectChord found, and ChordIndex is
            ' still rebuilt from it below.
            If .Text <> cBox.SelectedItem Then
                .Text = cBox.SelectedItem
                .Tag = cBox.SelectedIndex
                SetEdit(True)
            End If
            If Not .Text = "" Then
                .ChordIndex = CInt(colBoxItem(.Tag))
            Else
                .ChordIndex = 0
            End If
            ' As in Correct, only a full area of four pitched notes starts the 300 ms correction
            ' timer.
            If CheckNotePitch(.Area) = 4 Then
                CorrectArea = .Area
                TimerCorrect.Enabled = True

            End If
        End With

        ' Focus goes back to the form, so arrow and note keys reach frmMain_KeyDown again.
        fMain.Select()

    End Sub
    ''' <summary>
    ''' Applies the chosen key from BoxTonality to the clicked area and the areas after it. The
    ''' area's key label is shown only when the new key differs from the key of the area before.
    ''' </summary>
    Public Sub KeyBox_DropDownClosed(ByVal sender As System.Windows.Forms.ComboBox, ByVal e As System.EventArgs)
        Dim KeyBox As ComboBox = DirectCast(sender, ComboBox)
        Dim KeyLabel As Label = DirectCast(colKeyLabel(KeyBox.Tag), Label)

        ' The blank item 0 gives -1 and no selection gives -2. Both skip all changes.
        Dim index As Short = KeyBox.SelectedIndex - 1
        Dim language As Short = User.LanguageMusical
        ' Language 2 uses the slice of language 0 for the key label, unlike ChordLabel_Click,
        ' which cuts at LanguageMusical * 5 directly.
        If language = 2 Then
            language = 0
        End If
        If index >= 0 Then
            ' A key of the other mode brings that mode's chords, as dlgNew.BuildScore loads the score's.
            If BoxTonality(index, 1) <> CShort(Score.IsMinor(0)) Then cChord.LoadMode(BoxTonality(index, 1))
            ' KeyBox.Tag - 1 is the area before. For example, with Tag 5, area 4 in tonality 2
            ' major and the choice (3, 0), the keys differ and the label shows the new key.
            If Score.Tonality(KeyBox.Tag - 1) <> BoxTonality(index, 0) Or Score.IsMinor(KeyBox.Tag - 1) <> BoxTonality(index, 1) Then

                KeyLabel.Text = fIndicator.KeyString(BoxTonality(index, 0), BoxTonality(index, 1)).Substring(language * 5, 5).TrimEnd()
                KeyLabel.Visible = True
            Else
                KeyLabel.Visible = False
            End If
            Dim AreaCount As Integer = Score.AreaCount
            ' Writes the chosen key forward from this area. It stops at the first area that
            ' already has that key, hiding that area's key label if it is a later area. It also
            ' stops at a later area whose key label is visible, so a later key change survives.
            For counter As Integer = KeyBox.Tag To AreaCount

                ' colKeyLabel is indexed by area, the same as KeyBox.Tag.
                Dim checklabel As Label = DirectCast(colKeyLabel(counter), Label)
                If Score.Tonality(counter) = BoxTonality(index, 0) And Score.IsMinor(counter) = BoxTonality(index, 1) Then
                    If counter > KeyBox.Tag Then checklabel.Visible = False
                    Exit Sub
                End If
                If checklabel.Visible And counter > KeyBox.Tag Then Exit Sub

                ' Tonality and mode are written together for each area the loop reaches.
                Score.Tonality(counter) = BoxTonality(index, 0)
                Score.IsMinor(counter) = BoxTonality(index, 1)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Sets a chord label's colour and tooltip from a code. 0 is black with no tooltip, 1 is
    ''' magenta with message 208 and 2 is magenta with message 209. CheckForeColor gets the same
    ''' colour, so ChordLabel_MouseLeave can restore it after the green hover. Any other code
    ''' changes nothing.
    ''' </summary>
    Public Sub ChordColor(ByVal CheckChordLabel As ChordLabel, ByVal CheckNum As Short)
        Dim Magenta As Color = Color.Magenta
        Dim Black As Color = Color.Black
        With CheckChordLabel
            Select Case CheckNum
                Case 0
                    .ForeColor = Black
                    .CheckForeColor = Black
                    Me.ToolTip1.SetToolTip(CheckChordLabel, "")
                Case 1
                    .ForeColor = Magenta
                    .CheckForeColor = Magenta
                    Me.ToolTip1.SetToolTip(CheckChordLabel, fMessage.StringWord(208))
                Case 2
                    .ForeColor = Magenta
                    .CheckForeColor = Magenta
                    Me.ToolTip1.SetToolTip(CheckChordLabel, fMessage.StringWord(209))
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Up, Down, Left, Right and Space are input keys, so they reach frmMain_KeyDown. All other
    ''' keys go to the base class.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Space
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>
    ''' Up and Down move the current note one position and return True even when nothing moved. Left
    ''' and Right move the insert point, and Space calls PlayStop_Music. All other keys return False.
    ''' </summary>
    Private Function MoveKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' With no bars, every key returns False. Up and Down also need a current note, while Left,
        ' Right and Space do not.
        If Score.Bars > 0 Then
            If CurNoteIndex > 0 Then
                Dim picBox As PictureBox = Me.picScore
                Dim CurNoteVoice As Short = Note.GetVoice(CurNoteIndex)
                ' The note's position is changed one step at a time and checked before the note is
                ' moved.
                Dim CurNotePosition As Short = cNote.Position(CurNoteIndex)

                Select Case keyData
                    Case Keys.Down
                        If CurNotePosition > MinPosition Then
                            ' Down stops with a beep at position 35 as well as at MinPosition, and
                            ' Up stops with a beep at position 28 as well as at MaxPosition.
                            If CurNotePosition = 35 Then
                                Beep()
                            Else
                                CurNotePosition -= 1
                                ' BadPositionUD or a nonzero BadPosition for the new position
                                ' gives a beep, and the note is left where it was.
                                If BadPositionUD(CurNotePosition, cNote(CurNoteIndex), CurNoteVoice) Or BadPosition(CurNotePosition, cNote(CurNoteIndex), CurNoteVoice) > 0 Then
                                    Beep()
                                Else
                                    ' After the move, the note is recoloured and the score image
                                    ' is set again and redrawn. Then the score is marked edited,
                                    ' and Correct rechecks the note's area.
                                    Note.Note_Move(CurNoteIndex, CurNotePosition)
                                    Note.ChangeNotesColor(CurNoteIndex, nColorCurrent, picScore)
                                    picBox.BackgroundImage = flagScore
                                    picBox.Invalidate()
                                    SetEdit(True)
                                    Correct(CurNoteIndex)
                                End If
                            End If
                        End If
                        Return True
                    Case Keys.Up
                        If CurNotePosition < MaxPosition Then
                            If CurNotePosition = 28 Then
                                Beep()
                            Else
                                CurNotePosition += 1
                                If BadPositionUD(CurNotePosition, cNote(CurNoteIndex), CurNoteVoice) Or BadPosition(CurNotePosition, cNote(CurNoteIndex), CurNoteVoice) > 0 Then
                                    Beep()
                                Else

                                    Note.Note_Move(CurNoteIndex, CurNotePosition)
                                    Note.ChangeNotesColor(CurNoteIndex, nColorCurrent, picScore)
                                    picBox.BackgroundImage = flagScore
                                    picBox.Invalidate()
                                    SetEdit(True)
                                    Correct(CurNoteIndex)
                                End If
                            End If
                        End If
                        Return True
                End Select
            End If
            Select Case keyData
                Case Keys.Left
                    ' Left does nothing in area 1. NextArea(True) returns 0 when no enabled area
                    ' lies before, and the insert point then stays put.
                    If CurInsertArea > 1 Then
                        Dim checkarea As Integer = NextArea(True)
                        If checkarea > 0 Then
                            Dim lblPos As Label = DirectCast(collblPos(checkarea), Label)
                            ' The new area is highlighted first, and then CheckNotePitch gives the
                            ' old insert area its normal tint back.
                            lblPos.BackColor = clrCurInsert
                            CheckNotePitch(CurInsertArea)
                            CurInsertArea = checkarea '筆記中の小節の新しいCurInsertArea
                            StartPlayArea = checkarea '発音の開始エリア;
                        End If

                    End If

                    Return True

                Case Keys.Right
                    ' Right uses the same stepping in the forward direction, and its result is not
                    ' needed here.
                    NextArea()
                    Return True

                Case Keys.Space
                    fControl.PlayStop_Music()
                    Return True

            End Select
        End If
        '入力されたキーが通常の入力キーじゃない場合
        Return False
    End Function

    ''' <summary>
    ''' MoveKey handles Up, Down, Left, Right and Space first. For the current note, the remaining
    ''' keys delete it or shift it a half step. Then any key is tried as note entry into
    ''' CurInsertArea for the chosen voice, or for the first free voice. After a note is placed, the
    ''' insert point moves on, and frmBase.FinishKeyPress is called when there is no area left.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' A True from MoveKey ends the handler, so arrow keys and Space never enter notes.
        If MoveKey(e.KeyData) Then Exit Sub
        If Score.Bars > 0 Then
            If CurNoteIndex > 0 Then
                Dim CurNoteArea As Integer = cNote(CurNoteIndex)
                Select Case e.KeyCode
                    Case Keys.Delete
                        If CurNoteIndex > 0 Then
                            Note.Delete(CurNoteIndex, picScore)
                        End If
                    Case Keys.PageUp
                    Case Keys.PageDown
                    Case Keys.B
                        ' HalfNote returns an empty string when no half step is possible. B and
                        ' OemMinus pass -1. Shift+3, V and Oemplus pass +1.
                        If cSharpFlat.HalfNote(CurNoteIndex, -1, CurNoteArea) <> "" And cNote.Voice(CurNoteIndex) > 0 Then
                            cSharpFlat.HalfInterval(cSharpFlat.HalfNote(CurNoteIndex, -1, CurNoteArea), CurNoteIndex, -1)

                        End If

                    ' CInt(e.Shift) is -1 with Shift held and 0 without, so this case value is
                    ' Keys.D3 only while Shift is down.
                    Case (CInt(e.Shift) And Keys.D3)
                        If cSharpFlat.HalfNote(CurNoteIndex, 1, CurNoteArea) <> "" And cNote.Voice(CurNoteIndex) > 0 Then
                            cSharpFlat.HalfInterval(cSharpFlat.HalfNote(CurNoteIndex, 1, CurNoteArea), CurNoteIndex, 1)

                        End If
                    Case Keys.V
                        If cSharpFlat.HalfNote(CurNoteIndex, 1, CurNoteArea) <> "" And cNote.Voice(CurNoteIndex) > 0 Then
                            cSharpFlat.HalfInterval(cSharpFlat.HalfNote(CurNoteIndex, 1, CurNoteArea), CurNoteIndex, 1)

                        End If

                    Case Keys.Oemplus
                        If cSharpFlat.HalfNote(CurNoteIndex, 1, CurNoteArea) <> "" And cNote.Voice(CurNoteIndex) > 0 Then
                            cSharpFlat.HalfInterval(cSharpFlat.HalfNote(CurNoteIndex, 1, CurNoteArea), CurNoteIndex, 1)

                        End If

                    Case Keys.OemMinus
                        If cSharpFlat.HalfNote(CurNoteIndex, -1, CurNoteArea) <> "" And cNote.Voice(CurNoteIndex) > 0 Then
                            cSharpFlat.HalfInterval(cSharpFlat.HalfNote(CurNoteIndex, -1, CurNoteArea), CurNoteIndex, -1)

                        End If

                End Select
            End If
            ' Note entry runs after the edit keys above without leaving, so a key not listed in
            ' the RapidKey table ends the handler at Case Else.
            If CurInsertArea > 0 And CurInsertArea <= Score.AreaCount Then
                Dim VoiceNumber As Short

                Dim Counter As Integer
                Dim NoteVoice As String = ""
                Dim VoicePair As Short
                ' fIndicator.lblVoice.Tag holds 1 to 4 for bass to soprano, in the same order as
                ' VoiceNumber.
                If fIndicator.lblVoice.Tag > 0 Then
                    VoiceNumber = CShort(fIndicator.lblVoice.Tag)
                Else
                    ' With no voice picked in the indicator, VoiceNumber becomes the first voice without
                    ' a note here. The search runs from soprano down in bass exercises and free
                    ' scores, and from bass up in the other exercises. VoiceNumber stays 0, and nothing
                    ' is entered, when all four voices are filled.
                    If Score.IsExercises Then
                        If Score.IsBase(CurInsertArea) Then
                            For Counter = 4 To 1 Step -1
                                Select Case Counter
                                    Case 1
                                        NoteVoice = "Bass"
                                    Case 2
                                        NoteVoice = "Tenor"
                                    Case 3
                                        NoteVoice = "Alto"
                                    Case 4
                                        NoteVoice = "Soprano"
                                End Select
                                If CurrentArea(CurInsertArea, NoteVoice) = 0 Then
                                    VoiceNumber = Counter
                                    Exit For
                                End If
                            Next

                        Else
                            For Counter = 1 To 4
                                Select Case Counter
                                    Case 1
                                        NoteVoice = "Bass"
                                    Case 2
                                        NoteVoice = "Tenor"
                                    Case 3
                                        NoteVoice = "Alto"
                                    Case 4
                                        NoteVoice = "Soprano"
                                End Select
                                If CurrentArea(CurInsertArea, NoteVoice) = 0 Then
                                    VoiceNumber = Counter
                                    Exit For
                                End If

                            Next

                        End If
                    Else
                        For Counter = 4 To 1 Step -1
                            Select Case Counter
                                Case 1
                                    NoteVoice = "Bass"
                                Case 2
                                    NoteVoice = "Tenor"
                                Case 3
                                    NoteVoice = "Alto"
                                Case 4
                                    NoteVoice = "Soprano"
                            End Select
                            If CurrentArea(CurInsertArea, NoteVoice) = 0 Then
                                VoiceNumber = Counter
                                Exit For
                            End If

                        Next
                    End If
                End If


                If VoiceNumber > 0 Then
                    Select Case VoiceNumber - 1
                        Case 0
                            NoteVoice = "Bass"
                        Case 1
                            NoteVoice = "Tenor"
                        Case 2
                            NoteVoice = "Alto"
                        Case 3
                            NoteVoice = "Soprano"
                    End Select
                    ' A voice picked in the indicator that already has a note in this area is not
                    ' entered again.
                    If CurrentArea(CurInsertArea, NoteVoice) > 0 Then
                        Exit Sub
                    End If
                    ' Bass and tenor give 0, and alto and soprano give 1. For example, alto (3)
                    ' gives (4 \ 2) - 1 = 1, which moves every RapidKey up by 25.
                    VoicePair = ((VoiceNumber + 1) \ 2) - 1
                    Dim NoteX As Single = NotesAreaX(CurInsertArea)
                    Dim SaveNoteIndex As Integer = CurNoteIndex
                    Dim NoteY As Single
                    Dim RapidKey As Short

                    ' The key code is taken as an offset from Keys.D0. Digits 1 to 9 and 0 map to
                    ' 14 to 23. The other listed offsets map to 10 to 13 and 24 to 26, plus 25 for
                    ' the upper pair. For example, key 5 for alto gives 18 + 25 = 43.
                    Select Case CInt(e.KeyCode) - Keys.D0
                        Case 40
                            RapidKey = CShort(10 + (VoicePair * 25))
                        Case 42
                            RapidKey = CShort(11 + (VoicePair * 25))
                        Case 17
                            RapidKey = CShort(12 + (VoicePair * 25))
                        Case 33
                            RapidKey = CShort(13 + (VoicePair * 25))
                        Case 1
                            RapidKey = CShort(14 + (VoicePair * 25))
                        Case 2
                            RapidKey = CShort(15 + (VoicePair * 25))
                        Case 3
                            RapidKey = CShort(16 + (VoicePair * 25))
                        Case 4
                            RapidKey = CShort(17 + (VoicePair * 25))
                        Case 5
                            RapidKey = CShort(18 + (VoicePair * 25))
                        Case 6
                            RapidKey = CShort(19 + (VoicePair * 25))
                        Case 7
                            RapidKey = CShort(20 + (VoicePair * 25))
                        Case 8
                            RapidKey = CShort(21 + (VoicePair * 25))
                        Case 9
                            RapidKey = CShort(22 + (VoicePair * 25))
                        Case 0
                            RapidKey = CShort(23 + (VoicePair * 25))
                        Case 31
                            RapidKey = CShort(24 + (VoicePair * 25))
                        Case 27
                            RapidKey = CShort(25 + (VoicePair * 25))
                        Case 29
                            RapidKey = CShort(26 + (VoicePair * 25))
                        Case Else
                            Exit Sub
                    End Select


                    NoteY = NotesAreaY(CurInsertArea, RapidKey)
                    ' CurNoteIndex is 0 while the two position checks run, and it is set back to
                    ' the saved note on both branches.
                    CurNoteIndex = 0
                    If Not BadPositionUD(RapidKey, CurInsertArea, VoiceNumber) And BadPosition(RapidKey, CurInsertArea, VoiceNumber) = 0 Then
                        CurNoteIndex = SaveNoteIndex
                        ' The new note is loaded at the area's X and the key's Y, and mClickIndex
                        ' is set so that Note.MouseUp places it as if it were dropped by the
                        ' mouse. mClickIndex is then reset to 0, because picScore_MouseMove reads
                        ' a nonzero value as a drag.
                        mClickIndex = Note.Load("W", NoteX, NoteY, picScore, nColorCurrent)
                        Note.SetCurrentNote(mClickIndex, True)
                        Note.MouseUp(NoteX, NoteY, picScore)
                        mClickIndex = 0
                        ' With a fixed voice, the insert point moves on after every note.
                        ' Otherwise it moves only once the area holds four notes.
                        If fIndicator.lblVoice.Tag > 0 Then
                            If Not NextArea() Then
                                My.Forms.frmBase.FinishKeyPress()
                            End If

                        Else
                            If CurrentArea(CurInsertArea, "NoteCount") = 4 Then
                                If Not NextArea() Then
                                    My.Forms.frmBase.FinishKeyPress()
                                End If
                            End If
                        End If
                    Else
                        CurNoteIndex = SaveNoteIndex
                        Beep()

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the insert point to the next enabled area and returns True. It returns False when none
    ''' is left. With CurInsertArea 0 or beyond AreaCount, the function is left unset and so returns
    ''' False.
    ''' </summary>
    Private Function NextArea() As Boolean
        If CurInsertArea > 0 Then
            If CurInsertArea <= Score.AreaCount Then
                Dim CheckArea As Integer = NextArea(False)

                If CheckArea > 0 Then
                    ' The new area is highlighted first, and then CheckNotePitch gives the old
                    ' insert area its note-count tint back.
                    Dim lblPos As Label = DirectCast(collblPos(CheckArea), Label)
                    lblPos.BackColor = clrCurInsert
                    CheckNotePitch(CurInsertArea)
                    CurInsertArea = CheckArea '筆記中の小節の新しいCurInsertArea
                    StartPlayArea = CheckArea '発音の開始エリア;
                    Return True
                Else
                    Return False
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the nearest area after, or with Previous before, CurInsertArea whose chord label has
    ''' EnabledChordBox set. With a voice chosen in the indicator, that voice must also be empty
    ''' there. When the loop ends without a match, the function returns 0. For example, from area 3
    ''' with area 4 locked and area 5 free, it returns 5.
    ''' </summary>
    Public Function NextArea(ByVal Previous As Boolean) As Integer
        ' CShort(True) is -1, so Previous walks backward down to area 1; otherwise it walks forward
        ' up to AreaCount.
        Dim Direction As Short = CShort(Previous) * 2 + 1
        Dim LastArea As Integer
        If Previous Then
            LastArea = 1
        Else
            LastArea = Score.AreaCount
        End If

        Dim VoiceName As String = ""
        ' With Tag 0, VoiceName stays empty and is not used, because the voice test below runs
        ' only for Tag > 0.
        Select Case fIndicator.lblVoice.Tag
            Case 1
                VoiceName = "Bass"
            Case 2
                VoiceName = "Tenor"
            Case 3
                VoiceName = "Alto"
            Case 4
                VoiceName = "Soprano"
        End Select

        Dim CheckChordLabel As ChordLabel
        For Area As Integer = CurInsertArea + Direction To LastArea Step Direction

            CheckChordLabel = CType(colChordLabel(Area), ChordLabel)
            If CheckChordLabel.EnabledChordBox Then
                If fIndicator.lblVoice.Tag > 0 Then
                    If CurrentArea(Area, VoiceName) = 0 Then
                        Return Area
                    End If
                Else
                    Return Area
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' picScore fills the client width and leaves 50 pixels at the bottom. KeyPreview lets the
    ''' form's KeyDown see keys before child controls do. BuildTonality runs before Score_Initialize
    ''' sets up picScore.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim holdrect As Rectangle = fBase.ClientRectangle
        Me.Top = 0
        Me.Left = 0

        With picScore
            .Left = 0
            .Top = 0
            .Width = Me.ClientRectangle.Width
            .Height = Me.ClientRectangle.Height - 50
        End With


        Me.KeyPreview = True
        ' This 300 ms is the delay between a full area and the cCorrect.Correct_Area call in
        ' TimerCorrect_Tick.
        Me.TimerCorrect.Interval = 300
        BuildTonality(0, True, 1)
        Score_Initialize(fMain.picScore, True)
    End Sub
    Private DragY As Single

    ''' <summary>
    ''' When IsfPanel is set, the click only clears the flag. With no bars, a click opens dlgNew
    ''' with Tag "New". Otherwise a left click starts a note drag, and a right click on an unlocked
    ''' note makes it current and opens a frmPanel beside the cursor.
    ''' </summary>
    Private Sub picScore_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScore.MouseDown
        Dim Index As Integer
        If IsfPanel Then
            IsfPanel = False
        Else
            If Score.Bars = 0 Then
                Dim newform As New dlgNew
                newform.Tag = "New"
                newform.ShowDialog(Me)
                newform.Dispose()
            Else
                Index = Note.GetIndex(e.X, e.Y)
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    ' picScore_MouseMove sets the Default cursor over locked notes and outside
                    ' enabled areas, so a left click there starts nothing.
                    If picScore.Cursor <> Cursors.Default Then
                        ' CurArea is the area the drag starts in. MouseMove shows the No cursor
                        ' outside it, and MouseUp sends the note back when it is dropped
                        ' elsewhere.
                        CurArea = NotesArea(e.X, e.Y)
                        If Index > 0 Then
                            ' Taking the note's own X instead of the click X keeps a dragged note
                            ' in its column.
                            DownX = cNote.LocationX(Index)
                        Else
                            DownX = e.X
                        End If
                        Note.MouseDown(e.X, NotesAreaY(e.Y), picScore, Index)
                    End If
                ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                    If (Index > 0) Then
                        If Not cNote.Locked(Index) Then
                            Note.SetCurrentNote(Index, True)
                            Dim Panel As New frmPanel
                            With Panel

                                ' A negative picScore.Top or Left means the score is scrolled, so
                                ' that offset is added before the panel is placed against frmBase.
                                If picScore.Top < 0 Then
                                    .Top = (e.Y + picScore.Top + fBase.Height) - fBase.ClientRectangle.Height + 50

                                Else
                                    .Top = (e.Y + fBase.Height) - fBase.ClientRectangle.Height + 50
                                End If
                                If picScore.Left < 0 Then
                                    .Left = (e.X + picScore.Left + My.Forms.frmBase.SplitContainer3.SplitterDistance + My.Forms.frmBase.Width) - My.Forms.frmBase.ClientRectangle.Width + 5
                                Else
                                    .Left = (e.X + My.Forms.frmBase.SplitContainer3.SplitterDistance + My.Forms.frmBase.Width) - My.Forms.frmBase.ClientRectangle.Width + 5
                                End If
                                .Width = 72
                                .Show()
                            End With
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' During a drag (mClickIndex &gt; 0), sets the cursor by area and moves the note whenever the
    ''' snapped line changes. Otherwise, over a note it sets the cursor and the pitch name and
    ''' updates fIndicator. Over an empty spot in an enabled area, it widens that area's position
    ''' label and shows the pitch under the mouse. Anywhere else, it shrinks the widened label back.
    ''' </summary>
    Private Sub picScore_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScore.MouseMove
        fIndicator.LFPath.Text = e.X & "," & e.Y
        Dim Area As Integer = NotesArea(e.X, e.Y)

        If IsLicense Then
            If mClickIndex > 0 Then
                ' Outside the start area the cursor becomes No, and picScore_MouseUp returns the
                ' note to its place there.
                If Area <> CurArea Then
                    picScore.Cursor = Cursors.No
                Else
                    picScore.Cursor = Cursors.Hand
                    ' DragY caches the last snapped Y, so Note.MouseMove runs only when the drag
                    ' reaches another line. It is reset to 0 whenever no drag is active.
                    If NotesAreaY(e.Y) <> DragY Then
                        DragY = NotesAreaY(e.Y)
                        Note.MouseMove(DownX, DragY, picScore)
                        ' The name is taken for the mouse X and the snapped DragY.
                        CurPosLabel.Text = GetNoteString(GetPitchNumber(GetPosition(e.X, DragY), False, Area), Area).Substring(User.LanguageMusical * 5, 5).TrimEnd()
                    End If

                End If

            Else

                DragY = 0.0F
                Dim Index As Integer = Note.GetIndex(e.X, e.Y)
                If Index > 0 Then
                    fIndicator.LFPath.Text = "Voice=" & colNotes(Index).nVoice
                End If
                If Index > 0 Then
                    If cNote.Visible(Index) Then
                        ' Locked notes keep the Default cursor, which picScore_MouseDown reads as
                        ' "do not drag".
                        If cNote.Locked(Index) Then
                            picScore.Cursor = Cursors.Default
                        Else
                            picScore.Cursor = Cursors.Hand
                        End If

                        Dim CurNotePitchNumber As Short = cNote.PitchNumber(Index)

                        Dim Position As Short = GetPosition(e.X, e.Y)
                        Dim PitchNumber As Short = GetPitchNumber(Position, False, Area)
                        Dim curnoteposition As Short = cNote.Position(Index)

                        ' Only with the mouse on the note's own line does the name use the note's
                        ' real pitch. A linked sharp or flat, from LinkItem first and else from
                        ' LinkOther, supplies UpDown and Name.
                        If Position = curnoteposition Then
                            If cNote.LinkItem(Index) > 0 Or cNote.LinkOther(Index) > 0 Then
                                Dim LinkSharpFlat As SharpFlat
                                Dim updown As Short
                                If cNote.LinkItem(Index) > 0 Then
                                    LinkSharpFlat = colSharpFlat(cNote.LinkItem(Index))
                                    updown = LinkSharpFlat.UpDown
                                Else
                                    LinkSharpFlat = colSharpFlat(cNote.LinkOther(Index))
                                    updown = LinkSharpFlat.UpDown
                                End If
                                CurPosLabel.Text = GetNoteString(CurNotePitchNumber, Area, updown, LinkSharpFlat.Name).Substring(User.LanguageMusical * 5, 5).TrimEnd()
                            Else
                                CurPosLabel.Text = GetNoteString(PitchNumber, Area).Substring(User.LanguageMusical * 5, 5).TrimEnd()
                            End If
                        End If
                        fIndicator.Display(Index)
                    End If

                Else
                    If Area > 0 Then
                        Dim areaLabel As ChordLabel = DirectCast(colChordLabel(Area), ChordLabel)
                        If areaLabel.EnabledChordBox Then
                            picScore.Cursor = Cursors.Cross
                            Dim cLabel As Object = collblPos(Area)
                            ' When the hovered area changes, the new label is widened by 30 and
                            ' moved left by 15 at height 12, and the earlier one is shrunk back.
                            If cLabel.Tag <> CurPosIndex Then
                                cLabel.Visible = False
                                cLabel.Left -= 15
                                cLabel.Width += 30
                                cLabel.Height = 12
                                If CurPosIndex > 0 Then
                                    With collblPos(CurPosIndex)
                                        ' Only a label wider than 8 is shrunk, so a label that was
                                        ' never widened keeps its size.
                                        If .Width > 8 Then


                                            .Visible = False
                                            ' The height is 8 only when Tag leaves 1 after
                                            ' division by Resolution, and 6 otherwise. For
                                            ' example, with Resolution 4, tags 1, 5 and 9 get 8,
                                            ' and the rest get 6.
                                            If (CInt(collblPos(CurPosIndex).Tag) + Score.Resolution - 1) Mod Score.Resolution > 0 Then
                                                .Height = 6
                                            Else
                                                .Height = 8
                                            End If
                                            .Width -= 30
                                            .Left += 15
                                            .Visible = True

                                        End If

                                    End With

                                End If
                                cLabel.Visible = True
                                CurPosIndex = Area
                                ' The old label's text is cleared before CurPosLabel points to the
                                ' new one, so only one label shows a pitch.
                                CurPosLabel.Text = ""
                                CurPosLabel = collblPos(Area)
                            End If

                            CurPosLabel.Text = GetNoteString(GetPitchNumber(GetPosition(e.X, e.Y), False, Area), Area).Substring(User.LanguageMusical * 5, 5).TrimEnd()
                        Else
                            picScore.Cursor = Cursors.Default
                            ' The widened label shrinks back over a disabled area, or outside
                            ' every area, and CurPosIndex returns to 0.
                            If CurPosIndex > 0 Then
                                With collblPos(CurPosIndex)
                                    .Text = ""
                                    .Visible = False
                                    If (CInt(.Tag) + Score.Resolution - 1) Mod Score.Resolution > 0 Then
                                        .Height = 6
                                    Else
                                        .Height = 8
                                    End If
                                    .Width -= 30
                                    .Left += 15
                                    .Visible = True
                                End With
                                CurPosIndex = 0
                            End If
                        End If
                    Else
                        picScore.Cursor = Cursors.Default

                        If CurPosIndex > 0 Then

                            With collblPos(CurPosIndex)
                                .Text = ""
                                .Visible = False

                                If (CInt(.Tag) + Score.Resolution - 1) Mod Score.Resolution > 0 Then
                                    .Height = 6
                                Else
                                    .Height = 8
                                End If
                                .Width -= 30
                                .Left += 15
                                .Visible = True
                            End With
                            CurPosIndex = 0

                        End If
                    End If


                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends a drag. In the start area, the note snaps to the area's note X and to the line under
    ''' the mouse. Anywhere else, it moves back to its stored location before MouseUp runs.
    ''' </summary>
    Private Sub picScore_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picScore.MouseUp
        If mClickIndex > 0 Then
            Dim Area As Integer = NotesArea(e.X, e.Y)
            If Area = CurArea Then
                Note.MouseUp(NotesAreaX(NotesArea(e.X, e.Y)), NotesAreaY(e.Y), picScore)
            Else
                Dim PointX As Single = cNote.LocationX(mClickIndex)
                Dim PointY As Single = cNote.LocationY(mClickIndex)
                Note.Move(mClickIndex, PointX, PointY, nColorCurrent)
                Note.MouseUp(PointX, PointY, DirectCast(sender, PictureBox))
            End If
            ' Nothing sets the Integer to 0.
            DownX = Nothing
        End If
        ' Focus goes back to the form so keys keep reaching frmMain_KeyDown.
        Me.Select()
    End Sub
    ''' <summary>
    ''' The label's Tag holds its area number. A left click makes that area the insert and play
    ''' start. A second click on the current insert area turns insertion off and resets the play
    ''' start to area 1.
    ''' </summary>
    Public Sub lblPos_Click(ByVal sender As System.Windows.Forms.Label, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim Area As Integer = CInt(sender.Tag)
        If IsLicense Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim lblPos As Label = DirectCast(collblPos(Area), Label)
                If CurInsertArea > 0 Then
                    ' The old insert area gets its note-count tint back before the new one is
                    ' highlighted.
                    CheckNotePitch(CurInsertArea)
                    If Not CurInsertArea = Area Then
                        CurInsertArea = Area '一時的な小節の最初にマウスをクリックする
                        StartPlayArea = Area '発音の開始エリア;
                        lblPos.BackColor = clrCurInsert
                    Else
                        CurInsertArea = 0
                        StartPlayArea = 1
                    End If

                Else
                    CurInsertArea = Area  '一時的な小節の最初にマウスをクリックする
                    StartPlayArea = Area  '発音の開始エリア;
                    lblPos.BackColor = clrCurInsert

                End If
            End If
        End If
        fMain.Select()
    End Sub
    ''' <summary>
    ''' Stops playback, gives the old insert area its tint back, moves the insert point and play
    ''' start to the clicked label's area, and plays from there.
    ''' </summary>
    Private Sub PlayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlayToolStripMenuItem.Click
        fControl.Stop_Music()
        Dim playlabel As Label = DirectCast(PlayContextMenuStrip.SourceControl, Label)
        If CurInsertArea > 0 Then CheckNotePitch(CurInsertArea)
        StartPlayArea = CInt(playlabel.Tag)
        CurInsertArea = CInt(playlabel.Tag)
        playlabel.BackColor = clrCurInsert
        fControl.Play_Music(StartPlayArea)
    End Sub
    ''' <summary>
    ''' True when the area's notes hold a note of the cadence chord. In a bass exercise area, that
    ''' is a voice 1 note matching CadenceChord(0). Otherwise, it is a voice 4 note matching any of
    ''' CadenceChord(1) to CadenceChord(5). An empty area is judged from the notes of its bar in
    ''' earlier areas.
    ''' </summary>
    Private Function HalfCadence(ByVal Area As Integer) As Boolean

        Dim Found As Short
        ' This uses the same cadence chord key as SelectChord: "4" in major and "1004" in minor.
        Dim CadenceChord As Chord = colChords(CStr(4 - (1000 * CShort(Score.IsMinor(Area)))))
        ' For example, tonality 2 gives 14 in major and 14 - 3 = 11 in minor, because CShort of
        ' the minor flag is -1.
        Dim nTonality As Short = (Score.Tonality(Area) * 7) + CShort(Score.IsMinor(Area)) * 3

        Dim CheckNote = New Collection
        Dim CheckNoteIndex = New Collection
        Dim nStartSoundLine As Short = (CShort(Score.IsBase(Area)) + 1) * 3 + 1
        HalfCadence = False

        For Index As Integer = 1 To colNotes.Count
            Dim AreaNote As clsNotes = DirectCast(colNotes(Index), clsNotes)
            With AreaNote
                ' AreaNote(Index) gives the note's area. Only enabled notes of this area are
                ' gathered.
                If .Enabled(Index) And AreaNote(Index) = Area Then
                    ' Collection keys must be unique. CheckNoteIndex holds the same note
                    ' indices in the same order for the loop below.
                    CheckNote.Add(AreaNote, CStr(.NoteIndex(Index)))
                    CheckNoteIndex.Add(.NoteIndex(Index))
                End If
            End With
        Next
        ' With no notes of its own, the area borrows the enabled notes of the same bar that lie in
        ' earlier areas.
        If CheckNote.Count = 0 Then
            For index As Integer = 1 To colNotes.Count
                Dim BarNote As clsNotes = DirectCast(colNotes(index), clsNotes)
                With BarNote
                    If .Enabled(index) And .Bar(index) = BarsForArea(Area) And BarNote(index) < Area Then
                        CheckNote.Add(BarNote, CStr(.NoteIndex(index)))
                        CheckNoteIndex.Add(.NoteIndex(index))
                    End If
                End With
            Next
        End If
        For index As Integer = 1 To CheckNote.Count
            Dim CheckNote1 As clsNotes = DirectCast(CheckNote(index), clsNotes)
            With CheckNote1
                If Score.IsBase(Area) Then
                    ' Adding 60 before Mod 12 keeps the pitch class from going negative. For
                    ' example, pitch 62 with nTonality 14 gives (62 + 60 - 14) Mod 12 = 0.
                    If .Voice(CheckNoteIndex(index)) = 1 And ((.PitchNumber(CheckNoteIndex(index)) + 60 - nTonality) Mod 12) = CadenceChord(0) Then
                        Found = 1
                    End If
                Else
                    For counter As Short = 1 To 5
                        If .Voice(CheckNoteIndex(index)) = 4 And (.PitchNumber(CheckNoteIndex(index)) + 60 - nTonality) Mod 12 = CadenceChord(counter) Then
                            Found = 1
                        End If
                    Next


                End If
            End With
        Next

        ' Found is 1 when any gathered note matched, and the function stays False otherwise.
        If Found = 1 Then
            HalfCadence = True
        End If
    End Function
    ''' <summary>
    ''' Builds the menu again on each opening, and only while the EditNew separator is visible and
    ''' Change key is unchecked. A locked label gets only Unlock. An unlocked one gets Set or Remove
    ''' half cadence when HalfCadence finds the cadence notes, and Lock when its area has no notes.
    ''' The opening is cancelled when no item was added.
    ''' </summary>
    Private Sub BreakContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles BreakContextMenuStrip.Opening
        Dim AddMenu As Short
        If My.Forms.frmBase.EditNewToolStripSeparator.Visible And Not My.Forms.frmBase.ChangekeyToolStripBtn.Checked Then

            ' Clearing first removes the items from the last opening. Each new item gets its own
            ' Click handler.
            BreakContextMenuStrip.Items.Clear()
            Dim changelabel As ChordLabel = DirectCast(BreakContextMenuStrip.SourceControl, ChordLabel)
            With fMessage
                If changelabel.Locked Then
                    Dim UnLockToolStripMenuItem As New ToolStripMenuItem
                    UnLockToolStripMenuItem.Text = .StringDisplay(71)
                    UnLockToolStripMenuItem.Tag = "UnLock"
                    BreakContextMenuStrip.Items.Add(UnLockToolStripMenuItem)
                    AddHandler UnLockToolStripMenuItem.Click, AddressOf BreakToolStripMenuItem_Click
                    AddMenu += 1
                Else
                    If HalfCadence(changelabel.Area) Then
                        Dim HalfCadenceToolStripMenuItem As New ToolStripMenuItem
                        If changelabel.HalfCadence Then
                            HalfCadenceToolStripMenuItem.Text = .StringDisplay(73)
                            HalfCadenceToolStripMenuItem.Tag = "Remove"
                        Else
                            HalfCadenceToolStripMenuItem.Text = .StringDisplay(72)
                            HalfCadenceToolStripMenuItem.Tag = "Set"
                        End If
                        AddHandler HalfCadenceToolStripMenuItem.Click, AddressOf BreakToolStripMenuItem_Click
                        BreakContextMenuStrip.Items.Add(HalfCadenceToolStripMenuItem)
                        AddMenu += 1
                    End If
                    If CurrentArea(changelabel.Area, "NoteCount") = 0 Then
                        Dim LockToolStripMenuItem As New ToolStripMenuItem
                        LockToolStripMenuItem.Text = .StringDisplay(70)
                        LockToolStripMenuItem.Tag = "Lock"
                        BreakContextMenuStrip.Items.Add(LockToolStripMenuItem)
                        AddHandler LockToolStripMenuItem.Click, AddressOf BreakToolStripMenuItem_Click
                        AddMenu += 1
                    End If
                End If
            End With

            If AddMenu = 0 Then e.Cancel = True
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Acts on the label that opened the menu, according to the Tag string of the clicked item.
    ''' Lock also clears the half cadence and turns off EnabledChordBox, which makes NextArea,
    ''' CheckNotePitch and ChordLabel_MouseEnter pass that area by.
    ''' </summary>
    Private Sub BreakToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Conetxt As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim changelabel As ChordLabel = DirectCast(BreakContextMenuStrip.SourceControl, ChordLabel)
        With changelabel
            Select Case Conetxt.Tag
                Case "Remove"
                    .HalfCadence = False
                    .BackColor = clrChordDefault
                Case "Set"
                    .HalfCadence = True
                    .BackColor = clrHalfCadence
                Case "UnLock"
                    .Locked = False
                    .EnabledChordBox = True
                    .BackColor = clrChordDefault
                Case "Lock"
                    .Locked = True
                    .EnabledChordBox = False
                    .HalfCadence = False
                    .BackColor = clrChordDisable

            End Select
        End With
        ' Each of the four actions marks the score edited.
        SetEdit(True)
    End Sub

    ''' <summary>
    ''' The timer runs once per enabling, because it turns itself off before correcting the area
    ''' last stored in CorrectArea.
    ''' </summary>
    Private Sub TimerCorrect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCorrect.Tick
        TimerCorrect.Enabled = False
        cCorrect.Correct_Area(CorrectArea)
    End Sub

    ''' <summary>
    ''' Any change of selection in a chord box marks the score edited.
    ''' </summary>
    Private Sub ChordBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChordBox.SelectedIndexChanged
        SetEdit(True)
    End Sub
End Class
