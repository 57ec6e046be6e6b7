''' <summary>
''' The score's coordinate system and layout: areas, bars and rows (Steps), positions (diatonic staff
''' steps) and pitch numbers, the score bitmap and the per-area controls on picScore.
''' </summary>
Module ScoreGeometry

#Region "座標と配置"
    ' 縦: 一段(Steps)に大譜表一つ。Positionは線と間を一つずつ数え、一つ4ピクセル。
    ' 上の譜表の線は41-49、下の譜表の線は11-19、29から34には音符を置かない。
    Private Const TopMargin As Integer = 10
    ''' <summary>
    ''' The row position that sits on the row's top edge: LineY puts Position p at RowTop + (64 - p)
    ''' * 4, so the top line of the upper staff (49) is 60 px below the row top.
    ''' </summary>
    Private Const RowTopPos As Integer = 64
    ''' <summary>
    ''' 300 px is 75 positions of 4 px, so one row covers positions 64 down to -10; NotesAreaY
    ''' clamps to that band.
    ''' </summary>
    Private Const RowHeight As Integer = 300
    ' 段の中の位置: 小節番号ラベル、和音ラベルと和音ボックス、調ラベル
    Private Const PosLabelTop As Integer = 126
    ''' <summary>
    ''' Chord labels, chord boxes and key boxes sit 262 px below the row top, 50 px under the lower
    ''' staff's bottom line (position 11, 212 px down).
    ''' </summary>
    Private Const ChordLabelTop As Integer = 262
    Private Const KeyLabelTop As Integer = 2
    ' 横: 段の左端、音部記号・調号・拍子の幅、小節の左の余白、Area一つの幅
    Private Const StaffLeft As Integer = 20
    ''' <summary>
    ''' Clefs, key signature and time signature fill these 130 px, so the first bar line of a row is
    ''' at StaffLeft + HeaderWidth = 150.
    ''' </summary>
    Private Const HeaderWidth As Integer = 130
    ''' <summary>
    ''' Empty space at the left of each bar before its first area; NotesArea splits this gap in half
    ''' to decide which bar a click belongs to.
    ''' </summary>
    Private Const BarPad As Integer = 16
    ''' <summary>
    ''' Each area is a 40 px column; NotesAreaX returns the centre, 20 px in.
    ''' </summary>
    Private Const AreaWidth As Integer = 40

    ''' <summary>
    ''' SubLine draws ledger lines NoteWidth - 4 = 20 px wide, centred on the note's X.
    ''' </summary>
    Public Const NoteWidth As Integer = 24
    Public Const NoteHeight As Integer = 16
    ''' <summary>
    ''' Width of a row from its left end; every row ends at StepWidth + 20.
    ''' </summary>
    Public StepWidth As Single
    ''' <summary>
    ''' Defaults only until a score with bars is loaded; Score_Initialize then derives both limits
    ''' from the soprano top and bass bottom pitches, and BadPosition rejects anything outside them
    ''' with code 3.
    ''' </summary>
    Public MaxPosition As Short = 53
    Public MinPosition As Short = 7
    Public UnDoPosition As Short
    Public UnDoPitchNumber As Short
    ''' <summary>
    ''' Reset to 0 by Score_Initialize, like NotesCount and CurArea below.
    ''' </summary>
    Public StaticCount As Integer
    Public NotesCount As Integer
    Public CurArea As Integer
    ''' <summary>
    ''' Row b is the bar line at the end of bar b (row 0 the start line of the first row); columns 1
    ''' to 4 are x1, y1, x2, y2.
    ''' </summary>
    Public ArrayVirticalLine(0, 4) As Single
    ''' <summary>
    ''' ArrayTonality(area, d) is the pitch of diatonic step d (0 = C0) under the key of that area;
    ''' ArrayDefaultTonality(d) the natural pitch.
    ''' </summary>
    Public ArrayTonality(,) As Short
    ''' <summary>
    ''' Sized 0 to 59 by BuildTonality, the same diatonic steps as the second dimension of
    ''' ArrayTonality.
    ''' </summary>
    Public ArrayDefaultTonality() As Short
    ''' <summary>
    ''' Replaced on every Score_Initialize of picScore; it is both picScore's background image and
    ''' the target that flagGraphics, and so SubLine, draws into.
    ''' </summary>
    Public flagScore As Bitmap
    Public flagGraphics As Graphics
    Public ScoreBrush As Brush
    Public colTNotes As New Collection
    Public colTNotesIndex As New Collection
    ''' <summary>
    ''' These collections gain one control per area in area order, so item k of each belongs to area
    ''' k.
    ''' </summary>
    Public collblPos As New Collection
    Public colChordLabel As New Collection
    Public colChordBox As New Collection
    Public colKeyLabel As New Collection
    Public colKeyBox As New Collection
    Public colBoxItem As New Collection

    ''' <summary>
    ''' DrawStaff draws the clefs from this font's characters "&amp;" and "?", and the sharps and
    ''' flats as "#" and "b".
    ''' </summary>
    Private fScore As New Font("mfont3", 40)
    Private fTime As New Font("mfont3", 24)

    ' 幹音のC(0)からB(6)までの半音数、調号の順番(F C G D A E BとB E A D G C F)
    Public ReadOnly NaturalStep() As Short = {0, 2, 4, 5, 7, 9, 11}
    ''' <summary>
    ''' KeyPitch looks up a letter's place in this list: with Tonality 2 the letters at places 0 and
    ''' 1 (F and C) are raised.
    ''' </summary>
    Public ReadOnly SharpOrder() As Short = {3, 0, 4, 1, 5, 2, 6}
    Public ReadOnly FlatOrder() As Short = {6, 2, 5, 1, 4, 0, 3}
    ' 上の譜表の調号のPosition、下の譜表は32を引く
    Private ReadOnly SharpPosition() As Short = {49, 46, 50, 47, 44, 48, 45}
    Private ReadOnly FlatPosition() As Short = {45, 48, 44, 47, 43, 46, 42}
    Private ReadOnly LetterName() As String = {"C", "D", "E", "F", "G", "A", "B"}
    Private ReadOnly LetterNameJ() As String = {"ハ", "ニ", "ホ", "ヘ", "ト", "イ", "ロ"}
    Private ReadOnly LetterNameI() As String = {"Do", "Re", "Mi", "Fa", "Sol", "La", "Si"}

    ''' <summary>
    ''' Areas in one bar; for example 4/4 with Resolution 2 gives 8. The floor of 1 keeps the Mod
    ''' and \ that use it from dividing by zero.
    ''' </summary>
    Private Function AreasPerBar() As Integer
        AreasPerBar = Score.TimeSignature_Upper * Score.Resolution
        If AreasPerBar < 1 Then AreasPerBar = 1
    End Function

    ' 一段の小節数は楽譜だけで決まる(Stepsはファイルに保存されるため)
    Private Function BarsPerRow() As Integer
        ' Rows hold up to 16 areas: 8 areas per bar gives 2 bars per row; more than 16 areas per
        ' bar still gives one bar per row.
        BarsPerRow = 16 \ AreasPerBar()
        If BarsPerRow < 1 Then BarsPerRow = 1
    End Function

    ''' <summary>
    ''' With 8 areas per bar: 16 + 8 * 40 = 336 px.
    ''' </summary>
    Private Function BarWidth() As Integer
        Return BarPad + AreasPerBar() * AreaWidth
    End Function

    Private Function StepCount() As Integer
        ' Rounds up: 5 bars at 2 per row need (5 + 1) \ 2 = 3 rows; a score with no bars has none.
        If Score.Bars > 0 Then Return (Score.Bars + BarsPerRow() - 1) \ BarsPerRow()
        Return 0
    End Function

    Private Function BarStep(ByVal Bar As Integer) As Integer
        ' Rows are numbered from 1: with 2 bars per row, bar 3 is in row (3 - 1) \ 2 + 1 = 2.
        Return (Bar - 1) \ BarsPerRow() + 1
    End Function

    ' 小節の左端(前の小節線)
    Private Function BarLeft(ByVal Bar As Integer) As Integer
        ' Bar 3 at 2 bars per row and 336 px per bar starts a new row at 150; bar 4 starts at 150
        ' + 336 = 486.
        Return StaffLeft + HeaderWidth + ((Bar - 1) Mod BarsPerRow()) * BarWidth()
    End Function

    Public Function RowTop(ByVal Steps As Integer) As Integer
        ' Row 2 starts at 10 + 300 = 310.
        Return TopMargin + (Steps - 1) * RowHeight
    End Function

    ' 線または間の中心のY
    Private Function LineY(ByVal Position As Single, ByVal Steps As Integer) As Single
        ' Each position is 4 px, higher positions lie higher: in row 1, position 49 is at 10 + 15
        ' * 4 = 70 and position 11 at 222.
        Return RowTop(Steps) + (RowTopPos - Position) * 4
    End Function

    Public Function BarsForArea(ByVal Area As Integer) As Integer
        ' With 8 areas per bar, areas 1 to 8 are bar 1 and area 9 starts bar 2.
        Return (Area - 1) \ AreasPerBar() + 1
    End Function

    Public Function PositionY(ByVal Position As Short, ByVal Steps As Integer) As Single
        ' 符頭はY + 2に中央揃えで描かれる
        Return LineY(Position, Steps) - 2
    End Function

    Public Function GetSteps(ByVal Y As Single) As Integer
        ' Y = 320 gives Int(310 / 300) + 1 = 2. The result is clamped to 1..StepCount; with no
        ' rows the first clamp gives 0 and the second lifts it to 1.
        GetSteps = Int((Y - TopMargin) / RowHeight) + 1
        If GetSteps > StepCount() Then GetSteps = StepCount()
        If GetSteps < 1 Then GetSteps = 1
    End Function

    Public Function GetScoreY(ByVal Line As Short, ByVal Steps As Integer, ByVal Flag As Boolean) As Single
        ' 1: 上の譜表の第5線、2: 第1線、3: 下の譜表の第5線、4: 第1線(それぞれ+1)
        Select Case Line
            Case 1
                Return LineY(49, Steps) + 1
            Case 2
                Return LineY(41, Steps) + 1
            Case 3
                Return LineY(19, Steps) + 1
            Case Else
                Return LineY(11, Steps) + 1
        End Select
    End Function

    Public Function GetPosition(ByVal X As Single, ByVal Y As Single) As Short
        ' Inverse of PositionY, rounded to the nearest position: Y = 68 in row 1 gives (68 + 2 -
        ' 10) / 4 = 15, so 64 - 15 = 49.
        Return CShort(RowTopPos - Int((Y + 2 - RowTop(GetSteps(Y))) / 4 + 0.5))
    End Function

    ''' <summary>
    ''' Position of a pitch on the staff of Voice (3, 4 upper; 1, 2 lower); a chromatic pitch takes the
    ''' letter below it.
    ''' </summary>
    Public Function GetPosition(ByVal PitchNumber As Short, ByVal Voice As Integer) As Short
        ' Inverse of Diatonic: pitch 60 has diatonic index 28, so position 39 on the upper staff
        ' and 21 on the lower, one ledger line away from each.
        If Voice >= 3 Then
            Return CShort(PitchIndex(PitchNumber) + 11)
        Else
            Return CShort(PitchIndex(PitchNumber) - 7)
        End If
    End Function

    Public Function NotesAreaX(ByVal Area As Integer) As Single
        ' 0 means no column, which is also what callers get when the score is empty.
        If Score.Bars = 0 Or Area < 1 Or Area > Score.AreaCount Then Return 0
        ' Area 10 at 8 areas per bar is the 2nd area of bar 2: 486 + 16 + 40 + 20 = 562.
        Return BarLeft(BarsForArea(Area)) + BarPad + ((Area - 1) Mod AreasPerBar()) * AreaWidth + AreaWidth \ 2
    End Function

    Public Function NotesAreaY(ByVal Y As Single) As Single
        ' 同じ段の中の一番近い線または間
        Dim nPosition As Integer = GetPosition(0.0F, Y)
        ' Keeps the position between -10 and 63, the band of the row that Y lies in, so a Y near a
        ' row edge does not map into the next row.
        nPosition = Math.Min(Math.Max(nPosition, RowTopPos - RowHeight \ 4 + 1), RowTopPos - 1)
        Return PositionY(CShort(nPosition), GetSteps(Y))
    End Function

    Public Function NotesAreaY(ByVal Area As Integer, ByVal Position As Integer) As Single
        Return PositionY(CShort(Position), BarStep(BarsForArea(Area)))
    End Function

    ''' <summary>
    ''' Area under (X, Y), 0 when none. A head slid sideways by layering still maps to its own area.
    ''' </summary>
    Public Function NotesArea(ByVal X As Single, ByVal Y As Single) As Integer
        ' Outside all rows there is no area; the lower limit uses the last row that has bars.
        If Score.Bars = 0 Or Y < TopMargin Or Y >= TopMargin + StepCount() * RowHeight Then Return 0
        Dim nLeft As Single = X - StaffLeft - HeaderWidth
        If nLeft < 0 Then Return 0
        ' 小節の境目は最後のAreaと次の小節の最初のAreaの中間
        Dim nBar As Integer = Int((nLeft - BarPad \ 2) / BarWidth())
        If nBar < 0 Then nBar = 0
        ' Past the last bar of the row, in the space up to the row's right end.
        If nBar >= BarsPerRow() Then Return 0
        Dim nArea As Integer = Int((nLeft - nBar * BarWidth() - BarPad) / AreaWidth)
        nArea = Math.Min(Math.Max(nArea, 0), AreasPerBar() - 1)
        ' From here nBar counts bars from 0 across the whole score, and nArea becomes the 1-based
        ' area number.
        nBar = (GetSteps(Y) - 1) * BarsPerRow() + nBar
        nArea = nBar * AreasPerBar() + nArea + 1
        ' The last row may have bars the score does not have.
        If nArea > Score.AreaCount Then Return 0
        Return nArea
    End Function

    Public Function GetAreaNumber(ByVal Index As Integer) As Integer
        ' The note's default member holds its area number, as the comparisons with Area elsewhere
        ' here use it.
        Return cNote(Index)
    End Function
#End Region

#Region "音高と調"

    Private Function Diatonic(ByVal Position As Short) As Integer
        If Position > 30 Then
            Return Position - 11
        Else
            Return Position + 7
        End If
    End Function

    Private Function NaturalPitch(ByVal Index As Integer) As Short
        ' Octave and letter from the step: step 38 is octave 5, letter 3 (F), so 12 * 6 + 5 = 77.
        ' Step 0 is pitch 12.
        Return CShort(12 * (Index \ 7 + 1) + NaturalStep(Index Mod 7))
    End Function

    ' 音高の幹音(下の幹音)の全音階の番号
    Private Function PitchIndex(ByVal PitchNumber As Integer) As Integer
        Dim nLetter As Integer = 6
        ' Finds the highest natural at or below the pitch class: pitch 61 (class 1) stops at
        ' letter 0, so C#4 and C4 share index 28.
        While NaturalStep(nLetter) > PitchNumber Mod 12
            nLetter -= 1
        End While
        Return (PitchNumber \ 12 - 1) * 7 + nLetter
    End Function

    ' 調号による幹音の変化(8以上の調号は順番を繰り返す)
    Private Function KeyPitch(ByVal Tonality As Integer, ByVal Index As Integer) As Short
        ' Tonality 2, step 31 (F4): F is place 0 in SharpOrder, 0 < 2, so 65 + 1 = 66. Tonality 9
        ' raises every letter once and F and C twice more; negative values lower letters in
        ' FlatOrder instead.
        Dim nOrder() As Short = SharpOrder
        Dim nSign As Integer = 1
        If Tonality < 0 Then
            nOrder = FlatOrder
            nSign = -1
            Tonality = -Tonality
        End If
        Dim nOrderIndex As Integer = Array.IndexOf(nOrder, CShort(Index Mod 7))
        Dim nOffset As Integer = Tonality \ 7
        If nOrderIndex < Tonality Mod 7 Then nOffset += 1
        Return CShort(NaturalPitch(Index) + nSign * nOffset)
    End Function

    ''' <summary>
    ''' Area is clamped into the stored range, so area 0 is the opening key and any area past the
    ''' end takes the last entry; with no key data the key has no signs.
    ''' </summary>
    Private Function AreaTonality(ByVal Area As Integer) As Integer
        If Score.Tonality Is Nothing Then Return 0
        Return Score.Tonality(Math.Min(Math.Max(Area, 0), UBound(Score.Tonality)))
    End Function

    Private Function AreaMinor(ByVal Area As Integer) As Boolean
        If Score.IsMinor Is Nothing Then Return False
        Return Score.IsMinor(Math.Min(Math.Max(Area, 0), UBound(Score.IsMinor)))
    End Function

    ''' <summary>
    ''' Reset, or a first call, sizes the table for areas 0 to ToArea and refills
    ''' ArrayDefaultTonality; a later call only rewrites FromArea..ToArea and skips areas the table
    ''' has no row for.
    ''' </summary>
    Public Sub BuildTonality(ByVal FromArea As Integer, ByVal Reset As Boolean, ByVal ToArea As Integer)
        If Reset Or ArrayTonality Is Nothing Then
            ReDim ArrayDefaultTonality(59)
            For nIndex As Integer = 0 To 59
                ArrayDefaultTonality(nIndex) = NaturalPitch(nIndex)
            Next
            ' Max keeps area 0 in the table even when the score has no areas.
            ReDim ArrayTonality(Math.Max(ToArea, 0), 59)
        End If
        For nArea As Integer = FromArea To Math.Min(ToArea, UBound(ArrayTonality, 1))
            For nIndex As Integer = 0 To 59
                ArrayTonality(nArea, nIndex) = KeyPitch(AreaTonality(nArea), nIndex)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Pitch of Position in the key of Area, or the natural pitch when IsNatural.
    ''' </summary>
    Public Function GetPitchNumber(ByVal Position As Short, ByVal IsNatural As Boolean, ByVal Area As Integer) As Short
        ' Positions beyond the 60 stored steps take the nearest end step.
        Dim nIndex As Integer = Math.Min(Math.Max(Diatonic(Position), 0), 59)
        If IsNatural Then Return NaturalPitch(nIndex)
        Return KeyPitch(AreaTonality(Area), nIndex)
    End Function

    ''' <summary>
    ''' Note name in three 5-character fields, one per musical language: letter names, Japanese,
    ''' Italian. A pitch of the key takes that key's letter; another pitch is spelt with a sharp in
    ''' sharp keys and with a flat in flat keys.
    ''' </summary>
    Public Function GetNoteString(ByVal PitchNumber As Short, ByVal Area As Integer) As String
        Dim nTonality As Integer = AreaTonality(Area)
        ' Out-of-range pitches get blank fields of the same 15-character width as a real name.
        If PitchNumber < 12 Or PitchNumber > 113 Then Return Space(15)
        For nIndex As Integer = 0 To 59
            ' A pitch the key itself produces takes that letter: in D major (2), pitch 66 is step
            ' 31 raised, so F#4.
            If KeyPitch(nTonality, nIndex) = PitchNumber Then Return NoteString(nIndex, PitchNumber)
        Next
        Dim nLetter As Integer = PitchIndex(PitchNumber)
        ' A pitch outside the key is spelt from the letter below, or from the letter above in flat
        ' keys: pitch 66 in F major (-1) becomes step 32, and NoteString makes it Gb4.
        If nTonality < 0 And NaturalPitch(nLetter) <> PitchNumber Then nLetter += 1
        Return NoteString(nLetter, PitchNumber)
    End Function

    ''' <summary>
    ''' Same for a note with an accidental: UpDown is its offset from the key's pitch, so the letter is
    ''' the one whose key pitch is PitchNumber - UpDown.
    ''' </summary>
    Public Function GetNoteString(ByVal PitchNumber As Short, ByVal Area As Integer, ByVal UpDown As Short, ByVal SignName As String) As String
        Dim nTonality As Integer = AreaTonality(Area)
        For nIndex As Integer = 0 To 59
            ' In D major, pitch 65 with UpDown -1 finds key pitch 66 at step 31, so it is named F4
            ' with no sign, since 65 is F's natural pitch.
            If KeyPitch(nTonality, nIndex) = PitchNumber - UpDown Then Return NoteString(nIndex, PitchNumber)
        Next
        ' No step of the key matches, so the note is spelt as an ordinary pitch.
        Return GetNoteString(PitchNumber, Area)
    End Function

    Private Function NoteString(ByVal Index As Integer, ByVal PitchNumber As Integer) As String
        ' The octave comes from the step, not the pitch: B#3 (step 27, pitch 60) keeps octave 3.
        Dim nOctave As String = CStr(Index \ 7)
        Dim nLetter As Integer = Index Mod 7
        Dim sSign As String = ""
        Dim sSignJ As String = ""
        ' Only offsets of one or two semitones get a sign; any other offset is written without
        ' one.
        Select Case PitchNumber - NaturalPitch(Index)
            Case 1
                sSign = "#" : sSignJ = "嬰"
            Case 2
                sSign = "x" : sSignJ = "重嬰"
            Case -1
                sSign = "b" : sSignJ = "変"
            Case -2
                sSign = "bb" : sSignJ = "重変"
        End Select
        ' Each field is padded or cut to exactly 5 characters: "C#4" becomes "C#4  " and "Solbb4"
        ' is cut to "Solbb".
        Return (LetterName(nLetter) & sSign & nOctave).PadRight(5).Substring(0, 5) & _
            (sSignJ & LetterNameJ(nLetter) & nOctave).PadRight(5).Substring(0, 5) & _
            (LetterNameI(nLetter) & sSign & nOctave).PadRight(5).Substring(0, 5)
    End Function
#End Region

#Region "Areaの音符"

    ''' <summary>
    ''' Counts the enabled notes of Area: "NoteCount" all of them, "PitchNoteCount" the voices 1 to 4
    ''' present, a voice name the notes of that voice.
    ''' </summary>
    Public Function CurrentArea(ByVal Area As Integer, ByVal Selector As String) As Short
        ' The result accumulates in the function name; an unknown Selector returns 0.
        Select Case Selector
            Case "NoteCount"
                For nIndex As Integer = 1 To colNotes.Count
                    If cNote.Enabled(nIndex) And cNote(nIndex) = Area Then CurrentArea += 1
                Next
            Case "PitchNoteCount"
                For nVoice As Integer = 1 To 4
                    ' nVoice is an Integer, so this calls the voice overload below, not this one.
                    If CurrentArea(Area, nVoice) > 0 Then CurrentArea += 1
                Next
            Case "Bass"
                Return CurrentArea(Area, 1)
            Case "Tenor"
                Return CurrentArea(Area, 2)
            Case "Alto"
                Return CurrentArea(Area, 3)
            Case "Soprano"
                Return CurrentArea(Area, 4)
        End Select
    End Function

    Public Function CurrentArea(ByVal Area As Integer, ByVal Voice As Integer) As Short
        For nIndex As Integer = 1 To colNotes.Count
            If cNote.Enabled(nIndex) And cNote(nIndex) = Area And cNote.Voice(nIndex) = Voice Then CurrentArea += 1
        Next
    End Function

    ' Positionと同じ譜表にあるAreaの音符の数(移動中の音符CurNoteIndexは数えない)
    Private Function StaffNotes(ByVal Position As Short, ByVal Area As Integer) As Integer
        ' The note being moved is not counted, so dragging it within its area does not collide
        ' with itself. Positions 35 and up are the upper staff.
        For nIndex As Integer = 1 To colNotes.Count
            If nIndex <> CurNoteIndex And cNote.Enabled(nIndex) And cNote(nIndex) = Area Then
                If (cNote.Position(nIndex) >= 35) = (Position >= 35) Then StaffNotes += 1
            End If
        Next
    End Function

    ''' <summary>
    ''' 0 when a note of Voice may stand at Position in Area; otherwise the code for RangeError: 3
    ''' outside the score or on the wrong staff, 1 too high and 2 too low for the voice (Voice 0: for
    ''' the staff), 5 the staff already holds two notes there.
    ''' </summary>
    Public Function BadPosition(ByVal Position As Short, ByVal Area As Integer, ByVal Voice As Short) As Short
        Dim nUpper As Boolean = Position >= 35
        Dim nHigh As Short
        Dim nLow As Short
        ' Positions 29 to 34 are on neither staff: above 28 but below 35.
        If Area < 1 Or Area > Score.AreaCount Or Position > MaxPosition Or Position < MinPosition Or (Position > 28 And Not nUpper) Then Return 3
        ' Voices 3 and 4 belong to the upper staff, 1 and 2 to the lower.
        If (Voice >= 3 And Not nUpper) Or ((Voice = 1 Or Voice = 2) And nUpper) Then Return 3
        Select Case Voice
            Case 1
                nHigh = Score.RangeBasH : nLow = Score.RangeBasL
            Case 2
                nHigh = Score.RangeTnrH : nLow = Score.RangeTnrL
            Case 3
                nHigh = Score.RangeAltH : nLow = Score.RangeAltL
            Case 4
                nHigh = Score.RangeSopH : nLow = Score.RangeSopL
            Case Else
                If nUpper Then
                    nHigh = Score.RangeSopH : nLow = Score.RangeAltL
                Else
                    nHigh = Score.RangeTnrH : nLow = Score.RangeBasL
                End If
        End Select
        ' Ranges are compared with the pitch in the area's key, so a keyed sharp can push a
        ' position over the limit. They are checked before crowding, so a crowded out-of-range
        ' spot reports 1 or 2, not 5.
        If GetPitchNumber(Position, False, Area) > nHigh Then Return 1
        If GetPitchNumber(Position, False, Area) < nLow Then Return 2
        If StaffNotes(Position, Area) >= 2 Then Return 5
        Return 0
    End Function

    ''' <summary>
    ''' True when the staff of Position already holds two notes in Area, or another note of Area has
    ''' Voice.
    ''' </summary>
    Public Function BadPositionUD(ByVal Position As Short, ByVal Area As Integer, ByVal Voice As Short) As Boolean
        ' Checked first, so a crowded staff is bad whatever the voice.
        If StaffNotes(Position, Area) >= 2 Then Return True
        If Voice >= 1 And Voice <= 4 Then
            For nIndex As Integer = 1 To colNotes.Count
                If nIndex <> CurNoteIndex And cNote.Enabled(nIndex) And cNote(nIndex) = Area And cNote.Voice(nIndex) = Voice Then Return True
            Next
        End If
        Return False
    End Function

    Public Sub RangeError(ByVal Code As Short)
        ' 3は編集できる範囲外(203)
        If Code = 3 Then
            My.Forms.frmBase.lblMessage.Text = fMessage.StringWord(203)
        Else
            ' Codes other than 3 select messages 801, 802 and 805.
            My.Forms.frmBase.lblMessage.Text = fMessage.StringWord(800 + Code)
        End If
        Beep()
    End Sub

    ''' <summary>
    ''' The note of the same voice and pitch right after (Direction 0) or before (1) note Index, 0 when
    ''' the neighbour differs or is already tied on that side.
    ''' </summary>
    Public Function Combine_Note(ByVal Index As Integer, ByVal Direction As Short) As Integer
        Dim nVoice As Short = cNote.Voice(Index)
        Dim nArea As Integer = cNote(Index)
        Dim nNear As Integer
        ' A note without a voice is never joined.
        If nVoice <= 0 Then Return 0
        For nIndex As Integer = 1 To colNotes.Count
            If nIndex <> Index And cNote.Enabled(nIndex) And cNote.Voice(nIndex) = nVoice Then
                If Direction = 0 Then
                    ' The nearest later area of the same voice; notes in Index's own area are
                    ' skipped by the strict comparison.
                    If cNote(nIndex) > nArea And (nNear = 0 OrElse cNote(nIndex) < cNote(nNear)) Then nNear = nIndex
                Else
                    If cNote(nIndex) < nArea And (nNear = 0 OrElse cNote(nIndex) > cNote(nNear)) Then nNear = nIndex
                End If
            End If
        Next
        If nNear = 0 Then Return 0
        ' Only the nearest note is compared, so a different pitch in between stops the search even
        ' if a matching one follows.
        If cNote.PitchNumber(nNear) <> cNote.PitchNumber(Index) Then Return 0
        ' The later note already has a tie coming into it, so it cannot take another.
        If Direction = 0 And cNote.TieIndexPre(nNear) > 0 Then Return 0
        If Direction <> 0 And cNote.TieIndex(nNear) > 0 Then Return 0
        Return nNear
    End Function

    ''' <summary>
    ''' Box item k (k >= 1) shows chord colBoxItem(k); Counter 0 starts the list with the blank item.
    ''' </summary>
    Public Sub Change_ChordBox(ByVal Box As ComboBox, ByVal ChordIndex As Integer, ByVal Counter As Integer)
        If Counter = 0 Then
            ' Counter 0 resets the map while the blank is added as item 0, so item k stays paired
            ' with colBoxItem(k).
            colBoxItem.Clear()
            Box.Items.Add("")
        Else
            Box.Items.Add(fMessage.ChordName(CShort(ChordIndex)))
            colBoxItem.Add(ChordIndex)
        End If
    End Sub
#End Region

#Region "楽譜の描画"

    ''' <summary>
    ''' Ledger lines of note Index into flagScore, above or below its staff.
    ''' </summary>
    Public Sub SubLine(ByVal Canvas As PictureBox, ByVal Index As Integer)
        Dim nX As Single = cNote.LocationX(Index)
        Dim nY As Single = cNote.LocationY(Index)
        Dim nSteps As Integer = GetSteps(nY)
        Dim nPosition As Short = GetPosition(nX, nY)
        Dim nTop As Short = 19
        Dim nBottom As Short = 11
        ' Positions above 30 belong to the upper staff, whose outer lines are 49 and 41; otherwise
        ' 19 and 11.
        If nPosition > 30 Then
            nTop = 49
            nBottom = 41
        End If
        ' Odd positions are lines: position 54 gets ledgers at 51 and 53, position 52 only at 51.
        ' Inside the staff the start is past the end and nothing is drawn.
        For nLine As Integer = nTop + 2 To nPosition Step 2
            flagGraphics.DrawLine(Pens.Black, nX - NoteWidth \ 2 + 2, LineY(nLine, nSteps), nX + NoteWidth \ 2 - 2, LineY(nLine, nSteps))
        Next
        ' Below the staff the same in reverse: position 38 gets 39, position 37 gets 39 and 37.
        For nLine As Integer = nBottom - 2 To nPosition Step -2
            flagGraphics.DrawLine(Pens.Black, nX - NoteWidth \ 2 + 2, LineY(nLine, nSteps), nX + NoteWidth \ 2 - 2, LineY(nLine, nSteps))
        Next
    End Sub

    ''' <summary>
    ''' One grand staff of row Steps from X1 to X2: staff lines, the line at its start, clefs and the
    ''' key signature of Tonality.
    ''' </summary>
    Public Sub DrawStaff(ByVal Canvas As Graphics, ByVal Steps As Integer, ByVal X1 As Single, ByVal X2 As Single, ByVal Tonality As Integer)
        Dim nY As Single
        For nLine As Integer = 0 To 4
            ' Five lines each 8 px apart: positions 49, 47, 45, 43, 41 and 19 down to 11.
            nY = GetScoreY(1, Steps, False) - 1 + 8 * nLine
            Canvas.DrawLine(Pens.Black, X1, nY, X2, nY)
            nY = GetScoreY(3, Steps, False) - 1 + 8 * nLine
            Canvas.DrawLine(Pens.Black, X1, nY, X2, nY)
        Next
        ' The line that joins both staves at the row's left end.
        Canvas.DrawLine(Pens.Black, X1, LineY(49, Steps), X1, LineY(11, Steps))
        Canvas.DrawString("&", fScore, Brushes.Black, New Rectangle(X1 + 18, LineY(43, Steps), 0, 0), StringFormat)
        Canvas.DrawString("?", fScore, Brushes.Black, New Rectangle(X1 + 18, LineY(17, Steps), 0, 0), StringFormat)
        ' No more than seven signs are drawn, though KeyPitch handles keys beyond seven.
        For nSign As Integer = 0 To Math.Min(Math.Abs(Tonality), 7) - 1
            Dim nPosition As Short = SharpPosition(nSign)
            Dim sSign As String = "#"
            If Tonality < 0 Then
                nPosition = FlatPosition(nSign)
                sSign = "b"
            End If
            ' Signs start 46 px into the header and move 8 px right each; the +2 undoes
            ' PositionY's -2 so the sign is centred on its position.
            Canvas.DrawString(sSign, fScore, Brushes.Black, New Rectangle(X1 + 46 + nSign * 8, PositionY(nPosition, Steps) + 2, 0, 0), StringFormat)
            ' The lower staff's signs sit 32 positions lower, two octaves down in staff steps.
            Canvas.DrawString(sSign, fScore, Brushes.Black, New Rectangle(X1 + 46 + nSign * 8, PositionY(nPosition - 32, Steps) + 2, 0, 0), StringFormat)
        Next
    End Sub

    ''' <summary>
    ''' On fMain.picScore: clears the per-score state (colChords stays: it is loaded before the call),
    ''' lays the score out, draws it into flagScore and creates the per-area controls. With IsNew False
    ''' the chord labels are restored from colChordLabelTemp. Any other canvas (fChord.picChord) gets
    ''' one empty grand staff in the opening key.
    ''' </summary>
    Public Sub Score_Initialize(ByVal Canvas As PictureBox, Optional ByVal IsNew As Boolean = False)
        ' Keeps at least 1x1, since a Bitmap cannot have a zero size.
        If Not Canvas Is fMain.picScore Then
            Dim cBitmap As New Bitmap(Math.Max(Canvas.Width, 1), Math.Max(Canvas.Height, 1))
            Dim cGraphics As Graphics = Graphics.FromImage(cBitmap)
            cGraphics.Clear(Color.LightYellow)
            DrawStaff(cGraphics, 1, 10, Canvas.Width - 10, AreaTonality(0))
            ' Drawing is finished before the bitmap becomes the background.
            cGraphics.Dispose()
            Canvas.BackgroundImage = cBitmap
            Canvas.Invalidate()
            Exit Sub
        End If

        ' 楽譜ごとの状態を消す
        colNotes.Clear()
        ' State kept per score is cleared first, so nothing from the previous score survives into
        ' this layout.
        colSharpFlat.Clear()
        colTies.Clear()
        colTNotes.Clear()
        colTNotesIndex.Clear()
        colCorrect.Clear()
        MaxNotesIndex = 0
        MaxSharpFlatIndex = 0
        MaxTieIndex = 0
        NotesCount = 0
        CurNoteIndex = 0
        mClickIndex = 0
        CurArea = 0
        CurInsertArea = 0
        StartPlayArea = 1
        StaticCount = 0
        ' Editing is switched off for the new score.
        SetEdit(False)
        fMain.CurPosIndex = 0
        fMessage.ReMake_Message()

        ' 前の楽譜のコントロール
        Canvas.SuspendLayout()
        ' Disposing a control also takes it off picScore, so the old score's controls leave the
        ' canvas before the new ones are made.
        For Each cCollection As Collection In New Collection() {collblPos, colChordLabel, colChordBox, colKeyLabel, colKeyBox}
            For Each cControl As Control In cCollection
                cControl.Dispose()
            Next
            cCollection.Clear()
        Next
        colBoxItem.Clear()

        Dim nAreaCount As Integer = 0
        If Score.Bars > 0 Then
            nAreaCount = Score.AreaCount
            ' MaxPosition from the soprano top on the upper staff and MinPosition from the bass
            ' bottom on the lower; a score without bars keeps the previous limits.
            MaxPosition = GetPosition(Score.RangeSopH, 4)
            MinPosition = GetPosition(Score.RangeBasL, 1)
        End If
        ' Rebuilt from area 0, the opening key, to the last area.
        BuildTonality(0, True, nAreaCount)
        ' With 2 bars of 336 px: 130 + 672 = 802, so the row ends at 822.
        StepWidth = HeaderWidth + BarsPerRow() * BarWidth()

        ' 楽譜の画像
        Dim nWidth As Integer = Canvas.Parent.ClientSize.Width
        Dim nHeight As Integer = Canvas.Parent.ClientSize.Height - 50
        If Score.Bars > 0 Then
            ' Wide enough for a row with StaffLeft on both sides (842 in the example), tall enough
            ' for every row plus 10 px below (920 for 3 rows).
            nWidth = Math.Max(nWidth, CInt(StepWidth) + StaffLeft * 2)
            nHeight = Math.Max(nHeight, TopMargin + StepCount() * RowHeight + 10)
        End If
        ' The old bitmap is still picScore's background, so it is disposed only after the new one
        ' replaces it at the end.
        Dim oldScore As Bitmap = flagScore
        If flagGraphics IsNot Nothing Then flagGraphics.Dispose()
        flagScore = New Bitmap(Math.Max(nWidth, 1), Math.Max(nHeight, 1))
        flagGraphics = Graphics.FromImage(flagScore)
        flagGraphics.Clear(Color.White)
        Canvas.Size = flagScore.Size

        For nSteps As Integer = 1 To StepCount()
            ' Each row's key signature is the key of the row's first area: row 2 at 16 areas per
            ' row starts at area 17.
            DrawStaff(flagGraphics, nSteps, StaffLeft, StaffLeft + StepWidth, AreaTonality((nSteps - 1) * BarsPerRow() * AreasPerBar() + 1))
        Next
        If Score.Bars > 0 Then
            For nStaff As Integer = 0 To 1
                ' Time signature only in row 1, just before the first bar line, with numbers at
                ' positions 47 and 43 and 32 lower on the lower staff.
                flagGraphics.DrawString(CStr(Score.TimeSignature_Upper), fTime, Brushes.Black, New Rectangle(StaffLeft + HeaderWidth - 20, LineY(47 - nStaff * 32, 1), 0, 0), StringFormat)
                flagGraphics.DrawString(CStr(Score.TimeSignature_Lower), fTime, Brushes.Black, New Rectangle(StaffLeft + HeaderWidth - 20, LineY(43 - nStaff * 32, 1), 0, 0), StringFormat)
            Next
        End If

        ' 小節線
        ReDim ArrayVirticalLine(Score.Bars, 4)
        ' Entry 0 is the start of row 1 only; DrawStaff already draws a start line on every row,
        ' so it is stored here but not drawn.
        ArrayVirticalLine(0, 1) = StaffLeft
        ArrayVirticalLine(0, 2) = LineY(49, 1)
        ArrayVirticalLine(0, 3) = StaffLeft
        ArrayVirticalLine(0, 4) = LineY(11, 1)
        For nBar As Integer = 1 To Score.Bars
            ' A bar's closing line is at its left edge plus its width, in the row BarStep gives.
            ArrayVirticalLine(nBar, 1) = BarLeft(nBar) + BarWidth()
            ArrayVirticalLine(nBar, 2) = LineY(49, BarStep(nBar))
            ArrayVirticalLine(nBar, 3) = ArrayVirticalLine(nBar, 1)
            ArrayVirticalLine(nBar, 4) = LineY(11, BarStep(nBar))
            flagGraphics.DrawLine(Pens.Black, ArrayVirticalLine(nBar, 1), ArrayVirticalLine(nBar, 2), ArrayVirticalLine(nBar, 3), ArrayVirticalLine(nBar, 4))
        Next

        ' Areaごとのコントロール。調ボックスは和音ラベルの上に出るように先に加える
        Dim fPos As New Font(fMain.Font.Name, 6)
        Dim fLabel As New Font(fMain.Font.Name, 8)
        ' Floor of 1 for the Mod and \ used for beats below.
        Dim nResolution As Integer = Math.Max(CInt(Score.Resolution), 1)
        Dim nLanguage As Short = User.LanguageMusical
        ' Language 2 uses the same 5-character field of KeyString as language 0.
        If nLanguage = 2 Then nLanguage = 0
        ' Gathered so they can be added in one AddRange after the key boxes.
        Dim nControls As New List(Of Control)
        For nArea As Integer = 1 To nAreaCount
            Dim nX As Integer = NotesAreaX(nArea)
            Dim nSteps As Integer = BarStep(BarsForArea(nArea))
            Dim nTop As Integer = RowTop(nSteps)

            Dim KeyBox As New ComboBox
            With KeyBox
                .Tag = nArea
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Font = fLabel
                .ItemHeight = 17
                ' An 80 px box centred on the area at the chord label height, hidden until shown
                ' elsewhere.
                .SetBounds(nX - 40, nTop + ChordLabelTop, 80, 16)
                .Visible = False
                AddHandler .DropDownClosed, AddressOf fMain.KeyBox_DropDownClosed
                AddHandler .MouseLeave, AddressOf fMain.KeyBox_MouseLeave
            End With
            colKeyBox.Add(KeyBox)

            Dim cBox As New ChordBox
            With cBox
                .Index = nArea
                .Area = nArea
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Font = fLabel
                .SetBounds(nX - 30, nTop + ChordLabelTop, 60, 16)
                .Visible = False
                AddHandler .DropDownClosed, AddressOf fMain.ChordBox_DropDownClosed
                AddHandler .MouseLeave, AddressOf fMain.ChordBox_MouseLeave
            End With
            colChordBox.Add(cBox)
            nControls.Add(cBox)

            Dim cLabel As New ChordLabel
            With cLabel
                .Index = nArea
                .Area = nArea
                .Bar = BarsForArea(nArea)
                ' Area 10 at 8 areas per bar and Resolution 2: ((9 Mod 8) \ 2) + 1 = beat 1; area
                ' 12 gives beat 2.
                .Beat = ((nArea - 1) Mod AreasPerBar()) \ nResolution + 1
                .Steps = nSteps
                .SetBounds(nX - 15, nTop + ChordLabelTop, 30, 17)
                ' The initial bounds are remembered in DefaultLeft and DefaultWidth.
                .DefaultLeft = .Left
                .DefaultWidth = .Width
                .Font = fLabel
                .TextAlign = ContentAlignment.MiddleCenter
                .ForeColor = Color.Black
                .CheckForeColor = Color.Black
                .BackColor = clrChordDefault
                .Cursor = Cursors.Hand
                .Tag = 0
                .EnabledChordBox = True
                ' Saved label state is keyed by the area number as a string; missing areas keep
                ' the defaults.
                If Not IsNew And colChordLabelTemp.Contains(CStr(nArea)) Then
                    Dim cProp As ChordLabelPropaty = CType(colChordLabelTemp(CStr(nArea)), ChordLabelPropaty)
                    .Text = cProp.Text
                    .ChordIndex = cProp.ChordIndex
                    .Tag = cProp.Tag
                    .EnabledChordBox = cProp.Enabled
                    .Locked = (cProp.Locked <> 0)
                    .HalfCadence = cProp.HalfCadence
                    ' A disabled label takes the disabled colour even when it is also a half
                    ' cadence.
                    If Not .EnabledChordBox Then
                        .BackColor = clrChordDisable
                    ElseIf .HalfCadence Then
                        .BackColor = clrHalfCadence
                    End If
                    If .Locked Then .Cursor = Cursors.Default
                End If
                .ContextMenuStrip = fMain.BreakContextMenuStrip
                AddHandler .MouseClick, AddressOf fMain.ChordLabel_Click
                AddHandler .MouseEnter, AddressOf fMain.ChordLabel_MouseEnter
                AddHandler .MouseLeave, AddressOf fMain.ChordLabel_MouseLeave
            End With
            colChordLabel.Add(cLabel)
            nControls.Add(cLabel)

            ' 調の変わるAreaだけ調ラベルを見せる
            Dim KeyLabel As New Label
            With KeyLabel
                .Tag = nArea
                .SetBounds(nX - 25, nTop + KeyLabelTop, 50, 17)
                .Font = fLabel
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = Color.White
                ' Shown only where the key or mode differs from the area before; area 1 is
                ' compared with area 0, the opening key.
                .Visible = AreaTonality(nArea) <> AreaTonality(nArea - 1) Or AreaMinor(nArea) <> AreaMinor(nArea - 1)
                If .Visible Then
                    .Text = fIndicator.KeyString(AreaTonality(nArea), AreaMinor(nArea)).Substring(nLanguage * 5, 5).TrimEnd()
                End If
            End With
            colKeyLabel.Add(KeyLabel)
            nControls.Add(KeyLabel)

            Dim lblPos As New Label
            With lblPos
                .Tag = nArea
                ' The first area of each beat gets a taller 8 px label; the others are 6 px.
                If (nArea - 1) Mod nResolution = 0 Then
                    .SetBounds(nX - 4, nTop + PosLabelTop, 8, 8)
                Else
                    .SetBounds(nX - 4, nTop + PosLabelTop, 8, 6)
                End If
                .Font = fPos
                .TextAlign = ContentAlignment.MiddleCenter
                .BackColor = clrlblPosInit
                .ContextMenuStrip = fMain.PlayContextMenuStrip
                AddHandler .MouseClick, AddressOf fMain.lblPos_Click
            End With
            collblPos.Add(lblPos)
            nControls.Add(lblPos)
        Next
        For Each KeyBox As ComboBox In colKeyBox
            Canvas.Controls.Add(KeyBox)
        Next
        Canvas.Controls.AddRange(nControls.ToArray())
        Canvas.ResumeLayout()

        Canvas.BackgroundImage = flagScore
        Canvas.Invalidate()
        ' The replaced bitmap is freed only now, after picScore shows the new one.
        If oldScore IsNot Nothing Then oldScore.Dispose()
    End Sub
#End Region

End Module
