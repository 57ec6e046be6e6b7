''' <summary>
''' Models a text sign drawn beside a note that raises or lowers that note's pitch number, and
''' carries that change to later notes at the same position in the same bar. Signs live in
''' colSharpFlat, added under a running MaxSharpFlatIndex, and refer to notes by index through cNote
''' and colNotes. A note's LinkItem names its own sign and its LinkOther names an earlier sign whose
''' pitch it inherits. HalfNote chooses the sign string, and HalfInterval creates the sign and
''' updates pitches. Delete runs HalfVisible to erase a sign and then HalfDisable to unlink it,
''' re-point later notes and, through recursive Delete calls, remove signs that no longer change
''' anything. Draw paints into the shared flagScore image when the canvas sits on frmMain, and
''' directly onto the control otherwise.
''' </summary>
Public Class SharpFlat
    Private sArea As Integer
    Private sBar As Integer
    Private sColor As Brush
    Private sEnabled As Boolean 'Is Disabled when Deleted
    Private sIndex As Integer
    ''' <summary>
    ''' Index of a later sign that was shifted 6 units left because it landed on this one; 0 when
    ''' there is none. HalfDisable uses it to move that sign back.
    ''' </summary>
    Private sLayer As Integer
    Private sLocationX As Single
    Private sLocationY As Single
    Private sLocked As Boolean
    Private sName As String
    ''' <summary>
    ''' Index of the note this sign belongs to, used with cNote, colNotes and Note.
    ''' </summary>
    Private sLinkNote As Integer
    Private sParent As PictureBox
    Private sPosition As Short
    ''' <summary>
    ''' Pitch offset relative to the note's default pitch, i.e. the requested step plus any offset
    ''' the note already had when the sign was made. HalfNote reads it from the earlier sign a note
    ''' is linked to.
    ''' </summary>
    Private sUpDown As Short
    Private sSlide As Single
    Private sSteps As Integer
    Private sVisible As Boolean
    ''' <summary>
    ''' Each instance creates its own Font and uses it for every glyph that Draw paints.
    ''' </summary>
    Private fNote As Font = New Font("mfont3", 40)

    Public Property Area() As Integer
        Get
            Area = sArea
        End Get
        Set(ByVal Value As Integer)
            sArea = Value
        End Set
    End Property

    Public Property Bar() As Integer
        Get
            Bar = sBar
        End Get
        Set(ByVal Value As Integer)
            sBar = Value
        End Set
    End Property

    Public Property Color() As Brush
        Get
            Color = sColor
        End Get
        Set(ByVal Value As Brush)
            sColor = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Enabled = sEnabled
        End Get
        Set(ByVal Value As Boolean)
            sEnabled = Value
        End Set
    End Property

    Public Property Index() As Integer
        Get
            Index = sIndex
        End Get
        Set(ByVal Value As Integer)
            sIndex = Value
        End Set
    End Property

    Public Property Layer() As Integer
        Get
            Layer = sLayer
        End Get
        Set(ByVal Value As Integer)
            sLayer = Value
        End Set
    End Property

    Public Property LocationX() As Single
        Get
            LocationX = sLocationX
        End Get
        Set(ByVal Value As Single)
            sLocationX = Value
        End Set
    End Property

    Public Property LocationY() As Single
        Get
            LocationY = sLocationY
        End Get
        Set(ByVal Value As Single)
            sLocationY = Value
        End Set
    End Property

    Public Property Locked() As Boolean
        Get
            Locked = sLocked
        End Get
        Set(ByVal Value As Boolean)
            sLocked = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = sName
        End Get
        Set(ByVal Value As String)
            sName = Value
        End Set
    End Property

    Public Property LinkNote() As Integer
        Get
            LinkNote = sLinkNote
        End Get
        Set(ByVal Value As Integer)
            sLinkNote = Value
        End Set
    End Property

    Public Property Parent() As PictureBox
        Get
            Parent = sParent
        End Get
        Set(ByVal Value As PictureBox)
            sParent = Value
        End Set
    End Property

    Public Property Position() As Short
        Get
            Position = sPosition
        End Get
        Set(ByVal Value As Short)
            sPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is Integer but the backing field is Short, so setting a value outside the Short
    ''' range throws an OverflowException.
    ''' </summary>
    Public Property UpDown() As Integer
        Get
            UpDown = sUpDown
        End Get
        Set(ByVal Value As Integer)
            sUpDown = Value
        End Set
    End Property

    Public Property Slide() As Single
        Get
            Slide = sSlide
        End Get
        Set(ByVal Value As Single)
            sSlide = Value
        End Set
    End Property

    Public Property Steps() As Integer
        Get
            Steps = sSteps
        End Get
        Set(ByVal Value As Integer)
            sSteps = Value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Visible = sVisible
        End Get
        Set(ByVal Value As Boolean)
            sVisible = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the sign string for shifting note Index by UpDown, or "" when no sign applies.
    ''' "Default" means the shift only returns the note to the state the bar already implies. The
    ''' result comes from a table keyed on three values: the difference between the two
    ''' GetPitchNumber variants at the note's position, the note's current offset from its default
    ''' pitch, and whether an earlier linked sign points up, down or neither.
    ''' </summary>
    Public Function HalfNote(ByVal Index As Integer, ByVal UpDown As Short, ByVal Area As Integer) As String
        Dim xLastPosition As Short
        Dim xFlatOrSharp As String
        Dim xLastPitchNumber As Short
        Dim xLastPitchUD As Short
        Dim xPosition As Short
        Dim xSharpFlat As SharpFlat

        xPosition = cNote.Position(Index)
        ' Only the values -1, 0 and 1 are handled. Any other difference skips every branch and
        ' returns "".
        xLastPosition = GetPitchNumber(xPosition, False, Area) - GetPitchNumber(xPosition, True, Area)
        xFlatOrSharp = ""
        ' Offset of the note's present pitch from the default pitch. For example, a pitch number
        ' one above the default gives 1, and only -1, 0 and 1 match a branch.
        xLastPitchNumber = cNote.PitchNumber(Index) - GetPitchNumber(xPosition, False, Area)
        ' A note with an earlier sign in the bar takes that sign's UpDown into account, so the
        ' same request can produce a different string than it would for a bare note.
        If cNote.LinkOther(Index) > 0 Then
            xSharpFlat = colSharpFlat.Item(cNote.LinkOther(Index))
            xLastPitchUD = xSharpFlat.UpDown
            If xLastPosition = 0 Then
                If xLastPitchNumber = 1 Then
                    If xLastPitchUD > 0 Then
                        If UpDown < 0 Then
                            xFlatOrSharp = "n"
                        End If
                    ElseIf xLastPitchUD < 0 Then
                        If UpDown < 0 Then
                            xFlatOrSharp = "n"
                        End If
                    Else
                        If UpDown < 0 Then
                            xFlatOrSharp = "Default"
                        End If
                    End If
                ElseIf xLastPitchNumber = -1 Then
                    If xLastPitchUD > 0 Then
                        If UpDown > 0 Then
                            xFlatOrSharp = "n"
                        End If
                    ElseIf xLastPitchUD < 0 Then
                        If UpDown > 0 Then
                            xFlatOrSharp = "n"
                        End If
                    Else
                        If UpDown > 0 Then
                            xFlatOrSharp = "Default"
                        End If
                    End If
                ElseIf xLastPitchNumber = 0 Then
                    ' The note sits at its default pitch but inherits an upward sign. Raising
                    ' again returns "Default", while lowering needs "b".
                    If xLastPitchUD > 0 Then
                        If UpDown > 0 Then
                            xFlatOrSharp = "Default"
                        Else
                            xFlatOrSharp = "b"
                        End If
                    ElseIf xLastPitchUD < 0 Then
                        If UpDown < 0 Then
                            xFlatOrSharp = "Default"
                        Else
                            xFlatOrSharp = "#"
                        End If
                    Else
                        ' The inherited sign has UpDown 0. An UpDown of 0 here falls into the Else
                        ' and yields "#".
                        If UpDown < 0 Then
                            xFlatOrSharp = "b"
                        Else
                            xFlatOrSharp = "#"
                        End If
                    End If
                End If
            ElseIf xLastPosition = 1 Then
                If xLastPitchNumber = 1 Then
                    If xLastPitchUD > 0 Then
                        If UpDown < 0 Then
                            xFlatOrSharp = "k"
                        End If
                    ElseIf xLastPitchUD < 0 Then
                        If UpDown < 0 Then
                            xFlatOrSharp = "#"
                        End If
                    Else
                        If UpDown < 0 Then
                            xFlatOrSharp = "Default"
                        End If
                    End If
                ElseIf xLastPitchNumber = -1 Then
                    If xLastPitchUD > 0 Then
                        If UpDown > 0 Then
                            xFlatOrSharp = "k"
                        End If
                    ElseIf xLastPitchUD < 0 Then
                        If UpDown > 0 Then
                            xFlatOrSharp = "#"
                        End If
                    Else
                        If UpDown > 0 Then
                            xFlatOrSharp = "Default"
                        End If
                    End If
                ElseIf xLastPitchNumber = 0 Then
                    If xLastPitchUD > 0 Then
                        If UpDown > 0 Then
                            xFlatOrSharp = "Default"
                        Else
                            xFlatOrSharp = "n"
                        End If
                    ElseIf xLastPitchUD < 0 Then
                        If UpDown < 0 Then
                            xFlatOrSharp = "Default"
                        Else
                            xFlatOrSharp = "N"
                        End If
                    Else
                        If UpDown < 0 Then
                            xFlatOrSharp = "n"
                        Else
                            xFlatOrSharp = "N"
                        End If
                    End If
                End If
            ElseIf xLastPosition = -1 Then
                If xLastPitchNumber = 1 Then
                    If xLastPitchUD > 0 Then
                        If UpDown < 0 Then
                            xFlatOrSharp = "b"
                        End If
                    ElseIf xLastPitchUD < 0 Then
                        If UpDown < 0 Then
                            xFlatOrSharp = "l"
                        End If
                    Else
                        If UpDown < 0 Then
                            xFlatOrSharp = "Default"
                        End If
                    End If
                ElseIf xLastPitchNumber = -1 Then
                    If xLastPitchUD > 0 Then
                        If UpDown > 0 Then
                            xFlatOrSharp = "b"
                        End If
                    ElseIf xLastPitchUD < 0 Then
                        If UpDown > 0 Then
                            xFlatOrSharp = "l"
                        End If
                    Else
                        If UpDown > 0 Then
                            xFlatOrSharp = "Default"
                        End If
                    End If
                ElseIf xLastPitchNumber = 0 Then
                    If xLastPitchUD > 0 Then
                        If UpDown > 0 Then
                            xFlatOrSharp = "Default"
                        Else
                            xFlatOrSharp = "/"
                        End If
                    ElseIf xLastPitchUD < 0 Then
                        If UpDown < 0 Then
                            xFlatOrSharp = "Default"
                        Else
                            xFlatOrSharp = "n"
                        End If
                    Else
                        If UpDown < 0 Then
                            xFlatOrSharp = "/"
                        Else
                            xFlatOrSharp = "n"
                        End If
                    End If
                End If
            End If
        Else
            ' With no earlier sign, the only choice left is whether a sign is needed. For example,
            ' when xLastPosition = 0 and xLastPitchNumber = 0, an UpDown of 1 gives "#", -1 gives
            ' "b", and 0 gives "".
            If xLastPosition = 0 Then
                If xLastPitchNumber = 1 Then
                    ' The note already sits one above its default, so lowering it returns it to
                    ' the default without a new glyph.
                    If UpDown < 0 Then
                        xFlatOrSharp = "Default"
                    End If
                ElseIf xLastPitchNumber = -1 Then
                    If UpDown > 0 Then
                        xFlatOrSharp = "Default"
                    End If
                ElseIf xLastPitchNumber = 0 Then
                    If UpDown > 0 Then
                        xFlatOrSharp = "#"
                    ElseIf UpDown < 0 Then
                        xFlatOrSharp = "b"
                    End If
                End If
            ElseIf xLastPosition = 1 Then
                If xLastPitchNumber = 1 Then
                    If UpDown < 0 Then
                        xFlatOrSharp = "Default"
                    End If
                ElseIf xLastPitchNumber = -1 Then
                    If UpDown > 0 Then
                        xFlatOrSharp = "Default"
                    End If
                ElseIf xLastPitchNumber = 0 Then
                    If UpDown > 0 Then
                        xFlatOrSharp = "N"
                    ElseIf UpDown < 0 Then
                        xFlatOrSharp = "n"
                    End If
                End If
            ElseIf xLastPosition = -1 Then
                If xLastPitchNumber = 1 Then
                    If UpDown < 0 Then
                        xFlatOrSharp = "Default"
                    End If
                ElseIf xLastPitchNumber = -1 Then
                    If UpDown > 0 Then
                        xFlatOrSharp = "Default"
                    End If
                ElseIf xLastPitchNumber = 0 Then
                    If UpDown > 0 Then
                        xFlatOrSharp = "n"
                    ElseIf UpDown < 0 Then
                        xFlatOrSharp = "/"
                    End If
                End If
            End If
        End If
        ' "Default" only makes sense when the note has a sign to remove. With no sign of its own,
        ' the request is dropped and the user hears a beep.
        If cNote.LinkItem(Index) = 0 And xFlatOrSharp = "Default" Then
            xFlatOrSharp = ""
            Beep()
        End If
        HalfNote = xFlatOrSharp

    End Function
    ''' <summary>
    ''' X and Y are the note's location. The glyph is drawn 9 units to its left and 2 units lower,
    ''' with a zero-size layout rectangle that serves as an anchor point.
    ''' </summary>
    Public Sub Draw(ByVal StringName As String, ByVal Color As Brush, ByVal Canvas As PictureBox, ByVal X As Single, ByVal Y As Single)
        Dim xGraphics As Graphics = Canvas.CreateGraphics
        Dim xLayout As New Rectangle(X - 9, Y + 2, 0, 0)
        ' On the main form, the glyph goes into the shared flagScore bitmap, which becomes the
        ' background, so it survives repaints. On any other parent it is drawn straight onto the
        ' control and is lost at the next repaint.
        If Canvas.Parent.Name = "frmMain" Then
            flagGraphics.DrawString(StringName, fNote, Color, xLayout, StringFormat)
            Canvas.BackgroundImage = flagScore
            Canvas.Invalidate()
        Else : xGraphics.DrawString(StringName, fNote, Color, xLayout, StringFormat)
        End If
        ' The Graphics is created and disposed on both paths, even though the frmMain path draws
        ' through flagGraphics instead.
        xGraphics.Dispose()
    End Sub
    ''' <summary>
    ''' The sign is erased before it is disabled. HalfDisable can call Delete again for other notes'
    ''' signs, so one deletion can cascade through a bar.
    ''' </summary>
    Public Sub Delete(ByVal Index As Integer, ByVal Canvas As PictureBox)
        Me.HalfVisible(Index, False)
        Me.HalfDisable(Index)
    End Sub
    ''' <summary>
    ''' Clears the sign's link from its note. It then revisits every note whose LinkOther points at
    ''' this sign, re-linking it to the nearest earlier sign in the bar or resetting it to its
    ''' default pitch.
    ''' </summary>
    Public Sub HalfDisable(ByVal Index As Integer)
        Dim xCount As Integer
        Dim xLinkItem As Integer
        Dim xCheckNote As clsNotes
        Dim xEarlierNote As clsNotes
        Dim xOtherNote As clsNotes
        Dim xNoteIndex As Integer

        Dim xSharpFlatItem As SharpFlat = colSharpFlat.Item(Index)
        xSharpFlatItem.Enabled = False
        ' A later sign was shifted left to avoid this one. With this one gone, that sign goes back
        ' to its note's location, unless it was deleted first.
        If xSharpFlatItem.Layer > 0 AndAlso colSharpFlat.Item(xSharpFlatItem.Layer).Enabled Then
            Dim xSharpFlat As SharpFlat = colSharpFlat.Item(xSharpFlatItem.Layer)
            Dim X As Single = cNote.LocationX(xSharpFlat.LinkNote)
            Dim Y As Single = cNote.LocationY(xSharpFlat.LinkNote)
            HalfMove(xSharpFlat.Index, X, Y, fMain.picScore)
        End If
        Dim xNote As clsNotes = colNotes.Item(xSharpFlatItem.LinkNote)
        With xNote
            ' Inside this With block, LinkItem is always indexed by a note number, the same way as
            ' everywhere else in the file.
            .LinkItem(xSharpFlatItem.LinkNote) = 0
            For Each xCheckNote In colNotes
                ' xCount is the 1-based position in colNotes and is used as the note index for
                ' every per-note property.
                xCount = xCount + 1
                If xCheckNote.Enabled(xCount) And xCheckNote.LinkOther(xCount) = Index Then
                    ' Placeholder only. While xLinkItem stays 0, no code reads xEarlierNote.
                    xEarlierNote = colNotes.Item(1)
                    xLinkItem = 0
                    xNoteIndex = 0
                    Dim xCountOther As Integer = 0
                    For Each xOtherNote In colNotes
                        xCountOther = xCountOther + 1
                        If xCountOther <= colNotes.Count Then
                            ' Looks for an enabled note at the same position and in the same bar
                            ' that carries its own sign and has the greatest Item below the
                            ' checked note's Item. That note is the nearest earlier sign that now
                            ' governs the checked note.
                            If xOtherNote.Enabled(xCountOther) And xOtherNote.Position(xCountOther) = xCheckNote.Position(xCount) And xOtherNote.Item(xCountOther) > xLinkItem And xOtherNote.Item(xCountOther) < xCheckNote.Item(xCount) And xOtherNote.Bar(xCountOther) = xCheckNote.Bar(xCount) And xOtherNote.LinkItem(xCountOther) > 0 Then
                                xLinkItem = xOtherNote.Item(xCountOther)
                                xNoteIndex = xOtherNote.NoteIndex(xCountOther)
                                xEarlierNote = colNotes.Item(xNoteIndex)
                            End If
                        End If
                    Next
                    If xCheckNote.LinkItem(xCount) > 0 Then
                        If xLinkItem > 0 Then
                            ' The note's own sign now only repeats the pitch the earlier sign
                            ' already gives, so the sign is deleted and the note inherits that
                            ' sign.
                            If xEarlierNote.PitchNumber(xNoteIndex) = xCheckNote.PitchNumber(xCount) Then
                                Me.Delete(.LinkItem(xCount), fMain.picScore)
                                xCheckNote.PitchNumber(xCount) = xEarlierNote.PitchNumber(xNoteIndex)
                            End If
                            xCheckNote.LinkOther(xCount) = xEarlierNote.LinkItem(xNoteIndex)
                        Else
                            ' With no earlier sign, a note whose pitch is back at its default no
                            ' longer needs its own sign. Its LinkItem is cleared and the pitch is
                            ' set to the default again.
                            If xCheckNote.PitchNumber(xCount) = GetPitchNumber(xCheckNote.Position(xCount), False, xCheckNote.Item(xCount)) Then
                                Me.Delete(.LinkItem(xCount), fMain.picScore)
                                xCheckNote.LinkItem(xCount) = 0
                                xCheckNote.PitchNumber(xCount) = GetPitchNumber(xCheckNote.Position(xCount), False, xCheckNote.Item(xCount))
                            End If
                            xCheckNote.LinkOther(xCount) = 0
                        End If
                    Else
                        ' The note had no sign of its own and only followed the deleted one. It
                        ' now takes both the pitch and the link from the earlier sign, or falls
                        ' back to its default pitch.
                        If xLinkItem > 0 Then
                            xCheckNote.LinkOther(xCount) = xEarlierNote.LinkItem(xNoteIndex)
                            xCheckNote.PitchNumber(xCount) = xEarlierNote.PitchNumber(xNoteIndex)
                        Else
                            xCheckNote.LinkOther(xCount) = 0
                            xCheckNote.PitchNumber(xCount) = GetPitchNumber(xCheckNote.Position(xCount), False, xCheckNote.Item(xCount))
                        End If
                    End If
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Erasing comes first because EraseHalf repaints the linked note's area. Drawing first would
    ''' let that repaint cover the new glyph.
    ''' </summary>
    Public Sub HalfMove(ByVal Index As Integer, ByVal X As Single, ByVal Y As Single, ByVal Canvas As PictureBox)
        Dim xSharpFlat As SharpFlat = colSharpFlat.Item(Index)
        Me.EraseHalf(Index, Canvas)
        xSharpFlat.LocationX = X
        xSharpFlat.LocationY = Y
        Draw(xSharpFlat.Name, xSharpFlat.Color, Canvas, X, Y)
    End Sub
    ''' <summary>
    ''' Shows the sign by drawing it on its stored Parent at its stored location, or hides it by
    ''' repainting over it. Visible is set either way, so the collision scan in HalfInterval skips
    ''' hidden signs.
    ''' </summary>
    Public Sub HalfVisible(ByVal Index As Integer, ByVal Visible As Boolean)
        Dim xSharpFlat As SharpFlat = colSharpFlat.Item(Index)
        With xSharpFlat
            If Visible Then
                Draw(.Name, .Color, .Parent, .LocationX, .LocationY)
                xSharpFlat.Visible = True
            Else
                xSharpFlat.Visible = False
                Me.EraseHalf(Index, .Parent)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Applies a sign named Name to note Index, changing its pitch number by UpDown, which can be
    ''' negative. Name is normally a result of HalfNote.
    ''' </summary>
    Public Sub HalfInterval(ByVal Name As String, ByVal Index As Integer, ByVal UpDown As Short)

        Dim xArea As Integer = cNote.Item(Index)
        Dim xBar As Integer = cNote.Bar(Index)
        Dim xPositon As Short = cNote.Position(Index)
        Dim xLocationX As Single = cNote.LocationX(Index)
        Dim xLocationY As Single = cNote.LocationY(Index)
        Dim xCanvas As PictureBox = fMain.picScore
        Dim xColor As Brush = Brushes.Black
        Dim xLinkItem As Integer = cNote.LinkItem(Index)
        Dim xLayer As Integer = cNote.Layer(Index)
        ' Current offset from the default pitch, folded into the new sign's UpDown below.
        Dim xPitchNumber As Short = cNote.PitchNumber(Index) - GetPitchNumber(xPositon, False, xArea)

        ' "Default" on a note that already has a sign means removing that sign. Any other
        ' non-empty name replaces the old sign, which is deleted before the new one is made.
        If Name = "Default" And xLinkItem > 0 Then
            Name = "Delete"
        ElseIf Not Name = "" And xLinkItem > 0 Then
            Me.Delete(xLinkItem, xCanvas)
        End If
        If Not Name = "Delete" Then
            ' The counter only grows, so every new sign gets an index that has not been used
            ' before.
            MaxSharpFlatIndex = MaxSharpFlatIndex + 1
            Dim xSharpFlat As New SharpFlat
            With xSharpFlat
                .Index = MaxSharpFlatIndex
                .Name = Name
                .Color = xColor
                .Parent = xCanvas
                If xLayer > 0 Then
                    ' When this note is layered with another note of a higher voice, the note
                    ' itself moves 10 units right and records that in its Slide, so the sign has
                    ' room.
                    If cNote.Voice(Index) < cNote.Voice(xLayer) Then
                        xLocationX = xLocationX + 10
                        Note.Move(Index, xLocationX, xLocationY, Brushes.Black)
                        cNote.Slide(Index) = cNote.Slide(Index) + 10
                    End If
                End If
                .LocationX = xLocationX
                .LocationY = xLocationY
                ' For example, a note already one above its default (offset 1) lowered with UpDown
                ' -1 gives a sign with UpDown 0.
                .UpDown = UpDown + xPitchNumber
                .Area = xArea
                .Bar = xBar
                .Position = xPositon
                .Enabled = True
                .Steps = cNote.Steps(Index)
                .LinkNote = Index
                Dim xCount1 As Integer
                Dim xSharpFlatItem As SharpFlat
                ' Only the first enabled, visible sign at exactly the same X and less than 16
                ' units away vertically causes a shift. For example, an existing sign at (100, 50)
                ' and a new one at (100, 60) differ by 10, so the new sign moves to X 94 and the
                ' old sign's Layer records the new index.
                For xCount1 = 1 To colSharpFlat.Count
                    xSharpFlatItem = colSharpFlat.Item(xCount1)
                    With xSharpFlatItem
                        If .Enabled And .Visible And .LocationX = xLocationX And Math.Abs(.LocationY - xLocationY) < 16 Then
                            xSharpFlat.LocationX -= 6
                            .Layer = xSharpFlat.Index
                            Exit For
                        End If
                    End With
                Next
                .Draw(Name, xColor, xCanvas, .LocationX, .LocationY)
                .Visible = True
                ' The note's LinkItem and pitch are updated only after the sign is drawn. The
                ' propagation loop below copies this new pitch.
                cNote.LinkItem(Index) = MaxSharpFlatIndex
                cNote.PitchNumber(Index) += UpDown
            End With
            colSharpFlat.Add(xSharpFlat, MaxSharpFlatIndex)
            Dim xCount2 As Integer
            Dim xNote As clsNotes
            For Each xNote In colNotes
                xCount2 += 1
                With xNote
                    ' Later notes in the same bar, at the same position and in the same voice
                    ' (Item not below this note's, and not this note itself) take this note's
                    ' pitch and link to the new sign. Any sign of their own is deleted because it
                    ' is overridden.
                    If .Enabled(xCount2) And .Position(xCount2) = xPositon And .Item(xCount2) >= xArea And .Bar(xCount2) = xBar And .Voice(xCount2) = cNote.Voice(Index) And Not .NoteIndex(xCount2) = Index Then
                        .PitchNumber(xCount2) = cNote.PitchNumber(Index)
                        .LinkOther(xCount2) = MaxSharpFlatIndex
                        If .LinkItem(xCount2) > 0 Then
                            Me.Delete(.LinkItem(xCount2), xCanvas)
                        End If
                    End If
                End With
            Next
        Else
            ' This removes the existing sign and shifts the pitch back by UpDown, without creating
            ' a glyph.
            cSharpFlat.Delete(cNote.LinkItem(Index), xCanvas)
            cNote.PitchNumber(Index) += UpDown
        End If

        ' Both branches end here, marking the score as edited and passing the note to
        ' fMain.Correct.
        SetEdit(True)
        fMain.Correct(Index)

    End Sub

    ''' <summary>
    ''' The sign's own coordinates are never used. It is cleared by having Area_Redraw repaint the
    ''' linked note's area, then repainting that note's flag and image on top.
    ''' </summary>
    Private Sub EraseHalf(ByVal Index As Integer, ByVal Canvas As PictureBox)
        Dim xNote As Integer = colSharpFlat.Item(Index).LinkNote
        Note.Area_Redraw(xNote, Canvas)
        With cNote
            Note.Note_PaintFlag(.NotesName(xNote), .LocationX(xNote), .LocationY(xNote), Canvas, Brushes.Black)
            Note.Note_Paste(xNote)
        End With
        ' The rebuilt flagScore bitmap becomes the background again, and Invalidate makes the
        ' control show the change.
        Canvas.BackgroundImage = flagScore
        Canvas.Invalidate()
    End Sub
End Class
