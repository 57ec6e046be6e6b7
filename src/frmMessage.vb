Public Class frmMessage

    ' Texts of Messages.txt (embedded in the program), key = Kind & Index ("W14", "D20", "A3"),
    ' value = {English, Japanese}. Read on the first call, so the texts work before the form
    ' is shown.
    Private Shared Table As Dictionary(Of String, String())

    Private Sub frmMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Under the score: 22 pixels of the lower panel are left free, as SplitContainer2_SplitterMoved does.
        Location = New Point(0, 0)
        If Parent IsNot Nothing Then
            Width = Parent.Width
            Height = Parent.Height - 22
        End If
    End Sub

    Private Shared Sub Load_Table()
        Dim NewTable As New Dictionary(Of String, String())
        Try
            Using sr As New IO.StreamReader(GetType(frmMessage).Assembly.GetManifestResourceStream("Messages.txt"), System.Text.Encoding.UTF8)
                Do While sr.Peek >= 0
                    Dim sLine As String = sr.ReadLine.TrimEnd(ControlChars.Cr)
                    Dim Cells() As String = sLine.Split(ControlChars.Tab)
                    If Not sLine.StartsWith("#") And Cells.Length >= 3 Then
                        Dim Jp As String = ""
                        If Cells.Length > 3 Then Jp = Cells(3).Replace("\n", vbCrLf)
                        NewTable(Cells(0) & Cells(1).Trim) = New String() {Cells(2).Replace("\n", vbCrLf), Jp}
                    End If
                Loop
            End Using
        Catch ex As Exception
        End Try
        Table = NewTable
    End Sub

    ' Text of the table in the display language (0 English, 1 Japanese); the other language
    ' when the cell is empty; "" for an unknown number.
    Private Shared Function TableText(ByVal Kind As String, ByVal Index As Integer) As String
        Try
            If Table Is Nothing Then Load_Table()
            Dim Cells() As String = Nothing
            If Not Table.TryGetValue(Kind & CStr(Index), Cells) Then Return ""
            Dim Lang As Integer = If(User.LanguageDisplay = 1, 1, 0)
            If Cells(Lang) <> "" Then Return Cells(Lang)
            Return Cells(1 - Lang)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function StringWord(ByVal Index As Integer) As String
        Return TableText("W", Index)
    End Function

    Public Function StringDisplay(ByVal Index As Integer) As String
        Return TableText("D", Index)
    End Function

    ' Advice of the exercise (Score.Advice); "" when the table has none.
    Public Function Advice(ByVal Index As Integer) As String
        Return TableText("A", Index)
    End Function

    ' The chord's name, the same text the chord boxes list; "" for 0 or an unknown chord.
    Public Function ChordName(ByVal Index As Integer) As String
        Dim FoundChord As Chord = Chord.Find(Index)
        If FoundChord Is Nothing Then Return ""
        Return FoundChord.Name
    End Function

    '*************************************************************************************************
    '　処理概要　：楽譜全体を添削し、誤りの数をステータスバーに表示する
    '*************************************************************************************************
    Public Sub ButtonCorrect()
        If Score.Bars = 0 Then Exit Sub
        With My.Forms.frmBase
            If .nudCorrection.Value = 0 Then
                .lblMessage.Text = StringWord(503)
            Else
                Dim Count As Integer = cCorrect.Correct_All(True)
                If Count = 0 Then
                    .lblMessage.Text = StringWord(501)
                Else
                    .lblMessage.Text = StringWord(502) & CStr(Count)
                End If
            End If
        End With
        fMain.Select()
    End Sub

    '*************************************************************************************************
    '　処理概要　：colCorrect の有効な項目から誤りの一覧を作り直す
    '　　　　　　　１行 = 小節:拍  規則の文  (声部)
    '*************************************************************************************************
    Public Sub ReMake_Message()
        Dim Entries As New List(Of Correct)
        For Each Entry As Correct In colCorrect
            If Entry.Enabled Then Entries.Add(Entry)
        Next
        lstMessage.BeginUpdate()
        lstMessage.Items.Clear()
        For Each Entry As Correct In Entries.OrderBy(Function(c As Correct) c.CheckArea1)
            Dim sLine As String = ""
            If Entry.CheckArea1 >= 1 And Entry.CheckArea1 <= colChordLabel.Count Then
                Dim cLabel As ChordLabel = DirectCast(colChordLabel(Entry.CheckArea1), ChordLabel)
                sLine = CStr(cLabel.Bar) & ":" & CStr(cLabel.Beat) & "  "
            End If
            sLine &= StringWord(Entry.MessageNo)
            If Entry.Voice1 > 0 Then
                sLine &= "  (" & StringWord(Entry.Voice1 + 103)
                If Entry.Voice2 > 0 Then sLine &= ", " & StringWord(Entry.Voice2 + 103)
                sLine &= ")"
            End If
            lstMessage.Items.Add(sLine)
        Next
        lstMessage.EndUpdate()
    End Sub
End Class
