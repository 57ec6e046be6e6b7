Public Class Notes2
    ''' <summary>
    ''' Hit box for GetIndex: a click counts when it lies less than nPointWidth \ 2 = 10 pixels
    ''' across and less than nPointHeight \ 2 = 7 pixels (integer division of 15) up or down from a
    ''' note's stored location.
    ''' </summary>
    Private Const nPointWidth As Short = 20
    Private Const nPointHeight As Short = 15
    ''' <summary>
    ''' Added to Y whenever a head is drawn by Note_PaintFlag, Note_Paint or Note_Paste, so every
    ''' glyph lands the same two pixels below its stored LocationY.
    ''' </summary>
    Private Const NoteAdjustY As Single = 2

    ''' <summary>
    ''' Music font used for every head and for the dot glyph; the one-letter NotesName drawn in it
    ''' selects the head shape.
    ''' </summary>
    Private fNote As New Font("mfont3", 42)

#Region "Get_Index函式"

    ' 傳回滑鼠左鍵點取音符的Index值

    Public Function GetIndex(ByVal X As Single, ByVal Y As Single) As Integer
        ' Walks every index and keeps overwriting the result, so where hit boxes overlap the
        ' highest matching index wins, and with no hit the function returns 0. Example: for a note
        ' at (100, 50), a click at (109, 56) is a hit (9 < 10 and 6 < 7), while a click at (110,
        ' 50) misses because 10 is not below 10.
        For nIndex As Integer = 1 To colNotes.Count
            With cNote
                If .Enabled(nIndex) Then
                    If X - .LocationX(nIndex) < nPointWidth \ 2 And .LocationX(nIndex) - X < nPointWidth \ 2 And Y - .LocationY(nIndex) < nPointHeight \ 2 And .LocationY(nIndex) - Y < nPointHeight \ 2 Then
                        GetIndex = .NoteIndex(nIndex)
                    End If
                End If
            End With
        Next
    End Function
#End Region

#Region "GetVoice函式"

    ' 自動判斷前後鄰近音符的聲部
    Public Function GetVoice(ByVal Index As Integer) As Short

        ' Returns 3 or 4 for the upper staff (position 35 and above) and 1 or 2 below it. The
        ' choice is made first by the range limits, then by other enabled notes in the same area
        ' on the same staff. When nothing decides, it returns -2 (upper) or -1 (lower); (Voice +
        ' 1) \ 2 of a real voice gives the matching magnitude: voices 1 and 2 give 1, voices 3 and
        ' 4 give 2. As a side effect it can clear FixedVoice. nArea is compared with .Item of
        ' the other notes, so only notes in the same area count.
        Dim nArea As Short = cNote(Index)
        Dim nPitchNumber As Short = cNote.PitchNumber(Index)
        Dim nPosition As Short = cNote.Position(Index)

        ' 鋼琴 高音
        If nPosition >= 35 Then
            ' A pitch above Score.RangeAltH or below Score.RangeSopL settles the voice at once.
            ' Only pitches between the two limits fall through to the neighbour scan.
            If nPitchNumber > Score.RangeAltH Then
                GetVoice = 4
            ElseIf nPitchNumber < Score.RangeSopL Then
                GetVoice = 3
            Else
                ' The scan does not stop at the first neighbour, so the last qualifying note in
                ' collection order sets the result. The note itself and notes with Position 0 or
                ' less are ignored.
                For nIndex As Integer = 1 To colNotes.Count
                    Dim cNotes As clsNotes = colNotes.Item(nIndex)
                    With cNotes
                        If .Enabled(nIndex) And Not .NoteIndex(nIndex) = Index And .Position(nIndex) > 0 Then
                            If .Item(nIndex) = nArea And .Position(nIndex) >= 35 Then
                                ' A same-area upper-staff neighbour with a greater Position makes
                                ' this note voice 3, and one with a smaller Position makes it
                                ' voice 4.
                                If .Position(nIndex) > nPosition Then
                                    GetVoice = 3
                                ElseIf .Position(nIndex) < nPosition Then
                                    GetVoice = 4
                                Else
                                    If .Voice(nIndex) > 0 Then
                                        ' For a neighbour at the same position, 7 minus its voice
                                        ' gives the other upper voice: a neighbour in voice 3
                                        ' gives 4, and one in voice 4 gives 3. A neighbour whose
                                        ' voice is 0 or negative leads to 3.
                                        GetVoice = .Voice(nIndex) - (.Voice(nIndex) * 2 - 7)
                                    Else
                                        GetVoice = 3
                                    End If
                                End If
                            End If
                        End If
                    End With
                Next
            End If
            ' A result of 0 means no rule fired, and -2 marks an undecided upper-staff result.
            If GetVoice = 0 Then GetVoice = -2

            ' 鋼琴 低音
        Else
            ' Mirrors the upper branch using Score.RangeTnrL and Score.RangeBasH; here neighbours
            ' count only at Position 28 or lower.
            If nPitchNumber < Score.RangeTnrL Then
                GetVoice = 1
            ElseIf nPitchNumber > Score.RangeBasH Then
                GetVoice = 2
            Else
                For nIndex As Integer = 1 To colNotes.Count
                    Dim cNotes As clsNotes = colNotes.Item(nIndex)
                    With cNotes
                        If .Enabled(nIndex) And Not .NoteIndex(nIndex) = Index And .Position(nIndex) > 0 Then
                            If .Item(nIndex) = nArea And .Position(nIndex) <= 28 Then
                                If .Position(nIndex) > nPosition Then
                                    GetVoice = 1
                                ElseIf .Position(nIndex) < nPosition Then
                                    GetVoice = 2
                                Else
                                    If .Voice(nIndex) > 0 Then
                                        ' 3 minus the neighbour's voice swaps 1 and 2; for
                                        ' example, a neighbour in voice 2 gives 1.
                                        GetVoice = .Voice(nIndex) - (.Voice(nIndex) * 2 - 3)
                                    Else
                                        GetVoice = 1
                                    End If
                                End If
                            End If
                        End If
                    End With
                Next
            End If
            If GetVoice = 0 Then GetVoice = -1
        End If

        With cNote
            ' Worked case: a note fixed at voice 4 that gets the undecided result -2 keeps 4,
            ' because (4 + 1) \ 2 = 2 = |-2|. The same note given -1 loses its fixed flag and
            ' returns -1. A decided, positive result always replaces the fixed voice and clears
            ' the flag.
            If .FixedVoice(Index) Then
                If GetVoice < 0 Then
                    If (.Voice(Index) + 1) \ 2 <> Math.Abs(GetVoice) Then
                        .FixedVoice(Index) = False
                    Else
                        GetVoice = .Voice(Index)
                    End If
                Else
                    .FixedVoice(Index) = False
                End If
            End If
        End With

    End Function

#End Region

#Region "修改音符與半音"

#Region "GetNoteName函式"

    ' 根據暫留量度最大的同音高、同聲部的音符來決定所點選的音符長度

    Public Function GetNoteName(ByVal Index As Integer) As String
        ' Result layout, which Note_PreSet parses back: character 0 is the head letter, character
        ' 1 is voice + 2 (so voices -2 to 7 fit in one digit), character 2 is the dot count and
        ' the rest is the duration. For example, "Q510.375" means voice 3, one dot and 0.375.
        Dim nArea As Integer = cNote(Index)
        ' The voice is resolved first because it decides the head's case and the digit in the
        ' result; calling GetVoice may also clear FixedVoice on this note.
        Dim nVoice As Short = GetVoice(Index)
        Dim nDuration As Single
        Dim nCount As Short
        Dim nLengthV As Single
        Dim nCount5 As Short
        Dim nDot As Short
        Dim nVoiceB As Short
        Dim vCount As Short

        '' 以加倍音符長度3/2倍及雙倍計算
        nVoiceB = ((CInt(Score.IsBase(nArea)) + 1) * 3 + 1)
        ' nVoiceB is 1 when Score.IsBase(nArea) is True (CInt(True) = -1, so (-1 + 1) * 3 + 1 = 1)
        ' and 4 otherwise. The duration of the first enabled note in this area carrying that voice
        ' becomes the length used for the clicked note.
        For nCount = 1 To colNotes.Count
            Dim cNotes As clsNotes = colNotes.Item(nCount)
            With cNotes
                If .Enabled(nCount) And .Item(nCount) = nArea And .Voice(nCount) = nVoiceB Then
                    nDuration = .Duration(nCount)
                    Exit For
                End If
            End With
        Next
        ' When no such note exists, the length falls back to one beat, e.g. 1 / 4 = 0.25 when the
        ' lower time-signature number is 4.
        If nDuration = 0 Then nDuration = (1 / Score.TimeSignature_Lower)

        ' 若該音符在暫留範圍量度內為最長
        ' 則該音符的量度會變成相對應的長度
        nLengthV = 2
        ' Matches the duration against plain, single-dotted and double-dotted values. The start
        ' value 2, 3 or 3.5 (4 - 1 / nCount) is halved up to five times, giving 1 down to 0.0625
        ' with no dot, 1.5 down to 0.09375 with one dot and 1.75 down to 0.109375 with two. vCount
        ' is the halving step (1 = whole) and nDot is the dot count. Example: 0.375 matches at
        ' nCount 1, step 3.
        For nCount = 0 To 2

            If nCount > 0 Then
                nLengthV = 4 - (1 / nCount)
            End If

            For nCount5 = 1 To 5
                nLengthV = nLengthV / 2
                ' Exact Single equality holds here because every candidate is a sum of powers of
                ' two and is stored exactly; any other duration falls through to the thirds check
                ' below.
                If nLengthV = nDuration Then
                    nDot = nCount
                    vCount = nCount5
                    Exit For
                End If
            Next

            ' The Exit For above leaves only the inner loop; this line ends the outer loop once a
            ' match is found.
            If vCount > 0 Then Exit For

        Next

        ' 若非全、二、四、八、十六分音符之音符
        Dim NumberDuration As Integer = (nDuration * 10000)
        Dim NumberDuration1 As Integer
        ' An unmatched duration is compared with 0.6666 halved two to five times. Both sides are
        ' scaled by 10000 and converted to Integer, so near-equal values match. Example: a
        ' duration of 1/3 gives 3333, which equals 0.3333 * 10000, so vCount becomes 2.
        If vCount = 0 Then
            nLengthV = 0.6666
            For nCount5 = 2 To 5
                nLengthV = nLengthV / 2
                NumberDuration1 = (nLengthV * 10000)
                If NumberDuration1 = NumberDuration Then
                    vCount = nCount5
                    nVoiceB = 3
                    Exit For
                End If
            Next
        End If

        ' 音符的符頭
        Select Case vCount
            ' vCount picks the head letter; 0, meaning no match, falls to Case Else and gives "W".
            Case 1
                GetNoteName = "w"
            Case 2
                GetNoteName = "h"
            Case 3
                GetNoteName = "q"
            Case 4
                GetNoteName = "e"
            Case 5
                GetNoteName = "x"
            Case Else
                GetNoteName = "W"
        End Select
        ' Heads other than the whole note are upper-cased for odd positive voices. VB's Mod keeps
        ' the sign, so -1 Mod 2 is -1 and undecided voices take the Else branch, where any voice
        ' below 1 forces the head to "W".
        If vCount <> 1 And nVoice Mod 2 = 1 Then
            GetNoteName = GetNoteName.ToUpper
        Else
            If nVoice < 1 Then
                GetNoteName = "W"
            End If
        End If

        ' 音符名稱回應
        GetNoteName = GetNoteName & (nVoice + 2) & nDot & nDuration
    End Function
#End Region

#Region "GetNoteName2函式"

    ''' <summary>
    ''' Returns the same layout as the one-argument overload, but the length comes from GetDuration,
    ''' which measures to the next note of the same voice in the bar. A Voice of 0 is first resolved
    ''' through GetVoice.
    ''' </summary>
    Public Function GetNoteName(ByVal Index As Integer, ByVal Voice As Short) As String
        Dim nDot As Short
        Dim nDuration As Single
        Dim nLengthV As Single
        Dim nCount5 As Short
        Dim nCount As Short
        Dim vCount As Short

        If Voice = 0 Then Voice = GetVoice(Index)
        nDuration = GetDuration(Index, Voice)
        ' Repeats until a head is found. In exercise mode, an unmatched duration is replaced by
        ' the differing duration of a reference note from the bar cache and matched again; when a
        ' whole pass finds no such note, vCount becomes 10, which ends the loop and gives "W".
        ' Outside exercise mode the loop exits at once with vCount 0.
        While vCount = 0

            '若該音符在暫留範圍量度內為最長
            '則該音符的量度會變成相對應的長度
            nLengthV = 2
            For nCount = 0 To 2
                If nCount > 0 Then
                    nLengthV = 4 - (1 / nCount)
                End If

                For nCount5 = 1 To 5
                    nLengthV = nLengthV / 2
                    If nLengthV = nDuration Then
                        nDot = nCount
                        vCount = nCount5
                        Exit For
                    End If
                Next

                If vCount > 0 Then Exit For

            Next

            '若非全、二、四、八、十六分音符之音符
            Dim NumberDuration As Integer = (nDuration * 10000)
            Dim NumberDuration1 As Integer
            If vCount = 0 Then
                nLengthV = 0.6666
                For nCount5 = 2 To 5
                    nLengthV = nLengthV / 2
                    NumberDuration1 = (nLengthV * 10000)
                    If NumberDuration1 = NumberDuration Then
                        vCount = nCount5
                        Exit For
                    End If
                Next
            End If

            If vCount = 0 Then
                Dim cNotes As clsNotes
                Dim nTNoteIndex As Integer
                Dim nArea As Integer
                If Score.IsExercises Then
                    For nCount = 1 To colTNotes.Count
                        nTNoteIndex = colTNotesIndex.Item(nCount)
                        cNotes = colTNotes.Item(nCount)
                        nArea = cNote(Index)
                        With cNotes
                            ' The reference voice is 1 when Score.IsBase(nArea) is True (-1 + 4 -
                            ' 2) and 4 otherwise (0 + 4 + 0), the same rule as nVoiceB in the
                            ' other overload.
                            If .Item(nTNoteIndex) = nArea And .Enabled(nTNoteIndex) And Not .NoteIndex(nTNoteIndex) = Index And .Voice(nTNoteIndex) = (CInt(Score.IsBase(nArea)) + 4 + CInt(Score.IsBase(nArea)) * 2) Then
                                If Not .Duration(nTNoteIndex) = nDuration Then
                                    nDuration = .Duration(nTNoteIndex)
                                    Exit For
                                End If
                            End If
                        End With
                        ' Reached only when the last cached note was inspected without taking the
                        ' Exit For above.
                        If nCount = colTNotes.Count Then vCount = 10
                    Next
                Else
                    Exit While
                End If
            End If
        End While

        '音符的符頭
        Select Case vCount
            Case 1
                GetNoteName = "w"
            Case 2
                GetNoteName = "h"
            Case 3
                GetNoteName = "q"
            Case 4
                GetNoteName = "e"
            Case 5
                GetNoteName = "x"
            Case Else
                GetNoteName = "W"
        End Select
        ' Applies the same casing rule as the other overload, using the resolved Voice.
        If vCount <> 1 And Voice Mod 2 = 1 Then
            GetNoteName = GetNoteName.ToUpper
        Else
            If Voice < 1 Then
                GetNoteName = "W"
            End If
        End If

        '音符名稱回應
        GetNoteName = GetNoteName & (Voice + 2) & nDot & nDuration
    End Function

#End Region

#Region "音符改色"

#Region "ChangeNotesColor副程式"

    ' 音符改色副程式

    Public Sub ChangeNotesColor(ByVal Index As Integer, ByVal Color As Brush, ByVal Canvas As PictureBox)
        Dim mNoteName As String

        ' Disabled notes are left alone. The head is painted in white first to cover the earlier
        ' colour, then in Color. Both go to the off-screen bitmap, so the change shows only after
        ' the picture box is refreshed, and only the head glyph is repainted, not its dots or
        ' ledger lines.
        If cNote.Enabled(Index) Then
            Dim nPointX As Single = cNote.LocationX(Index)
            Dim nPointY As Single = cNote.LocationY(Index)
            mNoteName = cNote.NotesName(Index)

            Note_PaintFlag(mNoteName, nPointX, nPointY, Canvas, Brushes.White)
            Note_PaintFlag(mNoteName, nPointX, nPointY, Canvas, Color)

        End If

    End Sub

#End Region

#Region "具有被排序音符的音符改色函式"

    ' 排序時點選該音符改色副程式

    Public Sub SetCurrentNote(ByVal Index As Integer, ByVal BolTempChange As Boolean)
        ' Always draws on the main score picture box.
        Dim Canvas As PictureBox = fMain.picScore
        Dim cN As clsNotes

        ' 刪除顏色，將所有設定成暫留的音符刪除
        If CurNoteIndex > 0 Then
            ' Returns the previously current note to black before another note takes the
            ' highlight.
            ChangeNotesColor(CurNoteIndex, Brushes.Black, Canvas)
        End If

        ' 設定顏色，再將所有同射量度的音符設定成暫留
        If BolTempChange Then
            ' colTNotes (note objects) and colTNotesIndex (their NoteIndex values) are parallel:
            ' entry k of one belongs with entry k of the other, and both overloads of GetNoteName,
            ' MouseDown, MouseUp, LayerIndex, PreNotesChange and HalfCheck read them together.
            ' They are rebuilt only when BolTempChange is True, and then hold every enabled note
            ' in the same Bar as Index.
            colTNotes.Clear()
            colTNotesIndex.Clear()
            For cN1 As Integer = 1 To colNotes.Count
                cN = colNotes.Item(cN1)
                With cN
                    If .Enabled(cN1) And .Bar(cN1) = cNote.Bar(Index) Then
                        colTNotes.Add(cN)
                        colTNotesIndex.Add(.NoteIndex(cN1))
                    End If
                End With
            Next
        End If

        ' 設定現在指到的音符
        CurNoteIndex = Index
        ' CurNoteIndex is set before the repaint because Note_Paste gives nColorCurrent to the
        ' note whose index equals it.
        ChangeNotesColor(Index, nColorCurrent, Canvas)

        ' 重設旗號樣式
        Canvas.BackgroundImage = flagScore
        ' 重繪圖片框
        Canvas.Invalidate()

    End Sub

#End Region

#End Region

#End Region

#Region "音符聲部定義"

#Region "Fix Voice音符聲部定義"

    ''' <summary>
    ''' Sets a note's voice without repainting. The head letter is taken from GetNoteName with that
    ''' voice before Voice is stored, HalfCheck then relinks accidentals for the new voice, and
    ''' FixedVoice is set last so that GetVoice keeps the voice while its own result is undecided
    ''' for the same pair of voices.
    ''' </summary>
    Public Sub FixVoice(ByVal Voice As Short, ByVal Index As Integer)
        With cNote
            .NotesName(Index) = Note.GetNoteName(Index, Voice).Substring(0, 1)
            .Voice(Index) = Voice
            HalfCheck(Index)
            .FixedVoice(Index) = True
        End With
    End Sub

#End Region

#Region "Fix Voice音符聲部定義, 判斷是否正確"

    ''' <summary>
    ''' Repainting variant. Math.Abs turns an undecided -1 or -2 into voice 1 or 2. The note's area
    ''' is erased and the head pasted, PreNotesChange re-lays the previous note of that voice, and
    ''' fMain.Correct runs only when IsCorrect is True.
    ''' </summary>
    Public Sub FixVoice(ByVal Voice As Short, ByVal Index As Integer, ByVal IsCorrect As Boolean)
        Dim Canvas As PictureBox = fMain.picScore

        Voice = Math.Abs(Voice)
        With cNote
            .NotesName(Index) = Note.GetNoteName(Index, Voice).Substring(0, 1)
            .Voice(Index) = Voice
            Note_Erase(Index, False, Canvas)
            Note_Paste(Index)
            HalfCheck(Index)
            PreNotesChange(Index, Voice, Canvas)
            Canvas.Invalidate()
            If IsCorrect Then fMain.Correct(Index)
            .FixedVoice(Index) = True
        End With
    End Sub

#End Region

#End Region

#Region "刪除與回應物件"

#Region "Delete刪除物件副程式"

    ' 刪除物件後，它前面未被顯示出來的音符會被顯示
    ' 被刪除的音符當做未被設定錯誤

    Public Sub Delete(ByVal Index As Integer, ByVal Canvas As PictureBox)

        ' Voice is read before the note is disabled so that PreNotesChange can still find the
        ' earlier note of the same voice.
        Dim Voice As Short = cNote.Voice(Index)
        Dim CurCount As Integer = MaxNotesIndex

        With cNote
            ' Only one tie is removed: the outgoing one when present, otherwise the incoming one.
            If .TieIndex(Index) > 0 Then
                Tie.Delete(.TieIndex(Index), Canvas)
            ElseIf .TieIndexPre(Index) > 0 Then
                Tie.Delete(.TieIndexPre(Index), Canvas)
            End If

            If .LinkItem(Index) > 0 Then
                cSharpFlat.Delete(.LinkItem(Index), Canvas)
            End If

            .Enabled(Index) = False

            ' Undoes the horizontal offset PasteAfter gave the layered partner: the partner's X
            ' loses its Slide, and its Layer and Slide are reset.
            If .Layer(Index) > 0 Then
                .LocationX(.Layer(Index)) = .LocationX(.Layer(Index)) - .Slide(.Layer(Index))
                ' This clears the partner's Layer, not the deleted note's, so .Layer(Index) still
                ' names the partner when its Slide is reset on the next line.
                .Layer(.Layer(Index)) = 0
                .Slide(.Layer(Index)) = 0
            End If

            ' Searches downward from MaxNotesIndex for the latest enabled, unlocked note and makes
            ' it current without rebuilding the bar cache.
            While CurCount > 0
                If .Enabled(CurCount) And Not .Locked(CurCount) Then
                    SetCurrentNote(CurCount, False)
                    Exit While
                End If
                CurCount = CurCount - 1
            End While

        End With

        ' Index is disabled by now, so PreNotesChange re-lays the previous same-voice note
        ' unconditionally, and Note_Erase clears the area without drawing the deleted head again.
        PreNotesChange(Index, Voice, Canvas)
        Note_Erase(Index, False, Canvas)

        ' When the current note is no longer enabled, no note stays current; otherwise the bar
        ' cache is rebuilt around the current note.
        If Not cNote.Enabled(CurNoteIndex) Then
            CurNoteIndex = 0
        Else
            SetCurrentNote(CurNoteIndex, True)
        End If

        ' 重設編輯旗號
        SetEdit(True)
        ' 重繪圖片框
        Canvas.Invalidate()

        ' NotesCount drops by one, but MaxNotesIndex is not lowered here, so Load never hands out
        ' the deleted index again.
        NotesCount = NotesCount - 1
        fMain.Correct(Index)
        fMain.Select()

    End Sub

#End Region

#Region "區域重新繪圖型副程式"

    ''' <summary>
    ''' Clears and repaints a region the same way as Note_Erase, except that the note Index itself
    ''' is skipped when notes are redrawn and PreNotesChange is not called. MouseMove uses this to
    ''' wipe the dragged note's old spot before painting the moving head.
    ''' </summary>
    Public Sub Area_Redraw(ByVal Index As Integer, ByVal Canvas As PictureBox)
        Dim AreaNumbers As Short
        Dim NotesPositionX As Single
        Dim NotesPositionY As Single
        Dim NoteAreaNumber As Short
        Dim NoteAreaNumberEnd As Short
        Dim NoteRectangle As Rectangle
        Dim GraphicCurserX As Single
        Dim GraphicCurserY As Single
        Dim GraphicWidth As Single
        Dim GraphicHeight As Single
        Dim CurSplit As Short

        Dim PenColor As Pen = Pens.Black
        Dim nWhiteX As Single ' 左上角白色顯示X座標
        Dim nWhiteX2 As Single ' 右上角白色顯示X座標
        Dim nNextWhiteX As Single ' 另一區域白色顯示X座標
        Dim nWhiteWidth As Single ' 另一區域白色顯示寬度
        Dim nTieX As Single
        Dim nStepsPlus As Integer
        Dim nSheetCount As Single
        Dim nStepsY As Integer ' 謄譜線
        Dim NRST As Short
        Dim nIndex As Integer
        Dim tIndex As Integer
        Dim nNameD As Integer
        Dim nAreaNumbers As Short
        Dim nSingleX As Single
        Dim nSingleY As Single
        Dim nCount4 As Integer
        Dim cSF As SharpFlat
        Dim oTies As Object
        Dim tCurrrentCount As Integer

        ' The picture box whose parent is named "picChord" gets a light yellow background, and
        ' every other canvas gets white. Only the main rectangle uses this brush; the second
        ' rectangle, for a tie that runs to another row, is always filled white.
        If Canvas.Parent.Name = "picChord" Then
            ScoreBrush = Brushes.LightYellow
        Else
            ScoreBrush = Brushes.White
        End If

        ' 記錄該音符所在的x、y軸
        ' NoteAreaNumber為轉換過後的音符的量度數
        NotesPositionX = cNote.LocationX(Index)
        NotesPositionY = cNote.LocationY(Index)
        ' NoteAreaNumber is the area slot under the stored coordinates, and nStepsPlus is the row
        ' the note sits on.
        NoteAreaNumber = NotesArea(NotesPositionX, NotesPositionY)
        nStepsPlus = GetSteps(NotesPositionY)

        ' The cleared height spans the row's full position range plus 64, since the rectangle's
        ' top is placed 32 pixels above PositionY(MaxPosition).
        GraphicHeight = PositionY(MinPosition, nStepsPlus) - PositionY(MaxPosition, nStepsPlus) + 64

        With cNote
            tIndex = .TieIndexPre(Index)
            nIndex = .TieIndex(Index)

            ' For tied notes, the cleared region is widened from the first to the last note of the
            ' ties. Every tie touching Index is also disabled here and the links on both of its
            ' ends set to 0, so redrawing a note this way unlinks its ties.
            If nIndex > 0 Or tIndex > 0 Then
                If tIndex > 0 And nIndex = 0 Then
                    Tie.Enabled(tIndex) = False
                    .TieIndexPre(Index) = 0
                    .TieIndex(Tie.NoteIndex1(tIndex)) = 0
                    ' For a tie spanning two rows, the first rectangle runs from the start note to
                    ' the row end (StepWidth + 20) on row nStepsPlus - 1 (nStepsY = -1), and
                    ' nNameD = 1 adds a second, note-wide rectangle around this note on its own
                    ' row. NRST is the start note's area, so the whole tied range is repainted.
                    If Tie.MultiSteps(tIndex) Then
                        nTieX = .LocationX(Tie.NoteIndex1(tIndex))
                        GraphicCurserX = nTieX - NoteWidth / 2
                        GraphicWidth = StepWidth + 20 - GraphicCurserX
                        nNextWhiteX = .LocationX(Tie.NoteIndex2(tIndex)) - NoteWidth / 2
                        nWhiteWidth = .LocationX(Tie.NoteIndex2(tIndex)) + NoteWidth / 2 - nNextWhiteX

                        ' 判斷並設定InIndex高低音區的值
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = NoteAreaNumber
                        '判斷要再加寬度
                        nStepsY = -1
                        nNameD = 1
                    Else
                        GraphicCurserX = .LocationX(Tie.NoteIndex1(tIndex)) - NoteWidth / 2
                        GraphicWidth = NotesPositionX + NoteWidth / 2 - GraphicCurserX

                        ' 判斷並設定InIndex高低音區的值
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = NoteAreaNumber
                    End If
                ElseIf tIndex > 0 And nIndex > 0 Then
                    Tie.Enabled(tIndex) = False
                    .TieIndexPre(Index) = 0
                    .TieIndex(Tie.NoteIndex1(tIndex)) = 0
                    Tie.Enabled(nIndex) = False
                    .TieIndex(Index) = 0
                    .TieIndexPre(Tie.NoteIndex2(nIndex)) = 0
                    ' With ties on both sides: if the incoming tie spans rows, the first rectangle
                    ' is on row nStepsPlus - 1 and the second runs from this note to the outgoing
                    ' tie's end. If only the outgoing tie spans rows, the first rectangle stays on
                    ' this row and the second surrounds the far end on row nStepsPlus + 1.
                    If Tie.MultiSteps(tIndex) Then
                        nTieX = .LocationX(Tie.NoteIndex1(tIndex))
                        GraphicCurserX = nTieX - NoteWidth / 2
                        GraphicWidth = StepWidth + 20 - GraphicCurserX
                        nNextWhiteX = .LocationX(Tie.NoteIndex1(nIndex)) - NoteWidth / 2
                        nWhiteWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - nNextWhiteX

                        ' 判斷並設定InIndex高低音區的值
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))

                        '判斷要再加寬度
                        nStepsY = -1
                        nNameD = 1
                    ElseIf Tie.MultiSteps(nIndex) Then
                        GraphicCurserX = .LocationX(Tie.NoteIndex1(tIndex)) - NoteWidth / 2
                        GraphicWidth = StepWidth + 20 - GraphicCurserX
                        nNextWhiteX = .LocationX(Tie.NoteIndex2(nIndex)) - NoteWidth / 2
                        nWhiteWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - nNextWhiteX

                        '判斷要再加寬度
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))
                        nNameD = 1
                    Else
                        GraphicCurserX = .LocationX(Tie.NoteIndex1(tIndex)) - NoteWidth / 2
                        GraphicWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - GraphicCurserX

                        ' 判斷並設定InIndex高低音區的值
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))
                    End If
                ElseIf tIndex = 0 And nIndex > 0 Then
                    Tie.Enabled(nIndex) = False
                    .TieIndex(Index) = 0
                    .TieIndexPre(Tie.NoteIndex2(nIndex)) = 0
                    ' With only an outgoing tie, the region starts at this note; a tie that spans
                    ' rows adds the rectangle around its end note on the next row.
                    If Tie.MultiSteps(nIndex) Then
                        GraphicCurserX = NotesPositionX - NoteWidth / 2
                        GraphicWidth = StepWidth + 20 - GraphicCurserX
                        nNextWhiteX = .LocationX(Tie.NoteIndex2(nIndex)) - NoteWidth / 2
                        nWhiteWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - nNextWhiteX
                        NRST = NoteAreaNumber
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))
                        '判斷要再加寬度
                        nNameD = 1
                    Else
                        GraphicCurserX = NotesPositionX - NoteWidth / 2
                        GraphicWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - GraphicCurserX
                        NRST = NoteAreaNumber
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))
                    End If
                End If
            Else
                ' Without ties, a note on the first slot of its bar clears only its own width;
                ' otherwise the region runs back to the bar's first slot. Example with
                ' Score.TimeSignature_Upper 4 and Score.Resolution 4 (16 slots per bar): Item 21
                ' gives AreaNumbers = (20 Mod 16) + 1 = 5, so NRST = NoteAreaNumber - 4.
                If (.Item(Index) Mod (Score.TimeSignature_Upper * Score.Resolution)) = 1 Then
                    GraphicCurserX = NotesPositionX - NoteWidth / 2
                    GraphicWidth = NoteWidth
                    NRST = NoteAreaNumber
                    NoteAreaNumberEnd = NoteAreaNumber
                Else
                    AreaNumbers = ((.Item(Index) - 1) Mod (Score.TimeSignature_Upper * Score.Resolution)) + 1
                    GraphicCurserX = NotesAreaX(NoteAreaNumber - AreaNumbers + 1) - NoteWidth / 2
                    GraphicWidth = NotesAreaX(NoteAreaNumber) - NotesAreaX(NoteAreaNumber - AreaNumbers + 1) + NoteWidth
                    NRST = NoteAreaNumber - AreaNumbers + 1
                    NoteAreaNumberEnd = NoteAreaNumber
                End If
            End If
        End With

        ' 設定渲染的區域，並渲染為白色，後再將記錄的線條畫回
        ' NoteRectangle設定為渲染的區域

        Dim StepsYB As Integer = nStepsPlus + nStepsY
        ' CurSplit widens the clearing 9 pixels to the left, and nWhiteX2 ends where the note
        ' region ends. When a second rectangle exists, the first one is one pixel wider and its
        ' staff lines stop one pixel short.
        CurSplit = 9
        nWhiteX = GraphicCurserX - CurSplit
        ' nSheetCount starts 9 pixels above GetScoreY(1, row), and each of the five lines adds 8,
        ' so with GetScoreY at 100 the lines fall at 99, 107, 115, 123 and 131. The second staff
        ' restarts from GetScoreY(3, row) in the same way.
        nSheetCount = GetScoreY(1, nStepsPlus + nStepsY, False) - 8 - 1
        nWhiteX2 = nWhiteX + GraphicWidth + CurSplit
        If nNameD > 0 Then
            GraphicWidth = GraphicWidth + 1
            nWhiteX2 = nWhiteX2 - 1
        End If

        GraphicCurserY = PositionY(MaxPosition, StepsYB) - 32

        NoteRectangle = New Rectangle(nWhiteX, GraphicCurserY, GraphicWidth + CurSplit, GraphicHeight)
        ' 渲染該區域
        flagGraphics.FillRectangle(ScoreBrush, NoteRectangle)

        ' 重劃該區域之五線紙謄譜線
        For nStaffs As Integer = 1 To 2
            For nNumbers As Integer = 1 To 5
                nSheetCount = nSheetCount + 8
                flagGraphics.DrawLine(PenColor, nWhiteX, nSheetCount, nWhiteX2, nSheetCount)
            Next
            nSheetCount = GetScoreY(3, StepsYB, False) - 8 - 1
        Next

        ' 畫另一個高低不同之區域
        If nNameD > 0 Then
            ' Second rectangle for a tie spanning two rows: it starts 10 pixels to the left of the
            ' far note and sits on row StepsYB + nNameD.
            nWhiteX = nNextWhiteX - 10
            nSheetCount = GetScoreY(1, StepsYB + nNameD, False) - 8 - 1
            nWhiteX2 = nWhiteX + nWhiteWidth + 10
            GraphicCurserY = PositionY(MaxPosition, StepsYB + nNameD) - 32
            NoteRectangle = New Rectangle(nWhiteX, GraphicCurserY, nWhiteWidth + CurSplit, GraphicHeight)
            ' 渲染該區域成白色
            flagGraphics.FillRectangle(Brushes.White, NoteRectangle)
            ' 重劃該區域之五線紙謄譜線
            For nStaffs As Integer = 1 To 2
                For nNumbers As Integer = 1 To 5
                    nSheetCount = nSheetCount + 8
                    flagGraphics.DrawLine(PenColor, nWhiteX, nSheetCount, nWhiteX2, nSheetCount)
                Next
                nSheetCount = GetScoreY(3, StepsYB + nNameD, False) - 8 - 1
            Next
        End If

        ' 畫小節線，若是前一個音的小節數不等於後一個音符的小節數
        nAreaNumbers = NRST - 1
        ' Bar lines: walks the slots from NRST - 1 and draws a bar's stored line whenever the bar
        ' number changes. The loop test runs before the increment, so slot NoteAreaNumberEnd + 1
        ' is also reached. Example with 16 slots per bar, NRST 17 and end 20: slot 16 is in bar 1
        ' and slot 17 in bar 2, so row 1 (bar - 1) of ArrayVirticalLine is drawn, with columns 1
        ' to 4 used as x1, y1, x2, y2.
        AreaNumbers = (nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1
        While nAreaNumbers <= NoteAreaNumberEnd
            nAreaNumbers = nAreaNumbers + 1
            If Not AreaNumbers = (nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1 Then
                NotesPositionX = ArrayVirticalLine(((nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1) - 1, 1)
                nSheetCount = ArrayVirticalLine(((nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1) - 1, 2)
                nWhiteX2 = ArrayVirticalLine(((nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1) - 1, 3)
                GraphicCurserY = ArrayVirticalLine(((nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1) - 1, 4)
                flagGraphics.DrawLine(PenColor, NotesPositionX, nSheetCount, nWhiteX2, GraphicCurserY)
                AreaNumbers = (nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1
            End If
        End While

        ' 重劃音符
        For nCount4 = 1 To colNotes.Count
            ' Repaints every enabled, visible note other than Index whose area lies between NRST
            ' and NoteAreaNumberEnd. Note_PreSet recomputes the head, voice, dot and duration, and
            ' a negative (undecided) voice is passed as 0 so it is decided again.
            With cNote
                If .Enabled(nCount4) And Not .NoteIndex(nCount4) = Index And .Visible(nCount4) And .Item(nCount4) >= NRST And .Item(nCount4) <= NoteAreaNumberEnd Then
                    nSingleX = .LocationX(nCount4)
                    nSingleY = .LocationY(nCount4)
                    If .Voice(nCount4) < 0 Then
                        Note_PreSet(.NoteIndex(nCount4), nSingleX, nSingleY, 0, Canvas)
                    Else
                        Note_PreSet(.NoteIndex(nCount4), nSingleX, nSingleY, .Voice(nCount4), Canvas)
                    End If
                End If
            End With
        Next

        ' 重劃半音記號
        For Each cSF In colSharpFlat
            ' Accidentals in the range are redrawn from their stored name, colour, parent and
            ' position.
            If cSF.Visible And cSF.Area >= NRST And cSF.Area <= NoteAreaNumberEnd Then
                cSharpFlat.Draw(cSF.Name, cSF.Color, cSF.Parent, cSF.LocationX, cSF.LocationY)
            End If
        Next

        ' 重劃連音線
        For Each oTies In colTies
            ' colTies entries are read late-bound through tIndex. A tie is redrawn when its span,
            ' from Item to AreaE, overlaps the cleared range.
            tCurrrentCount = oTies.tIndex
            If tCurrrentCount > 0 Then
                With Tie
                    If .Enabled(tCurrrentCount) And .AreaE(tCurrrentCount) >= NRST And .Item(tCurrrentCount) <= NoteAreaNumberEnd Then
                        .Draw_Tie(tCurrrentCount, Canvas)
                    End If
                End With
            End If
        Next

    End Sub

#End Region

#Region "删除顯示"

#Region "Note_Erase副程式"

    ''' <summary>
    ''' Clears the area around Index and repaints it, including Index itself while it is enabled and
    ''' visible. When PreNotes is True, each repainted note also passes its new voice to
    ''' PreNotesChange so that earlier notes of that voice are re-laid. Ties touching Index are
    ''' unlinked just as in Area_Redraw.
    ''' </summary>
    Public Sub Note_Erase(ByVal Index As Integer, ByVal PreNotes As Boolean, ByVal Canvas As PictureBox)
        Dim AreaNumbers As Short
        Dim NotesPositionX As Single
        Dim NotesPositionY As Single
        Dim NoteAreaNumber As Short
        Dim NoteAreaNumberEnd As Short
        Dim NoteRectangle As Rectangle
        Dim GraphicCurserX As Single
        Dim GraphicCurserY As Single
        Dim GraphicWidth As Single
        Dim GraphicHeight As Single
        Dim CurSplit As Short

        Dim PenColor As Pen = Pens.Black
        Dim nWhiteX As Single ' 左上角白色顯示X座標
        Dim nWhiteX2 As Single ' 右上角白色顯示X座標
        Dim nNextWhiteX As Single ' 另一區域白色顯示X座標
        Dim nWhiteWidth As Single ' 另一區域白色顯示寬度
        Dim nTieX As Single
        Dim nStepsPlus As Integer
        Dim nSheetCount As Single
        Dim nStepsY As Integer ' 謄譜線
        Dim NRST As Short
        Dim nIndex As Integer
        Dim tIndex As Integer
        Dim nNameD As Integer
        Dim nAreaNumbers As Short
        Dim nVoice As Short
        Dim nSingleX As Single
        Dim nSingleY As Single
        Dim nCount4 As Integer
        Dim cSF As SharpFlat
        Dim oTies As Object
        Dim tCurrrentCount As Integer

        If Canvas.Parent.Name = "picChord" Then
            ScoreBrush = Brushes.LightYellow
        Else
            ScoreBrush = Brushes.White
        End If

        ' 記錄該音符所在的x、y軸
        ' NoteAreaNumber為轉換過後的音符的量度數
        NotesPositionX = cNote.LocationX(Index)
        NotesPositionY = cNote.LocationY(Index)
        NoteAreaNumber = NotesArea(NotesPositionX, NotesPositionY)
        nStepsPlus = GetSteps(NotesPositionY)

        GraphicHeight = PositionY(MinPosition, nStepsPlus) - PositionY(MaxPosition, nStepsPlus) + 64

        With cNote
            tIndex = .TieIndexPre(Index)
            nIndex = .TieIndex(Index)

            If nIndex > 0 Or tIndex > 0 Then
                If tIndex > 0 And nIndex = 0 Then
                    Tie.Enabled(tIndex) = False
                    .TieIndexPre(Index) = 0
                    .TieIndex(Tie.NoteIndex1(tIndex)) = 0
                    If Tie.MultiSteps(tIndex) Then
                        nTieX = .LocationX(Tie.NoteIndex1(tIndex))
                        GraphicCurserX = nTieX - NoteWidth / 2
                        GraphicWidth = StepWidth + 20 - GraphicCurserX
                        nNextWhiteX = .LocationX(Tie.NoteIndex2(tIndex)) - NoteWidth / 2
                        nWhiteWidth = .LocationX(Tie.NoteIndex2(tIndex)) + NoteWidth / 2 - nNextWhiteX

                        ' 判斷並設定InIndex高低音區的值
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = NoteAreaNumber
                        '判斷要再加寬度
                        nStepsY = -1
                        nNameD = 1
                    Else
                        GraphicCurserX = .LocationX(Tie.NoteIndex1(tIndex)) - NoteWidth / 2
                        GraphicWidth = NotesPositionX + NoteWidth / 2 - GraphicCurserX

                        ' 判斷並設定InIndex高低音區的值
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = NoteAreaNumber
                    End If
                ElseIf tIndex > 0 And nIndex > 0 Then
                    Tie.Enabled(tIndex) = False
                    .TieIndexPre(Index) = 0
                    .TieIndex(Tie.NoteIndex1(tIndex)) = 0
                    Tie.Enabled(nIndex) = False
                    .TieIndex(Index) = 0
                    .TieIndexPre(Tie.NoteIndex2(nIndex)) = 0
                    If Tie.MultiSteps(tIndex) Then
                        nTieX = .LocationX(Tie.NoteIndex1(tIndex))
                        GraphicCurserX = nTieX - NoteWidth / 2
                        GraphicWidth = StepWidth + 20 - GraphicCurserX
                        nNextWhiteX = .LocationX(Tie.NoteIndex1(nIndex)) - NoteWidth / 2
                        nWhiteWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - nNextWhiteX

                        ' 判斷並設定InIndex高低音區的值
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))

                        '判斷要再加寬度
                        nStepsY = -1
                        nNameD = 1
                    ElseIf Tie.MultiSteps(nIndex) Then
                        GraphicCurserX = .LocationX(Tie.NoteIndex1(tIndex)) - NoteWidth / 2
                        GraphicWidth = StepWidth + 20 - GraphicCurserX
                        nNextWhiteX = .LocationX(Tie.NoteIndex2(nIndex)) - NoteWidth / 2
                        nWhiteWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - nNextWhiteX

                        '判斷要再加寬度
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))
                        nNameD = 1
                    Else
                        GraphicCurserX = .LocationX(Tie.NoteIndex1(tIndex)) - NoteWidth / 2
                        GraphicWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - GraphicCurserX

                        ' 判斷並設定InIndex高低音區的值
                        NRST = GetAreaNumber(Tie.NoteIndex1(tIndex))
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))
                    End If
                ElseIf tIndex = 0 And nIndex > 0 Then
                    Tie.Enabled(nIndex) = False
                    .TieIndex(Index) = 0
                    .TieIndexPre(Tie.NoteIndex2(nIndex)) = 0
                    If Tie.MultiSteps(nIndex) Then
                        GraphicCurserX = NotesPositionX - NoteWidth / 2
                        GraphicWidth = StepWidth + 20 - GraphicCurserX
                        nNextWhiteX = .LocationX(Tie.NoteIndex2(nIndex)) - NoteWidth / 2
                        nWhiteWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - nNextWhiteX
                        NRST = NoteAreaNumber
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))
                        '判斷要再加寬度
                        nNameD = 1
                    Else
                        GraphicCurserX = NotesPositionX - NoteWidth / 2
                        GraphicWidth = .LocationX(Tie.NoteIndex2(nIndex)) + NoteWidth / 2 - GraphicCurserX
                        NRST = NoteAreaNumber
                        NoteAreaNumberEnd = GetAreaNumber(Tie.NoteIndex2(nIndex))
                    End If
                End If
            Else
                ' The range rules match Area_Redraw: the tie span, a single note on a bar's first
                ' slot, or the bar start up to the note.
                If (.Item(Index) Mod (Score.TimeSignature_Upper * Score.Resolution)) = 1 Then
                    GraphicCurserX = NotesPositionX - NoteWidth / 2
                    GraphicWidth = NoteWidth
                    NRST = NoteAreaNumber
                    NoteAreaNumberEnd = NoteAreaNumber
                Else
                    AreaNumbers = ((.Item(Index) - 1) Mod (Score.TimeSignature_Upper * Score.Resolution)) + 1
                    GraphicCurserX = NotesAreaX(NoteAreaNumber - AreaNumbers + 1) - NoteWidth / 2
                    GraphicWidth = NotesAreaX(NoteAreaNumber) - NotesAreaX(NoteAreaNumber - AreaNumbers + 1) + NoteWidth
                    NRST = NoteAreaNumber - AreaNumbers + 1
                    NoteAreaNumberEnd = NoteAreaNumber
                End If
            End If
        End With

        ' 設定渲染的區域，並渲染為白色，後再將記錄的線條畫回
        ' NoteRectangle設定為渲染的區域

        Dim StepsYB As Integer = nStepsPlus + nStepsY
        CurSplit = 9
        nWhiteX = GraphicCurserX - CurSplit
        nSheetCount = GetScoreY(1, nStepsPlus + nStepsY, False) - 8 - 1
        nWhiteX2 = nWhiteX + GraphicWidth + CurSplit
        If nNameD > 0 Then
            GraphicWidth = GraphicWidth + 1
            nWhiteX2 = nWhiteX2 - 1
        End If

        GraphicCurserY = PositionY(MaxPosition, StepsYB) - 32

        NoteRectangle = New Rectangle(nWhiteX, GraphicCurserY, GraphicWidth + CurSplit, GraphicHeight)
        ' 渲染該區域
        flagGraphics.FillRectangle(ScoreBrush, NoteRectangle)

        ' 重劃該區域之五線紙謄譜線
        For nStaffs As Integer = 1 To 2
            For nNumbers As Integer = 1 To 5
                nSheetCount = nSheetCount + 8
                flagGraphics.DrawLine(PenColor, nWhiteX, nSheetCount, nWhiteX2, nSheetCount)
            Next
            nSheetCount = GetScoreY(3, StepsYB, False) - 8 - 1
        Next

        ' 畫另一個高低不同之區域
        If nNameD > 0 Then
            nWhiteX = nNextWhiteX - 10
            nSheetCount = GetScoreY(1, StepsYB + nNameD, False) - 8 - 1
            nWhiteX2 = nWhiteX + nWhiteWidth + 10
            GraphicCurserY = PositionY(MaxPosition, StepsYB + nNameD) - 32
            NoteRectangle = New Rectangle(nWhiteX, GraphicCurserY, nWhiteWidth + CurSplit, GraphicHeight)
            ' 渲染該區域成白色
            flagGraphics.FillRectangle(Brushes.White, NoteRectangle)
            ' 重劃該區域之五線紙謄譜線
            For nStaffs As Integer = 1 To 2
                For nNumbers As Integer = 1 To 5
                    nSheetCount = nSheetCount + 8
                    flagGraphics.DrawLine(PenColor, nWhiteX, nSheetCount, nWhiteX2, nSheetCount)
                Next
                nSheetCount = GetScoreY(3, StepsYB + nNameD, False) - 8 - 1
            Next
        End If

        ' 畫小節線，若是前一個音的小節數不等於後一個音符的小節數
        nAreaNumbers = NRST - 1
        AreaNumbers = (nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1
        While nAreaNumbers <= NoteAreaNumberEnd
            nAreaNumbers = nAreaNumbers + 1
            If Not AreaNumbers = (nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1 Then
                NotesPositionX = ArrayVirticalLine(((nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1) - 1, 1)
                nSheetCount = ArrayVirticalLine(((nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1) - 1, 2)
                nWhiteX2 = ArrayVirticalLine(((nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1) - 1, 3)
                GraphicCurserY = ArrayVirticalLine(((nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1) - 1, 4)
                flagGraphics.DrawLine(PenColor, NotesPositionX, nSheetCount, nWhiteX2, GraphicCurserY)
                AreaNumbers = (nAreaNumbers - 1) \ (Score.Resolution * Score.TimeSignature_Upper) + 1
            End If
        End While

        ' 重劃音符
        For nCount4 = 1 To colNotes.Count
            With cNote
                ' Unlike Area_Redraw, the note Index is included here, so a note that is still
                ' enabled and visible reappears in its recomputed form.
                If .Enabled(nCount4) And .Visible(nCount4) And .Item(nCount4) >= NRST And .Item(nCount4) <= NoteAreaNumberEnd Then
                    nSingleX = .LocationX(nCount4)
                    nSingleY = .LocationY(nCount4)
                    If .Voice(nCount4) < 0 Then
                        nVoice = Note_PreSet(.NoteIndex(nCount4), nSingleX, nSingleY, 0, Canvas)
                    Else
                        nVoice = Note_PreSet(.NoteIndex(nCount4), nSingleX, nSingleY, .Voice(nCount4), Canvas)
                    End If
                    ' Passes the voice Note_PreSet settled on rather than the earlier stored one,
                    ' so a newly decided voice is followed back to its previous note.
                    If PreNotes Then
                        PreNotesChange(.NoteIndex(nCount4), nVoice, Canvas)
                    End If
                End If
            End With
        Next

        ' 重劃半音記號
        For Each cSF In colSharpFlat
            If cSF.Visible And cSF.Area >= NRST And cSF.Area <= NoteAreaNumberEnd Then
                cSharpFlat.Draw(cSF.Name, cSF.Color, cSF.Parent, cSF.LocationX, cSF.LocationY)
            End If
        Next

        ' 重劃連音線
        For Each oTies In colTies
            tCurrrentCount = oTies.tIndex
            If tCurrrentCount > 0 Then
                With Tie
                    If .Enabled(tCurrrentCount) And .AreaE(tCurrrentCount) >= NRST And .Item(tCurrrentCount) <= NoteAreaNumberEnd Then
                        .Draw_Tie(tCurrrentCount, Canvas)
                    End If
                End With
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Acts only when the requested state differs from the current one. Showing paints just the
    ''' head in black on the off-screen bitmap; hiding erases the area with PreNotes True and then
    ''' marks the note invisible.
    ''' </summary>
    Private Sub Note_Visible(ByVal Value As Boolean, ByVal Index As Integer)
        Dim nNoteName As String
        Dim Canvas As PictureBox
        Dim nLocationX As Single
        Dim nLocationY As Single

        With cNote
            ' 目前若顯示就將它隐藏
            ' 目前若不顯示就將它顯示
            If Not .Visible(Index) = Value Then
                Canvas = fMain.picScore

                nNoteName = .NotesName(Index)

                If Value Then
                    nLocationX = .LocationX(Index)
                    nLocationY = .LocationY(Index)
                    Note_PaintFlag(nNoteName, nLocationX, nLocationY, Canvas, Brushes.Black)
                    .Visible(Index) = True
                Else
                    Note_Erase(Index, True, Canvas)
                    .Visible(Index) = False
                End If
            End If
        End With
    End Sub

#End Region

#End Region

#Region "載入音符與滑鼠三個動作"

#Region "Load函式"

    ''' <summary>
    ''' Creates a note at (X, Y), draws its head on the off-screen bitmap and returns the new index.
    ''' </summary>
    Public Function Load(ByVal NoteName As String, ByVal X As Single, ByVal Y As Single, ByVal Canvas As PictureBox, ByVal NoteColor As Brush) As Integer

        ' 更改記數變數為NewIndex,增加集合內容
        ' Index = 集合之項目成員,X,Y = 表示插入的位置,NoteName = 表示插入的音符名稱

        MaxNotesIndex = MaxNotesIndex + 1
        ' MaxNotesIndex is incremented before use, so each new note gets an index above every
        ' earlier one. colNotes keys the entry by that index as text.
        Dim NewIndex As Integer = MaxNotesIndex

        Dim cNotes As New clsNotes(NewIndex)
        colNotes.Add(cNotes, CStr(NewIndex), Nothing, Nothing)
        ' From here on, cNote refers to the newly created object.
        cNote = cNotes
        With cNotes
            ' Item is the area slot under (X, Y), and Bar follows from it: with 16 slots per bar,
            ' Item 17 gives (16 \ 16) + 1 = bar 2.
            .Item(NewIndex) = NotesArea(X, Y)
            .LocationX(NewIndex) = X
            .LocationY(NewIndex) = Y
            .NotesName(NewIndex) = NoteName
            .Enabled(NewIndex) = True
            .Visible(NewIndex) = True
            .Bar(NewIndex) = (.Item(NewIndex) - 1) \ (Score.TimeSignature_Upper * Score.Resolution) + 1
            .Steps(NewIndex) = GetSteps(Y)
        End With

        ' 表示音符的符頭
        Note_PaintFlag(NoteName, X, Y, Canvas, NoteColor)
        Return NewIndex
    End Function

#End Region

#Region "MouseDown副程式層"

    ' 此音符是音樂編輯軟體目前選取到的音符, 回應滑鼠按下的方法

    Public Sub MouseDown(ByVal X As Single, ByVal Y As Single, ByVal Canvas As PictureBox, ByVal Index As Integer)
        ' nPosition is the staff position under the mouse; 35 and above is handled as the upper
        ' staff below.
        Dim nPosition As Short = GetPosition(X, Y) '滑鼠
        Dim nBadPositionUD As Boolean
        Dim nAreaB As Short = 0
        Dim bA(4) As Boolean
        Dim nCount As Short
        ' CurInsertArea is reset on every press.
        CurInsertArea = 0

        ' An Index of 0 means an empty spot was clicked, and a new placeholder note is created.
        If Index = 0 Then
            ' 設定音區
            For nCountB As Integer = 1 To 4
                ' bA(1) to bA(4) hold CurrentArea(CurArea, n) for n from 1 to 4; on the upper
                ' staff n = 3 and 4 count, below it n = 1 and 2. When both of a pair are True the
                ' click is rejected with RangeError(5). When one is True, nAreaB names the other,
                ' and nAreaB stays 0 when neither is.
                bA(nCountB) = CurrentArea(CurArea, nCountB)
            Next

            If nPosition >= 35 Then
                If bA(3) Then
                    If bA(4) Then
                        nBadPositionUD = True
                    Else
                        nAreaB = 4
                    End If
                Else
                    If bA(4) Then
                        nAreaB = 3
                    End If
                End If
            Else
                If bA(1) Then
                    If bA(2) Then
                        nBadPositionUD = True
                    Else
                        nAreaB = 2
                    End If
                Else
                    If bA(2) Then
                        nAreaB = 1
                    End If
                End If
            End If

            '判斷目前該音符是否在此音軌範圍內
            nCount = BadPosition(nPosition, NotesArea(X, Y), nAreaB)
            ' The first BadPosition check uses nAreaB and the second uses 0. Any non-zero result
            ' is reported through RangeError, and no note is created.
            If nBadPositionUD Then
                RangeError(5)
                Exit Sub
            ElseIf nCount > 0 Then
                RangeError(nCount)
                Exit Sub
            End If

            nCount = BadPosition(nPosition, NotesArea(X, Y), 0)
            If nCount > 0 Then
                RangeError(nCount)
                Exit Sub
            Else
                ' The new "W" head is placed at the area's X, so it snaps horizontally, but keeps
                ' the mouse Y. MouseMove checks for the Hand cursor before it drags.
                Index = Load("W", NotesAreaX(NotesArea(X, Y)), Y, Canvas, nColorTemp)
                Canvas.Cursor = Cursors.Hand
            End If
        Else
            ' A press on a locked note is ignored, and a press outside MinPosition to MaxPosition
            ' shows a message and also stops here.
            If cNote.Locked(Index) Then Exit Sub

            If nPosition > MaxPosition Or nPosition < MinPosition Then
                ' 顯示目前位置超出音樂編輯軟體的提示字串
                My.Forms.frmBase.lblMessage.Text = fMessage.StringWord(203)
                Exit Sub
            End If
        End If

        Dim clickAreaNumber As Short '' 按下為第幾個Area
        clickAreaNumber = CurArea

        '' 設定左鍵移動音符之音符之顏色
        mClickIndex = Index
        ' mClickIndex marks the drag for MouseMove, MouseUp and Note_Paste. SetCurrentNote then
        ' rebuilds the bar cache, and UnDoPosition keeps the starting position so MouseUp can fall
        ' back to it.
        SetCurrentNote(Index, True)
        UnDoPosition = GetPosition(cNote.LocationX(Index), cNote.LocationY(Index))
        Dim nIndex As Integer
        Dim cNotes As clsNotes
        ' Other notes in the clicked area turn gray while the drag lasts; MouseUp turns them black
        ' again.
        For mCount As Integer = 1 To colTNotes.Count
            cNotes = colTNotes.Item(mCount)
            nIndex = colTNotesIndex.Item(mCount)

            With cNotes
                If .Enabled(nIndex) And .Item(nIndex) = clickAreaNumber And Not .NoteIndex(nIndex) = Index Then
                    '更改音符為灰色
                    ChangeNotesColor(.NoteIndex(nIndex), Brushes.Gray, Canvas)
                End If
            End With
        Next

        ' A linked accidental is hidden during the drag and the pitch is saved. HalfCheck shows
        ' the accidental again and restores UnDoPitchNumber when the note is dropped back on the
        ' same position.
        If cNote.LinkItem(Index) > 0 Then
            cSharpFlat.HalfVisible(cNote.LinkItem(Index), False)
            UnDoPitchNumber = cNote.PitchNumber(Index)
        End If

    End Sub

#End Region

#Region "MouseMove副程式層"

    ''' <summary>
    ''' Runs during a drag started in MouseDown; mClickIndex names the dragged note.
    ''' </summary>
    Public Sub MouseMove(ByVal X As Single, ByVal Y As Single, ByVal Canvas As PictureBox)
        Dim nNoteName As String

        Dim nSteps As Integer = GetSteps(Y)
        Dim nIndex As Integer
        nIndex = mClickIndex
        nNoteName = colNotes.Item(nIndex).nNotesName
        ' StaticCount counts move events since the press, and MouseUp resets it to 0.
        StaticCount = StaticCount + 1

        ' Draws only while the cursor is Hand and Y lies strictly between PositionY(MaxPosition)
        ' and PositionY(MinPosition) of its row. Area_Redraw clears the note's old spot, unlinking
        ' its ties, and then a "W" head follows the mouse in nColorCurrent. The stored note does
        ' not move until MouseUp.
        If Canvas.Cursor = Cursors.Hand And (Y > PositionY(MaxPosition, nSteps) And Y < PositionY(MinPosition, nSteps)) Then

            '畫旗號
            Area_Redraw(nIndex, Canvas)
            '根據不同聲部顏色劃旗號
            Note_PaintFlag("W", X, Y, Canvas, nColorCurrent)
            Canvas.BackgroundImage = flagScore

            ' 重繪圖片框
            Canvas.Invalidate()
        End If
    End Sub
#End Region

#Region "MouseUp副程式層"

    ''' <summary>
    ''' Ends a drag; when mClickIndex is 0, the only thing that happens is the StaticCount reset.
    ''' </summary>
    Public Sub MouseUp(ByVal X As Single, ByVal Y As Single, ByVal Canvas As PictureBox)
        Dim nIndex As Integer = mClickIndex
        Dim nPosition As Short = GetPosition(X, Y)
        Dim nArea As Integer
        Dim cNotes As clsNotes
        Dim nSteps As Integer
        Dim mNoteName As Short
        Dim nCountB As Integer
        Dim nVoice As Short
        Dim nCountC As Integer
        Dim nCountD As Integer
        Dim nTNoteIndex As Integer
        Dim nTNoteIndexB As Integer
        Dim bPosition As Short
        Dim bPositionUD As Boolean
        Dim nLayer As Integer
        Dim nLocationY As Single
        Dim nVoiceB As Short
        Dim cSF As SharpFlat
        Dim nLX1 As Single
        Dim nLX2 As Single

        If nIndex > 0 Then
            With cNote
                ' 可雙層移動
                nArea = .Item(nIndex)
                ' The area, row, layer and voice are read before the note moves. The drop changes
                ' neither Item nor Steps, and the pitch is computed with the stored area.
                nSteps = .Steps(nIndex)
                nLocationY = Y
                nLayer = .Layer(nIndex)
                nVoiceB = .Voice(nIndex)

                ' A position beyond the row's range is clamped to MaxPosition or MinPosition with
                ' a beep, and Y is snapped to that position.
                If nPosition > MaxPosition Then
                    nPosition = MaxPosition
                    nLocationY = PositionY(nPosition, nSteps)
                    Beep()
                ElseIf nPosition < MinPosition Then
                    nPosition = MinPosition
                    nLocationY = PositionY(nPosition, nSteps)
                    Beep()
                End If

                mNoteName = GetPitchNumber(nPosition, False, nArea)
                ' A position that BadPosition or BadPositionUD rejects for the current voice sends
                ' the note back to the UnDoPosition saved at MouseDown.
                bPosition = BadPosition(nPosition, nArea, nVoiceB)
                bPositionUD = BadPositionUD(nPosition, nArea, nVoiceB)
                If bPosition > 0 Or bPositionUD Then
                    nPosition = UnDoPosition
                    nLocationY = PositionY(nPosition, nSteps)
                    Beep()
                End If

                ' A layered pair is pulled apart first: both notes lose their Slide offsets, the
                ' links are cleared on both sides, and the partner's accidental moves back by the
                ' partner's slide. PasteAfter may pair the notes again below.
                If nLayer > 0 Then
                    nLX1 = .Slide(nLayer)
                    nLX2 = .Slide(nIndex)
                    Move(nLayer, .LocationX(nLayer) - nLX1, .LocationY(nLayer), Brushes.Gray)
                    Move(nIndex, .LocationX(nIndex) - nLX2, .LocationY(nIndex), Brushes.Gray)

                    .Layer(nLayer) = 0
                    .Slide(nIndex) = 0
                    .Layer(nIndex) = 0
                    .Slide(nLayer) = 0

                    If .LinkItem(nLayer) > 0 Then
                        cSF = colSharpFlat.Item(.LinkItem(nLayer))
                        cSharpFlat.HalfMove(cSF.Index, cSF.LocationX - nLX1, cSF.LocationY, Canvas)
                    End If
                End If

                .PitchNumber(nIndex) = GetPitchNumber(nPosition, False, nArea)
                .Position(nIndex) = nPosition
                ' X is stored as dropped, unlike the snapped X that MouseDown gives a new note; Y
                ' is the snapped or reverted value.
                .LocationX(nIndex) = X
                .LocationY(nIndex) = nLocationY

                ' Cleared before any repaint so that Note_Paste stops drawing this area in gray.
                mClickIndex = 0

                ' A voice of 0 or below means the voice is still automatic.
                If .Voice(nIndex) <= 0 Then
                    '當lblVoice為Visible的話,則以lblVoice的Tag值固定聲部
                    If fIndicator.lblVoice.Visible Then
                        FixVoice(fIndicator.lblVoice.Tag, nIndex)
                    End If

                    '若按下的音符為共用聲部音符且其另一同高音符未與理想音符在同一聲部,則將另一音符移
                    '至理想聲部
                    nVoiceB = Note_PreSet(nIndex, 0)
                    ' After Note_PreSet decides this note's voice, the bar cache is searched for
                    ' the first other automatic note whose GetVoice equals the partner voice
                    ' nVoiceB - (1 - (nVoiceB Mod 2) * 2), which turns 1 into 2, 2 into 1, 3 into
                    ' 4 and 4 into 3. GetVoice can also clear FixedVoice on the notes it inspects.
                    For nCountB = 1 To colTNotes.Count
                        cNotes = colTNotes.Item(nCountB)
                        nTNoteIndex = colTNotesIndex.Item(nCountB)
                        nVoice = GetVoice(nTNoteIndex)
                        With cNotes
                            If .Enabled(nTNoteIndex) And Not .NoteIndex(nTNoteIndex) = nIndex And .Voice(nTNoteIndex) <= 0 And nVoice = nVoiceB - (1 - (nVoiceB Mod 2) * 2) Then
                                nCountC = .NoteIndex(nTNoteIndex)
                                Exit For
                            End If
                        End With
                    Next

                    ' PasteAfter offsets this note against a neighbour one position away, and
                    ' PreNotesChange re-lays the previous note of its voice. A partner found above
                    ' is moved into the paired voice and re-laid the same way before the area is
                    ' repainted.
                    PasteAfter(nIndex)
                    PreNotesChange(nIndex, nVoiceB)
                    If nCountC > 0 Then
                        nVoiceB = Note_PreSet(nCountC, nVoiceB - (1 - (nVoiceB Mod 2) * 2))
                        PreNotesChange(nCountC, nVoiceB)
                    End If

                    Note_Erase(nIndex, False, fMain.picScore)
                Else
                    ' A fixed voice is kept as stored.
                    Note_PreSet(nIndex, .Voice(nIndex))
                    PasteAfter(nIndex)
                    Note_Erase(nIndex, False, fMain.picScore)
                End If

                ' nArea holds the area before the drop, so the notes grayed at MouseDown turn
                ' black again.
                For nCountD = 1 To colTNotes.Count
                    cNotes = colTNotes.Item(nCountD)
                    nTNoteIndexB = colTNotesIndex.Item(nCountD)
                    With cNotes
                        If .Enabled(nTNoteIndexB) And .Item(nTNoteIndexB) = nArea And Not .NoteIndex(nTNoteIndexB) = nIndex Then
                            '更改音符為黑色
                            ChangeNotesColor(.NoteIndex(nTNoteIndexB), Brushes.Black, Canvas)
                        End If
                    End With
                Next nCountD

                ' 重設旗號樣式
                Canvas.BackgroundImage = flagScore

                ' 重繪圖片框
                Canvas.Invalidate()
            End With

            ' Every drop ends with the note being checked and the score marked as edited.
            fMain.Correct(nIndex)
            SetEdit(True)

        End If

        StaticCount = 0
    End Sub

#End Region

#End Region

#Region "Note_Move副程式"

    ''' <summary>
    ''' Copies the NoteWidth by NoteHeight block centred on (X, Y) from flagScore straight onto the
    ''' control. The source and destination rectangles are the same, so the block lands on the same
    ''' pixels. Drawing done through CreateGraphics is lost when the control next repaints.
    ''' </summary>
    Private Sub Note_ReDraw(ByVal X As Single, ByVal Y As Single, ByVal Canvas As PictureBox)
        Dim fCanvas As Graphics
        Dim rCanvas As Rectangle

        fCanvas = Canvas.CreateGraphics
        rCanvas = New Rectangle(X - NoteWidth / 2, Y - NoteHeight / 2, NoteWidth, NoteHeight)
        fCanvas.DrawImage(flagScore, rCanvas, rCanvas, GraphicsUnit.Pixel)

        ' 清除記憶體
        fCanvas.Dispose()
    End Sub

#Region "設定音符座標"

    ''' <summary>
    ''' Only records the coordinates and draws nothing, so callers repaint afterwards.
    ''' </summary>
    Public Sub Move(ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Color As Brush)
        ' 記錄音符所在之座標
        cNote.LocationX(Index) = X
        cNote.LocationY(Index) = Y

    End Sub

#End Region

    ''' <summary>
    ''' Moves a note to Position on its own row while keeping X. Any layering is undone first:
    ''' Slide(Index) is subtracted from the kept X, and the partner steps back by its own slide.
    ''' </summary>
    Public Sub Note_Move(ByVal Index As Integer, ByVal Position As Short)
        Dim nX As Single = cNote.LocationX(Index)
        Dim nY As Single = PositionY(Position, GetSteps(cNote.LocationY(Index)))
        Dim Canvas As PictureBox
        Dim nLayer As Integer, nLX1 As Single, nLX2 As Single, cSF As SharpFlat

        Canvas = fMain.picScore

        With cNote
            nLayer = .Layer(Index)
            If nLayer > 0 Then
                nLX1 = .Slide(nLayer)
                nLX2 = .Slide(Index)
                Move(nLayer, .LocationX(nLayer) - nLX1, .LocationY(nLayer), Brushes.Gray)
                .Layer(nLayer) = 0
                .Slide(Index) = 0
                .Layer(Index) = 0
                .Slide(nLayer) = 0

                If .LinkItem(nLayer) > 0 Then
                    cSF = colSharpFlat.Item(.LinkItem(nLayer))
                    cSharpFlat.HalfMove(cSF.Index, cSF.LocationX - nLX1, cSF.LocationY, Canvas)
                End If
            End If

            .PitchNumber(Index) = GetPitchNumber(Position, False, .Item(Index))
            .Position(Index) = Position
            .LocationX(Index) = nX - nLX2
            .LocationY(Index) = nY
            ' A moved note loses its accidental. The voice is then decided again (Voice 0),
            ' PasteAfter re-layers the note, and Note_Erase repaints the area.
            If .LinkItem(Index) > 0 Then
                cSharpFlat.Delete(.LinkItem(Index), fMain.picScore)
            End If
        End With

        Note_PreSet(Index, 0)

        PasteAfter(Index)
        Note_Erase(Index, False, Canvas)
    End Sub

#End Region

#Region "繪製樂譜相關函式記錄層"

#Region "Note_PaintFlag主程式"

    ''' <summary>
    ''' Draws a single glyph on the off-screen bitmap through flagGraphics; Canvas itself is not
    ''' drawn on, so the glyph appears only once the canvas shows flagScore and is invalidated. The
    ''' zero-size layout rectangle lets StringFormat place the text relative to the point (X, Y +
    ''' NoteAdjustY) rather than inside a box.
    ''' </summary>
    Public Sub Note_PaintFlag(ByVal NoteName As String, ByVal X As Single, ByVal Y As Single, ByVal Canvas As PictureBox, ByVal Color As Brush)
        Dim Rectangle As Rectangle

        ' flagScore為軟體本身在記憶體中的旗號圖片
        ' 以後音符欲修改時，皆是在flagScore的記憶體中修改
        ' X,Y表示Rectangle的左上角座標

        Rectangle = New Rectangle(X, Y + NoteAdjustY, 0, 0)

        ' NoteName表示音符的符頭可為大、小字母
        ' fNote為顯示音樂字型
        flagGraphics.DrawString(NoteName, fNote, Color, Rectangle, StringFormat)

    End Sub

#End Region

#Region "Note_Paint副程式"

    ''' <summary>
    ''' Draws the glyph directly on the control instead of the off-screen bitmap, so it is lost when
    ''' the control next repaints from flagScore.
    ''' </summary>
    Public Sub Note_Paint(ByVal NoteName As String, ByVal X As Single, ByVal Y As Single, ByVal Canvas As PictureBox, ByVal Color As Brush)
        Dim fCanvas As Graphics
        Dim Rectangle As Rectangle

        ' 設定繪圖物件
        fCanvas = Canvas.CreateGraphics

        ' Rectangle指出顯示音符位置,左上角座標後,須加二
        Rectangle = New Rectangle(X, Y + NoteAdjustY, 0, 0)

        ' NoteName表示音符的符頭可為大、小字母
        ' fNote為顯示音樂字型
        fCanvas.DrawString(NoteName, fNote, Color, Rectangle, StringFormat)

        ' 清除記憶體
        fCanvas.Dispose()
    End Sub

#End Region

#End Region

#Region "繪製樂譜相關函式實作層"

#Region "Note_PreSet函式,設定XY座標與否"

    ''' <summary>
    ''' Recomputes and stores a note's head letter, voice, dot count and duration from the string
    ''' GetNoteName returns, without drawing. User.FixLength picks the overload: the one-argument
    ''' form measures against a reference note in the area, and the other uses GetDuration. A
    ''' non-zero Voice is stored as given, while 0 takes character 1 minus 2 (e.g. "5" gives 3).
    ''' Returns the stored voice, and FixedVoice follows its sign.
    ''' </summary>
    Public Function Note_PreSet(ByVal Index As Integer, ByVal Voice As Short)
        Dim NotesVoice As String
        If User.FixLength Then
            NotesVoice = GetNoteName(Index)
        Else
            NotesVoice = GetNoteName(Index, Voice)
        End If

        Dim nNoteName As String
        Dim nDot As Short
        nNoteName = NotesVoice.Substring(0, 1)
        nDot = NotesVoice.Substring(2, 1)

        ' 自動判斷聲部
        If Voice = 0 Then
            Voice = NotesVoice.Substring(1, 1) - 2
        End If

        With cNote
            If Voice <= 0 Then
                .FixedVoice(Index) = False
            Else
                .FixedVoice(Index) = True
            End If
            .NotesName(Index) = nNoteName
            .Voice(Index) = Voice
            .Dot(Index) = nDot
            .Duration(Index) = NotesVoice.Substring(3)

        End With

        Return Voice
    End Function

    ''' <summary>
    ''' Works like the two-argument form, but also stores the location and row taken from X and Y
    ''' and paints the note through Note_Paste; Area_Redraw and Note_Erase rely on this overload to
    ''' repaint.
    ''' </summary>
    Public Function Note_PreSet(ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Voice As Short, ByVal Canvas As PictureBox)
        Dim NotesVoice As String
        Dim nPos As Short = GetPosition(X, Y)
        If User.FixLength Then ' true fix, false auto
            NotesVoice = GetNoteName(Index)
        Else
            NotesVoice = GetNoteName(Index, Voice)
        End If
        Dim nNoteName As String = NotesVoice.Substring(0, 1)
        Dim nDot As Short
        nDot = NotesVoice.Substring(2, 1)

        ' 自動判斷聲部
        If Voice = 0 Then
            Voice = NotesVoice.Substring(1, 1) - 2
        End If

        With cNote
            If Voice <= 0 Then
                .FixedVoice(Index) = False
            Else
                .FixedVoice(Index) = True
            End If

            ' 將各自的值傳給cNote物件
            .LocationX(Index) = X
            .LocationY(Index) = Y
            .NotesName(Index) = nNoteName
            .Voice(Index) = Voice
            .Dot(Index) = nDot
            .Steps(Index) = GetSteps(Y)

            .Duration(Index) = NotesVoice.Substring(3)
        End With

        Note_PreSet = Voice

        Note_Paste(Index)
    End Function

#End Region

#Region "Note_PasteB副程式"

    ''' <summary>
    ''' Draws only the dots and ledger lines of a note, in black, leaving the head untouched.
    ''' </summary>
    Public Sub Note_PasteB(ByVal Index As Integer)
        Dim nX As Single = cNote.LocationX(Index)
        Dim nY As Single = cNote.LocationY(Index)
        Dim nDot As Short = cNote.Dot(Index)
        Dim Rectangle As Rectangle
        Dim Canvas As PictureBox = fMain.picScore

        ' nDot表示附點數

        ' X,Y表示Rectangle的左上角座標
        Rectangle = New Rectangle(nX, nY + NoteAdjustY, 0, 0)

        ' 呼叫副程式Dot_Paint及SubLine,顯示附點和加線
        If nDot > 0 Then
            Dot_Paint(Index, nDot, Canvas, Brushes.Black)
        End If
        SubLine(Canvas, Index)
    End Sub

#End Region

#Region "Note_Paste,判斷所按下的是否是同一個音符"

    ''' <summary>
    ''' Draws the head, dots and ledger lines on the off-screen bitmap at the stored location.
    ''' </summary>
    Public Sub Note_Paste(ByVal Index As Integer)
        Dim nArea As Integer
        Dim nX As Single = cNote.LocationX(Index)
        Dim nY As Single = cNote.LocationY(Index)
        Dim nNoteName As String = cNote.NotesName(Index)
        Dim nDot As Short = cNote.Dot(Index)
        Dim Rectangle As Rectangle
        Dim Canvas As PictureBox = fMain.picScore

        ' nDot表示附點數
        Dim nBrush As Brush

        nArea = GetAreaNumber(Index)

        ' X,Y表示Rectangle的左上角座標
        Rectangle = New Rectangle(nX, nY + NoteAdjustY, 0, 0)

        ' mClickIndex為左鍵所點取的Index,CurArea是目前的量度

        If mClickIndex > 0 And nArea = CurArea Then
            ' While a drag is active, every note in area CurArea is gray; otherwise the current
            ' note gets nColorCurrent and the rest are black. The dots use the same brush.
            nBrush = Brushes.Gray
        Else
            ' nColorCurrent記錄點取時變色之顏色變數
            If CurNoteIndex = Index Then
                nBrush = nColorCurrent
            Else
                nBrush = Brushes.Black
            End If
        End If

        ' 畫符頭
        ' StringFormat為畫符頭前先設定的對齊方式
        flagGraphics.DrawString(nNoteName, fNote, nBrush, Rectangle, StringFormat)

        ' 呼叫副程式Dot_Paint及SubLine,顯示附點和加線
        If nDot > 0 Then
            Dot_Paint(Index, nDot, Canvas, nBrush)
        End If
        SubLine(Canvas, Index)
    End Sub

#End Region

#Region "LayerIndex函式"

    ''' <summary>
    ''' Finds a note in the bar cache in the same area as Index at a position one below, equal to or
    ''' one above its own (strictly within ±2). The last match wins and 0 means none. Such a note's
    ''' head would touch this one, so PasteAfter shifts the two apart.
    ''' </summary>
    Private Function LayerIndex(ByVal Index As Integer) As Short
        Dim nArea As Integer
        Dim nBar As Integer
        Dim nPosition As Short
        Dim nX As Single = cNote.LocationX(Index)
        Dim nY As Single = cNote.LocationY(Index)

        nArea = NotesArea(nX, nY)
        nBar = (nArea - 1) \ (Score.TimeSignature_Upper * Score.Resolution) + 1
        nPosition = GetPosition(nX, nY)
        For nCount As Integer = 1 To colTNotes.Count
            Dim cNotes As clsNotes = colTNotes.Item(nCount)
            Dim nIndex As Integer = colTNotesIndex.Item(nCount)
            With cNotes
                If .Enabled(nIndex) And Not .NoteIndex(nIndex) = Index And .Item(nIndex) = nArea Then
                    If .Position(nIndex) > nPosition - 2 And .Position(nIndex) < nPosition + 2 Then
                        LayerIndex = .NoteIndex(nIndex)
                    End If
                End If
            End With
        Next
    End Function

#End Region

#Region "PasteAfter函式"

    ''' <summary>
    ''' Places Index beside a colliding note found by LayerIndex and returns that note's index, or
    ''' 0. HalfCheck runs first, and the GetVoice call may clear FixedVoice.
    ''' </summary>
    Public Function PasteAfter(ByVal Index As Integer) As Integer
        Dim tX As Single
        Dim tY As Single
        Dim nLayerIndex As Integer
        Dim nSlide As Single
        Dim nSlideStep As Single
        Dim nPosition As Short
        Dim nVoice As Short
        Dim nHalfCheck As Integer
        Dim nSharpFlat As SharpFlat
        Dim nX As Single = cNote.LocationX(Index)
        Dim nY As Single = cNote.LocationY(Index)

        nPosition = GetPosition(nX, nY)
        nVoice = GetVoice(Index)

        nSlide = 0
        nSlideStep = 0

        nHalfCheck = HalfCheck(Index)

        With cNote
            nLayerIndex = LayerIndex(Index)
            ' Offsets start at 6 pixels. When this note's voice is even, its own dots add 5 each
            ' and a partner accidental adds 7.2; the partner and its accidental move right by
            ' nSlide while this note moves left by half of nSlideStep. Example: with no dots or
            ' accidentals, the partner moves +6 and this note -3.
            If nLayerIndex > 0 Then
                nSlideStep = 6
                nSlide = 6
                If .Voice(Index) Mod 2 = 0 Then
                    If .Dot(Index) > 0 Then
                        nSlideStep = nSlideStep + .Dot(Index) * 5
                        nSlide = nSlide + .Dot(Index) * 5
                    End If
                    If .LinkItem(nLayerIndex) > 0 Then
                        nSharpFlat = colSharpFlat.Item(.LinkItem(nLayerIndex))
                        nSlideStep = nSlideStep + 7.2
                        nSlide = nSlide + 7.2
                        cSharpFlat.HalfMove(nSharpFlat.Index, nSharpFlat.LocationX + nSlide, nSharpFlat.LocationY, nSharpFlat.Parent)
                    End If
                    nSlideStep = nSlideStep * -1
                Else
                    ' When this note's voice is odd, the partner's dots add 5 each, and 7.2 is
                    ' added only when both notes carry accidentals; the partner and its accidental
                    ' move left and this note moves right. Example: a partner with one dot moves
                    ' -11 and this note +5.5.
                    If .Dot(nLayerIndex) > 0 Then
                        nSlideStep = nSlideStep + .Dot(nLayerIndex) * 5
                        nSlide = nSlide + .Dot(nLayerIndex) * 5
                    End If
                    If .LinkItem(nLayerIndex) > 0 Then
                        nSharpFlat = colSharpFlat.Item(.LinkItem(nLayerIndex))
                        If .LinkItem(Index) > 0 Then
                            nSlideStep = nSlideStep + 7.2
                            nSlide = nSlide + 7.2
                        End If
                        cSharpFlat.HalfMove(nSharpFlat.Index, nSharpFlat.LocationX - nSlide, nSharpFlat.LocationY, nSharpFlat.Parent)
                    End If
                    nSlide = nSlide * -1
                End If
                ' When HalfCheck returned Index, this note's own accidental shifts by the same
                ' half step as the note.
                If nHalfCheck > 0 Then
                    nSharpFlat = colSharpFlat.Item(.LinkItem(Index))
                    cSharpFlat.HalfMove(nSharpFlat.Index, nSharpFlat.LocationX + nSlideStep * 0.5, nSharpFlat.LocationY, nSharpFlat.Parent)
                End If

                .LocationX(nLayerIndex) = .LocationX(nLayerIndex) + nSlide
                tX = .LocationX(nLayerIndex)
                tY = .LocationY(nLayerIndex)
                ' The partner is recomputed at its shifted X, and Slide and Layer on both sides
                ' record the pairing so that MouseUp, Note_Move and Delete can subtract the slides
                ' later.
                Note_PreSet(nLayerIndex, .Voice(nLayerIndex))
                .Slide(nLayerIndex) = nSlide
                .Layer(nLayerIndex) = Index
                .Layer(Index) = nLayerIndex

                .Slide(Index) = nSlideStep / 2

                .Layer(Index) = nLayerIndex

                .Layer(nLayerIndex) = Index

                ' A hidden partner accidental is parked at the partner's new coordinates.
                If .LinkItem(nLayerIndex) > 0 Then
                    nSharpFlat = colSharpFlat.Item(.LinkItem(nLayerIndex))
                    If Not nSharpFlat.Visible Then
                        nSharpFlat.LocationX = tX
                        nSharpFlat.LocationY = tY
                    End If
                End If
            End If
            ' nSlideStep is 0 without a partner, so X stays unchanged in that case.
            .LocationX(Index) = nX + nSlideStep / 2
        End With

        Return nLayerIndex
    End Function

    ''' <summary>
    ''' Repainting variant. The partner is reset and painted at its shifted X through the Canvas
    ''' form of Note_PreSet. This note's area is then erased and the note painted at its offset with
    ''' the voice from GetVoice, after which PreNotesChange re-lays the previous note of that voice.
    ''' </summary>
    Public Function PasteAfter(ByVal Index As Integer, ByVal Canvas As PictureBox) As Integer
        Dim tX As Single
        Dim tY As Single
        Dim nLayerIndex As Integer
        Dim nSlide As Single
        Dim nSlideStep As Single
        Dim nPosition As Short
        Dim nVoice As Short
        Dim nHalfCheck As Integer
        Dim nSharpFlat As SharpFlat
        Dim nX As Single = cNote.LocationX(Index)
        Dim nY As Single = cNote.LocationY(Index)

        nPosition = GetPosition(nX, nY)
        nVoice = GetVoice(Index)

        nSlide = 0
        nSlideStep = 0

        nHalfCheck = HalfCheck(Index)

        With cNote
            nLayerIndex = LayerIndex(Index)
            If nLayerIndex > 0 Then
                nSlideStep = 6
                nSlide = 6
                If .Voice(Index) Mod 2 = 0 Then
                    If .Dot(Index) > 0 Then
                        nSlideStep = nSlideStep + .Dot(Index) * 5
                        nSlide = nSlide + .Dot(Index) * 5
                    End If
                    If .LinkItem(nLayerIndex) > 0 Then
                        nSharpFlat = colSharpFlat.Item(.LinkItem(nLayerIndex))
                        nSlideStep = nSlideStep + 7.2
                        nSlide = nSlide + 7.2
                        cSharpFlat.HalfMove(nSharpFlat.Index, nSharpFlat.LocationX + nSlide, nSharpFlat.LocationY, nSharpFlat.Parent)
                    End If
                    nSlideStep = nSlideStep * -1
                Else
                    If .Dot(nLayerIndex) > 0 Then
                        nSlideStep = nSlideStep + .Dot(nLayerIndex) * 5
                        nSlide = nSlide + .Dot(nLayerIndex) * 5
                    End If
                    If .LinkItem(nLayerIndex) > 0 Then
                        nSharpFlat = colSharpFlat.Item(.LinkItem(nLayerIndex))
                        If .LinkItem(Index) > 0 Then
                            nSlideStep = nSlideStep + 7.2
                            nSlide = nSlide + 7.2
                        End If
                        cSharpFlat.HalfMove(nSharpFlat.Index, nSharpFlat.LocationX - nSlide, nSharpFlat.LocationY, nSharpFlat.Parent)
                    End If
                    nSlide = nSlide * -1
                End If
                If nHalfCheck > 0 Then
                    nSharpFlat = colSharpFlat.Item(.LinkItem(Index))
                    cSharpFlat.HalfMove(nSharpFlat.Index, nSharpFlat.LocationX + nSlideStep * 0.5, nSharpFlat.LocationY, nSharpFlat.Parent)
                End If

                tX = .LocationX(nLayerIndex) + nSlide
                tY = .LocationY(nLayerIndex)
                Note_PreSet(nLayerIndex, tX, tY, .Voice(nLayerIndex), Canvas)
                .Slide(nLayerIndex) = nSlide
                .Layer(nLayerIndex) = Index
                .Layer(Index) = nLayerIndex

                .Slide(Index) = nSlideStep / 2

                .Layer(Index) = nLayerIndex

                .Layer(nLayerIndex) = Index

                If .LinkItem(nLayerIndex) > 0 Then
                    nSharpFlat = colSharpFlat.Item(.LinkItem(nLayerIndex))
                    If Not nSharpFlat.Visible Then
                        nSharpFlat.LocationX = tX
                        nSharpFlat.LocationY = tY
                    End If
                End If
            End If

            Note_Erase(Index, True, Canvas)
            Note_PreSet(Index, nX + nSlideStep / 2, nY, nVoice, Canvas)
        End With

        PasteAfter = nLayerIndex
        PreNotesChange(Index, nVoice, Canvas)
    End Function

#End Region

#End Region

#Region "PreNotesChange函式"

    ''' <summary>
    ''' Finds the note in the bar cache with the highest Item before this note's Item and the same
    ''' Voice, stopping early at the directly adjacent slot, and re-lays it, because its duration
    ''' depends on where the next note of its voice starts. Nothing happens on a bar's first slot.
    ''' </summary>
    Public Sub PreNotesChange(ByVal Index As Integer, ByVal Voice As Short)

        ' 找尋清除記號之前的nIndex與發聲數
        Dim cNotes As clsNotes
        Dim nTNoteIndex As Integer
        Dim nLastV As Integer
        Dim nIndex As Integer
        Dim nLastItem As Short
        Dim nNote As Integer = cNote.Item(Index)
        ' nPosition is the 1-based slot within the bar: with 16 slots per bar, Item 21 gives 5.
        Dim nPosition As Integer = (nNote - 1) Mod (Score.TimeSignature_Upper * Score.Resolution) + 1
        Dim nVoice As Short

        If nPosition > 1 Then
            For tCount As Integer = 1 To colTNotes.Count
                cNotes = colTNotes.Item(tCount)
                nTNoteIndex = colTNotesIndex.Item(tCount)
                With cNotes
                    If .Item(nTNoteIndex) < nNote And Not .NoteIndex(nTNoteIndex) = Index And .Voice(nTNoteIndex) = Voice And .Item(nTNoteIndex) > nLastItem Then
                        nLastV = .NoteIndex(nTNoteIndex)
                        nLastItem = .Item(nTNoteIndex)
                        If nLastItem = nNote - 1 Then Exit For
                    End If
                End With
            Next

            ' A positive voice on the earlier note is kept; an automatic one is passed as 0 so it
            ' is decided again.
            If nLastV > 0 Then
                If cNote.Voice(nLastV) > 0 Then
                    nVoice = cNote.Voice(nLastV)
                Else
                    nVoice = 0
                End If
                nIndex = (cNote.Item(nLastV) - 1) Mod (Score.TimeSignature_Upper * Score.Resolution) + 1
                ' A disabled (deleted) Index always triggers the update. Otherwise the earlier
                ' note is re-laid only when its duration differs from (nPosition - nIndex) / 4,
                ' which is what the expression reduces to; for example, slots 2 and 4 give 0.5.
                If Not cNote.Enabled(Index) Then
                    Note_PreSet(nLastV, nVoice)
                Else
                    If Not cNote.Duration(nLastV) = (((4 - nIndex + 1) / 4) * 1 - ((4 - nPosition + 1) / 4) * 1) Then
                        Note_PreSet(nLastV, nVoice)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does the same search, but the earlier note is erased at its location and painted again
    ''' through the Canvas form of Note_PreSet.
    ''' </summary>
    Public Sub PreNotesChange(ByVal Index As Integer, ByVal Voice As Short, ByVal Canvas As PictureBox)

        ' 找尋清除記號之前的nIndex與發聲數
        Dim cNotes As clsNotes
        Dim nTNoteIndex As Integer
        Dim nLastV As Integer
        Dim nIndex As Integer
        Dim nLastItem As Short
        Dim nNote As Integer = cNote.Item(Index)
        Dim nPosition As Integer = (nNote - 1) Mod (Score.TimeSignature_Upper * Score.Resolution) + 1
        Dim nVoice As Short
        Dim nX As Single
        Dim nY As Single

        If nPosition > 1 Then
            For tCount As Integer = 1 To colTNotes.Count
                cNotes = colTNotes.Item(tCount)
                nTNoteIndex = colTNotesIndex.Item(tCount)
                With cNotes
                    If .Item(nTNoteIndex) < nNote And Not .NoteIndex(nTNoteIndex) = Index And .Voice(nTNoteIndex) = Voice And .Item(nTNoteIndex) > nLastItem Then
                        nLastV = .NoteIndex(nTNoteIndex)
                        nLastItem = .Item(nTNoteIndex)
                        If nLastItem = nNote - 1 Then Exit For
                    End If
                End With
            Next

            If nLastV > 0 Then
                If cNote.Voice(nLastV) > 0 Then
                    nVoice = cNote.Voice(nLastV)
                Else
                    nVoice = 0
                End If
                nIndex = (cNote.Item(nLastV) - 1) Mod (Score.TimeSignature_Upper * Score.Resolution) + 1
                If Not cNote.Enabled(Index) Then
                    nX = cNote.LocationX(nLastV)
                    nY = cNote.LocationY(nLastV)
                    Note_Erase(nLastV, False, Canvas)
                    Note_PreSet(nLastV, nX, nY, nVoice, Canvas)
                Else
                    If Not cNote.Duration(nLastV) = (((4 - nIndex + 1) / 4) * 1 - ((4 - nPosition + 1) / 4) * 1) Then
                        nX = cNote.LocationX(nLastV)
                        nY = cNote.LocationY(nLastV)
                        Note_Erase(nLastV, False, Canvas)
                        Note_PreSet(nLastV, nX, nY, nVoice, Canvas)
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region "HalfCheck函式"

    ''' <summary>
    ''' Keeps pitch numbers in step with accidentals, only for notes in a positive voice and only
    ''' while any accidental exists. Returns Index when an accidental from another voice was applied
    ''' through HalfInterval, which PasteAfter uses to shift this note's own accidental; otherwise
    ''' returns 0.
    ''' </summary>
    Private Function HalfCheck(ByVal Index As Integer) As Integer
        Dim nLastItem As Short
        Dim nHalfIndex As Integer

        With cNote
            If colSharpFlat.Count > 0 And .Voice(Index) > 0 Then
                If .LinkItem(Index) > 0 Then
                    Dim cSF As SharpFlat = colSharpFlat.Item(.LinkItem(Index))
                    ' The note has left its accidental's position, so the accidental is disabled
                    ' and the nearest earlier cached note on that old position carrying an
                    ' accidental is looked up. Notes whose LinkOther pointed to the disabled
                    ' accidental take that note's pitch and link; if there is none, they get the
                    ' pitch GetPitchNumber gives for their own position and area.
                    If Not cSF.Position = .Position(Index) Then
                        cSharpFlat.HalfDisable(cSF.Index)
                        For nCount As Integer = 1 To colTNotes.Count
                            Dim cNotes As clsNotes = colTNotes.Item(nCount)
                            Dim nIndex As Integer = colTNotesIndex.Item(nCount)
                            With cNotes
                                If .Enabled(nIndex) And .Position(nIndex) = cSF.Position And .LinkItem(nIndex) > 0 Then
                                    If .Item(nIndex) > nLastItem And .Item(nIndex) < cNote.Item(Index) Then
                                        nLastItem = .Item(nIndex)
                                        nHalfIndex = .NoteIndex(nIndex)
                                    End If
                                End If
                            End With
                        Next
                        Dim nCount2 As Integer = 0
                        For Each cNotes As clsNotes In colNotes

                            nCount2 = nCount2 + 1
                            If cNotes.Enabled(nCount2) And cNotes.LinkOther(nCount2) = cSF.Index And cSF.Enabled Then
                                If nHalfIndex > 0 Then
                                    cNotes.PitchNumber(nCount2) = cNote.PitchNumber(nHalfIndex)
                                    cNotes.LinkOther(nCount2) = nHalfIndex
                                Else
                                    cNotes.PitchNumber(nCount2) = GetPitchNumber(cNotes.Position(nCount2), False, cNotes.Item(nCount2))
                                End If
                            End If
                        Next
                    Else
                        ' When the position is unchanged, a hidden accidental (MouseDown hides it)
                        ' is shown again and the pitch saved at MouseDown is restored; the search
                        ' below is skipped.
                        If Not cSF.Visible Then
                            cSharpFlat.HalfVisible(cSF.Index, True)
                        End If
                        .PitchNumber(Index) = UnDoPitchNumber
                        Exit Function
                    End If
                End If
                ' Looks for the nearest note up to this area in the bar that sits on the same
                ' position and carries an accidental.
                nHalfIndex = 0
                nLastItem = 0
                For nCount As Integer = 1 To colTNotes.Count
                    Dim cNotes As clsNotes = colTNotes.Item(nCount)
                    Dim nIndex As Integer = colTNotesIndex.Item(nCount)
                    With cNotes
                        If .Enabled(nIndex) And .Position(nIndex) = cNote.Position(Index) And .LinkItem(nIndex) > 0 And .Item(nIndex) > nLastItem And .Item(nIndex) <= cNote.Item(Index) And Not .NoteIndex(nIndex) = cNote.NoteIndex(Index) Then
                            nLastItem = .Item(nIndex)
                            nHalfIndex = .NoteIndex(nIndex)
                        End If
                    End With
                Next

                ' The interval is the earlier note's pitch minus this note's, e.g. 61 - 60 = 1. In
                ' the same voice the pitch is raised by it and LinkOther records the accidental;
                ' from another voice the interval goes to HalfInterval instead. When no earlier
                ' accidental is found, LinkOther is cleared.
                If nHalfIndex > 0 Then
                    Dim nInterVal As Short = cNote.PitchNumber(nHalfIndex) - cNote.PitchNumber(Index)
                    Dim cSF As SharpFlat = colSharpFlat.Item(cNote.LinkItem(nHalfIndex))
                    If Not cNote.Voice(nHalfIndex) = cNote.Voice(Index) Then
                        cSharpFlat.HalfInterval(cSF.Name, Index, nInterVal)
                        HalfCheck = Index
                    Else
                        cNote.PitchNumber(Index) += nInterVal
                        cNote.LinkOther(Index) = cSF.Index
                    End If
                Else
                    cNote.LinkOther(Index) = 0
                End If
            End If
        End With
    End Function

#End Region

#Region "Dot_Paint函式"

    ''' <summary>
    ''' Draws Quantity dots starting 9 pixels right of the note, lifted 3 pixels on odd positions.
    ''' The offset accumulates, so the spacing grows: dot 1 at +0, dot 2 a further +4, dot 3 a
    ''' further +8, e.g. x = 109, 113 and 121.
    ''' </summary>
    Private Sub Dot_Paint(ByVal Index As Integer, ByVal Quantity As Short, ByVal Canvas As PictureBox, ByVal Color As Brush)
        Dim nX As Single
        Dim nY As Single
        Dim Rectangle As Rectangle

        nX = cNote.LocationX(Index) + 9
        nY = cNote.LocationY(Index)
        nY = nY - 3 * (colNotes.Item(Index).nPosition Mod 2)

        For nCount As Integer = 1 To Quantity

            nX = nX + 4 * (nCount - 1)

            Rectangle = New Rectangle(nX, nY + 2, 0, 0)
            ' 畫附點
            flagGraphics.DrawString(".", fNote, Color, Rectangle, StringFormat)
        Next
    End Sub

#End Region

#Region "Tie_Paint"

    ''' <summary>
    ''' Draws a tie arc from Index1 to Index2 on the off-screen bitmap and then shows it. nInt2 is
    ''' +1 when Index1's voice is odd and -1 when it is even, which flips the arc's angles. The
    ''' start angle is 1000 / width, so shorter ties start steeper: a width of 100 gives 10 degrees
    ''' and a 160-degree sweep.
    ''' </summary>
    Public Sub Tie_Paint(ByVal Index1 As Integer, ByVal Index2 As Integer, ByVal Canvas As PictureBox)
        ' Index1：送出連音線的Index
        ' Index2：接收連音線的Index

        ' nX、nY、nW、nH －> 取得連音線要畫入的範圍
        Dim nH As Single, nW As Single
        Dim Rectangle As Rectangle
        Dim Pen As Pen
        Dim nInt1 As Short
        Dim nInt2 As Short
        Dim nSA As Single
        Dim nSS As Single
        Dim nArcY As Single
        ' -> mouseDown
        Dim nX As Single = cNote.LocationX(Index1)
        Dim nY As Single = cNote.LocationY(Index1)
        ' -> mouseUp
        Dim nX2 As Single = cNote.LocationX(Index2)
        Dim nY2 As Single = cNote.LocationY(Index2)

        Pen = New Pen(Color.Black, 1)
        nInt1 = cNote.Voice(Index1)
        nInt2 = (nInt1 Mod 2) * 2 - 1
        nH = 30
        nW = nX2 - nX
        nSA = 1000 / nW

        ' 單層連音線
        nSS = nX
        nArcY = nY - nH / 2

        ' Notes on the same row get one arc from X across to X2, 30 pixels high and centred on the
        ' start note's Y.
        If cNote.Steps(Index1) = cNote.Steps(Index2) Then

            flagGraphics.DrawArc(Pen, nSS, nArcY, nW, nH, nSA * nInt2, (180 - nSA * 2) * nInt2)

        Else

            ' 雙層連音線

            nW = StepWidth + 20 - nX + NoteWidth * 3 / 4
            nSA = 1000 / nW

            ' For notes on different rows, the first arc runs to the row end (StepWidth + 20) plus
            ' three quarters of a note width, and the strip to the right of the row end is then
            ' filled white to cut off the overshoot.
            flagGraphics.DrawArc(Pen, nSS, nArcY, nW, nH, nSA * nInt2, (180 - nSA * 2) * nInt2)

            Dim nSX1 As Single
            Dim nSX2 As Single
            Dim nArea As Short
            Dim nAngle1 As Single

            Rectangle = New Rectangle(StepWidth + 20 + 1, nY - nH, Canvas.Width - (StepWidth + 20), nH * 2)
            flagGraphics.FillRectangle(Brushes.White, Rectangle)

            ' The second arc ends at the target note. Its box sits to the left of X2 and is as
            ' wide as the row end minus the X of the area before the target, plus three quarters
            ' of a note width.
            nArea = NotesArea(nX2, nY2)
            nSX1 = NotesAreaX(nArea - 1)

            nW = StepWidth + 20 - nSX1 + NoteWidth * 3 / 4
            nSA = 1000 / nW

            nSX2 = nW / 2
            nSS = nSX2 - NoteWidth * 3 / 4
            ' Math.Acos returns radians, and 57.29577951308232 converts them to the degrees
            ' DrawArc expects; 40 degrees are taken off the sweep.
            nAngle1 = Math.Acos(nSS / nSX2) * 57.29577951308232 - 40
            nSS = nX2 - nW
            nArcY = nY2 - nH / 2

            flagGraphics.DrawArc(Pen, nSS, nArcY, nW, nH, nSA * nInt2, nAngle1 * nInt2)

        End If
        Pen.Dispose()

        Canvas.BackgroundImage = flagScore
        Canvas.Invalidate()

    End Sub

#End Region

#Region "GetDuration函式"

    ''' <summary>
    ''' Returns a note's length in whole-note units: the gap to the next enabled note in the same
    ''' bar and voice, or to the end of the bar.
    ''' </summary>
    Private Function GetDuration(ByVal Index As Integer, ByVal Voice As Short) As Single
        Dim nPosition As Short
        Dim Position As Integer
        Dim nBar As Short
        Dim nSPt As Single
        Dim nSA As Single
        Dim nNextItem As Short

        ' 設定每一個鼓拍的值
        nPosition = Score.TimeSignature_Upper * Score.Resolution
        ' nPosition first holds the number of slots per bar; nSPt is the bar length and nSA one
        ' slot's share. With 4/4 and Resolution 4: 16 slots, a bar of 1.0 and 0.0625 per slot.
        nSPt = Score.TimeSignature_Upper * (1 / Score.TimeSignature_Lower)
        nSA = nSPt / nPosition
        Position = cNote.Item(Index)

        ' 設定音符位置與第幾個小節
        nPosition = ((Position - 1) Mod nPosition) + 1
        ' nPosition is then reused as the slot within the bar.
        nBar = ((Position - 1) \ (Score.TimeSignature_Upper * Score.Resolution)) + 1

        ' 將同小節同聲部之後一個音符找出
        ' 算出其跟該音符間的差距並給予鼓拍
        For nCount As Integer = 1 To colNotes.Count
            ' Keeps the smallest Item after this note among notes in the same bar and voice; 0
            ' means there is none.
            With cNote
                If .Enabled(nCount) Then
                    If .Bar(nCount) = nBar And .Voice(nCount) = Voice Then
                        If .Item(nCount) > Position Then
                            If .Item(nCount) < nNextItem Or nNextItem = 0 Then
                                nNextItem = .Item(nCount)
                            End If
                        End If
                    End If
                End If
            End With
        Next

        ' Example with 4/4 and 16 slots: a next note 4 slots later gives 0.25. With no next note,
        ' slot 5 gives 1 - 0.0625 * 4 = 0.75. Only this end-of-bar value is rounded to four
        ' decimals.
        If nNextItem > 0 Then
            GetDuration = (nNextItem - Position) * nSA
        Else
            ' 算出至小節結束的長度
            Return CInt((nSPt - nSA * (nPosition - 1)) * 10000) / 10000
        End If
    End Function

#End Region

End Class
