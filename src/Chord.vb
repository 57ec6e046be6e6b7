''' <summary>
''' One chord of the program's chord table. Its tones are pitch classes counted from the key's tonic
''' (0 = tonic, 7 = dominant): Item(0) is the bass, Item(1 to 3) root, third and fifth, and unused
''' entries hold -1, which matches no pitch class.
''' </summary>
''' <remarks>
''' Chord numbers (a minor key's chord is the same number + 1000, built on the harmonic minor scale):
'''    1 -  5  root position:                      I, II, IV, V, VI
'''   11 - 14  first inversion (third in the bass): I6, II6, IV6, V6
'''   21 - 23  second inversion (fifth in the bass): I64, IV64, V64
''' 4 / 1004 (V) is the half-cadence chord. All other numbers are undefined.
''' </remarks>
Public Class Chord
    Private Shared ReadOnly ChordNumber() As Integer = {1, 2, 3, 4, 5, 11, 12, 13, 14, 21, 22, 23}
    ' Scale degree (1 = I) and the chord tone in the bass (0 root, 1 third, 2 fifth) of each number.
    Private Shared ReadOnly ChordDegree() As Integer = {1, 2, 4, 5, 6, 1, 2, 4, 5, 1, 4, 5}
    Private Shared ReadOnly ChordInversion() As Integer = {0, 0, 0, 0, 0, 1, 1, 1, 1, 2, 2, 2}
    Private Shared ReadOnly InversionName() As String = {"", "6", "64"}
    Private Shared ReadOnly DegreeName() As String = {"I", "II", "III", "IV", "V", "VI", "VII"}
    Private Shared ReadOnly MajorScale() As Integer = {0, 2, 4, 5, 7, 9, 11}
    Private Shared ReadOnly MinorScale() As Integer = {0, 2, 3, 5, 7, 8, 11}

    Private cIndex As Integer
    Private cName As String = ""
    Private cKey() As Integer = {-1, -1, -1, -1, -1, -1}

    Public Sub New()
    End Sub

    Public Sub New(ByVal Index As Integer)
        Dim n As Integer = Array.IndexOf(ChordNumber, Index Mod 1000)
        cIndex = Index
        If n < 0 Or Index < 1 Or Index > 1999 Then Exit Sub
        Dim Scale() As Integer = MajorScale
        If Index > 1000 Then Scale = MinorScale
        Dim Degree As Integer = ChordDegree(n) - 1
        For Tone As Integer = 0 To 2
            cKey(Tone + 1) = Scale((Degree + Tone * 2) Mod 7)
        Next
        cKey(0) = cKey(ChordInversion(n) + 1)
        cName = DegreeName(Degree) & InversionName(ChordInversion(n))
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Index = cIndex
        End Get
    End Property

    ''' <summary>
    ''' Roman-numeral name, the same in both languages; "" for an undefined number.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Name = cName
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal n As Integer) As Integer
        Get
            If n >= 0 And n <= 5 Then Item = cKey(n) Else Item = -1
        End Get
    End Property

    ''' <summary>
    ''' A new Chord for a defined number, Nothing otherwise.
    ''' </summary>
    Public Shared Function Find(ByVal Index As Integer) As Chord
        Dim c As New Chord(Index)
        If c.Name = "" Then Return Nothing
        Return c
    End Function

    ''' <summary>
    ''' Adds chord Index to colChords under CStr(Index) unless it is there already. False when no
    ''' chord has that number.
    ''' </summary>
    Public Function Load(ByVal Index As Integer) As Boolean
        Dim c As Chord = Find(Index)
        If c Is Nothing Then Return False
        If Not colChords.Contains(CStr(Index)) Then colChords.Add(c, CStr(Index))
        Return True
    End Function

    ''' <summary>
    ''' Loads every chord of one mode: numbers 1 - 999 in major, 1001 - 1999 in minor.
    ''' </summary>
    Public Sub LoadMode(ByVal Minor As Boolean)
        For i As Integer = 1 To 999
            Load(i - CInt(Minor) * 1000)
        Next
    End Sub
End Class
