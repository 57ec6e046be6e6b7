''' <summary>
''' One tie between two notes. Each tie's data lives in the fields of its own object in colTies, keyed
''' by CStr(tie index); every indexed property addresses tie t, whichever Ties object it is called on
''' (the global Tie is such an accessor and is never in colTies). A tie index not in colTies reads as
''' 0 / False and ignores writes. Ties are never removed, only disabled, so position = index.
''' </summary>
Public Class Ties
    Public tIndex As Integer
    Private tAreaS As Integer
    Private tAreaE As Integer
    Private tBeginBar As Short
    Private tBeginStep As Short
    Private tDegreeLength1 As Single
    Private tDegreeLength2 As Single
    Private tDegreeStart1 As Single
    Private tDegreeStart2 As Single
    Private tEnabled As Boolean
    Private tHeight As Single
    Private tMultiSteps As Boolean
    Private tNoteIndex1 As Integer
    Private tNoteIndex2 As Integer
    Private tPart As Short
    Private tUL As Short
    Private tWidth1 As Single
    Private tWidth2 As Single
    Private tX1 As Single
    Private tX2 As Single
    Private tY1 As Single
    Private tY2 As Single

    Private Function TieOf(ByVal t As Integer) As Ties
        If colTies.Contains(CStr(t)) Then TieOf = CType(colTies(CStr(t)), Ties)
    End Function

    ''' <summary>
    ''' Ties note NoteA to note NoteB and draws the tie. The earlier note becomes NoteIndex1. Nothing
    ''' is done when both notes are in one area or a note already holds a tie on that side.
    ''' </summary>
    Public Sub Load(ByVal NoteA As Integer, ByVal NoteB As Integer, ByVal Canvas As PictureBox)
        Dim Note1 As Integer = NoteA
        Dim Note2 As Integer = NoteB
        If cNote(NoteB) < cNote(NoteA) Then
            Note1 = NoteB
            Note2 = NoteA
        End If
        If cNote(Note1) = cNote(Note2) Or cNote.TieIndex(Note1) > 0 Or cNote.TieIndexPre(Note2) > 0 Then Exit Sub

        Dim Index As Integer = colTies.Count + 1
        Dim cTie As New Ties
        cTie.tIndex = Index
        colTies.Add(cTie, CStr(Index))
        MaxTieIndex = Index

        With cTie
            .Enabled(Index) = True
            .NoteIndex1(Index) = Note1
            .NoteIndex2(Index) = Note2
            .AreaS(Index) = cNote(Note1)
            .AreaE(Index) = cNote(Note2)
            .MultiSteps(Index) = cNote.Steps(Note1) <> cNote.Steps(Note2)
            .BeginBar(Index) = cNote.Bar(Note1)
            .BeginStep(Index) = cNote.Steps(Note1)
        End With
        cNote.TieIndex(Note1) = Index
        cNote.TieIndexPre(Note2) = Index

        Draw_Tie(Index, Canvas)
        SetEdit(True)
    End Sub

    ''' <summary>
    ''' Removes tie t: it is disabled and unlinked from both notes, and its span is repainted.
    ''' </summary>
    Public Sub Delete(ByVal t As Integer, ByVal Canvas As PictureBox)
        Dim Note1 As Integer = NoteIndex1(t)
        ' Note_Erase clears the whole span of the note's ties but also unlinks both of them, so a
        ' tie arriving at Note1 is linked and drawn again afterwards.
        Dim PreTie As Integer = cNote.TieIndexPre(Note1)
        Note.Note_Erase(Note1, False, Canvas)
        Enabled(t) = False
        cNote.TieIndex(Note1) = 0
        cNote.TieIndexPre(NoteIndex2(t)) = 0
        If PreTie > 0 Then
            Enabled(PreTie) = True
            cNote.TieIndexPre(Note1) = PreTie
            cNote.TieIndex(NoteIndex1(PreTie)) = PreTie
            Draw_Tie(PreTie, Canvas)
        End If
        Canvas.Invalidate()
        SetEdit(True)
    End Sub

    ''' <summary>
    ''' Draws tie t from the notes' present locations.
    ''' </summary>
    Public Sub Draw_Tie(ByVal t As Integer, ByVal Canvas As PictureBox)
        Note.Tie_Paint(NoteIndex1(t), NoteIndex2(t), Canvas)
    End Sub

    Public Sub Draw_Tie(ByVal t As Integer, ByVal Note1 As Integer, ByVal Note2 As Integer, ByVal Canvas As PictureBox)
        Note.Tie_Paint(Note1, Note2, Canvas)
    End Sub

    Default Public Property Item(ByVal t As Integer) As Integer
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then Item = x.tAreaS
        End Get
        Set(ByVal Value As Integer)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tAreaS = Value
        End Set
    End Property

    ''' <summary>
    ''' Area of NoteIndex1; the same value as the default property Item.
    ''' </summary>
    Public Property AreaS(ByVal t As Integer) As Integer
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then AreaS = x.tAreaS
        End Get
        Set(ByVal Value As Integer)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tAreaS = Value
        End Set
    End Property

    ''' <summary>
    ''' Area of NoteIndex2.
    ''' </summary>
    Public Property AreaE(ByVal t As Integer) As Integer
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then AreaE = x.tAreaE
        End Get
        Set(ByVal Value As Integer)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tAreaE = Value
        End Set
    End Property

    ''' <summary>
    ''' Bar and staff row of NoteIndex1. These and the arc fields below are kept only for the file.
    ''' </summary>
    Public Property BeginBar(ByVal t As Integer) As Short
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then BeginBar = x.tBeginBar
        End Get
        Set(ByVal Value As Short)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tBeginBar = Value
        End Set
    End Property

    Public Property BeginStep(ByVal t As Integer) As Short
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then BeginStep = x.tBeginStep
        End Get
        Set(ByVal Value As Short)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tBeginStep = Value
        End Set
    End Property

    Public Property DegreeLength1(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then DegreeLength1 = x.tDegreeLength1
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tDegreeLength1 = Value
        End Set
    End Property

    Public Property DegreeLength2(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then DegreeLength2 = x.tDegreeLength2
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tDegreeLength2 = Value
        End Set
    End Property

    Public Property DegreeStart1(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then DegreeStart1 = x.tDegreeStart1
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tDegreeStart1 = Value
        End Set
    End Property

    Public Property DegreeStart2(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then DegreeStart2 = x.tDegreeStart2
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tDegreeStart2 = Value
        End Set
    End Property

    ''' <summary>
    ''' False once the tie is deleted or unlinked; the object stays in colTies.
    ''' </summary>
    Public Property Enabled(ByVal t As Integer) As Boolean
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then Enabled = x.tEnabled
        End Get
        Set(ByVal Value As Boolean)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tEnabled = Value
        End Set
    End Property

    Public Property Height(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then Height = x.tHeight
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' True when the two notes are on different staff rows; the tie is then drawn in two arcs.
    ''' </summary>
    Public Property MultiSteps(ByVal t As Integer) As Boolean
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then MultiSteps = x.tMultiSteps
        End Get
        Set(ByVal Value As Boolean)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tMultiSteps = Value
        End Set
    End Property

    ''' <summary>
    ''' The earlier note, the one the tie leaves (its TieIndex is this tie).
    ''' </summary>
    Public Property NoteIndex1(ByVal t As Integer) As Integer
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then NoteIndex1 = x.tNoteIndex1
        End Get
        Set(ByVal Value As Integer)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tNoteIndex1 = Value
        End Set
    End Property

    ''' <summary>
    ''' The later note, the one the tie arrives at (its TieIndexPre is this tie).
    ''' </summary>
    Public Property NoteIndex2(ByVal t As Integer) As Integer
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then NoteIndex2 = x.tNoteIndex2
        End Get
        Set(ByVal Value As Integer)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tNoteIndex2 = Value
        End Set
    End Property

    Public Property Part(ByVal t As Integer) As Short
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then Part = x.tPart
        End Get
        Set(ByVal Value As Short)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tPart = Value
        End Set
    End Property

    ''' <summary>
    ''' The tie's own index (tIndex).
    ''' </summary>
    Public Property TieIndex(ByVal t As Integer) As Integer
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then TieIndex = x.tIndex
        End Get
        Set(ByVal Value As Integer)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tIndex = Value
        End Set
    End Property

    Public Property ULt(ByVal t As Integer) As Short
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then ULt = x.tUL
        End Get
        Set(ByVal Value As Short)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tUL = Value
        End Set
    End Property

    Public Property Width1(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then Width1 = x.tWidth1
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tWidth1 = Value
        End Set
    End Property

    Public Property Width2(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then Width2 = x.tWidth2
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tWidth2 = Value
        End Set
    End Property

    Public Property X1t(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then X1t = x.tX1
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tX1 = Value
        End Set
    End Property

    Public Property X2t(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then X2t = x.tX2
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tX2 = Value
        End Set
    End Property

    Public Property Y1t(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then Y1t = x.tY1
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tY1 = Value
        End Set
    End Property

    Public Property Y2t(ByVal t As Integer) As Single
        Get
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then Y2t = x.tY2
        End Get
        Set(ByVal Value As Single)
            Dim x As Ties = TieOf(t)
            If x IsNot Nothing Then x.tY2 = Value
        End Set
    End Property
End Class
