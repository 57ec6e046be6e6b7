Public Class frmIO

#Region "Structure"


#Region "INI"
    ''' <summary>
    ''' Header written first in every saved file. OpenFiles rejects a file when the product name
    ''' differs or when either version number is higher than the values SaveFiles writes.
    ''' </summary>
    Private Structure ApplicationInfomation
        Public ProductName As String
        Public ProductVersion As Integer
        Public FileVersion As Integer
    End Structure

    ''' <summary>
    ''' One answer file found by Set_Answer. Parent holds the exercise path, and MyPathName holds
    ''' the full answer path that the combo box opens.
    ''' </summary>
    Private Structure AnswerFile
        Dim Answer As Short
        Dim Index As String
        Dim CreateDate As Date
        Dim MyName As String
        Dim MyPathName As String
        Dim Parent As String
    End Structure

    ''' <summary>
    ''' Buffer for the second record of a file. Build_Panel and Set_Answer read it to get the title,
    ''' key, time signature, bars, exercise flags and grade without loading any notes. It is read
    ''' from the position where SaveFiles wrote Score, so its fields have to line up with how that
    ''' record was written.
    ''' </summary>
    Private Structure ScorePropaty
        Dim Advice As String
        Dim Answer As Short
        Dim AreaCount As Integer
        Dim Bars As Integer
        Dim ChordAssistant As Short
        Dim Copyright As String
        Dim CorrectionLevel As Short
        Dim ExLevel As Short
        Dim FileName As String
        Dim FilePath As String
        Dim Height As Integer
        Dim ID As String
        Dim Instruments As Short
        Dim IsBase() As Boolean
        Dim IsExercises As Boolean
        Dim IsMinor() As Boolean
        Dim IsSample As Boolean
        Dim MaximumNote As Short
        Dim Parent As String
        Dim RangeSopH As Short
        Dim RangeSopL As Short
        Dim RangeAltH As Short
        Dim RangeAltL As Short
        Dim RangeTnrH As Short
        Dim RangeTnrL As Short
        Dim RangeBasH As Short
        Dim RangeBasL As Short
        Dim Resolution As Short
        Dim Tempo As Short
        Dim TimeSignature_Upper As Short
        Dim TimeSignature_Lower As Short
        Dim Title As String
        Dim Tonality() As Short
        Dim StepCount As Short
        Dim StepWidth As Integer
        Dim Width As Integer
        Dim Short1 As Short
        Dim Short2 As Short
        Dim Int1 As Integer
        Dim Int2 As Integer
        Dim Sing1 As Single
        Dim Sing2 As Single
        Dim Text1 As String
        Dim Text2 As String
        Dim Bol1 As Boolean
        Dim Bol2 As Boolean
    End Structure
#End Region

#Region "General"

    ''' <summary>
    ''' Shared buffers reused by every read and write. Each FileGet overwrites them, so their
    ''' contents reflect only the last file touched.
    ''' </summary>
    Dim AppInfo As ApplicationInfomation
    Dim ScorePro As ScorePropaty

    ''' <summary>
    ''' Build_Panel adds one item per panel to each of these collections, in the same order, so item
    ''' n of each belongs to panel n.
    ''' </summary>
    Dim colPanel As New Collection '練習問題ファイルごとのパネル、スタティック
    Dim colAnswerLabel As New Collection '解答数のラベル、スタティック
    Dim colcmbAnswer As New Collection '解答のコンボボックス、スタティック
    ''' <summary>
    ''' One Collection of AnswerFile items per panel, in panel order. A combo box's Tag (its 1-based
    ''' panel number) selects its entry here, and Set_Answer rebuilds the collection when an answer
    ''' is saved.
    ''' </summary>
    Dim colAnswerG As New Collection '解答ファイルのコレクション、１フォルダごと
    ''' <summary>
    ''' Chord tags gathered by GetOldNotes from an imported file, in file order. OpenOldFiles hands
    ''' them out to the areas that contain notes.
    ''' </summary>
    Dim colOldChord As New Collection 'オールドファイル
    Dim colOldNotes As New Collection
    Dim Answerf As AnswerFile
    ''' <summary>
    ''' Default combo back colour. It is also the colour of panels not highlighted by PanelColor and
    ''' the off phase of Timer1's blink.
    ''' </summary>
    Dim cmbAnswerColor As Color = Color.LightGray
#End Region

#Region "Literary 外部取得"
    ''' <summary>
    ''' One note as stored on disk. nLocationX and nLocationY are written, but NotePropatyGet
    ''' recomputes both from area, slide and position when loading.
    ''' </summary>
    Private Structure NotePropaty
        Dim nArea As Integer
        Dim nAreaForBar As Short
        Dim nBar As Integer
        Dim nBeat As Short
        Dim nDot As Short
        Dim nDuration As Single
        Dim nEnabled As Boolean
        Dim nFixedVoice As Boolean
        Dim nHeight As Single
        Dim nIndex As Integer
        Dim nLayer As Integer
        Dim nLinkItem As Integer
        Dim nLinkOther As Integer
        Dim nLinkValue As Short
        Dim nLocationX As Single
        Dim nLocationY As Single
        Dim nLocked As Boolean
        Dim nNotesName As String
        Dim nPitchNumber As Short
        Dim nPosition As Short
        Dim nSlide As Single
        Dim nSteps As Integer
        Dim nTag As String
        Dim nTieIndex As Integer
        Dim nTieIndexPre As Integer
        Dim nVisible As Boolean
        Dim nVoice As Short
        Dim nInt1 As Integer
        Dim nInt2 As Integer
        Dim nSing1 As Single
        Dim nSing2 As Single
        Dim nText1 As String
        Dim nText2 As String
        Dim nBol1 As Boolean
        Dim nBol2 As Boolean
    End Structure
    Dim nProp As NotePropaty

    ''' <summary>
    ''' One sharp/flat sign as stored. LinkNote is the index of the note the sign belongs to, and
    ''' the loader uses that note to place the sign horizontally.
    ''' </summary>
    Public Structure SharpFlatPropaty
        Dim Area As Integer
        Dim Bar As Integer

        Dim Enabled As Boolean
        Dim Index As Integer
        Dim Layer As Integer
        Dim LocationX As Single
        Dim LocationY As Single
        Dim Locked As Boolean
        Dim Name As String
        Dim LinkNote As Integer
        Dim Position As Short
        Dim UpDown As Short 'sPosのUpDown
        Dim Slide As Single
        Dim Steps As Integer
        Dim Visible As Boolean
    End Structure
    Dim sfPropaty As SharpFlatPropaty

    ''' <summary>
    ''' Only the chord index is stored. OpenFiles rebuilds each chord by passing this index to
    ''' cChord.Load.
    ''' </summary>
    Private Structure ChordPropaty
        Dim Index As Integer
    End Structure
    Dim cPropaty As ChordPropaty

    Dim TiePropaty As TiesPropaty
    ''' <summary>
    ''' One tie as stored. NoteIndex1 and NoteIndex2 name the tied notes, so notes must be loaded
    ''' before ties are drawn.
    ''' </summary>
    Private Structure TiesPropaty
        Dim AreaE As Integer
        Dim AreaS As Integer
        Dim DegreeLength1 As Single
        Dim DegreeLength2 As Single
        Dim DegreeStart1 As Single
        Dim DegreeStart2 As Single
        Dim BeginBar As Short
        Dim BeginStep As Short
        Dim Enabled As Boolean
        Dim Height As Single
        Dim Index As Integer
        Dim MultiSteps As Boolean
        Dim NoteIndex1 As Integer
        Dim NoteIndex2 As Integer
        Dim Part As Short
        Dim UL As Short
        Dim Width1 As Single
        Dim Width2 As Single
        Dim X1 As Single
        Dim X2 As Single
        Dim Y1 As Single
        Dim Y2 As Single
    End Structure
#End Region

#Region "Literary オールドファイル"
    Private OldfCheck As OldFileCheck
    Private OldProp As OldNoteProperty
    Private OldScore As OldScoreData

    ''' <summary>
    ''' Header of an imported legacy file, read before OldScore. Its values are not checked anywhere
    ''' in this form.
    ''' </summary>
    Private Structure OldFileCheck
        Dim AppTitle As String
        Dim FileVersion As Short
    End Structure

    ''' <summary>
    ''' One record of the imported format. LabelType decides whether GetOldNotes treats it as a note
    ''' (0) or as a chord tag (2); records of any other type are skipped.
    ''' </summary>
    Private Structure OldNoteProperty
        Dim AbsNoteNum As Short
        Dim AbsTime As Short
        Dim Alignment As Short
        Dim Appearance As Short
        Dim BackColor As Integer
        Dim BackStyle As Short
        Dim BorderStyle As Short
        Dim Caption As String
        Dim ExtInteger1 As Short
        Dim ExtInteger2 As Short
        Dim ExtString1 As String
        Dim ExtString2 As String
        Dim FontName As String
        Dim FontSize As Short
        Dim ForeColor As Integer
        Dim Height As Single
        Dim iCaption As Short
        Dim Index As Short
        Dim LabelType As Short
        Dim Left As Single
        Dim LinkItem As String
        Dim StdNoteNum As Short
        Dim Tag As String
        Dim Top As Single
        Dim Visible As Boolean
        Dim Width As Single
    End Structure

    ''' <summary>
    ''' Score data of the imported format. GetOldScore maps it onto Score, using TimeChild as beats
    ''' per bar and a single key, mode and base flag for every area.
    ''' </summary>
    Private Structure OldScoreData
        Dim Bars As Short
        Dim ChordCount As Short
        Dim EXAdvice As String '表題
        Dim EXName As String '出題者
        Dim EXText As String 's練習問題テキスト
        Dim HarfEnd As Short
        Dim intExtra1 As Short
        Dim intExtra2 As Short
        Dim IsBase As Short
        Dim IsExcercises As Short
        Dim IsMinor As Short
        Dim Key As Short
        Dim MailAddress As String
        Dim PageAddress As String
        Dim PicCount As Short
        Dim strExtra1 As String
        Dim strExtra2 As String
        Dim StrID As String
        Dim TimeChild As Short
        Dim TimeMother As Short
    End Structure

    Private Structure OldNoteTemp
        Dim Area As Integer
        Dim AreaForBar As Short
        Dim Bars As Integer
        Dim Beat As Short
        Dim Position As Short
        Dim NotesName As String
        Dim Index As Integer
        Dim PitchNumber As Short
        Dim LinkItem As Integer
        Dim LocationX As Single
        Dim LocationY As Single
        Dim Locked As Boolean
        Dim Duration As Single
        Dim Voice As Short
        Dim Enabled As Boolean
    End Structure
#End Region

#End Region

#Region "Method"

#Region "Component Sub"
    ''' <summary>
    ''' Records the folder as the user's work folder and rebuilds the panel list from the exercise
    ''' files in it.
    ''' </summary>
    Public Sub SetWorkFolder(ByVal FolderPath As String)
        User.WorkFolder = FolderPath
        Build_Panel(FolderPath)
    End Sub

    ''' <summary>
    ''' Saves the current score in place. Nothing happens unless the score has bars, a license is
    ''' active, and its ID is not the special one also tested in OpenFiles. An unsaved score, or an
    ''' imported .hm file, goes through Save As instead.
    ''' </summary>
    Public Sub Replace_Files()

        If Score.Bars > 0 And IsLicense = True And Score.ID <> "LAYLA" Then

            If Score.FilePath = "" Then
                SaveAsFiles()
            Else
                Dim MyInfo As New IO.FileInfo(Score.FilePath)
                ' Files with the .hm extension are imported legacy files. After the message they
                ' are written out as a new file, never over the original.
                If MyInfo.Extension = ".hm" Then
                    MessageBox.Show(fMessage.StringWord(317), fMessage.StringWord(62), MessageBoxButtons.OK)
                    SaveAsFiles()
                Else
                    ' An empty Parent marks an exercise rather than an answer. Here Add=True makes
                    ' ExercisesSave create the next numbered answer instead of overwriting the
                    ' exercise; an answer file itself is overwritten.
                    If Score.Parent = "" Then
                        ExercisesSave(Score.FilePath, True)
                    Else
                        ExercisesSave(Score.FilePath, False) '上書し
                    End If
                End If
            End If
        End If
        ' Focus goes back to the main score whichever branch ran.
        fMain.Select()

    End Sub

    ''' <summary>
    ''' Saves the current score as another numbered answer and then opens the new file, so the
    ''' window shows the answer just written.
    ''' </summary>
    Public Sub Add_Files()

        If Score.Bars > 0 And IsLicense = True And Score.ID <> "LAYLA" Then

            If Score.FilePath = "" Then
                SaveAsFiles()
            Else
                Dim MyInfo As New IO.FileInfo(Score.FilePath)
                If MyInfo.Extension = ".hm" Then
                    MessageBox.Show(fMessage.StringWord(317), fMessage.StringWord(62), MessageBoxButtons.OK)
                    SaveAsFiles()
                Else
                    If Score.FilePath = "" Then
                        SaveAsFiles()
                    Else
                        Dim s As String
                        ' For an answer file, the numbering is based on its exercise path.
                        ' ExercisesSave takes only the folder from this path and matches names
                        ' against Score.FileName, which it leaves unchanged, so answers stay keyed
                        ' to their exercise's name.
                        If Score.Parent = "" Then
                            s = Score.FilePath
                        Else
                            s = Score.Parent
                        End If
                        ' ExercisesSave returns the written path. It returns an empty string when
                        ' it stops, for example when answer 99 already exists, or when the save
                        ' fails.
                        Dim sresult As String = ExercisesSave(s, True) 'true add
                        If sresult <> "" Then
                            OpenFiles(sresult)
                            frmBase.lblMessage.Text = fMessage.StringWord(470)
                        End If
                    End If
                End If
            End If
        End If
        fMain.Select()
    End Sub

    ''' <summary>
    ''' Deletes the current score's file after confirmation, clears the score and rebuilds the panel
    ''' list. For an exercise, it also offers to delete the exercise's answers.
    ''' </summary>
    Public Sub Delete_Files()


        Try

            If Score.Bars > 0 Then

                ' In the build whose product name is tested here, an exercise itself cannot be
                ' deleted; only answer files can.
                If Score.Parent = "" And My.Application.Info.ProductName = "DeskTopHarmony2" Then
                    MessageBox.Show(fMessage.StringWord(303), fMessage.StringWord(63), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    fMain.Select()
                    Exit Sub
                End If

                Dim res As DialogResult = MessageBox.Show(fMessage.StringWord(304), fMessage.StringWord(63), MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If res = Windows.Forms.DialogResult.OK Then

                    Dim sPathName As String = Score.FilePath
                    Dim sFileName As String = Score.FileName
                    Dim sPacent As String = Score.Parent

                    ' Read-only files are refused before any state changes, so the score stays
                    ' loaded.
                    Dim fi As IO.FileAttributes = System.IO.File.GetAttributes(sPathName)
                    If (fi And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
                        MessageBox.Show(fMessage.StringWord(474), fMessage.StringDisplay(78), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If

                    My.Computer.FileSystem.DeleteFile(sPathName)
                    ' Bars is zeroed before re-initializing. This also blocks Replace, Add and
                    ' Save As, because they all require Bars > 0.
                    Score.Bars = 0
                    fMain.picScore.Visible = False
                    Score_Initialize(fMain.picScore, True)
                    fMain.picScore.Visible = True
                    Build_Panel(User.WorkFolder)
                    SetEdit(0)

                    If sPacent = "" Then
                        ' The Answer folder path is found by cutting the file name off the full
                        ' path. For exercise Lesson.hmn, the file Lesson_01.hmn qualifies: its
                        ' name minus the last seven characters is Lesson, and adding .hmn gives
                        ' Lesson.hmn. Only the two-digit suffix form is matched here.
                        Dim sPath As String = sPathName.Substring(0, sPathName.Length - sFileName.Length) & "Answer"
                        If My.Computer.FileSystem.DirectoryExists(sPath) Then
                            Dim colC As New Collection
                            For Each f As String In My.Computer.FileSystem.GetFiles(sPath, FileIO.SearchOption.SearchTopLevelOnly, "*.hmn")
                                Dim minfo As New IO.FileInfo(f)
                                Dim sname As String = minfo.Name
                                If sFileName = sname.Substring(0, sname.Length - 7) & ".hmn" Then colC.Add(f)
                            Next
                            ' The number of matching answers is appended to the prompt. No, the
                            ' default button, keeps them.
                            If colC.Count > 0 Then
                                Dim myres As DialogResult = MessageBox.Show(fMessage.StringWord(471) & colC.Count, fMessage.StringDisplay(78), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                                If myres = Windows.Forms.DialogResult.Yes Then
                                    For Each ob As Object In colC
                                        My.Computer.FileSystem.DeleteFile(CStr(ob))
                                    Next
                                End If
                            End If
                        End If
                    End If
                    With frmBase
                        .lblMessage.Text = fMessage.StringWord(472)

                        .EditNewToolStripButtons(0)
                        .EditNewToolStripBtn.Visible = False
                    End With

                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        fMain.Select()
    End Sub

    ''' <summary>
    ''' Lets the user pick a file and opens it. Returns True when a file was chosen, and False on
    ''' cancel, when SaveCheck refuses, or on an error.
    ''' </summary>
    Public Function OpenFiles() As Boolean

        Try

            If SaveCheck() = False Then Return False 'ファイルの保存チェック

            ' Without a remembered folder, the dialog starts in the sample stage folder under the
            ' document folder when that folder exists, and otherwise in the document folder
            ' itself.
            Dim sDefaultFolder As String = DocFolderPath & "\Exercises\Vol1\01_Standard\01_Sample\01_Stage1"
            With OpenFileDialog1
                If User.OpenFilePath = "" Then
                    If My.Computer.FileSystem.DirectoryExists(sDefaultFolder) Then
                        .InitialDirectory = sDefaultFolder
                    Else
                        .InitialDirectory = DocFolderPath
                    End If
                Else
                    .InitialDirectory = User.OpenFilePath
                End If

                .Filter = fMessage.StringWord(110)
                .FileName = ""
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim minfo As New System.IO.FileInfo(.FileName)
                    ' The .hm extension selects the legacy importer; every other extension is read
                    ' as the current format.
                    If minfo.Extension = ".hm" Then
                        OpenOldFiles(.FileName)
                    Else
                        OpenFiles(OpenFileDialog1.FileName)
                    End If
                    User.OpenFilePath = minfo.DirectoryName
                    ' Opening through the dialog is not tied to a panel, so panel highlights and
                    ' combo selections are cleared.
                    PanelReset()
                    Return True
                End If
            End With


        Catch ex As Exception

            MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

    ''' <summary>
    ''' Asks for a new name and saves the score there as a standalone exercise, returning the path
    ''' or an empty string. And binds tighter than Or, so a visible btnMore allows saving even
    ''' without bars or a license.
    ''' </summary>
    Public Function SaveAsFiles() As String
        If Score.Bars > 0 And IsLicense And Score.ID <> "LAYLA" Or fIndicator.btnMore.Visible = True Then
            Try

                ' When the freeze button is shown and its Tag reads Freeze, the user must confirm
                ' before continuing; Cancel returns an empty string.
                If frmBase.FreezeToolStripBtn.Visible = True And frmBase.FreezeToolStripBtn.Tag = "Freeze" Then
                    Dim myres As DialogResult = MessageBox.Show(fMessage.StringWord(453), fMessage.StringDisplay(64), MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                    If myres = Windows.Forms.DialogResult.Cancel Then Return ""
                End If

                With SaveFileDialog1
                    If User.SaveFilePath = "" Then
                        .InitialDirectory = DocFolderPath
                    Else
                        .InitialDirectory = User.SaveFilePath
                    End If

                    .Filter = fMessage.StringWord(110)
                    ' The score title is offered as the default file name.
                    .FileName = Score.Title

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Dim minfo As New IO.FileInfo(.FileName)
                        Dim sPath As String = minfo.DirectoryName

                        Score.FilePath = .FileName 'フォルダーまで
                        Score.FileName = minfo.Name '拡張子
                        ' Clearing Parent makes the saved copy an exercise of its own, so
                        ' Build_Panel lists it as a panel.
                        Score.Parent = ""

                        User.SaveFilePath = sPath
                        If User.WorkFolder = "" Then User.WorkFolder = sPath

                        SaveFiles(.FileName)
                        ' The panel list is rebuilt from the folder just written to, so the new
                        ' exercise appears in it.
                        Build_Panel(sPath)
                        Return .FileName
                    End If
                End With

            Catch ex As Exception

                MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return ""

            End Try
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Writes the whole score in binary: the header, then Score, then a count followed by that many
    ''' records for each of chord labels, chords, notes, sharp/flat signs and ties. OpenFiles reads
    ''' in exactly this order, so any new record must be added at the same place in both methods.
    ''' Returns True on success, or False after showing the error.
    ''' </summary>
    Private Function SaveFiles(ByVal FileName As String) As Boolean


        Dim FFileNumber As Integer = FreeFile()
        Try

            ' These three values are what OpenFiles accepts: the product name must match, and the
            ' two versions must not be higher than 2 and 1.
            AppInfo.ProductName = "DeskTopHarmony"
            AppInfo.ProductVersion = 2
            AppInfo.FileVersion = 1

            FileOpen(FFileNumber, FileName, OpenMode.Binary, OpenAccess.Write)
            FilePut(FFileNumber, AppInfo)

            FilePut(FFileNumber, Score)

            FilePut(FFileNumber, colChordLabel.Count)

            ' Each object is copied into the shared property buffer before it is written, so after
            ' the loop the buffer holds the last item.
            For i As Integer = 1 To colChordLabel.Count
                Dim cLabel As ChordLabel = CType(colChordLabel(i), ChordLabel)
                SetChordLabelPropaty(cLabel)
                FilePut(FFileNumber, cLabelPropaty)
            Next

            FilePut(FFileNumber, colChords.Count)

            For i As Integer = 1 To colChords.Count
                Dim cChord As Chord = CType(colChords(i), Chord)
                SetChordPropaty(cChord)
                FilePut(FFileNumber, cPropaty)
            Next

            FilePut(FFileNumber, colNotes.Count)

            For i As Integer = 1 To colNotes.Count
                NotePropatySet(colNotes(i).nIndex)
                FilePut(FFileNumber, nProp)
            Next

            FilePut(FFileNumber, colSharpFlat.Count)

            For i As Integer = 1 To colSharpFlat.Count
                SharpFlatPropatySet(colSharpFlat(i).Index)
                FilePut(FFileNumber, sfPropaty)
            Next

            FilePut(FFileNumber, colTies.Count)

            For i As Integer = 1 To colTies.Count
                ' Ties are stored with their loop position i as index, so after a reload they are
                ' numbered 1 to n in collection order.
                SetTiePropaty(CType(colTies(i), Ties), i)
                FilePut(FFileNumber, TiePropaty)
            Next

            ' SetEdit(0) is reached only on success, so a failed write leaves the edit state as it
            ' was.
            SetEdit(0)
            Return True

        Catch ex As Exception

            MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False 'ファイルオープンの失敗

        Finally
            ' The Finally block runs even when writing failed. It first releases the file number.
            ' Then an exercise saved while btnMore is visible, or with the ReadOnlySave setting,
            ' is marked read-only. An answer instead refreshes its exercise's combo box and count
            ' through Set_Answer with IsUpdate.
            FileClose(FFileNumber)
            If Score.Parent = "" Then
                If fIndicator.btnMore.Visible = True Or User.ReadOnlySave = True Then
                    '書込禁止モード
                    Dim fi As IO.FileAttributes = System.IO.File.GetAttributes(FileName)
                    fi = fi Or System.IO.FileAttributes.ReadOnly
                    System.IO.File.SetAttributes(FileName, fi)
                End If
            Else
                Set_Answer(Score.Parent, True) 'アップデート
            End If
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Prepares an exercise score for saving and writes it, returning the written path or an empty
    ''' string. With Add set, the target becomes the next numbered file in the Answer folder beside
    ''' FileName. For exercise scores, while frmBase's edit separator is hidden, it also grades the
    ''' score into Score.Answer before SaveFiles runs.
    ''' </summary>
    Public Function ExercisesSave(ByVal FileName As String, ByVal Add As Boolean) As String

        Dim Res As String = ""
        Dim minfo As New IO.FileInfo(FileName)
        Me.Cursor = Cursors.WaitCursor

        Try
            If Score.IsExercises = True And frmBase.EditNewToolStripSeparator.Visible = False Then
                If Add = True Then

                    ' The first answer of an exercise records the exercise path as its Parent; an
                    ' answer keeps the Parent it already has.
                    If Score.Parent = "" Then Score.Parent = FileName

                    Dim sAnswerFile As String = minfo.DirectoryName & "\Answer"

                    ' CreateDirectory succeeds when the folder already exists, so it can run on
                    ' every save.
                    My.Computer.FileSystem.CreateDirectory(sAnswerFile) 'ファイルパス作成

                    Dim sFCollection As Integer = 0

                    Dim si As Integer = 0
                    ' Finds the highest number already used by answers of this exercise, counting
                    ' both suffix forms. For Lesson.hmn, Lesson_0012.hmn yields 12 from the four
                    ' characters before .hmn, and Lesson_03.hmn yields 3 from the two characters
                    ' after the underscore. Names whose digits are not numeric are ignored.
                    For Each f As String In My.Computer.FileSystem.GetFiles(sAnswerFile, FileIO.SearchOption.SearchTopLevelOnly, "*.hmn")
                        Dim miinfo As New IO.FileInfo(f)
                        Dim NameStandard As String = miinfo.Name
                        If NameStandard.Length >= 9 AndAlso NameStandard.Substring(0, NameStandard.Length - 9) & ".hmn" = Score.FileName Then
                            Dim num As String = NameStandard.Substring(NameStandard.Length - 8, 4)
                            If IsNumeric(num) Then
                                si = CInt(num)
                                If si > sFCollection Then sFCollection = si

                            End If
                        Else
                            If NameStandard.Length >= 7 AndAlso NameStandard.Substring(0, NameStandard.Length - 7) & ".hmn" = Score.FileName Then
                                Dim num As String = NameStandard.Substring(NameStandard.Length - 6, 2)
                                If IsNumeric(num) Then
                                    si = CInt(num)
                                    If si > sFCollection Then sFCollection = si

                                End If
                            End If
                        End If
                    Next
                    ' Two-digit names end at 99, so when 99 is the highest number found, the save
                    ' is refused and an empty string is returned.
                    If sFCollection = 99 Then
                        MessageBox.Show(fMessage.StringWord(302), fMessage.StringWord(302), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return Res
                    Else
                        Dim sInfo As String = Score.FileName
                        sFCollection += 1
                        ' The new name is the exercise name minus .hmn, plus an underscore and the
                        ' next number in two digits; if the highest number found is 4, the result
                        ' is Lesson_05.hmn. The title label shows this name with an asterisk.
                        FileName = sAnswerFile & "\" & sInfo.Substring(0, sInfo.Length - 4) & "_" & Format(sFCollection, "00") & ".hmn"
                        Score.FilePath = FileName
                        Dim newinfo As New IO.FileInfo(FileName)
                        frmBase.lblTitle.Text = newinfo.Name & "*"
                    End If
                End If

                ' Correct_All runs before grading; its return value is kept to tell the two chord
                ' cases apart below.
                Dim si1 As Integer = cCorrect.Correct_All(True)
                Dim PitchNoteCount As Integer = 0
                Dim AllCount As Integer = Score.AreaCount
                ' Sums the per-area count of pitched notes. With 8 areas, a total of 8 gives
                ' Answer 0, 32 (four per area) gives 2, and any other total, such as 20, gives 1.
                ' A 2 becomes 3 when Correct_All returned 0.
                For i As Integer = 1 To AllCount
                    PitchNoteCount += CurrentArea(i, "PitchNoteCount")
                Next

                If PitchNoteCount = AllCount Then
                    Score.Answer = 0
                ElseIf PitchNoteCount = AllCount * 4 Then 'コードのアレンジ
                    Score.Answer = 2
                Else
                    Score.Answer = 1
                End If
                If Score.Answer = 2 And si1 = 0 Then Score.Answer = 3 'コードの置き換え

            End If
            ' Without Add, and outside the grading branch, the file is written to FileName exactly
            ' as given.
            If SaveFiles(FileName) = True Then
                frmBase.lblMessage.Text = fMessage.StringWord(219)
                Res = FileName
            End If


        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

        Me.Cursor = Cursors.Default
        Return Res

    End Function

    ''' <summary>
    ''' Loads a file in the current format into the score and rebuilds all objects. It then updates
    ''' menus, indicator labels, tempo and license state from the loaded Score. Any exception closes
    ''' all open files and shows the message; the cursor is restored in both cases.
    ''' </summary>
    Public Sub OpenFiles(ByVal FileName As String)

        Try

            Dim FFileNumber As Integer = FreeFile()
            Dim minfo As New IO.FileInfo(FileName)

            ' Playback is stopped before any score data is replaced.
            If fControl.TimerPlay.Enabled = True Then
                fControl.Stop_Music()
            End If
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
            ' The score picture stays hidden while the loaders paint on it. It is shown again near
            ' the end, and in each early exit.
            fMain.picScore.Visible = False
            If frmBase.lblMessage.Text <> fMessage.StringWord(43) Then
                frmBase.lblMessage.Text = fMessage.StringWord(444)
            End If
            FileOpen(FFileNumber, FileName, OpenMode.Binary, OpenAccess.Read)

            FileGet(FFileNumber, AppInfo)

            ' The header is checked before anything else is read. Each rejection restores the
            ' picture and cursor itself, because it leaves through Exit Sub.
            If AppInfo.ProductName <> "DeskTopHarmony" Then

                MsgBox(fMessage.StringWord(325))
                FileClose()
                fMain.picScore.Visible = True
                Me.Cursor = Cursors.Default
                Exit Sub

            ElseIf AppInfo.ProductVersion > 2 Then

                MsgBox(fMessage.StringWord(326)) 'フォーマットが違います
                FileClose()
                fMain.picScore.Visible = True
                Me.Cursor = Cursors.Default
                Exit Sub

            ElseIf AppInfo.FileVersion > 1 Then

                MsgBox(fMessage.StringWord(327)) 'バージョンが違います。
                FileClose()
                fMain.picScore.Visible = True
                Me.Cursor = Cursors.Default
                Exit Sub

            End If

            ' Score is overwritten in one read, so every field, including Parent and ID, comes
            ' from the file. FilePath is replaced with the real path further down.
            FileGet(FFileNumber, Score)

            Dim intCountLabel As Integer
            FileGet(FFileNumber, intCountLabel)

            ' Chord labels are held in colChordLabelTemp, keyed 1 to n, while the two
            ' Score_Initialize calls run, and are cleared right after them.
            For i As Integer = 1 To intCountLabel
                FileGet(FFileNumber, cLabelPropaty)
                colChordLabelTemp.Add(cLabelPropaty, CStr(i))
            Next

            ' Existing chords are cleared before cChord.Load adds the stored ones by index.
            colChords.Clear()
            colChordsPlus.Clear()

            Dim iCountChords As Integer
            FileGet(FFileNumber, iCountChords)

            For i As Integer = 1 To iCountChords
                FileGet(FFileNumber, cPropaty)
                cChord.Load(cPropaty.Index)
            Next

            Score_Initialize(fChord.picChord)
            frmBase.lblLicenseMes.Text = ""
            frmBase.PrgBar.Visible = True

            Score_Initialize(fMain.picScore)

            colChordLabelTemp.Clear()

            Score.FilePath = FileName
            ' The same counter variable is reused for the note, sign and tie counts. Notes are
            ' read before signs and ties because both of those look up their linked notes while
            ' loading.
            FileGet(FFileNumber, intCountLabel)

            For i As Integer = 1 To intCountLabel
                FileGet(FFileNumber, nProp)
                NotePropatyGet(nProp)
            Next

            FileGet(FFileNumber, intCountLabel)

            For i As Integer = 1 To intCountLabel
                FileGet(FFileNumber, sfPropaty)
                SharpFlatPropatyGet(sfPropaty)
            Next

            FileGet(FFileNumber, intCountLabel)

            For i As Integer = 1 To intCountLabel
                FileGet(FFileNumber, TiePropaty)
                GetTiePropaty(TiePropaty, i)
            Next

            FileClose()

            fIndicator.LFPath.Text = Score.Parent
            fIndicator.LFName.Text = Score.FileName

            ' IntBoolean1 packs three settings as decimal digits, each stored plus 2: the ninth
            ' digit gives ChangeKey, the eighth NotHarmony, and the seventh OverInterval. For
            ' 100000234 those digits are 4, 3 and 2, giving 2, 1 and 0 before assignment. The
            ' number needs at least nine digits for these substrings.
            If Score.IntBoolean1 > 0 Then
                Dim sIn1 As String = CStr(Score.IntBoolean1)
                ScorePlus.ChangeKey = (CShort(sIn1.Substring(7 + 1, 1)) - 2)
                ScorePlus.NotHarmony = CShort(sIn1.Substring(7, 1)) - 2
                ScorePlus.OverInterval = CShort(sIn1.Substring(6, 1)) - 2
            Else
                ScorePlus.ChangeKey = False
                ScorePlus.NotHarmony = False
                ScorePlus.OverInterval = False
            End If


            ' Replace is enabled only for answers, matching Replace_Files, which never overwrites
            ' an exercise.
            If Score.Parent = "" Then
                frmBase.lblTitle.Text = Score.Title
                If frmBase.ToolStripbtnNew.Visible = True Then
                    frmBase.EditNewToolStripButtons(0)
                End If
                frmBase.ReplaceRToolStripMenuItem.Enabled = False
                frmBase.ReplaceToolStripMenuItem.Enabled = False
                fIO.ReplaceToolStripMenuItem.Enabled = False
            Else
                frmBase.ReplaceRToolStripMenuItem.Enabled = True
                frmBase.ReplaceToolStripMenuItem.Enabled = True
                fIO.ReplaceToolStripMenuItem.Enabled = True
            End If
            fIO.AddAnswerAToolStripMenuItem.Enabled = True
            ' CheckNotePitch runs for every area once all notes are loaded.
            For i As Integer = 1 To Score.AreaCount
                fMain.CheckNotePitch(i)
            Next

            With frmBase
                .AddAToolStripMenuItem.Enabled = True
                .AddToolStripMenuItem.Enabled = True

                ' This overwrites the title set above for exercises, so the file name is what
                ' stays shown.
                .lblTitle.Text = My.Computer.FileSystem.GetName(FileName)
                .StatusStrip1.Items(2).ToolTipText = FileName
                .PrgBar.Visible = False
            End With

            If Score.IsExercises Then

                With frmBase

                    .LowLevelAssistLToolStripMenuItem.Enabled = True
                    .MidLevelAssistMToolStripMenuItem.Enabled = True
                    .HiLevelAssistHToolStripMenuItem.Enabled = True
                    .PackagePToolStripMenuItem.Enabled = True
                    .RealTimeRToolStripMenuItem.Enabled = True

                    ' The stored assistant and correction levels become both the maximum and the
                    ' current value, so the user can lower them but not raise them above what the
                    ' exercise allows.
                    .nudChordAssistant.Maximum = CInt(Score.ChordAssistant)
                    .nudChordAssistant.Value = CInt(Score.ChordAssistant)

                    .nudCorrection.Maximum = CInt(Score.CorrectionLevel)
                    .nudCorrection.Value = CInt(Score.CorrectionLevel)

                    ' Menu levels above the stored one are disabled. Assistant level 1 leaves only
                    ' the low assistant, 2 adds the middle one, and 3 keeps all enabled.
                    ' Correction 1 allows Package only, and 2 also allows RealTime.
                    Select Case Score.ChordAssistant
                        Case 0
                            .NoAssistNToolStripMenuItem.Select()
                            .LowLevelAssistLToolStripMenuItem.Enabled = False
                            .MidLevelAssistMToolStripMenuItem.Enabled = False
                            .HiLevelAssistHToolStripMenuItem.Enabled = False
                        Case 1
                            .LowLevelAssistLToolStripMenuItem.Select()
                            .MidLevelAssistMToolStripMenuItem.Enabled = False
                            .HiLevelAssistHToolStripMenuItem.Enabled = False

                        Case 2
                            .MidLevelAssistMToolStripMenuItem.Select()
                            .HiLevelAssistHToolStripMenuItem.Enabled = False

                        Case 3
                            .HiLevelAssistHToolStripMenuItem.Select()
                    End Select
                    Select Case Score.CorrectionLevel
                        Case 0
                            .NoCorrectionNToolStripMenuItem.Select()
                            .PackagePToolStripMenuItem.Enabled = False
                            .RealTimeRToolStripMenuItem.Enabled = False

                        Case 1
                            .PackagePToolStripMenuItem.Select()
                            .RealTimeRToolStripMenuItem.Enabled = False
                        Case 2
                            .RealTimeRToolStripMenuItem.Select()
                    End Select
                    .FixToolStripButton.Checked = User.FixLength
                    .FixToolStripButton.Enabled = True

                End With

            Else

                With frmBase
                    .FixToolStripButton.Checked = False
                    .FixToolStripButton.Text = "Auto"
                    .FixToolStripButton.Enabled = False
                End With

            End If

            ' Correction is re-run on load only for answers graded below 3, whose file name does
            ' not start with Title, when the score has a correction level. All four conditions are
            ' evaluated, so the file name needs at least five characters.
            If Score.CorrectionLevel > 0 And minfo.Name.Substring(0, 5) <> "Title" And Score.Parent <> "" And Score.Answer < 3 Then cCorrect.Correct_All(True)
            '--------------------------------------------
            fControl.nudProgramChange.Value = CInt(Score.Instruments)
            ' A tempo of 0 or less falls back to 120 BPM.
            If Score.Tempo > 0 Then
                fControl.trbTempo.Value = CInt(Score.Tempo)
            Else
                fControl.trbTempo.Value = 120
            End If
            ' The position limits come from the soprano high and bass low ranges stored in the
            ' score.
            MaxPosition = GetPosition(Score.RangeSopH, 4)
            MinPosition = GetPosition(Score.RangeBasL, 1)

            fControl.lblTempo.Text = "BPM=" & CStr(fControl.trbTempo.Value)
            fMain.picScore.Visible = True

            ' Advice holds a number into fMessage.Advice. An empty Advice, or an empty entry at
            ' that number, falls back to a general message.
            If Score.Advice <> "" Then
                If fMessage.Advice(CInt(Score.Advice)) <> "" Then
                    frmBase.lblMessage.Text = fMessage.Advice(CInt(Score.Advice))
                Else
                    frmBase.lblMessage.Text = fMessage.StringWord(316)
                End If
            Else
                frmBase.lblMessage.Text = fMessage.StringWord(316)
            End If

            ' A non-empty CommentURL shows the link label, with the address as its tooltip.
            If Score.CommentURL <> "" Then
                frmBase.lblLink.Text = fMessage.StringWord(411)
                frmBase.lblLink.Visible = True
                frmBase.lblLink.ToolTipText = Score.CommentURL
            Else
                frmBase.lblLink.Visible = False
            End If
            '---------------------
            IsLicense = False

            ' IsLicense has just been reset and is now decided from the score ID. A User_ prefix
            ' grants it when the rest of the ID is in colLocalEntry; the outer loop only requires
            ' some non-empty colLiEntry item. A Lser_ prefix checks a few fixed names against
            ' IsEntry, and other IDs need a matching stored license key and entry. The ID must
            ' have at least five characters.
            Dim sText As String = ""
            If Score.ID.Substring(0, 5) = "User_" Then
                Dim sId As String = Score.ID.Substring(5)
                For i As Integer = 1 To colLiEntry.Count
                    If colLiEntry(i) <> "" Then
                        For Each s As String In colLocalEntry
                            If s = sId Then
                                IsLicense = True
                                Exit For
                            End If
                        Next
                        If IsLicense Then Exit For
                    End If
                Next
            ElseIf Score.ID.Substring(0, 5) = "Lser_" Then
                Dim sId As String = Score.ID.Substring(5)
                Select Case sId
                    Case "TTLEWING"
                        If IsEntry("CEL2") Then IsLicense = True
                    Case "TOMBLUES"
                        If IsEntry("CEL2") Or IsEntry("CEL1") Then IsLicense = True
                    Case "Trial"
                        IsLicense = True
                End Select
            Else
                Select Case Score.ID
                    Case "OKEDAWAY"
                        If IsLicensekey(My.Settings.Vol1STDLicense) Then
                            If IsEntry("STD1") Then IsLicense = True
                        End If
                    Case "NGROWING"
                        If IsLicensekey(My.Settings.Vol1PROLicense) Then
                            If IsEntry("PRO1") Then IsLicense = True
                        End If
                    Case "WNANDOUT"
                        If IsLicensekey(My.Settings.Vol1EXLicense) Then
                            If IsEntry("EX1") Then IsLicense = True
                        End If
                    Case "EHIGHWAY"
                        If IsLicensekey(My.Settings.Vol2STDLicense) Then
                            If IsEntry("STD2") Then IsLicense = True
                        End If
                    Case "THETRUTH"
                        If IsLicensekey(My.Settings.Vol2PROLicense) Then
                            If IsEntry("PRO2") Then IsLicense = True
                        End If
                    Case "OBESOSAD"
                        If IsLicensekey(My.Settings.Vol2EXLicense) Then
                            If IsEntry("EX2") Then IsLicense = True
                        End If
                    Case "LightUser" : If IsLicensekey(My.Settings.CEL01License) Then If IsEntry("CEL1") Then IsLicense = True
                    Case "LAYLA"
                        IsLicense = True
                        Select Case Application.ProductName
                            Case "DeskTopHarmony2"
                                frmBase.lblMessage.Text = fMessage.StringWord(419)
                            Case "DeskTopHarmonyCE Light"
                                frmBase.lblMessage.Text = fMessage.StringWord(467)
                            Case "DeskTopHarmonyCE"
                                frmBase.lblMessage.Text = fMessage.StringWord(467)
                        End Select
                    ' An ID not listed here leaves IsLicense False and shows the format message.
                    Case Else
                        MessageBox.Show(fMessage.StringWord(326), fMessage.StringWord(301), MessageBoxButtons.OK)
                End Select
            End If

            ' Samples, and any file opened while btnMore is visible, are always treated as
            ' licensed.
            If Score.IsSample Or fIndicator.btnMore.Visible = True Then
                IsLicense = True
                sText = ""
            End If

            frmBase.lblLicenseMes.AutoSize = True
            ' Without a license, the license message and the add-license label are shown, except
            ' for the special ID, which sets its own message above.
            If IsLicense = True Then
                frmBase.lblLicenseMes.Text = sText
                frmBase.lblAddLicense.Visible = False
            Else
                If Score.ID <> "LAYLA" Then
                    frmBase.lblLicenseMes.Text = fMessage.StringWord(330)
                    frmBase.lblAddLicense.Visible = True
                End If
            End If


            '-----------------------
            With fIndicator
                ' KeyString holds one five-character column per musical language; LanguageMusical
                ' 1 picks characters 5 to 9, and trailing spaces are trimmed.
                .lblKeySignature.Text = .KeyString(Score.Tonality(0), Score.IsMinor(0)).Substring(User.LanguageMusical * 5, 5).TrimEnd
                .Display(Score.FileName, Score.FilePath, Score.Parent)
                .lblKeySignature.Visible = True

                .lblTitle.Text = Score.Title
                .lblBars.Text = CStr(Score.Bars)
                ' CInt(True) is -1 in Visual Basic, so a base exercise gives 104 + 0*3 = 104 and
                ' any other gives 104 + 1*3 = 107. These are the same two words Build_Panel uses.
                .lblExercises.Text = fMessage.StringWord(104 + (1 + CInt(Score.IsBase(0))) * 3)
                .txtCopyright.Text = Score.Copyright
                .UserCopyright.Text = User.Copyright
                .lblFilePath.Text = Score.FilePath
                .txtLicense.Text = Score.ID

                If Score.IsSample = True Then
                    .lblSample.Visible = True
                Else
                    .lblSample.Visible = False
                End If

                If ScorePlus.ChangeKey = True Then
                    .lblCKey.Visible = True
                Else
                    .lblCKey.Visible = False
                End If

            End With

            If frmBase.ToolStripbtnNew.Visible = True Then
                If CreatorsID(Score.Copyright) = True And Score.Parent = "" Then
                    frmBase.EditNewToolStripBtn.Visible = True
                    frmBase.ExeEditToolStripMenuItem.Visible = True
                    frmBase.ExeEditToolStripSeparator.Visible = True
                Else
                    frmBase.EditNewToolStripButtons(0)

                    frmBase.EditNewToolStripBtn.Visible = False
                    frmBase.ExeEditToolStripMenuItem.Visible = False
                    frmBase.ExeEditToolStripSeparator.Visible = False
                End If
            End If
            fChord.ToolStriplblKey.Text = ""

        Catch ex As Exception

            ' FileClose with no argument closes every file opened with FileOpen, so a failure
            ' anywhere during loading leaves no file open.
            FileClose()
            MessageBox.Show(ex.Message)

        End Try

        Me.Cursor = Cursors.Default
        fMain.Select()
    End Sub

#Region "Miscellaneous"
    ''' <summary>
    ''' Copies every property of the note with this index from cNote into the nProp buffer for
    ''' SaveFiles.
    ''' </summary>
    Private Sub NotePropatySet(ByVal Index As Integer)
        With nProp
            .nArea = cNote.Area(Index)
            .nAreaForBar = cNote.AreaForBar(Index)
            .nBar = cNote.Bar(Index)
            .nBeat = cNote.Beat(Index)
            .nDot = cNote.Dot(Index)
            .nDuration = cNote.Duration(Index)
            .nEnabled = cNote.Enabled(Index)
            .nFixedVoice = cNote.FixedVoice(Index)
            .nHeight = cNote.Height(Index)
            .nIndex = cNote.NoteIndex(Index)
            .nLayer = cNote.Layer(Index)
            .nLinkItem = cNote.LinkItem(Index)
            .nLinkOther = cNote.LinkOther(Index)
            .nLinkValue = cNote.LinkValue(Index)
            .nLocationX = cNote.LocationX(Index)
            .nLocationY = cNote.LocationY(Index)
            .nLocked = cNote.Locked(Index)
            .nNotesName = cNote.NotesName(Index)
            .nPitchNumber = cNote.PitchNumber(Index)
            .nPosition = cNote.Position(Index)
            .nSlide = cNote.Slide(Index)
            .nSteps = cNote.Steps(Index)
            .nTag = cNote.Tag(Index)
            .nTieIndex = cNote.TieIndex(Index)
            .nTieIndexPre = cNote.TieIndexPre(Index)
            .nVisible = cNote.Visible(Index)
            .nVoice = cNote.Voice(Index)
            .nInt1 = cNote.Int1(Index)
            .nInt2 = cNote.Int2(Index)
            .nSing1 = cNote.Sing1(Index)
            .nSing2 = cNote.Sing2(Index)
            .nText1 = cNote.Text1(Index)
            .nText2 = cNote.Text2(Index)
            .nBol1 = cNote.Bol1(Index)
            .nBol2 = cNote.Bol2(Index)
        End With
    End Sub

    ''' <summary>
    ''' Creates one clsNotes object per stored note, adds it to colNotes with its index as key, and
    ''' makes it the current cNote. Location is recomputed from the area and position through
    ''' NotesAreaX and NotesAreaY, plus the slide, so the stored coordinates are not used. Only
    ''' enabled notes are painted and pasted onto the score.
    ''' </summary>
    Private Sub NotePropatyGet(ByVal n As NotePropaty)

        Dim Index As Integer = n.nIndex
        Dim cNotes As New clsNotes(Index)
        colNotes.Add(cNotes, CStr(Index))
        cNote = cNotes

        With cNotes
            .Area(Index) = n.nArea
            .AreaForBar(Index) = n.nAreaForBar
            .Bar(Index) = n.nBar
            .Beat(Index) = n.nBeat
            .Dot(Index) = n.nDot
            .Duration(Index) = n.nDuration
            .Enabled(Index) = n.nEnabled
            .FixedVoice(Index) = n.nFixedVoice
            .Height(Index) = n.nHeight
            .Layer(Index) = n.nLayer
            ' Slide is assigned before LocationX because the X position adds it.
            .Slide(Index) = n.nSlide
            .LinkItem(Index) = n.nLinkItem
            .LinkOther(Index) = n.nLinkOther
            .LinkValue(Index) = n.nLinkValue
            .Position(Index) = n.nPosition
            .LocationX(Index) = NotesAreaX(.Area(Index)) + .Slide(Index)
            .LocationY(Index) = NotesAreaY(.Area(Index), CInt(.Position(Index)))
            .Locked(Index) = n.nLocked
            .NotesName(Index) = n.nNotesName
            .PitchNumber(Index) = n.nPitchNumber
            .Steps(Index) = CShort(n.nSteps)
            .Tag(Index) = n.nTag
            .TieIndex(Index) = n.nTieIndex
            .TieIndexPre(Index) = n.nTieIndexPre
            .Visible(Index) = n.nVisible
            .Voice(Index) = n.nVoice
            .Int1(Index) = n.nInt1
            .Int2(Index) = n.nInt2
            .Sing1(Index) = n.nSing1
            .Sing2(Index) = n.nSing2
            .Text1(Index) = n.nText1
            .Text2(Index) = n.nText2
            .Bol1(Index) = n.nBol1
            .Bol2(Index) = n.nBol2
            If .Enabled(Index) Then
                Note.Note_PaintFlag(.NotesName(Index), .LocationX(Index), .LocationY(Index), fMain.picScore, Brushes.Black)
                Note.Note_Paste(Index)
            End If

        End With
        ' MaxNotesIndex ends at the highest loaded index, so notes created later, as in
        ' GetOldNotes, get new indexes above it.
        If MaxNotesIndex < Index Then MaxNotesIndex = Index
    End Sub

    ''' <summary>
    ''' Copies one sharp/flat object into the sfPropaty buffer for SaveFiles; UpDown is narrowed to
    ''' Short for the stored record.
    ''' </summary>
    Private Sub SharpFlatPropatySet(ByVal Index As Integer)

        Dim pSF As SharpFlat = CType(colSharpFlat(Index), SharpFlat)

        With pSF
            sfPropaty.Area = .Area
            sfPropaty.Bar = .Bar
            sfPropaty.Enabled = .Enabled
            sfPropaty.Index = .Index
            sfPropaty.Layer = .Layer
            sfPropaty.LinkNote = .LinkNote
            sfPropaty.LocationX = .LocationX
            sfPropaty.LocationY = .LocationY
            sfPropaty.Locked = .Locked
            sfPropaty.Name = .Name
            sfPropaty.Position = .Position
            sfPropaty.Slide = .Slide
            sfPropaty.Steps = .Steps
            sfPropaty.UpDown = CShort(.UpDown)
            sfPropaty.Visible = .Visible
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds one sign from its record and adds it to colSharpFlat keyed by its index. X is taken
    ''' from the linked note's current position, so notes must be loaded first.
    ''' </summary>
    Private Sub SharpFlatPropatyGet(ByVal sf As SharpFlatPropaty)
        Dim sFlat As New SharpFlat

        With sFlat
            .Area = sf.Area
            .Bar = sf.Bar
            .Color = Brushes.Black
            .Enabled = sf.Enabled
            .Index = sf.Index
            .Layer = sf.Layer
            .Position = sf.Position
            .LinkNote = sf.LinkNote
            .LocationX = cNote.LocationX(.LinkNote)
            .LocationY = NotesAreaY(.Area, CInt(.Position))
            .Locked = sf.Locked
            .Name = sf.Name
            .Parent = fMain.picScore
            .Slide = sf.Slide
            .Steps = sf.Steps
            .UpDown = sf.UpDown
            .Visible = sf.Visible
            If MaxSharpFlatIndex < .Index Then MaxSharpFlatIndex = .Index
            ' For a visible, enabled sign, the first existing visible sign at the same X and less
            ' than 16 units away vertically makes the new one move 6 units left, and that existing
            ' sign's Layer is set to the new sign's index. Only one neighbour is handled, because
            ' the loop exits at the first hit.
            If .Enabled And .Visible Then
                Dim sf1 As SharpFlat
                For i As Integer = 1 To colSharpFlat.Count
                    sf1 = CType(colSharpFlat(i), SharpFlat)
                    With sf1
                        If .Enabled And .Visible Then
                            If .LocationX = sFlat.LocationX And Math.Abs(.LocationY - sFlat.LocationY) < 16 Then
                                sFlat.LocationX = sFlat.LocationX - 6
                                sf1.Layer = sFlat.Index
                                Exit For
                            End If
                        End If
                    End With
                Next
                sFlat.Draw(.Name, Brushes.Black, fMain.picScore, .LocationX, .LocationY)
            End If

            colSharpFlat.Add(sFlat, CStr(.Index))
        End With
    End Sub

    ''' <summary>
    ''' Fills the chord label buffer for SaveFiles; Locked is stored as an Integer, so True becomes
    ''' -1.
    ''' </summary>
    Private Sub SetChordLabelPropaty(ByVal cLabel As ChordLabel)

        With cLabelPropaty
            .Area = cLabel.Area
            .ChordIndex = cLabel.ChordIndex
            .Enabled = cLabel.EnabledChordBox
            .Locked = CInt(cLabel.Locked)
            .Steps = cLabel.Steps
            .Tag = CInt(cLabel.Tag)
            .Text = cLabel.Text
            .HalfCadence = cLabel.HalfCadence
        End With
    End Sub

    Private Sub SetChordPropaty(ByVal cChord As Chord)

        cPropaty.Index = cChord.Index

    End Sub

    ''' <summary>
    ''' Copies tie number Index from the Ties object into TiePropaty. The stored Index is the
    ''' caller's loop position, not any index the tie held before.
    ''' </summary>
    Private Sub SetTiePropaty(ByVal Tie As Ties, ByVal Index As Integer)

        With TiePropaty
            .AreaE = (Tie.AreaE(Index))
            .AreaS = (Tie(Index))
            .BeginBar = (Tie.BeginBar(Index))
            .BeginStep = (Tie.BeginStep(Index))
            .DegreeLength1 = (Tie.DegreeLength1(Index))
            .DegreeLength2 = (Tie.DegreeLength2(Index))
            .DegreeStart1 = (Tie.DegreeStart1(Index))
            .DegreeStart2 = (Tie.DegreeStart2(Index))
            .Enabled = (Tie.Enabled(Index))
            .Height = (Tie.Height(Index))
            .Index = Index
            .MultiSteps = (Tie.MultiSteps(Index))
            .NoteIndex1 = (Tie.NoteIndex1(Index))
            .NoteIndex2 = (Tie.NoteIndex2(Index))
            .Part = (Tie.Part(Index))
            .UL = Tie.ULt(Index)
            .Width1 = (Tie.Width1(Index))
            .Width2 = (Tie.Width2(Index))
            .X1 = (Tie.X1t(Index))
            .X2 = (Tie.X2t(Index))
            .Y1 = (Tie.Y1t(Index))
            .Y2 = (Tie.Y2t(Index))
        End With

    End Sub

    ''' <summary>
    ''' Creates a Ties object per stored tie, keyed by its position in the file, restores its
    ''' values, and draws it when enabled. The draw uses the two note indexes, so those notes must
    ''' already be loaded.
    ''' </summary>
    Private Sub GetTiePropaty(ByVal TieP As TiesPropaty, ByVal Index As Integer)

        Dim cTie As New Ties
        colTies.Add(cTie, CStr(Index))

        With cTie
            .AreaE(Index) = (TieP.AreaE)
            .AreaS(Index) = (TieP.AreaS)
            .BeginBar(Index) = (TieP.BeginBar)
            .BeginStep(Index) = (TieP.BeginStep)
            .DegreeLength1(Index) = (TieP.DegreeLength1)
            .DegreeLength2(Index) = (TieP.DegreeLength2)
            .DegreeStart1(Index) = (TieP.DegreeStart1)
            .DegreeStart2(Index) = (TieP.DegreeStart2)
            .Enabled(Index) = (TieP.Enabled)
            .Height(Index) = (TieP.Height)
            .MultiSteps(Index) = (TieP.MultiSteps)
            .NoteIndex1(Index) = (TieP.NoteIndex1)
            .NoteIndex2(Index) = (TieP.NoteIndex2)
            .Part(Index) = (TieP.Part)
            .TieIndex(Index) = TieP.Index
            .ULt(Index) = TieP.UL
            .Width1(Index) = (TieP.Width1)
            .Width2(Index) = (TieP.Width2)
            .X1t(Index) = (TieP.X1)
            .X2t(Index) = (TieP.X2)
            .Y1t(Index) = (TieP.Y1)
            .Y2t(Index) = (TieP.Y2)
            If .Enabled(Index) Then Tie.Draw_Tie(Index, .NoteIndex1(Index), .NoteIndex2(Index), fMain.picScore)

        End With
        ' MaxTieIndex ends at the highest tie position loaded.
        If MaxTieIndex < Index Then MaxTieIndex = Index

    End Sub

#End Region

#Region "Component Event"


    ''' <summary>
    ''' Sizes the form below fControl inside frmBase's second split panel, leaving room for the
    ''' status strip, and loads the tooltip and menu texts.
    ''' </summary>
    Private Sub frmIO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        With Me
            .Top = fControl.Height
            .Left = 0
            .Height = frmBase.SplitContainer1.Panel2.Height - fControl.Height - fBase.StatusStrip1.Height - 2
            .Width = frmBase.SplitContainer1.Panel2.Width - 50
            pnlBase.Height = .Height - ToolStrip1.Height - 10
        End With

        With fMessage

            ToolStripbtnFolder.ToolTipText = .StringWord(61)
            ToolStripSplitbtnSave.ToolTipText = .StringWord(62)
            ToolStripbtnDelete.ToolTipText = .StringWord(63)

            ReplaceToolStripMenuItem.Text = .StringWord(96)
            AddAnswerAToolStripMenuItem.Text = .StringWord(97)

            RefleshToolStripbtn.ToolTipText = .StringWord(31)
            NaviToolStripBtn.ToolTipText = .StringWord(32)

        End With
        If My.Application.Info.ProductName = "DeskTopHarmony2" Then NaviToolStripBtn.Visible = True
    End Sub


    ''' <summary>
    ''' Without a work folder, the dialog starts in the Exercises folder under the local user
    ''' application data path. A chosen folder becomes the work folder, and the panel list is
    ''' rebuilt.
    ''' </summary>
    Private Sub ToolStripbtnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripbtnFolder.Click
        If User.WorkFolder <> "" Then
            FolderBrowserDialog1.SelectedPath = User.WorkFolder
        Else
            FolderBrowserDialog1.SelectedPath = Application.LocalUserAppDataPath & "\Exercises"
        End If

        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim FilePath As String = FolderBrowserDialog1.SelectedPath
            User.WorkFolder = FilePath
            Build_Panel(FilePath)
        End If
        fMain.Select()
    End Sub

    ''' <summary>
    ''' Collects the answer files of one exercise from the Answer folder beside it and returns them
    ''' as AnswerFile items, in the order GetFiles yields them. It also refills that exercise's
    ''' combo box with the date and grade of each answer and colours its count label. With IsUpdate,
    ''' it replaces that exercise's list in colAnswerG.
    ''' </summary>
    Private Function Set_Answer(ByVal FileName As String, ByVal IsUpdate As Boolean) As Collection
        'パスの作成

        Dim minfo As New IO.FileInfo(FileName)
        Dim sAnswer As String = minfo.DirectoryName & "\Answer"

        Dim colName As New Collection

        Dim ANS(1) As Short

        If My.Computer.FileSystem.DirectoryExists(sAnswer) Then
            For Each f As String In My.Computer.FileSystem.GetFiles(sAnswer, FileIO.SearchOption.SearchTopLevelOnly, "*.hmn")
                Dim mybinfo As New IO.FileInfo(f)
                Dim s As String = mybinfo.Name
                Dim si As Short = 0

                ' Sets how many characters to strip. For exercise Lesson.hmn, Lesson_0001.hmn
                ' gives 9 (four digits) and Lesson_01.hmn gives 7 (two digits). When neither
                ' suffix form applies, si stays 0 and the whole name with .hmn appended is
                ' compared.
                If s.Length >= 9 AndAlso IsNumeric(s.Substring(s.Length - 8, 4)) Then
                    If s.Substring(0, s.Length - 9) & ".hmn" = minfo.Name Then si = 9
                ElseIf s.Length >= 7 AndAlso IsNumeric(s.Substring(s.Length - 6, 2)) Then
                    If s.Substring(0, s.Length - 7) & ".hmn" = minfo.Name Then si = 7
                End If
                If minfo.Name = mybinfo.Name.Substring(0, mybinfo.Name.Length - si) & ".hmn" Then
                    Dim aFile As New AnswerFile
                    With aFile
                        .Parent = FileName
                        .CreateDate = mybinfo.LastWriteTime
                        .MyName = mybinfo.Name
                        .MyPathName = f
                        colName.Add(aFile)
                    End With
                End If
            Next
        End If

        ' Only the combo whose panel Tag equals FileName is refilled. Item 0 stands for the
        ' exercise itself and items 1 to n follow colName, so a selected index maps straight onto
        ' the 1-based collection.
        For Each cmb As ComboBox In colcmbAnswer
            With cmb
                If .Parent.Tag = FileName Then
                    .Items.Clear()
                    .Items.Add(fMessage.StringWord(98))
                    If colName.Count > 0 Then
                        For i As Integer = 1 To colName.Count
                            Dim myAnswerFile As AnswerFile = colName(i)
                            Dim sAnswerL As String = ""
                            Dim FFileNumber As Integer = FreeFile()
                            ' Each answer's header and score record are read to get its Answer
                            ' grade; the file is closed in Finally even if a read fails.
                            FileOpen(FFileNumber, myAnswerFile.MyPathName, OpenMode.Binary)
                            Try
                                FileGet(FFileNumber, AppInfo)
                                FileGet(FFileNumber, ScorePro)
                            Finally
                                FileClose()
                            End Try

                            ' Grades 0 to 2 count toward ANS(0) and grade 3 toward ANS(1). Other
                            ' values add nothing and leave the grade text empty.
                            Select Case ScorePro.Answer
                                Case 0
                                    sAnswerL = fMessage.StringWord(305)
                                    ANS(0) += 1
                                Case 1
                                    sAnswerL = fMessage.StringWord(306)
                                    ANS(0) += 1
                                Case 2
                                    sAnswerL = fMessage.StringWord(307)
                                    ANS(0) += 1
                                Case 3
                                    sAnswerL = fMessage.StringWord(315) 'コードの置き換え
                                    ANS(1) += 1
                            End Select

                            ' The invariant format keeps the date separators the same whatever the
                            ' system culture is.
                            Dim sText As String = myAnswerFile.CreateDate.ToString("yyyy/M/d H:mm", System.Globalization.DateTimeFormatInfo.InvariantInfo) & " " & sAnswerL
                            .Items.Add(sText)
                        Next
                        ' Collection items cannot be replaced in place, so colAnswerG is rebuilt
                        ' with colName at the combo's Tag position and every other list kept.
                        If IsUpdate = True Then
                            Dim colB As New Collection
                            For i As Integer = 1 To colAnswerG.Count
                                If i = .Tag Then
                                    colB.Add(colName)
                                Else
                                    colB.Add(colAnswerG(i))
                                End If
                            Next
                            colAnswerG.Clear()
                            For i As Integer = 1 To colB.Count
                                colAnswerG.Add(colB(i))
                            Next
                        End If
                    End If
                    Exit For
                End If
            End With
        Next

        ' The label shows the number of answers. Its colour is OrangeRed when any answer has grade
        ' 0 to 2, Green when there are grade 3 answers and none of grades 0 to 2, and Black
        ' otherwise.
        For Each lbl As Label In colAnswerLabel
            With lbl
                If .Tag = FileName Then
                    .Text = CStr(colName.Count)
                    If ANS(0) > 0 Then
                        .ForeColor = Color.OrangeRed
                    ElseIf ANS(1) > 0 Then
                        .ForeColor = Color.Green
                    Else
                        .ForeColor = Color.Black
                    End If
                    Exit For
                End If
            End With
        Next

        Return colName

    End Function

    ''' <summary>
    ''' Rebuilds the panel list for a folder. Old panels are disposed and the panel collections
    ''' cleared; then each .hmn file's header is read, and each exercise without a Parent gets a
    ''' panel. Files are counted in a first pass so the progress bar knows its maximum.
    ''' </summary>
    Public Sub Build_Panel(ByVal FolderName As String)

        Try

            Dim iQuantity, i1, i2, i3 As Integer

            pnlBase.Visible = False
            Cursor = Cursors.WaitCursor

            For Each p As Panel In colPanel
                p.Dispose()
            Next
            colPanel.Clear()

            Dim FFileNumber As Integer = FreeFile()

            colAnswerG.Clear()
            colcmbAnswer.Clear()
            colAnswerLabel.Clear()

            For Each f As String In My.Computer.FileSystem.GetFiles(FolderName, FileIO.SearchOption.SearchTopLevelOnly, "*.hmn")
                iQuantity += 1
            Next
            frmBase.PrgBar.Maximum = iQuantity
            frmBase.PrgBar.Value = 0
            frmBase.PrgBar.Visible = True
            For Each f As String In My.Computer.FileSystem.GetFiles(FolderName, FileIO.SearchOption.SearchTopLevelOnly, "*.hmn")
                ' Only the two leading records are read, and the file is closed before any control
                ' is built.
                FileOpen(FFileNumber, f, OpenMode.Binary, OpenAccess.Read)

                FileGet(FFileNumber, AppInfo)
                FileGet(FFileNumber, ScorePro)
                FileClose()
                ' Answers carry a Parent and get no panel of their own; they appear in their
                ' exercise's combo box instead.
                If ScorePro.IsExercises = True And ScorePro.Parent = "" Then

                    Dim Panel As New Panel
                    With Panel
                        pnlBase.Controls.Add(Panel)
                        .Parent = pnlBase
                        ' Each panel is 68 high. The title row is 17 pixels. The second row, at y
                        ' 17, holds the key, time signature, bar count, B/S and answer count
                        ' labels, each Height/4 = 17 high. The combo fills the lower half,
                        ' starting at y 68/2+2 = 36.
                        .Size = New Size(pnlBase.Width - 20, 68)
                        .Margin = New Padding(2)
                        .BorderStyle = BorderStyle.FixedSingle
                        .BackColor = Color.Lavender
                        ' Every label stores the file path in Tag; Label_DoubleClick opens that
                        ' path and Set_Answer matches against it.
                        .Tag = f
                        .Show()
                    End With
                    colPanel.Add(Panel)

                    Dim llabel As New Label
                    Dim sKey As String

                    With llabel
                        .Parent = Panel
                        .AutoSize = False
                        .Size = New Size(Panel.Width - 6, 17)
                        .Location = New Point(2, 0)
                        .BackColor = Color.Lavender
                        .Margin = New Padding(0)
                        .Text = ScorePro.Title
                        .Tag = f
                        ' A single click on any label only returns focus to the score; a
                        ' double-click opens the file.
                        AddHandler .DoubleClick, AddressOf Label_DoubleClick
                        AddHandler .Click, AddressOf Label_Click
                        ToolTipIO.SetToolTip(llabel, f)
                        .Show()
                    End With

                    Dim Key As New Label
                    ' Same five-character column slicing as in OpenFiles, using the first area's
                    ' key and mode.
                    sKey = fIndicator.KeyString(ScorePro.Tonality(0), ScorePro.IsMinor(0)).Substring(5 * User.LanguageMusical, 5).TrimEnd
                    With Key
                        .Parent = Panel
                        .AutoSize = False
                        .Size = New Size(58, CInt(Panel.Height / 4))
                        .Location = New Point(2, 17)
                        .BackColor = Color.Lavender
                        .Margin = New Padding(0)
                        .TextAlign = ContentAlignment.MiddleCenter
                        .Text = sKey
                        .Tag = f
                        AddHandler .DoubleClick, AddressOf Label_DoubleClick
                        AddHandler .Click, AddressOf Label_Click
                        ToolTipIO.SetToolTip(Key, fMessage.StringWord(215) & sKey)
                        .Show()
                    End With

                    Dim TimeSignature As New Label

                    With TimeSignature
                        .Parent = Panel
                        .AutoSize = False
                        .Size = New Size(30, CInt(Panel.Height / 4))
                        .Location = New Point(60, 17)
                        .BackColor = Color.Lavender
                        .Margin = New Padding(0)
                        .TextAlign = ContentAlignment.MiddleCenter
                        .Text = CStr(ScorePro.TimeSignature_Upper) & "/" & CStr(ScorePro.TimeSignature_Lower)
                        .Tag = f
                        AddHandler .DoubleClick, AddressOf Label_DoubleClick
                        AddHandler .Click, AddressOf Label_Click
                        ToolTipIO.SetToolTip(TimeSignature, .Text & " " & fMessage.StringWord(70))
                        .Show()
                    End With

                    Dim Bars As New Label

                    With Bars
                        .Parent = Panel
                        .AutoSize = False
                        .Size = New Size(20, CInt(Panel.Height / 4))
                        .Location = New Point(90, 17)
                        .BackColor = Color.Lavender
                        .Margin = New Padding(0)
                        .TextAlign = ContentAlignment.MiddleCenter
                        .Text = CStr(ScorePro.Bars)
                        .Tag = f
                        AddHandler .DoubleClick, AddressOf Label_DoubleClick
                        AddHandler .Click, AddressOf Label_Click
                        ToolTipIO.SetToolTip(Bars, fMessage.StringWord(216) & CStr(ScorePro.Bars))
                        .Show()
                    End With

                    Dim ExCategory As New Label
                    Dim sCategory As String
                    Dim BS As String

                    With ExCategory
                        .Parent = Panel
                        .AutoSize = False
                        .Size = New Size(10, CInt(Panel.Height / 4))
                        .Location = New Point(110, 17)
                        .BackColor = Color.Lavender
                        .Margin = New Padding(0)
                        .TextAlign = ContentAlignment.MiddleCenter
                        ' B or S marks a base or other exercise, and the tooltip uses the same
                        ' words 104 and 107 as the indicator.
                        If ScorePro.IsBase(0) Then
                            sCategory = fMessage.StringWord(104)
                            BS = "B"
                        Else
                            sCategory = fMessage.StringWord(107)
                            BS = "S"
                        End If
                        .Text = BS
                        .Tag = f
                        AddHandler .DoubleClick, AddressOf Label_DoubleClick
                        AddHandler .Click, AddressOf Label_Click
                        ToolTipIO.SetToolTip(ExCategory, sCategory & fMessage.StringWord(217))
                        .Show()
                    End With

                    ' i2 is the 1-based panel number stored in the combo's Tag. It matches the
                    ' position in colAnswerG, because colAnswerG gets exactly one entry per panel,
                    ' in the same order.
                    i2 += 1

                    Dim cmbAnswer As New ComboBox

                    With cmbAnswer
                        Panel.Controls.Add(cmbAnswer)
                        .Parent = Panel
                        .Size = New Size(Panel.Width - 6, CInt((Panel.Height / 2) - 4))
                        .Location = New Point(2, CInt((Panel.Height / 2) + 2))
                        .BackColor = cmbAnswerColor
                        .FlatStyle = FlatStyle.Flat
                        .Cursor = Cursors.Hand
                        .DropDownStyle = ComboBoxStyle.DropDownList
                        .ItemHeight = 17
                        .Tag = i2
                        .Items.Add(fMessage.StringWord(98))
                        colcmbAnswer.Add(cmbAnswer)

                        AddHandler .SelectedIndexChanged, AddressOf cmbAnswer_SelectedIndexChanged
                        ' Closing the drop-down returns focus to the main score.
                        AddHandler .DropDownClosed, AddressOf cmbAnswer_DropDownClosed
                        .Show()
                    End With

                    Dim lblAnswer As New Label

                    With lblAnswer
                        .Parent = Panel
                        .AutoSize = False
                        ' The answer label fills the rest of the second row, from x 120 with a
                        ' width of the title label's width minus 118.
                        .Size = New Size(llabel.Width - 118, CInt(Panel.Height / 4))
                        .Location = New Point(120, 17)
                        .BackColor = Color.Lavender
                        .Margin = New Padding(0)
                        .TextAlign = ContentAlignment.MiddleCenter
                        .Tag = f
                        AddHandler .DoubleClick, AddressOf Label_DoubleClick
                        AddHandler .Click, AddressOf Label_Click
                        colAnswerLabel.Add(lblAnswer)
                        .Show()
                    End With

                    Dim colName As New Collection
                    ' Set_Answer must run after the combo and label are added to their
                    ' collections, because it finds them there by file path.
                    colName = Set_Answer(f, False)

                    ToolTipIO.SetToolTip(lblAnswer, fMessage.StringWord(218) & CStr(colName.Count))

                    colAnswerG.Add(colName)
                    i1 += 1
                End If
                ' i3 counts every file, for the progress bar; i1 counts only the panels, and the
                ' refresh button then shows that count as its text.
                i3 += 1
                frmBase.PrgBar.Value = i3
                frmBase.StatusStrip1.Refresh()
            Next
            ToolStripbtnFolder.ToolTipText = FolderName

            RefleshToolStripbtn.Text = CStr(i1)

        Catch ex As Exception

            MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK)

        Finally

            ' Closes any file still open if a read failed, and restores the progress bar, cursor
            ' and list whatever happened.
            FileClose()
            frmBase.PrgBar.Visible = False
            Cursor = Cursors.Default
            pnlBase.Visible = True

        End Try

    End Sub

    ''' <summary>
    ''' Highlights the clicked label's panel, opens its exercise, and clears every combo selection.
    ''' Setting -1 re-enters cmbAnswer_SelectedIndexChanged, which ignores negative indexes.
    ''' </summary>
    Private Sub Label_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        '解答ファイルまたはLIファイルは開く

        Dim pLabel As Label = CType(sender, Label)
        PanelColor(pLabel)

        OpenFiles(CStr(pLabel.Tag))
        For i As Integer = 1 To colcmbAnswer.Count
            Dim cmb As ComboBox = CType(colcmbAnswer(i), ComboBox)
            cmb.Text = ""
            cmb.SelectedIndex = -1
        Next
        fMain.Select()
    End Sub

    Private Sub Label_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        fMain.Select()
    End Sub

    ''' <summary>
    ''' Opens the file for the chosen item. Index 0 is the exercise path kept in the panel's Tag;
    ''' any higher index picks that answer from the panel's list in colAnswerG. A SaveCheck refusal
    ''' undoes the selection.
    ''' </summary>
    Private Sub cmbAnswer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cmb As ComboBox = CType(sender, ComboBox)
        If cmb.SelectedIndex >= 0 Then
            If SaveCheck() = False Then
                cmb.SelectedIndex = -1
                Exit Sub 'ファイルの保存チェック
            End If
            If cmb.Text <> "" Then
                Dim sfile As String
                If cmb.SelectedIndex > 0 Then

                    Dim colAnswer As New Collection
                    colAnswer = CType(colAnswerG(cmb.Tag), Collection)
                    Dim sAnswer As AnswerFile = CType(colAnswer(cmb.SelectedIndex), AnswerFile)
                    sfile = sAnswer.MyPathName
                Else
                    sfile = CStr(cmb.Parent.Tag)
                End If
                If My.Computer.FileSystem.FileExists(sfile) Then
                    OpenFiles(sfile)
                Else
                    MessageBox.Show(fMessage.StringWord(469), fMessage.StringDisplay(77), MessageBoxButtons.OK)
                    Exit Sub
                End If

                PanelColor(cmb)

                ' The blinking run by Timer1 stops at the first file opened this way: the combos
                ' get their normal colour back and User.FileOpened is set.
                If Timer1.Enabled = True Then
                    For Each cmb1 As ComboBox In colcmbAnswer
                        cmb1.BackColor = cmbAnswerColor
                    Next
                    Timer1.Enabled = False
                    User.FileOpened = True
                End If


            End If

            ' The other combos are cleared so only one selection shows; their -1 is ignored when
            ' the handler runs again.
            For i As Integer = 1 To colcmbAnswer.Count
                Dim cmb1 As ComboBox = CType(colcmbAnswer(i), ComboBox)
                If cmb1.Tag <> cmb.Tag Then
                    cmb1.Text = ""
                    cmb1.SelectedIndex = -1
                End If
            Next
        End If
        fMain.Select()
    End Sub

    Private Sub cmbAnswer_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)

        fMain.Select()
    End Sub

    ''' <summary>
    ''' Dims every panel to the combo colour and highlights the sender's panel in orange; labels and
    ''' combos both have the panel as their Parent.
    ''' </summary>
    Private Sub PanelColor(ByVal sender As Object)

        Dim p1 As Panel = sender.Parent

        For i As Integer = 1 To colPanel.Count
            Dim p As Panel = CType(colPanel(i), Panel)
            p.BackColor = cmbAnswerColor
        Next
        p1.BackColor = Color.Orange
    End Sub

    ''' <summary>
    ''' Returns all panels to Lavender, their colour when built, and clears every combo.
    ''' </summary>
    Private Sub PanelReset()

        For i As Integer = 1 To colPanel.Count
            Dim p As Panel = CType(colPanel(i), Panel)
            p.BackColor = Color.Lavender
        Next
        For i As Integer = 1 To colcmbAnswer.Count
            Dim cmb As ComboBox = CType(colcmbAnswer(i), ComboBox)
            cmb.Text = ""
            cmb.SelectedIndex = -1

        Next

    End Sub

    Private Sub ReplaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReplaceToolStripMenuItem.Click
        Replace_Files()
    End Sub


    Private Sub AddAnswerAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddAnswerAToolStripMenuItem.Click
        Add_Files()
    End Sub

    Private Sub ToolStripbtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripbtnDelete.Click
        Delete_Files()
    End Sub

    Private Sub pnlBase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlBase.Click
        fMain.Select()
    End Sub

    ''' <summary>
    ''' A click on the button part only opens the drop-down.
    ''' </summary>
    Private Sub ToolStripSplitbtnSave_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSplitbtnSave.ButtonClick
        ToolStripSplitbtnSave.ShowDropDown()
    End Sub

#End Region

#Region "Old Files"

    ''' <summary>
    ''' Imports a legacy .hm file. GetOldScore converts the score record, and the remaining records
    ''' become notes and chord tags. Chords are then assigned to areas, voices fixed, notes pasted
    ''' and correction run. FileOpen without an access argument opens the file for reading and
    ''' writing, so the read-only flag is cleared first and set again in Finally, whatever it was
    ''' before.
    ''' </summary>
    Private Sub OpenOldFiles(ByVal fName As String)

        Dim FileNumber As Integer = FreeFile()

        Dim pctMain As PictureBox = fMain.picScore
        pctMain.Visible = False
        'File属性を変更
        Dim fi As IO.FileAttributes = System.IO.File.GetAttributes(fName)
        fi = fi And (Not IO.FileAttributes.ReadOnly)
        System.IO.File.SetAttributes(fName, fi)


        ' FixLength is saved because the paste step below forces it True and then restores it.
        Dim TempFix As Boolean = User.FixLength
        FileOpen(FileNumber, fName, OpenMode.Binary)
        Try

            FileGet(FileNumber, OldfCheck)
            FileGet(FileNumber, OldScore)

            colChords.Clear()
            colOldChord.Clear()
            colOldNotes.Clear()
            GetOldScore(fName)

            Score_Initialize(fChord.picChord)

            Score_Initialize(fMain.picScore, True)

            Score.FilePath = fName


            ' Records are read until the file position reaches the file length; GetOldNotes turns
            ' each one into a note or a chord tag.
            While Seek(FileNumber) < My.Computer.FileSystem.GetFileInfo(fName).Length

                FileGet(FileNumber, OldProp)

                GetOldNotes()
            End While

        Finally
            FileClose(FileNumber)
            fi = System.IO.File.GetAttributes(fName)
            fi = fi Or System.IO.FileAttributes.ReadOnly
            System.IO.File.SetAttributes(fName, fi)
        End Try

        ' Because CInt(True) is -1, p starts as 1 for a base exercise and 4 otherwise; notes with
        ' a recognised tag replace it below.
        Dim p As Short = (CShort(Score.IsBase(0)) + 1) * 3 + 1
        Dim s As Short = 0
        Dim iChord As Integer = 0
        ' For each area, iChord counts the areas that have at least one note, so the k-th chord
        ' tag read from the file goes to the k-th area with notes. Areas without notes get their
        ' chord box disabled and hidden.
        For i As Integer = 1 To Score.AreaCount
            For j As Integer = 1 To colNotes.Count
                If CType(colNotes(j), clsNotes).Area(j) = i Then
                    s = 1
                    iChord += 1
                    Exit For
                End If
            Next
            Dim cChord As ChordLabel = CType(colChordLabel(i), ChordLabel)
            If s = 0 Then
                cChord.EnabledChordBox = False
                cChord.Visible = False
            Else
                Dim sChord As String = CStr(colOldChord(iChord))
                If sChord <> "" Then
                    ' Old chord numbers are the four characters after the first one and are
                    ' remapped: numbers up to 5 keep their value, 6 to 9 add 5, and 10 to 12 add
                    ' 11. So L0007 locks the label and sets index 12. Higher numbers leave the
                    ' index unchanged.
                    Dim sIndex As Integer = CInt(sChord.Substring(1, 4))
                    Select Case sIndex
                        Case Is <= 5 : cChord.ChordIndex = sIndex
                        Case 6 To 9 : cChord.ChordIndex = sIndex + 5
                        Case 10 To 12 : cChord.ChordIndex = sIndex + 11
                    End Select
                    cChord.Text = fMessage.ChordName(CShort(cChord.ChordIndex))
                    If sChord.Substring(0, 1) = "L" Then
                        cChord.Locked = True
                        cChord.Cursor = Cursors.Default
                    End If
                End If
            End If
            s = 0
        Next

        Dim np As Short
        For i As Integer = 1 To colNotes.Count

            With CType(colNotes(i), clsNotes)
                np = 0
                ' Positions from 35 up use the second pair of voices: an upper-case tag gives 1 or
                ' 3, and a lower-case tag gives 2 or 4. Any other tag keeps the previous p.
                If .Position(i) >= 35 Then np = 1
                Select Case .Tag(i)
                    Case "H", "Q", "E", "X"
                        p = CShort(1 + np * 2)
                    Case "h", "q", "e", "x"
                        p = CShort(2 + np * 2)
                End Select

                ' colTNotes and colTNotesIndex are refilled with the enabled notes of the same bar
                ' before FixVoice runs for note i.
                colTNotes.Clear()
                colTNotesIndex.Clear()

                For j As Integer = 1 To colNotes.Count
                    With CType(colNotes(j), clsNotes)
                        If .Enabled(j) And .Bar(j) = cNote.Bar(i) Then
                            colTNotes.Add(colNotes(j))
                            colTNotesIndex.Add(.NoteIndex(j))
                        End If
                    End With
                Next

                UnDoPitchNumber = .PitchNumber(i)
                Note.FixVoice(p, i)

            End With
        Next
        ' Pasting runs with FixLength on. colT holds the indexes PasteAfter has returned, so those
        ' notes are not pasted a second time.
        User.FixLength = True
        Dim colT As New Collection
        Dim iPaste As Integer = 0
        For i As Integer = 1 To colNotes.Count

            With CType(colNotes(i), clsNotes)
                iPaste = 0
                For Each o As Object In colT
                    If o = i Then iPaste = i
                Next
                If iPaste = 0 Then
                    UnDoPitchNumber = .PitchNumber(i)
                    iPaste = Note.PasteAfter(i, pctMain)
                    If iPaste > 0 Then
                        colT.Add(iPaste)
                        iPaste = 0
                    End If
                End If
            End With
        Next
        User.FixLength = TempFix

        With frmBase
            If Score.IsExercises Then
                .nudChordAssistant.Maximum = CInt(Score.ChordAssistant)
                .nudChordAssistant.Value = CInt(Score.ChordAssistant)
                .nudCorrection.Maximum = CInt(Score.CorrectionLevel)
                .nudCorrection.Value = CInt(Score.CorrectionLevel)
            End If
        End With

        ' Correction runs once over the whole imported score after pasting.
        cCorrect.Correct_All(True)

        frmBase.lblMessage.Text = fMessage.StringWord(316)

        With fIndicator
            .lblKeySignature.Text = .KeyString(Score.Tonality(0), Score.IsMinor(0)).Substring(User.LanguageMusical * 5, 5).TrimEnd
            .Display(Score.FileName, Score.FilePath, Score.Parent)
        End With

        pctMain.Visible = True

        ' Shows the new-score dialog in its old-file mode, with the bars, resolution, time
        ' signature and tonality groups disabled and the old-file panel shown. IsLicense is set so
        ' that Replace, Add and Save As accept the imported score.
        Dim dlg As New dlgNew

        With dlg

            If Score.IsMinor(0) Then .rbtMinor.Checked = True

            .grpBars.Enabled = False
            .grpResolution.Enabled = False
            .grpTimeSignature.Enabled = False
            .grpTitle.Text = Score.Title
            .grpTonality.Enabled = False
            .pnlOldFile.Visible = True
            .TableLayoutPanel1.Enabled = False
            .btnOK.Visible = True

            .nudCorrection.Value = CInt(Score.CorrectionLevel)
            .nudChordAssistant.Value = CInt(Score.ChordAssistant)

        End With
        IsLicense = True
        dlg.Show(Me)
        dlg.Select()

    End Sub

    ''' <summary>
    ''' Maps the old score record onto Score. AreaCount is beats per bar times bars, so 4 beats and
    ''' 8 bars give 32. The per-area arrays are sized 0 to AreaCount and filled with the single old
    ''' key, mode and base flag. Voice ranges come from the user settings, and both levels are set
    ''' to 2.
    ''' </summary>
    Private Sub GetOldScore(ByVal fName As String)

        Dim minfo As New IO.FileInfo(fName)
        With Score
            .Answer = 0
            .TimeSignature_Lower = OldScore.TimeMother
            .TimeSignature_Upper = OldScore.TimeChild
            .Bars = OldScore.Bars
            .AreaCount = .TimeSignature_Upper * .Bars
            .ChordAssistant = 2
            .CorrectionLevel = 2
            .FileName = minfo.Name
            .Height = 0
            .Instruments = 0
            .IsExercises = True
            ReDim .IsMinor(.AreaCount)
            ReDim .IsBase(.AreaCount)
            ReDim .Tonality(.AreaCount)
            For i As Integer = 0 To .AreaCount
                .IsMinor(i) = OldScore.IsMinor
                .IsBase(i) = OldScore.IsBase
                .Tonality(i) = OldScore.Key

            Next

            .RangeAltH = User.RangeAltH
            .RangeAltL = User.RangeAltL
            .RangeBasH = User.RangeBasH
            .RangeBasL = User.RangeBasL
            .RangeSopH = User.RangeSopH
            .RangeSopL = User.RangeSopL
            .RangeTnrH = User.RangeTnrH
            .RangeTnrL = User.RangeTnrL
            .Resolution = 1
            .StepCount = 0
            .StepWidth = 0
            .Title = OldScore.EXName
            .ID = OldScore.StrID
            .Parent = ""
            .Advice = OldScore.EXAdvice
            .Width = 0

            frmBase.lblTitle.Text = .Title

            ' Chord loading starts from 0 for major and from 1000 for minor, since -CInt(True) is
            ' 1. For each old chord, the number is increased until cChord.Load accepts one, so
            ' ChordCount chords are loaded.
            Dim iLoad As Integer = -CInt(.IsMinor(0)) * 1000

            Dim i1 As Integer
            For i1 = 1 To OldScore.ChordCount
                Do
                    iLoad += 1
                Loop Until cChord.Load(iLoad)
            Next

            fIndicator.lblKeySignature.Text = _
                fIndicator.KeyString( _
                Score.Tonality(0), _
                Score.IsMinor(0)).Substring( _
                User.LanguageMusical * 5, 5).TrimEnd

        End With
    End Sub

    ''' <summary>
    ''' Converts an old duration value to the new one. The whole values 1 to 16 become their
    ''' reciprocals, so 4 gives 0.25; the other listed values are fixed pairs, and anything unlisted
    ''' gives 0.
    ''' </summary>
    Private Function GetNewDuration(ByVal OldDuration As Single) As Single
        Select Case OldDuration
            Case 1, 2, 4, 8, 16 : Return CSng(1 / OldDuration)
            Case 0.75 : Return 1.5
            Case 1.5 : Return 0.75
            Case 3 : Return 0.375
            Case 6 : Return 0.1875
            Case 12 : Return 0.0833
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Turns one old record into objects: type 0 creates a note, and type 2 stores the chord tag in
    ''' colOldChord for OpenOldFiles.
    ''' </summary>
    Private Function GetOldNotes() As Boolean

        Select Case OldProp.LabelType
            Case 0
                ' The note index is MaxNotesIndex plus one, so imported notes follow any index
                ' already counted and are numbered in file order.
                MaxNotesIndex += 1

                Dim i As Integer = MaxNotesIndex
                Dim cNotes As New clsNotes(i)
                Dim sTag As String = OldProp.Tag

                colNotes.Add( _
                    cNotes, _
                    CStr(i))

                cNote = cNotes

                With cNotes
                    .Area(i) = OldProp.AbsTime
                    ' Bar and beat follow from the absolute area: with 4 beats per bar, area 6
                    ' lies in bar (6-1)\4+1 = 2 at beat (6-1) Mod 4+1 = 2.
                    .Bar(i) = CInt((.Area(i) - 1) \ OldScore.TimeChild) + 1
                    .AreaForBar(i) = CShort((.Area(i) - 1) Mod OldScore.TimeChild) + 1
                    .Beat(i) = .AreaForBar(i)
                    .Enabled(i) = OldProp.Visible
                    .LinkItem(i) = CInt(OldProp.LinkItem)
                    .NotesName(i) = OldProp.Caption
                    .Tag(i) = OldProp.Caption
                    .Voice(i) = 0
                    .Visible(i) = True
                    .PitchNumber(i) = OldProp.StdNoteNum

                    ' Old note numbers above 16 are shifted by 19 and the rest by 10 to give the
                    ' new position.
                    If OldProp.AbsNoteNum > 16 Then
                        .Position(i) = OldProp.AbsNoteNum + 19
                    Else
                        .Position(i) = OldProp.AbsNoteNum + 10
                    End If

                    .LocationX(i) = NotesAreaX( _
                        .Area(i))

                    .LocationY(i) = NotesAreaY( _
                        .Area(i), CInt(.Position(i)))

                    ' The tag starts with L for locked, and the rest is the old duration; L4 gives
                    ' a locked note with duration 0.25.
                    If sTag.Substring(0, 1) = "L" Then .Locked(i) = True Else .Locked(i) = False
                    .Duration(i) = GetNewDuration(CSng(sTag.Substring(1)))
                    ' When HalfCheck returns a sign, a sharp/flat object is made at the note's
                    ' position, drawn, and added under the next sign index. It is linked both
                    ' ways, through its LinkNote and the note's LinkItem.
                    Dim sHalf As String = HalfCheck(.PitchNumber(i))
                    If sHalf <> "" Then
                        MaxSharpFlatIndex += 1
                        Dim sFlat As New SharpFlat

                        With sFlat
                            .Area = cNotes.Area(i)
                            .Bar = cNotes.Bar(i)
                            .Color = Brushes.Black
                            .Enabled = True
                            .Index = MaxSharpFlatIndex
                            .LinkNote = i
                            .LocationX = cNotes.LocationX(i)
                            .LocationY = cNotes.LocationY(i)
                            .Locked = False
                            .Name = sHalf
                            .Parent = fMain.picScore
                            .Position = cNotes.Position(i)
                            .Steps = cNotes.Steps(i)
                            .Visible = True
                        End With
                        cSharpFlat.Draw(sHalf, Brushes.Black, fMain.picScore, _
                                        .LocationX(i), .LocationY(i))

                        colSharpFlat.Add(sFlat, CStr(MaxSharpFlatIndex))

                        .LinkItem(i) = MaxSharpFlatIndex
                    End If

                End With
            Case 2 'Chord
                colOldChord.Add( _
                    OldProp.Tag)

        End Select

    End Function

    ''' <summary>
    ''' Scans row 0 of ArrayTonality over 60 entries, treating it as ascending; an exact match needs
    ''' no sign. At the first larger entry, the pitch lies between two table steps, and the sign is
    ''' chosen by comparing a neighbouring entry with ArrayDefaultTonality: the entry below in
    ''' minor, the entry found in major. If no entry reaches the pitch, the result stays empty.
    ''' </summary>
    Private Function HalfCheck(ByVal PitchNumber As Short) As String
        Dim Key As Integer
        Dim Modify As String = ""
        Key = 0
        HalfCheck = ""
        For ai As Integer = 0 To 59
            If ArrayTonality(Key, ai) = PitchNumber Then
                HalfCheck = ""
                Exit For
            ElseIf ArrayTonality(Key, ai) > PitchNumber Then

                If Score.IsMinor(Key) Then

                    If ArrayTonality(Key, ai - 1) > ArrayDefaultTonality(ai - 1) Then
                        Modify = "N"

                    ElseIf ArrayTonality(Key, ai - 1) < ArrayDefaultTonality(ai - 1) Then
                        Modify = "n"
                    Else
                        Modify = "#"
                    End If
                Else

                    If ArrayTonality(Key, ai) < ArrayDefaultTonality(ai) Then
                        Modify = "/"
                    ElseIf ArrayTonality(Key, ai) > ArrayDefaultTonality(ai) Then
                        Modify = "n"
                    Else
                        Modify = "b"
                    End If
                End If
                HalfCheck = Modify
                Exit For

            End If

        Next

    End Function

#End Region

#Region "NaviToolStrip"

    ''' <summary>
    ''' Rebuilds the list from the current work folder, or shows a message when no folder is set.
    ''' </summary>
    Private Sub RefleshToolStripbtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefleshToolStripbtn.Click
        If User.WorkFolder <> "" Then
            Build_Panel(User.WorkFolder)
        Else
            MessageBox.Show(fMessage.StringWord(213), fMessage.StringWord(301), MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub NaviToolStripBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NaviToolStripBtn.Click
        Dim frm As New frmNavi
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Tick counter for the blink; its parity picks the colour.
    ''' </summary>
    Dim h As Short
    ''' <summary>
    ''' On each tick, switches every combo between OldLace and the normal colour, and stops the
    ''' timer when no combos exist.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If colcmbAnswer.Count > 0 Then
            h += 1
            For i As Integer = 1 To colcmbAnswer.Count
                Dim cmbAnswer As ComboBox = CType(colcmbAnswer(i), ComboBox)
                If h Mod 2 = 0 Then
                    cmbAnswer.BackColor = Color.OldLace
                Else
                    cmbAnswer.BackColor = cmbAnswerColor
                End If
            Next
        Else
            Timer1.Enabled = False
        End If

    End Sub

#End Region

#End Region

End Class
