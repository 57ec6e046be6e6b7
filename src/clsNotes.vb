''' <summary>
''' One note of the score. Each note's data lives in the public fields of its own object in colNotes,
''' keyed by CStr(note index). Every indexed property addresses note i, whichever clsNotes object it
''' is called on (cNote holds only the newest note but reads all of them); a note index that is not in
''' colNotes reads as 0 / False / "" and ignores writes.
''' </summary>
Public Class clsNotes
    ' Field names and types as frmIO's NotePropaty; some callers read them late-bound.
    Public nArea As Integer 'Area, also the default property Item
    ''' <summary>
    ''' Fields are public and are read directly on the object NoteOf returns; the properties below
    ''' only add the lookup by note index and the 0 / False default for an index not in colNotes.
    ''' </summary>
    Public nAreaForBar As Short
    Public nBar As Integer
    Public nBeat As Short
    Public nDot As Short
    Public nDuration As Single
    ''' <summary>
    ''' Starts False, so a newly constructed note reads as disabled until a caller sets Enabled(i) =
    ''' True.
    ''' </summary>
    Public nEnabled As Boolean
    Public nFixedVoice As Boolean
    Public nHeight As Single
    ''' <summary>
    ''' Set once by New; the read-only NoteIndex property exposes it, and it is the only field this
    ''' class writes outside the property setters.
    ''' </summary>
    Public nIndex As Integer
    Public nLayer As Integer
    Public nLinkItem As Integer
    Public nLinkOther As Integer
    Public nLinkValue As Short
    Public nLocationX As Single
    Public nLocationY As Single
    Public nLocked As Boolean
    ''' <summary>
    ''' Initialised to "" so a present note returns an empty string, not Nothing, before its name is
    ''' first set; nTag, nText1 and nText2 start the same way.
    ''' </summary>
    Public nNotesName As String = ""
    Public nPitchNumber As Short
    Public nPosition As Short
    Public nSlide As Single
    Public nSteps As Integer
    Public nTag As String = ""
    ''' <summary>
    ''' Ties.Load refuses a new tie when the earlier note already has a nonzero nTieIndex or the
    ''' later note a nonzero nTieIndexPre, so a note carries at most one tie leaving it and one
    ''' arriving; Ties.Delete puts both back to 0.
    ''' </summary>
    Public nTieIndex As Integer
    Public nTieIndexPre As Integer
    Public nVisible As Boolean
    Public nVoice As Short
    ''' <summary>
    ''' nInt1 through nBol2 are spare slots: this class stores and returns them unchanged and gives
    ''' them no meaning.
    ''' </summary>
    Public nInt1 As Integer
    Public nInt2 As Integer
    Public nSing1 As Single
    Public nSing2 As Single
    Public nText1 As String = ""
    Public nText2 As String = ""
    Public nBol1 As Boolean
    Public nBol2 As Boolean

    ''' <summary>
    ''' NoteOf finds a note by its colNotes key, not by nIndex, so NoteIndex(i) returns i only if
    ''' the object was added under CStr of the same Index, e.g. New(12) stored under "12".
    ''' </summary>
    Public Sub New(ByVal Index As Integer)
        nIndex = Index
    End Sub

    Private Function NoteOf(ByVal i As Integer) As clsNotes
        ' The Contains test comes first so a missing key leaves the result as Nothing instead of
        ' raising; every property then turns that Nothing into its type's default and drops
        ' writes. The key is the text form, so note 7 is found under "7".
        If colNotes.Contains(CStr(i)) Then NoteOf = CType(colNotes(CStr(i)), clsNotes)
    End Function

    ''' <summary>
    ''' The note's area (1 to Score.AreaCount); the same value as Area.
    ''' </summary>
    Default Public Property Item(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            ' As the default property it lets callers write cNote(k) for the area; Ties.Load
            ' orders two notes by it, e.g. areas 5 and 3 make the note in area 3 NoteIndex1, and
            ' refuses a tie when both areas are equal.
            If n IsNot Nothing Then Item = n.nArea
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            ' Writes nArea, the very field Area writes, so Item and Area can never disagree.
            If n IsNot Nothing Then n.nArea = Value
        End Set
    End Property

    Public ReadOnly Property NoteIndex(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            ' Reads 0 for an index not in colNotes, since the getter's default Integer is
            ' returned.
            If n IsNot Nothing Then NoteIndex = n.nIndex
        End Get
    End Property

    Public Property Area(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Area = n.nArea
        End Get
        Set(ByVal Value As Integer)
            ' Ties.Load copies each note's area into the tie's AreaS and AreaE once, when the tie
            ' is made, so a later write here leaves those copies as they were.
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nArea = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from Area: this class never derives one from the other, so changing Area leaves
    ''' AreaForBar unchanged.
    ''' </summary>
    Public Property AreaForBar(ByVal i As Integer) As Short
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then AreaForBar = n.nAreaForBar
        End Get
        Set(ByVal Value As Short)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nAreaForBar = Value
        End Set
    End Property

    ''' <summary>
    ''' Ties.Load copies the earlier note's Bar into the tie's BeginBar when the tie is made; this
    ''' class does not update that copy afterwards.
    ''' </summary>
    Public Property Bar(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Bar = n.nBar
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nBar = Value
        End Set
    End Property

    Public Property Beat(ByVal i As Integer) As Short
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Beat = n.nBeat
        End Get
        Set(ByVal Value As Short)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nBeat = Value
        End Set
    End Property

    Public Property Dot(ByVal i As Integer) As Short
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Dot = n.nDot
        End Get
        Set(ByVal Value As Short)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nDot = Value
        End Set
    End Property

    Public Property Duration(ByVal i As Integer) As Single
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Duration = n.nDuration
        End Get
        Set(ByVal Value As Single)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nDuration = Value
        End Set
    End Property

    ''' <summary>
    ''' False once the note is deleted; the object stays in colNotes.
    ''' </summary>
    Public Property Enabled(ByVal i As Integer) As Boolean
        Get
            Dim n As clsNotes = NoteOf(i)
            ' An index never created and a deleted note both read False, so this alone cannot tell
            ' them apart.
            If n IsNot Nothing Then Enabled = n.nEnabled
        End Get
        Set(ByVal Value As Boolean)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nEnabled = Value
        End Set
    End Property

    Public Property FixedVoice(ByVal i As Integer) As Boolean
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then FixedVoice = n.nFixedVoice
        End Get
        Set(ByVal Value As Boolean)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nFixedVoice = Value
        End Set
    End Property

    Public Property Height(ByVal i As Integer) As Single
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Height = n.nHeight
        End Get
        Set(ByVal Value As Single)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Index of the partner head of a layered pair, 0 when there is none.
    ''' </summary>
    Public Property Layer(ByVal i As Integer) As Integer
        Get
            ' The value is itself a note index, so it can be passed straight back into these
            ' properties to reach the partner head.
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Layer = n.nLayer
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nLayer = Value
        End Set
    End Property

    ''' <summary>
    ''' Index in colSharpFlat of the note's own accidental, 0 when there is none.
    ''' </summary>
    Public Property LinkItem(ByVal i As Integer) As Integer
        Get
            ' Zero means no accidental and is also what an index not in colNotes reads, so a 0
            ' here does not show that the note exists.
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then LinkItem = n.nLinkItem
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nLinkItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Index in colSharpFlat of an earlier accidental that governs this note, 0 when there is none.
    ''' </summary>
    Public Property LinkOther(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then LinkOther = n.nLinkOther
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nLinkOther = Value
        End Set
    End Property

    Public Property LinkValue(ByVal i As Integer) As Short
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then LinkValue = n.nLinkValue
        End Get
        Set(ByVal Value As Short)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nLinkValue = Value
        End Set
    End Property

    Public Property LocationX(ByVal i As Integer) As Single
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then LocationX = n.nLocationX
        End Get
        Set(ByVal Value As Single)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nLocationX = Value
        End Set
    End Property

    Public Property LocationY(ByVal i As Integer) As Single
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then LocationY = n.nLocationY
        End Get
        Set(ByVal Value As Single)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nLocationY = Value
        End Set
    End Property

    Public Property Locked(ByVal i As Integer) As Boolean
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Locked = n.nLocked
        End Get
        Set(ByVal Value As Boolean)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nLocked = Value
        End Set
    End Property

    Public Property NotesName(ByVal i As Integer) As String
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then NotesName = n.nNotesName
        End Get
        Set(ByVal Value As String)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nNotesName = Value
        End Set
    End Property

    Public Property PitchNumber(ByVal i As Integer) As Short
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then PitchNumber = n.nPitchNumber
        End Get
        Set(ByVal Value As Short)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nPitchNumber = Value
        End Set
    End Property

    Public Property Position(ByVal i As Integer) As Short
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Position = n.nPosition
        End Get
        Set(ByVal Value As Short)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nPosition = Value
        End Set
    End Property

    Public Property Slide(ByVal i As Integer) As Single
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Slide = n.nSlide
        End Get
        Set(ByVal Value As Single)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nSlide = Value
        End Set
    End Property

    ''' <summary>
    ''' Ties.Load compares the two notes' Steps: unequal values, e.g. 2 and 3, set the tie's
    ''' MultiSteps, and the earlier note's value is copied into BeginStep.
    ''' </summary>
    Public Property Steps(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Steps = n.nSteps
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nSteps = Value
        End Set
    End Property

    Public Property Tag(ByVal i As Integer) As String
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Tag = n.nTag
        End Get
        Set(ByVal Value As String)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nTag = Value
        End Set
    End Property

    ''' <summary>
    ''' Index of the tie leaving this note (the note is its NoteIndex1), 0 when there is none.
    ''' </summary>
    Public Property TieIndex(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then TieIndex = n.nTieIndex
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            ' Ties.Load writes the new tie's index here only after finding 0; Ties.Delete writes
            ' 0, and when the erased note had a tie arriving, writes that tie's index back on the
            ' tie's first note.
            If n IsNot Nothing Then n.nTieIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Index of the tie arriving at this note (the note is its NoteIndex2), 0 when there is none.
    ''' </summary>
    Public Property TieIndexPre(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            ' A write here must agree with that tie's NoteIndex2: Ties.Load sets both together,
            ' and Ties.Delete writes back the value it saved before erasing the note.
            If n IsNot Nothing Then TieIndexPre = n.nTieIndexPre
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nTieIndexPre = Value
        End Set
    End Property

    Public Property Visible(ByVal i As Integer) As Boolean
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Visible = n.nVisible
        End Get
        Set(ByVal Value As Boolean)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' 1 Bass, 2 Tenor, 3 Alto, 4 Soprano; 0 unset; -1 / -2 undecided on the lower / upper staff.
    ''' </summary>
    Public Property Voice(ByVal i As Integer) As Short
        Get
            Dim n As clsNotes = NoteOf(i)
            ' 0 is also what an index not in colNotes reads, so Voice(i) = 0 does not show that
            ' note i exists.
            If n IsNot Nothing Then Voice = n.nVoice
        End Get
        Set(ByVal Value As Short)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nVoice = Value
        End Set
    End Property

    Public Property Int1(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Int1 = n.nInt1
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nInt1 = Value
        End Set
    End Property

    Public Property Int2(ByVal i As Integer) As Integer
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Int2 = n.nInt2
        End Get
        Set(ByVal Value As Integer)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nInt2 = Value
        End Set
    End Property

    Public Property Sing1(ByVal i As Integer) As Single
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Sing1 = n.nSing1
        End Get
        Set(ByVal Value As Single)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nSing1 = Value
        End Set
    End Property

    Public Property Sing2(ByVal i As Integer) As Single
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Sing2 = n.nSing2
        End Get
        Set(ByVal Value As Single)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nSing2 = Value
        End Set
    End Property

    Public Property Text1(ByVal i As Integer) As String
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Text1 = n.nText1
        End Get
        Set(ByVal Value As String)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nText1 = Value
        End Set
    End Property

    Public Property Text2(ByVal i As Integer) As String
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Text2 = n.nText2
        End Get
        Set(ByVal Value As String)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nText2 = Value
        End Set
    End Property

    Public Property Bol1(ByVal i As Integer) As Boolean
        Get
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then Bol1 = n.nBol1
        End Get
        Set(ByVal Value As Boolean)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nBol1 = Value
        End Set
    End Property

    Public Property Bol2(ByVal i As Integer) As Boolean
        Get
            Dim n As clsNotes = NoteOf(i)
            ' Last of the spare slots; like the others it lives only in its field and nothing in
            ' this class reads it.
            If n IsNot Nothing Then Bol2 = n.nBol2
        End Get
        Set(ByVal Value As Boolean)
            Dim n As clsNotes = NoteOf(i)
            If n IsNot Nothing Then n.nBol2 = Value
        End Set
    End Property
End Class
