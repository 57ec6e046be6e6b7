' Routes the main form's toolbar buttons and menu items to playback, file, print, help, licence
' and score-editing actions, mostly by calling the helper objects fControl, fIO, fPrint, fMessage,
' Note, Tie and cSharpFlat. Handlers share form-level state: CurNoteIndex selects the note that
' tie, sharp, flat and delete act on; Score carries the open score's bars, path, ID and lock flag;
' and FreezeToolStripBtn's Tag string records whether the next click freezes or unfreezes. Paired
' controls are kept in step by writing each other's Checked or Value. Examples are the
' fixed-length menu item and button, and the assist and correction menu items with their numeric
' up-downs. Splitter handlers resize fMain, fMessage and fChord after each drag and restore the
' cursor that the Moving handlers changed.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Xml.XPath
Partial Public Class frmBase
    Inherits System.Windows.Forms.Form
#Region "ToolStripEvent"
#Region "PlayControl"
    ''' <summary>
    ''' The toolbar button and the Play menu item share this handler; playback starts at the current
    ''' StartPlayArea, which PlayTopToolStripMenuItem_Click sets to 1.
    ''' </summary>
    Private Sub ToolStripBtnPlay_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles ToolStripBtnPlay.Click, PlayToolStripMenuItem.Click
        '再生主処理
        fControl.Play_Music(StartPlayArea)
    End Sub

    Private Sub ToolStripMenuItemOpen_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles ToolStripMenuItemOpen.Click
        ' Calls OpenFiles with no argument, the same call the Open toolbar button makes.
        fIO.OpenFiles() '楽譜を開く
    End Sub
    Private Sub ToolStripMenuItemSaveAs_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ToolStripMenuItemSaveAs.Click

        ' Save As goes ahead only when the score has at least one bar and IsLicense is True; in
        ' every other case the click does nothing and shows no message.
        If Score.Bars > 0 And IsLicense = True Then fIO.SaveAsFiles() 'ファイルを保存
    End Sub

    Private Sub GetChordPropaty(ByVal cChord As Chord)
    End Sub

#End Region
#End Region
#Region "FileIO"
    '*************************************************************************************************
    '　処理概要　：新しい楽譜を開く
    '　引数　　　：なし
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub ToolStripButtonOpen_Click(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles ToolStripButtonOpen.Click
        ' Unlike the reopen in EditToolStripButton_Click, no path is passed here.
        fIO.OpenFiles()
    End Sub
    '*************************************************************************************************
    '　処理概要　：ファイルを上書き保存
    '　引数　　　：なし
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub ToolStripButtonSave_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs)
        ' With an empty stored path there is nothing to overwrite, so the user goes through
        ' SaveAsFiles; otherwise ExercisesSave writes back to Score.FilePath with False as its
        ' second argument.
        If Score.FilePath = "" Then
            fIO.SaveAsFiles() '新しくファイル保存
        Else
            fIO.ExercisesSave(Score.FilePath, False) '上書き保存
        End If
    End Sub
    '*************************************************************************************************
    '　処理概要　：ファイルを印刷
    '　引数　　　：なし
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub ToolStripMenuItemPrint_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) Handles ToolStripMenuItemPrint.Click, ToolStripButtonPrint.Click
        ' Printing needs at least one bar. A licensed user gets the print dialog. An unlicensed
        ' user gets message 338 with caption 20, except when Score.ID equals "LAYLA", where the
        ' click does nothing.
        If Score.Bars > 0 Then
            If (IsLicense) Then
                fPrint.ShowDialog()
                ' ShowDialog is modal, so Select only runs once the print dialog has closed.
                fPrint.Select()
            Else
                If Score.ID <> "LAYLA" Then
                    MessageBox.Show(fMessage.StringWord(338), fMessage.StringDisplay(20), MessageBoxButtons.OK)
                End If
            End If
        End If
    End Sub
    '*************************************************************************************************
    '　処理概要　：印刷のページ設定
    '　引数　　　：なし
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub ToolStripMenuPageSetUp_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles ToolStripMenuPageSetUp.Click, ToolStripButtonPrintSetUp.Click
        ' Shows fPrint's page-setup dialog modally; the handler takes no further step on either
        ' result.
        If fPrint.PageSetupDialog1.ShowDialog() = DialogResult.OK Then
        End If
    End Sub

#Region "Control"
    '*************************************************************************************************
    '　処理概要　：スプリッタコントローラーの管理
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************
    '右側のSplitterを動かしたとき、Min幅を、アジャストする。
    Private Sub SplitContainer3_Resize(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs)
        ' Panel2's minimum width is the container width less fChord's width and a 5-pixel margin,
        ' e.g. a 900-pixel container with a 200-pixel fChord gives Panel2MinSize 695.
        SplitContainer3.Panel2MinSize = SplitContainer3.Width - fChord.Width - 5
    End Sub


    '右側SplitConrollerを動かしたとき.
    '左の幅はSplit_Panel1で決定し、Panel2は必ず残り幅をとる。
    'フォームの割合は、自動調整する機能があり、パネルの幅はdock=fillなので自動には
    'Right側が伸縮しない。逆に楽譜を広げることもできないので、左右の幅を見せる処理を
    '強制的にする。
    Private Sub SplitContainer3_SplitterMoved(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.SplitterEventArgs)
        ' fMain's width is SplitContainer1's left panel minus SplitContainer3's left panel, e.g.
        ' 1000 − 250 = 750. The cursor set to VSplit during the drag is put back, and focus
        ' returns to fMain.
        fMain.Width = SplitContainer1.Panel1.Width - SplitContainer3.Panel1.Width
        Me.Cursor = Cursors.Default
        fMain.Select()
    End Sub
    Private Sub SplitContainer3_SplitterMoving(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer3.SplitterMoving
        ' This cursor stays until the matching SplitterMoved handler sets it back to Default.
        Me.Cursor = Cursors.VSplit
    End Sub
    '上側のSplitterを動かしたとき、下側のスクロールバーを動かす
    Private Sub SplitContainer2_SplitterMoved(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.SplitterEventArgs)
        ' A 200-pixel lower pane gives fMessage 178 pixels, and fMain takes SplitContainer1's left
        ' panel height minus that lower pane.
        fMessage.Height = SplitContainer2.Panel2.Height - 22 'cmdFix.Area
        fMain.Height = SplitContainer1.Panel1.Height - SplitContainer2.Panel2.Height
        ' fChord keeps its Top and stretches to the bottom of the upper pane, e.g. a 300-pixel
        ' pane with fChord.Top 40 gives height 260.
        fChord.Height = SplitContainer2.Panel1.Height - fChord.Top
        Me.Cursor = Cursors.Default
        fMain.Select()
    End Sub

    Private Sub SplitContainer2_SplitterMoving(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer2.SplitterMoving
        ' Paired with SplitContainer2_SplitterMoved, which resets the cursor after the drag.
        Me.Cursor = Cursors.HSplit
    End Sub
    Private Sub SplitContainer1_SplitterMoving(ByVal sender As Object, _
                ByVal e As System.Windows.Forms.SplitterCancelEventArgs) Handles SplitContainer1.SplitterMoving
        ' Paired with SplitContainer1_SplitterMoved, which resets the cursor after the drag.
        Me.Cursor = Cursors.VSplit
    End Sub
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, _
                        ByVal e As System.Windows.Forms.SplitterEventArgs)
        ' Uses the same width rule as SplitContainer3_SplitterMoved, then matches fMessage's width
        ' to SplitContainer2's lower pane.
        fMain.Width = SplitContainer1.Panel1.Width - SplitContainer3.Panel1.Width
        fMessage.Width = SplitContainer2.Panel2.Width
        Me.Cursor = Cursors.Default
        fMain.Select()
    End Sub
#End Region

    Private Sub ToolStripBtnDelete_Click(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) Handles ToolStripBtnDelete.Click, DeleteNoteToolStripMenuItem.Click
        ' A CurNoteIndex of zero or less means no note is selected, so nothing is deleted;
        ' picScore is passed to Note.Delete along with the index.
        If CurNoteIndex > 0 Then Note.Delete(CurNoteIndex, fMain.picScore)
    End Sub
    '*************************************************************************************************
    '　処理概要　：演奏を停止する
    '　引数　　　：なし
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub ToolStripBtnStop_Click(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                                   Handles ToolStripBtnStop.Click, StopToolStripMenuItem.Click
        fControl.Stop_Music()
    End Sub

    Private Sub ToolStripBtnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripBtnPause.Click, PauseToolStripMenuItem.Click

        ' The toolbar button and the Pause menu item both route here.
        fControl.Pause_Music()

    End Sub
    Private Sub ReplaceToolStripMenuItem_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles ReplaceToolStripMenuItem.Click, ReplaceRToolStripMenuItem.Click
        ' Both replace menu items share this handler.
        fIO.Replace_Files()
    End Sub
    Private Sub AddToolStripMenuItem_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles AddToolStripMenuItem.Click
        fIO.Add_Files()
    End Sub

    Private Sub AddAToolStripMenuItem_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles AddAToolStripMenuItem.Click
        ' This menu item makes exactly the same fIO.Add_Files call as AddToolStripMenuItem.
        fIO.Add_Files()
    End Sub

    Private Sub ToolStripbtnCorrect_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles ToolStripbtnCorrect.Click, CorrectAllAToolStripMenuItem.Click
        fMessage.ButtonCorrect()
    End Sub
    Private Sub BassToolStripButton_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                                 Handles BassToolStripButton.Click, BassBToolStripMenuItem.Click
        ' Voice numbers run 1 Bass, 2 Tenor, 3 Alto and 4 Soprano, matching FixVoicesAll, which
        ' maps Voice − 1 to cases 0 to 3.
        Voice_Select(1)
    End Sub
    Private Sub TenorToolStripButton_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) _
                               Handles TenorToolStripButton.Click, TenorTToolStripMenuItem.Click
        Voice_Select(2)
    End Sub
    Private Sub AltoToolStripButton_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                            Handles AltoToolStripButton.Click, AltoAToolStripMenuItem.Click
        Voice_Select(3)
    End Sub
    Private Sub SopranoToolStripButton_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                    Handles SopranoToolStripButton.Click, SopranoSToolStripMenuItem.Click
        Voice_Select(4)
    End Sub
    ''' <summary>
    ''' Walks every note and assigns it to the given voice when it is enabled, still has a negative
    ''' Voice and has a pitch within the score's range for that voice; the return value counts
    ''' these. Upper voices (3, 4) take only notes with Position above 30, and lower voices (1, 2)
    ''' only below 30, so a note at exactly 30 is never assigned. Example: Voice 4 with a note of
    ''' Voice −1, pitch inside RangeSopL..RangeSopH and Position 45 is fixed and counted.
    ''' </summary>
    Private Function FixVoicesAll(ByVal Voice As Short) As Integer
        'Fix命令を実行する
        Dim RL, RH As Short

        ' A Voice outside 1 to 4 matches no case and leaves RL and RH at 0, so only notes of pitch
        ' 0 can pass the range test.
        Select Case Voice - 1
            Case 0  'Bass
                RL = Score.RangeBasL : RH = Score.RangeBasH
            Case 1  'Tenor
                RL = Score.RangeTnrL : RH = Score.RangeTnrH
            Case 2  'Alto
                RL = Score.RangeAltL : RH = Score.RangeAltH
            Case 3  'Soprano
                RL = Score.RangeSopL : RH = Score.RangeSopH
        End Select
        Dim cNote As clsNotes
        ' The collection is 1-based, and each element is read with the same index that is passed
        ' to its indexed properties.
        For index As Integer = 1 To colNotes.Count
            cNote = colNotes(index)
            With cNote
                If (Voice > 2 And _
                    .Enabled(index) = True And _
                    .Voice(index) < 0 And _
                    .PitchNumber(index) >= RL And _
                    .PitchNumber(index) <= RH) And _
                    .Position(index) > 30 Then
                    Note.FixVoice(Voice, index, True)
                    ' The function name acts as the counter; it starts at 0, so a call that fixes
                    ' nothing returns 0.
                    FixVoicesAll += 1
                ElseIf (Voice <= 2 And _
                     .Enabled(index) = True And _
                     .Voice(index) < 0 And _
                     .PitchNumber(index) >= RL And _
                     .PitchNumber(index) <= RH) And _
                     .Position(index) < 30 Then
                    Note.FixVoice(Voice, index, True)
                    FixVoicesAll += 1
                End If
            End With
        Next
    End Function

    Private Sub TieToolStripButton_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles TieToolStripButton.Click, TieTToolStripMenuItem.Click
        'タイ記号の実行する
        Dim idx As Integer = CurNoteIndex
        ' Nothing happens unless a note is selected.
        If idx > 0 Then

            Dim pct As PictureBox = fMain.picScore

            Dim FrontNote, BackNote As Integer
            ' The two Combine_Note results are treated as candidate partner notes for a tie, with
            ' a value above zero meaning that a candidate exists.
            FrontNote = Combine_Note(idx, 0)
            BackNote = Combine_Note(idx, 1)
            'タイ記号があれば削除
            If cNote.TieIndex(idx) > 0 Then
                ' When the selected note already has a tie, the click removes it instead of adding
                ' one, so the button toggles.
                Tie.Delete(cNote.TieIndex(idx), pct)
            ElseIf FrontNote > 0 Or BackNote > 0 Then
                ' FrontNote takes precedence; BackNote is used only when FrontNote is zero or
                ' less.
                If FrontNote > 0 Then
                    Tie.Load(idx, FrontNote, pct)
                ElseIf BackNote > 0 Then
                    Tie.Load(idx, BackNote, pct)
                End If
            End If
        End If
    End Sub
    Private Sub SharpToolStripButton_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles SharpToolStripButton.Click, SharpUToolStripMenuItem.Click
        '半音記号をUP
        Dim idx As Integer = CurNoteIndex
        ' Raises the selected note by a half step through cSharpFlat, passing direction +1.
        If idx > 0 Then

            ' Only notes already assigned to a voice (Voice above zero) can be raised.
            If cNote.Voice(idx) > 0 Then
                Dim Key As Integer = cNote(idx)
                Dim HN As String = cSharpFlat.HalfNote(idx, 1, Key)
                ' An empty string from HalfNote ends the handler with no change.
                If HN <> "" Then
                    ' OrElse short-circuits, so the confirmation box with message 291 appears only
                    ' for a locked note, and a locked note changes only when OK is chosen.
                    If cNote.Locked(idx) = False OrElse _
                        MessageBox.Show(fMessage.StringWord(291), "", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
                        cSharpFlat.HalfInterval(HN, idx, 1)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub FlatToolStripButton_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles FlatToolStripButton.Click, FlatDToolStripMenuItem.Click
        Dim idx As Integer = CurNoteIndex
        ' Mirrors SharpToolStripButton_Click with direction −1 for both HalfNote and HalfInterval,
        ' under the same voice, empty-result and lock-confirmation rules.
        If idx > 0 Then

            If cNote.Voice(idx) > 0 Then
                Dim Key As Integer = cNote(idx)
                Dim HN As String = cSharpFlat.HalfNote(idx, -1, Key)
                If HN <> "" Then
                    If cNote.Locked(idx) = False OrElse _
                       MessageBox.Show(fMessage.StringWord(291), "", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then

                        cSharpFlat.HalfInterval(HN, idx, -1)
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub FixedLengthFToolStripMenuItem_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles FixedLengthFToolStripMenuItem.Click
        ' The menu item and FixToolStripButton mirror each other. Each copies its Checked to the
        ' other, then sets the button image, User.FixLength and the tooltip (message 95 when on,
        ' 80 when off). Setting Checked in code does not raise Click, so the two handlers do not
        ' call each other.
        Dim sndr As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        With FixToolStripButton
            .Checked = sndr.Checked
            If .Checked Then
                .Image = My.Resources.btnFixA4a1
                User.FixLength = True
                .ToolTipText = fMessage.StringWord(95)
            Else
                .Image = My.Resources.btnFixB5a
                User.FixLength = False
                .ToolTipText = fMessage.StringWord(80)
            End If

        End With
    End Sub
    Private Sub FixToolStripButton_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                Handles FixToolStripButton.Click
        ' CType to ToolStripButton means this handler expects FixToolStripButton as its sender.
        Dim sndr As ToolStripButton = CType(sender, ToolStripButton)
        With sndr
            FixedLengthFToolStripMenuItem.Checked = .Checked
            If .Checked Then
                .Image = My.Resources.btnFixA4a1
                User.FixLength = True
                .ToolTipText = fMessage.StringWord(95)
            Else
                .Image = My.Resources.btnFixB5a
                User.FixLength = False
                .ToolTipText = fMessage.StringWord(80)
            End If
        End With
    End Sub

    Private Sub DeleteFileToolStripMenuItem_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles DeleteFileToolStripMenuItem.Click
        fIO.Delete_Files()
    End Sub

    Private Sub SaveToolStripSplitButton_ButtonClick(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles SaveToolStripSplitButton.ButtonClick
        ' Clicking the main part of the split button opens its drop-down instead of saving
        ' directly.
        SaveToolStripSplitButton.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Values 0 to 3 set the chord-assist level: they tick one of its four menu items and set
    ''' nudChordAssistant. Values 10 to 12 set the correction mode: they tick one of its three items
    ''' and set nudCorrection to the value minus 10. Any other value changes no control but still
    ''' returns focus to fMain. Example: 12 ticks RealTime, clears the other two items and sets
    ''' nudCorrection to 2.
    ''' </summary>
    Private Sub Correction_Changed(ByVal Value As Short)
        Select Case Value
            Case 0
                HiLevelAssistHToolStripMenuItem.Checked = False
                MidLevelAssistMToolStripMenuItem.Checked = False
                LowLevelAssistLToolStripMenuItem.Checked = False
                NoAssistNToolStripMenuItem.Checked = True
                ' Setting Value raises ValueChanged only when the number differs, which calls back
                ' here with the same level. The second pass finds Value already equal, so the
                ' recursion stops after one round, e.g. High item → 3 → up-down changes to 3 → 3
                ' again → no further event.
                nudChordAssistant.Value = 0
            Case 1
                HiLevelAssistHToolStripMenuItem.Checked = False
                MidLevelAssistMToolStripMenuItem.Checked = False
                LowLevelAssistLToolStripMenuItem.Checked = True
                NoAssistNToolStripMenuItem.Checked = False
                nudChordAssistant.Value = 1
            Case 2
                HiLevelAssistHToolStripMenuItem.Checked = False
                MidLevelAssistMToolStripMenuItem.Checked = True
                LowLevelAssistLToolStripMenuItem.Checked = False
                NoAssistNToolStripMenuItem.Checked = False
                nudChordAssistant.Value = 2
            Case 3
                HiLevelAssistHToolStripMenuItem.Checked = True
                MidLevelAssistMToolStripMenuItem.Checked = False
                LowLevelAssistLToolStripMenuItem.Checked = False
                NoAssistNToolStripMenuItem.Checked = False
                nudChordAssistant.Value = 3
            Case 10
                RealTimeRToolStripMenuItem.Checked = False
                PackagePToolStripMenuItem.Checked = False
                NoCorrectionNToolStripMenuItem.Checked = True
                ' The correction up-down holds the mode minus 10, and nudCorrection_ValueChanged
                ' adds the 10 back.
                nudCorrection.Value = 0
            Case 11
                RealTimeRToolStripMenuItem.Checked = False
                PackagePToolStripMenuItem.Checked = True
                NoCorrectionNToolStripMenuItem.Checked = False
                nudCorrection.Value = 1
            Case 12
                RealTimeRToolStripMenuItem.Checked = True
                PackagePToolStripMenuItem.Checked = False
                NoCorrectionNToolStripMenuItem.Checked = False
                nudCorrection.Value = 2
        End Select
        ' Every path, including an unmatched value, ends by handing focus back to fMain.
        fMain.Select()
    End Sub
    Private Sub HiLevelAssistHToolStripMenuItem_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles HiLevelAssistHToolStripMenuItem.Click
        ' The assist menu items pass levels 3 High, 2 Mid, 1 Low and 0 None.
        Correction_Changed(3)

    End Sub
    Private Sub MidLevelAssistMToolStripMenuItem_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles MidLevelAssistMToolStripMenuItem.Click
        Correction_Changed(2)
    End Sub

    Private Sub LowLevelAssistLToolStripMenuItem_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles LowLevelAssistLToolStripMenuItem.Click
        Correction_Changed(1)
    End Sub
    Private Sub NoAssistNToolStripMenuItem_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles NoAssistNToolStripMenuItem.Click
        Correction_Changed(0)
    End Sub

    Private Sub RealTimeRToolStripMenuItem_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles RealTimeRToolStripMenuItem.Click
        ' The correction menu items pass 10 plus the up-down value: 12 RealTime, 11 Package and 10
        ' None.
        Correction_Changed(12)

    End Sub

    Private Sub PackagePToolStripMenuItem_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles PackagePToolStripMenuItem.Click
        Correction_Changed(11)
    End Sub

    Private Sub NoCorrectionNToolStripMenuItem_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles NoCorrectionNToolStripMenuItem.Click
        Correction_Changed(10)
    End Sub

    ''' <summary>
    ''' Turns the up-down's decimal value into a Short assist level from 0 to 3; a second handler on
    ''' the same event sets the box's colour.
    ''' </summary>
    Private Sub nudChordAssistant_ValueChanged(ByVal sender As System.Windows.Forms.NumericUpDown, _
                               ByVal e As System.EventArgs) Handles nudChordAssistant.ValueChanged
        'コード・アシストの変更
        Correction_Changed(Convert.ToInt16(sender.Value))
    End Sub

    ''' <summary>
    ''' Adding 10 maps the up-down's 0 to 2 onto Correction_Changed cases 10 to 12; a second handler
    ''' on this event sets the colour.
    ''' </summary>
    Private Sub nudCorrection_ValueChanged(ByVal sender As System.Windows.Forms.NumericUpDown, _
                               ByVal e As System.EventArgs) Handles nudCorrection.ValueChanged
        'コレクション処理。
        Correction_Changed(Convert.ToInt16(sender.Value + 10))
    End Sub
    '*************************************************************************************************
    '　処理概要　：環境設定を行う
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub OptionOToolStripMenuItem_Click(ByVal sender As System.Object, _
                        ByVal e As System.EventArgs) Handles OptionOToolStripMenuItem.Click
        ' A new option dialog is built on each click and shown modally.
        Dim fOption As New DlgOption
        fOption.ShowDialog()
    End Sub
    '*************************************************************************************************
    '　処理概要　：上から演奏する
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub PlayTopToolStripMenuItem_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles PlayTopToolStripMenuItem.Click, ToolStripBtnPlayTop.Click
        ' Stops any playback first. A positive CurInsertArea is then checked with
        ' fMain.CheckNotePitch and cleared to 0 before play restarts from area 1. StartPlayArea
        ' stays 1 afterwards, so a later Play click also starts from the top until something else
        ' sets it.
        fControl.Stop_Music()
        If CurInsertArea > 0 Then
            fMain.CheckNotePitch(CurInsertArea)
            CurInsertArea = 0
        End If
        StartPlayArea = 1
        fControl.Play_Music(StartPlayArea)
    End Sub
    '*************************************************************************************************
    '　処理概要　：製品情報を表示する
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub AboutAToolStripMenuItem_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles AboutAToolStripMenuItem.Click
        AboutBox1.ShowDialog()
    End Sub
    '*************************************************************************************************
    '　処理概要　：プロダクトキーの追加を行う
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub AddLicenseToolStripMenuItem_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles AddLicenseToolStripMenuItem.Click

        ' The Tag is left empty here, whereas RemoveLicense, lblAddLicense and Update_CheckEntry
        ' each set a Tag before showing frmRegist.
        Dim frmLicense As New frmRegist
        frmLicense.ShowDialog()
    End Sub

    '*************************************************************************************************
    '　処理概要　：ヘルプファイルを開く
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub ContentsCToolStripMenuItem_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles ContentsCToolStripMenuItem.Click
        Try
            ' The help file is looked up in the application's startup folder; any exception is
            ' shown with its own text under caption 301.
            Help.ShowHelp(Me, IO.Path.Combine(Application.StartupPath, HelpFile))
        Catch ex As Exception
            MessageBox.Show(ex.Message, fMessage.StringWord(301), _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    '*************************************************************************************************
    '　処理概要　：関連サイトをブラウザで開く
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub lblLink_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles lblLink.Click

        ' The address joins a fixed base, the folder LangFolder gives for the user's language, and
        ' Score.CommentURL from its 34th character on. A CommentURL shorter than 33 characters
        ' makes Substring throw here, before the Try. Failures to start the process are reported
        ' with caption 301.
        Dim pgr As New System.Diagnostics.Process
        Dim url As String = _
            "http://www.harmony-lessons.example/wasei" & LangFolder(User.Language) & Score.CommentURL.Substring(33)
        pgr.StartInfo.FileName = url
        pgr.StartInfo.CreateNoWindow = True
        Try
            pgr.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message, fMessage.StringWord(301), _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub nudCorrection_ValueChanged(ByVal sender As System.Object, _
                       ByVal e As System.EventArgs) Handles nudCorrection.ValueChanged
        'レレベル制御の障害対応
        If nudCorrection.Value = 0 Then
            nudCorrection.BackColor = Color.Salmon
        Else
            nudCorrection.BackColor = Color.White
        End If
    End Sub
    '*************************************************************************************************
    '　処理概要　：現在選択されているバーのレベルｘを増減
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub nudChordAssistant_ValueChanged(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles nudChordAssistant.ValueChanged
        'コレクション処理。
        If nudChordAssistant.Value = 0 Then
            nudChordAssistant.BackColor = Color.Salmon
        Else
            nudChordAssistant.BackColor = Color.White
        End If
    End Sub
    '*************************************************************************************************
    '　処理概要　：関連サイトをブラウザで開く
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************

    Private Sub DeskTopHarmonySiteDToolStripMenuItem_Click(ByVal sender As System.Object, _
                 ByVal e As System.EventArgs) Handles DeskTopHarmonySiteDToolStripMenuItem.Click
        Dim url As String
        ' The address is the language folder's index page; opening it is left to WebSiteOpen,
        ' while the other two site handlers start a Process themselves.
        url = "http://www.harmony-product.example" & LangFolder(User.Language) & "/index.html"
        WebSiteOpen(url)
    End Sub
    Private Sub HarmonySiteHToolStripMenuItem_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) Handles HarmonySiteHToolStripMenuItem.Click
        Dim pgr As New System.Diagnostics.Process
        ' Same pattern as lblLink_Click, but with a fixed page under the language folder, so it
        ' does not depend on CommentURL.
        Dim url As String = _
                "http://www.harmony-lessons.example/wasei" & LangFolder(User.Language) & "/wasei.html"
        pgr.StartInfo.FileName = url
        pgr.StartInfo.CreateNoWindow = True
        Try
            pgr.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message, fMessage.StringWord(301), _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub NaviToolStripMenuItem_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles NaviToolStripBtn.Click, NaviToolStripMenuItem.Click
        Dim fNavi As New frmNavi
        ' The owner is passed, so the navigation dialog opens modally over this form.
        fNavi.ShowDialog(Me)
    End Sub

    Private Sub RemoveLicenseToolStripMenuItem_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles RemoveLicenseToolStripMenuItem.Click
        Dim frmLicense As New frmRegist
        ' The "Delete" Tag distinguishes this call from the plain add-licence call in
        ' AddLicenseToolStripMenuItem_Click.
        frmLicense.Tag = "Delete"
        frmLicense.ShowDialog()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer switches itself off before VerCheck, so each enabling of Timer1 leads to one
        ' check.
        Timer1.Enabled = False
        VerCheck()
    End Sub

    Private Sub lblAddLicense_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles lblAddLicense.Click
        ' Score.ID needs at least four characters for Substring. IDs starting with "User" open
        ' frmRegist with Tag "User", and all others open it with no Tag.
        If Score.ID.Substring(0, 4) = "User" Then
            Dim frmLicense As New frmRegist
            frmLicense.Tag = "User"
            frmLicense.ShowDialog()
        Else
            Dim frmLicense As New frmRegist
            frmLicense.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Each of the three entry settings is compared with its own fixed string, and every match
    ''' appends "&amp;dN=" plus the stored licence. For example, when only the first and third
    ''' match, the result is "&amp;d1=" + Vol1STDLicense + "&amp;d3=" + Vol1EXLicense. If anything
    ''' matched, lblMessage is cleared and frmRegist opens with that string as its Tag; otherwise
    ''' the method does nothing.
    ''' </summary>
    Private Sub Update_CheckEntry()
        Dim EntryKey As String = ""
        With My.Settings
            If .Vol1STDEntry = "OKEDAWAY" Then
                EntryKey = "&d1=" + .Vol1STDLicense
            End If
            If .Vol1PROEntry = "NGROWING" Then
                EntryKey = EntryKey + "&d2=" + .Vol1PROLicense
            End If
            If .Vol1EXEntry = "WNANDOUT" Then
                EntryKey = EntryKey + "&d3=" + .Vol1EXLicense
            End If
        End With
        If EntryKey <> "" Then
            lblMessage.Text = ""
            '１－１　製品キーの追加実施
            Dim frmLicense As New frmRegist
            frmLicense.Tag = EntryKey
            frmLicense.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Moves each Answer folder out of the nine leaf folders under Vol1\03_EX into the matching
    ''' path under Vol9\01_EX. It then deletes all twelve listed subfolders and finally Vol1\03_EX
    ''' itself. Nothing runs when the source root is absent.
    ''' </summary>
    Private Sub MovingEX_Folder()
        Dim FOLDER1 As String
        Dim FOLDER2 As String
        ' Both roots hang off DocFolderPath, and each SubFolder entry is appended to either root
        ' to form matching source and destination paths.
        FOLDER1 = DocFolderPath & "\Exercises\Vol1\03_EX"
        FOLDER2 = DocFolderPath & "\Exercises\Vol9\01_EX"
        Dim SrcFolder As String
        Dim DstFolder As String
        Dim SubFolder As String() = {"\01_Sample", _
                         "\02_Stage1\01_b01", _
                         "\02_Stage1\02_b02", _
                         "\02_Stage1\03_b03", _
                         "\03_Stage2\01_s01", _
                         "\03_Stage2\02_s02", _
                         "\03_Stage2\03_s03", _
                         "\04_Stage3\01_b04", _
                         "\04_Stage3\02_s04", _
                         "\02_Stage1", _
                         "\03_Stage2", _
                         "\04_Stage3"}
        Try
            If My.Computer.FileSystem.DirectoryExists(FOLDER1) = True Then
                ' Only the first nine entries are leaf folders that hold an Answer folder.
                ' MoveDirectory throws if the target already exists, because it does not
                ' overwrite by default.
                For i As Integer = 0 To 8
                    SrcFolder = FOLDER1 & SubFolder(i) & "\Answer"
                    DstFolder = FOLDER2 & SubFolder(i) & "\Answer"
                    ' A leaf without an Answer folder is skipped, so a partially populated source
                    ' still moves what it has.
                    If My.Computer.FileSystem.DirectoryExists(SrcFolder) = True Then
                        '*客に所属するフォルダを移動
                        My.Computer.FileSystem.MoveDirectory(SrcFolder, DstFolder)
                    End If
                Next
                ' Entries 0 to 8 are deleted first, then the three stage folders (9 to 11), which
                ' removes whatever those parents still contain. A listed folder that is missing
                ' makes DeleteDirectory throw, which jumps to the Catch and leaves the later
                ' folders and the root in place.
                For i As Integer = 0 To 11
                    My.Computer.FileSystem.DeleteDirectory( _
                        FOLDER1 & SubFolder(i), FileIO.DeleteDirectoryOption.DeleteAllContents _
                        )
                Next

                My.Computer.FileSystem.DeleteDirectory(FOLDER1, _
                    FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch ex As Exception
            ' Any move or delete failure shows the raw exception text with no caption; folders
            ' already moved stay where they are.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub HowToToolStripButton_Click(ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) Handles HowToToolStripButton.Click

        frmStart.ShowDialog(Me)

    End Sub

    '*************************************************************************************************
    '　処理概要　：楽譜を編集する
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '*************************************************************************************************
    Private Sub EditToolStripButton_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                              Handles ExeEditToolStripMenuItem.Click, _
                                        EditNewToolStripBtn.Click
        ' When IsEdit is True, the user must confirm with message 462, whose default button is
        ' Cancel; choosing Cancel leaves everything unchanged.
        If IsEdit = True Then
            If MessageBox.Show(fMessage.StringWord(462), "", _
                                  MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, _
                                  MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel _
            Then Exit Sub
        End If
        SetEdit(False) '編集中か演奏中かを記録
        ' InitialEdit is True only while the score is reopened and the edit buttons are shown, and
        ' it is cleared at the end.
        InitialEdit = True

        ' The freeze button is set from Score.UnLock: an unlocked score gets Tag "Freeze" and is
        ' unchecked, and a locked one gets "UnFreeze" and is checked. FreezeToolStripButton_Click
        ' reads this Tag to pick its branch.
        With FreezeToolStripBtn
            If Score.UnLock Then
                .Image = My.Resources.btnUnFreeze1
                .ToolTipText = fMessage.StringWord(112) 'freeze'
                .Tag = "Freeze"
                .Checked = False
            Else
                .Image = My.Resources.btnFreeze
                .ToolTipText = fMessage.StringWord(113) '"freeze解除"
                .Tag = "UnFreeze"
                .Checked = True
            End If

        End With
        ' The change-key button appears only when ScorePlus.ChangeKey is True; in both cases it is
        ' reset to unchecked with display text 36.
        With ChangekeyToolStripBtn
            If ScorePlus.ChangeKey Then
                .Visible = True
                .Checked = False
                .Text = fMessage.StringDisplay(36)
            Else
                .Visible = False
                .Checked = False
                .Text = fMessage.StringDisplay(36)
            End If
        End With
        ' Reopens the current score's own path before the toolbar is switched to its editing
        ' buttons and the two edit entry points are hidden.
        fIO.OpenFiles(Score.FilePath)
        EditNewToolStripButtons(True)
        EditNewToolStripBtn.Visible = False
        ExeEditToolStripMenuItem.Visible = False
        InitialEdit = False

    End Sub
    Private Sub FreezeToolStripButton_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
                Handles FreezeToolStripBtn.Click, FreezToolStripMenuItem.Click
        ' FinishKeyPress runs before any note is checked.
        Me.Cursor = Cursors.WaitCursor
        FinishKeyPress()
        With FreezeToolStripBtn
            ' Tag "Freeze" means this click locks the score; any other Tag unlocks it.
            If (.Tag = "Freeze") Then
                For index As Integer = 1 To colNotes.Count
                    '未入力箇所があったら。Return
                    With colNotes(index)
                        ' Every enabled note must have a Voice of at least 1. The first unassigned
                        ' note aborts with message 477 before anything is locked, so a failed
                        ' freeze changes nothing and SetEdit is not called.
                        If _
                            .Enabled(index) = True And _
                            .Voice(index) < 1 _
                            Then
                            MessageBox.Show(fMessage.StringWord(477), fMessage.StringWord(301), _
                                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Me.Cursor = Cursors.Default
                            Exit Sub
                        End If
                    End With
                Next
                For index As Integer = 1 To colNotes.Count
                    With colNotes(index)
                        .Locked(index) = True
                    End With
                Next
                ' Chord labels with text are locked. An empty label is greyed, disabled and locked
                ' only when its area has no notes, so empty labels in areas that contain notes
                ' stay editable.
                For Each ChordLabel As ChordLabel In colChordLabel
                    If ChordLabel.Text <> "" Then
                        ChordLabel.Locked = True
                    Else
                        If CurrentArea(ChordLabel.Area, "NoteCount") = 0 Then
                            ChordLabel.BackColor = clrChordDisable
                            ChordLabel.EnabledChordBox = False
                            ChordLabel.Locked = True
                        End If
                    End If
                Next
                .Image = My.Resources.btnFreeze
                .ToolTipText = fMessage.StringWord(113) '"freeze解除"
                .Tag = "UnFreeze"
                FreezToolStripMenuItem.Checked = True
                ' UnLock becomes False after freezing, and EditToolStripBtn_Click refuses to open
                ' the new-score dialog while it is False.
                Score.UnLock = False
            Else
                ' Unfreezing unlocks every note and chord label and re-enables every chord box,
                ' but restores the default colour only on labels that are not half cadences.
                For index As Integer = 1 To colNotes.Count
                    colNotes(index).Locked(index) = False
                Next
                For Each ChordLabel As ChordLabel In colChordLabel
                    ChordLabel.Locked = False
                    If ChordLabel.HalfCadence = False Then ChordLabel.BackColor = clrChordDefault
                    ChordLabel.EnabledChordBox = True
                Next
                .Image = My.Resources.btnUnFreeze1
                .ToolTipText = fMessage.StringWord(112) 'freeze'
                .Tag = "Freeze"
                FreezToolStripMenuItem.Checked = False
                Score.UnLock = True

            End If
        End With
        ' Reached after either branch; only the unassigned-note exit skips it.
        SetEdit(True)
        Me.Cursor = Cursors.Default
        fMain.Select()
    End Sub

    ''' <summary>
    ''' Checks run in order. An unlicensed user with more than 4 bars, a lower time signature other
    ''' than 2, an upper above 2 or a nonzero Tonality(0) gets message 473. Otherwise a frozen score
    ''' (UnLock False) gets message 476. Otherwise the new-score dialog opens with Tag "Edit". For
    ''' example, an unlicensed, frozen 3-bar 2/2 score with Tonality(0) 0 passes the first test and
    ''' receives 476.
    ''' </summary>
    Private Sub EditToolStripBtn_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) _
            Handles EditToolStripBtn.Click, InitEditToolStripMenuItem.Click
        '初期起動時

        If (Score.Bars > 4 Or _
                Score.TimeSignature_Lower <> 2 Or _
                Score.TimeSignature_Upper > 2 Or _
                Score.Tonality(0) <> 0 _
            ) And Not IsLicense Then
            MessageBox.Show(fMessage.StringWord(473), fMessage.StringDisplay(68), _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf Score.UnLock = False Then
            MessageBox.Show(fMessage.StringWord(476), fMessage.StringDisplay(68), _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Dim NewAdd As New dlgNew
            NewAdd.Tag = "Edit"
            NewAdd.ShowDialog()
            fMain.Select()
        End If
    End Sub

    Private Sub CompleteToolStripButton_Click(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) _
                Handles CompleteToolStripBtn.Click, CompleteToolStripMenuItem.Click

        ' SaveAsFiles returns the saved path; an empty string means nothing was saved, so the
        ' reopen is skipped.
        Dim s As String = fIO.SaveAsFiles
        If s <> "" Then
            fIO.OpenFiles(s)
        End If


    End Sub
    Private Sub ChagekeyToolStripBtn_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) _
            Handles ChangekeyToolStripBtn.Click
        With ChangekeyToolStripBtn
            ' Uses display text 35 while Checked is True and 36 otherwise, the same 36 that
            ' EditToolStripButton_Click sets when it resets this button.
            .Text = fMessage.StringDisplay(36 - If(.Checked, 1, 0))
        End With
    End Sub

#End Region

End Class
