''' <summary>
''' Shows the user where they are in the score: key names, the note under the mouse with its bar and
''' beat, and the names of the open file and its exercise. KeyString builds a 15-character string of
''' three names, each padded to 5 characters and ordered by musical language. The note Display takes
''' one 5-character slice of GetNoteString in the same layout. The note Display reads the note's
''' area, voice and pitch from cNote and the bar length from Score. Captions come from
''' fMessage.StringWord.
''' </summary>
Public Class frmIndicator

    ' Key names for tonality -7 (7 flats) to 7 (7 sharps), one list per musical language:
    ' 0 English letter names, 1 Japanese key names, 2 Italian names (the order of GetNoteString).
    Private ReadOnly KeyMajor()() As String = { _
        "Cb Gb Db Ab Eb Bb F C G D A E B F# C#".Split(" "c), _
        "変ハ長調 変ト長調 変ニ長調 変イ長調 変ホ長調 変ロ長調 ヘ長調 ハ長調 ト長調 ニ長調 イ長調 ホ長調 ロ長調 嬰ヘ長調 嬰ハ長調".Split(" "c), _
        "Dob Solb Reb Lab Mib Sib Fa Do Sol Re La Mi Si Fa# Do#".Split(" "c)}
    ''' <summary>
    ''' Indexed like KeyMajor by t + 7, so each minor key sits under the major key with the same
    ''' signature: index 7 (no sharps or flats) gives C and Am.
    ''' </summary>
    Private ReadOnly KeyMinor()() As String = { _
        "Abm Ebm Bbm Fm Cm Gm Dm Am Em Bm F#m C#m G#m D#m A#m".Split(" "c), _
        "変イ短調 変ホ短調 変ロ短調 ヘ短調 ハ短調 ト短調 ニ短調 イ短調 ホ短調 ロ短調 嬰ヘ短調 嬰ハ短調 嬰ト短調 嬰ニ短調 嬰イ短調".Split(" "c), _
        "Labm Mibm Sibm Fam Dom Solm Rem Lam Mim Sim Fa#m Do#m Sol#m Re#m La#m".Split(" "c)}

    Private Sub frmIndicator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Top = 0
        Left = 0
        lblVoice.Tag = 0
        With fMessage
            lblKeyCaption.Text = .StringWord(215)
            lblBarsCaption.Text = .StringWord(216)
            lblSample.Text = .StringWord(650)
            lblCKey.Text = .StringWord(651)
        End With
    End Sub

    '*************************************************************************************************
    '　処理概要　：調の名前 (5文字ずつ、音楽言語 0, 1, 2 の順)
    '　引数　　　：Tonality = シャープの数 (フラットは負), IsMinor = 同じ調号の短調
    '　戻り値　　：15文字
    '*************************************************************************************************
    Public Function KeyString(ByVal Tonality As Short, ByVal IsMinor As Boolean) As String
        ' Beyond 7 sharps or flats the enharmonic key 12 steps round the circle of fifths is named.
        Dim t As Integer = Tonality
        ' For example, Tonality 9 becomes t = -3, index 4, so the name is Eb (major) or Cm
        ' (minor). After both loops t lies in -7..7, so the index lies in 0..14.
        Do While t > 7
            t -= 12
        Loop
        Do While t < -7
            t += 12
        Loop
        Dim Names()() As String = If(IsMinor, KeyMinor, KeyMajor)
        KeyString = ""
        For Language As Integer = 0 To 2
            ' PadRight only pads and never cuts, so each slice stays 5 wide because no listed name
            ' is longer than 5 characters.
            KeyString &= Names(Language)(t + 7).PadRight(5)
        Next
    End Function

    '*************************************************************************************************
    '　処理概要　：マウスの下の音符を表示する
    '　引数　　　：Index = 音符の番号
    '*************************************************************************************************
    Public Sub Display(ByVal Index As Integer)
        Dim Area As Integer = cNote.Item(Index)
        ' Areas are counted from 1. With 4 beats and Resolution 2, a bar holds 8 areas, so Area 11
        ' is bar (10 \ 8) + 1 = 2, beat (2 \ 2) + 1 = 2.
        Dim AreasPerBar As Integer = Score.TimeSignature_Upper * Score.Resolution
        Dim sVoice As String = ""
        ' Voice 0 gets no prefix. A voice above 0 gets word 103 + voice, the same numbering
        ' frmMessage uses for voice names.
        If cNote.Voice(Index) > 0 Then sVoice = fMessage.StringWord(cNote.Voice(Index) + 103) & " "
        ' Takes the musical language's slice of GetNoteString and trims off its padding.
        lblNote.Text = sVoice & GetNoteString(cNote.PitchNumber(Index), Area).Substring(User.LanguageMusical * 5, 5).TrimEnd() & "  " & _
            String.Format(fMessage.StringWord(653), (Area - 1) \ AreasPerBar + 1, ((Area - 1) Mod AreasPerBar) \ Score.Resolution + 1)
    End Sub

    '*************************************************************************************************
    '　処理概要　：開いたファイルを表示する
    '　引数　　　：FileName = 課題のファイル名, FilePath = 開いたファイル, Parent = 解答の課題 ("" は課題)
    '*************************************************************************************************
    Public Sub Display(ByVal FileName As String, ByVal FilePath As String, ByVal Parent As String)
        ' Keeps only the text after the last separator, accepting either slash. A path with no
        ' separator is shown whole.
        If FilePath <> "" Then
            LFName.Text = FilePath.Substring(FilePath.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
        Else
            LFName.Text = FileName
        End If
        ' An empty Parent means the open file is itself the exercise, so the label is cleared.
        If Parent <> "" Then
            LFPath.Text = Parent.Substring(Parent.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
        Else
            LFPath.Text = ""
        End If
    End Sub

End Class
