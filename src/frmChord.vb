Public Class frmChord

    ' The scale degree a pitch class above the tonic is written on.
    Private ReadOnly Degree() As Integer = {0, 1, 1, 2, 2, 3, 3, 4, 5, 5, 6, 6}
    Private ReadOnly Signs() As String = {"bb", "b", "n", "#", "x"}
    Private ReadOnly SignFont As New Font("Arial", 10)
    Private ReadOnly NameFont As New Font("Arial", 12, FontStyle.Bold)

    Private Sub frmChord_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Top = fIndicator.Height
        Left = 0
    End Sub

    '*************************************************************************************************
    '　処理概要　：コードの構成音を、その区間の調で表示する
    '　引数　　　：ChordIndex = コード番号, Area = 区間
    '*************************************************************************************************
    Public Sub ChordBuild(ByVal ChordIndex As Integer, ByVal Area As Integer)
        Dim Tonality As Integer = Score.Tonality(Area)
        Dim IsMinor As Boolean = Score.IsMinor(Area)
        ToolStriplblKey.Text = fMessage.StringWord(215) & fIndicator.KeyString(Score.Tonality(Area), IsMinor).Substring(User.LanguageMusical * 5, 5).TrimEnd()
        Do While Tonality > 7
            Tonality -= 12
        Loop
        Do While Tonality < -7
            Tonality += 12
        Loop

        ' The grand staff of the score's first row, as Score_Initialize draws it on picChord.
        Dim Canvas As New Bitmap(Math.Max(picChord.Width, 1), Math.Max(picChord.Height, 1))
        Using g As Graphics = Graphics.FromImage(Canvas)
            g.Clear(Color.LightYellow)
            DrawStaff(g, 1, 10, picChord.Width - 10, Tonality)
            g.DrawString(fMessage.ChordName(CShort(ChordIndex)), NameFont, Brushes.Black, 8, 4)

            Dim cChord As Chord = Chord.Find(ChordIndex)
            If cChord IsNot Nothing Then
                ' Tonic: letter and pitch class of the major key, a minor third lower in minor.
                Dim TonicLetter As Integer = ((Tonality * 4) Mod 7 + 7) Mod 7
                Dim TonicPitch As Integer = ((Tonality * 7) Mod 12 + 12) Mod 12
                If IsMinor Then
                    TonicLetter = (TonicLetter + 5) Mod 7
                    TonicPitch = (TonicPitch + 9) Mod 12
                End If
                ' Item 0 is the bass note (written F2-E3); items 1 to 5 are the chord tones
                ' (written E4-D5), each once. Unused items hold no pitch class 0-11.
                ' Positions: lower staff = diatonic step - 7, upper staff = diatonic step + 11 (C4 = 28).
                Dim Tones As New SortedList(Of Integer, String)
                For n As Integer = 0 To 5
                    Dim Pitch As Integer = cChord(n)
                    If Pitch < 0 Or Pitch > 11 Then Continue For
                    Dim Letter As Integer = (TonicLetter + Degree(Pitch)) Mod 7
                    Dim Accidental As Integer = ((TonicPitch + Pitch - NaturalStep(Letter)) Mod 12 + 18) Mod 12 - 6
                    Dim KeyAccidental As Integer = 0
                    If Tonality > 0 AndAlso Array.IndexOf(SharpOrder, CShort(Letter)) < Tonality Then KeyAccidental = 1
                    If Tonality < 0 AndAlso Array.IndexOf(FlatOrder, CShort(Letter)) < -Tonality Then KeyAccidental = -1
                    Dim Position As Integer
                    If n = 0 Then
                        Position = 21 + Letter - If(Letter >= 3, 7, 0) - 7
                    Else
                        Position = 28 + Letter + If(Letter < 2, 7, 0) + 11
                    End If
                    Tones(Position) = If(Accidental <> KeyAccidental, Signs(Accidental + 2), "")
                Next
                ' Right of the longest key signature (DrawStaff writes it from x = 56, 8 pixels a sign).
                Dim NoteX As Integer = 150
                Dim PrePosition As Integer = -10
                Dim Shifted As Boolean = False
                For Each Tone As KeyValuePair(Of Integer, String) In Tones
                    ' A second above an unshifted head is written to its right.
                    Shifted = (Tone.Key - PrePosition = 1) And Not Shifted
                    PrePosition = Tone.Key
                    Dim y As Single = PositionY(CShort(Tone.Key), 1) + 2
                    g.FillEllipse(Brushes.Black, NoteX + If(Shifted, 11, 0) - 5, y - 3.5F, 11, 7)
                    g.DrawString(Tone.Value, SignFont, Brushes.Black, NoteX - 24, y - 9)
                Next
            End If
        End Using
        picChord.BackgroundImage = Canvas
        picChord.Invalidate()
    End Sub

End Class
