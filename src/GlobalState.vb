''' <summary>
''' Holds the program-wide state that every form and class reaches directly: the open score's data,
''' the user settings, one shared instance of each form and helper object, the shared collections,
''' colours and server folders. The structures are file records, so their field order belongs to the
''' .hmn and User2.cfg layouts. Forms and objects are created once, when the module is first used.
''' IsEdit is meant to change through SetEdit, so the unsaved mark in the title follows it.
''' SaveCheck is the gate before the current score closes, offering save, discard or cancel.
''' </summary>
Module GlobalState

#Region "Structure"
    '楽譜の情報。先頭は frmIO の ScorePropaty と同じ並び（.hmn ファイルの 2 番目のレコード）
    Public Structure ScoreData
        Public Advice As String
        Public Answer As Short
        Public AreaCount As Integer
        Public Bars As Integer
        Public ChordAssistant As Short
        Public Copyright As String
        Public CorrectionLevel As Short
        Public ExLevel As Short
        Public FileName As String
        Public FilePath As String
        Public Height As Integer
        Public ID As String
        Public Instruments As Short
        ''' <summary>
        ''' IsBase, IsMinor and Tonality are indexed by area number, as Correct reads
        ''' Score.IsMinor(Area) and Score.Tonality(Area). They have no bounds here and stay Nothing
        ''' until sized.
        ''' </summary>
        Public IsBase() As Boolean
        Public IsExercises As Boolean
        Public IsMinor() As Boolean
        Public IsSample As Boolean
        Public MaximumNote As Short
        Public Parent As String
        ''' <summary>
        ''' The range fields are compared directly with note pitch numbers; a voice outside its
        ''' low-high pair is reported with message 600.
        ''' </summary>
        Public RangeSopH As Short
        Public RangeSopL As Short
        Public RangeAltH As Short
        Public RangeAltL As Short
        Public RangeTnrH As Short
        Public RangeTnrL As Short
        Public RangeBasH As Short
        Public RangeBasL As Short
        Public Resolution As Short
        Public Tempo As Short
        Public TimeSignature_Upper As Short
        Public TimeSignature_Lower As Short
        Public Title As String
        Public Tonality() As Short
        Public StepCount As Short
        Public StepWidth As Integer
        Public Width As Integer
        Public Short1 As Short
        Public Short2 As Short
        Public Int1 As Integer
        Public Int2 As Integer
        Public Sing1 As Single
        Public Sing2 As Single
        Public Text1 As String
        Public Text2 As String
        Public Bol1 As Boolean
        Public Bol2 As Boolean
        'ここから ScorePropaty に無い項目
        Public IntBoolean1 As Integer
        Public CommentURL As String
        Public UnLock As Boolean
    End Structure

    'ユーザー設定（User2.cfg）。並びがファイルの形式なので変えないこと
    Public Structure UserData
        Public AppVersion() As Integer
        Public ChordAssist As Short
        Public Copyright As String
        Public CorrectLevel As Short
        Public FileOpened As Boolean
        Public FixLength As Boolean
        Public GuidePath As String
        Public Language As Short
        Public LanguageDisplay As Short
        Public LanguageMusical As Short
        Public LicenseString As String
        Public NoHowToDisplay As Boolean
        Public NoStartUp As Boolean
        Public OpenFilePath As String
        Public RangeAltH As Short
        Public RangeAltL As Short
        Public RangeBasH As Short
        Public RangeBasL As Short
        Public RangeSopH As Short
        Public RangeSopL As Short
        Public RangeTnrH As Short
        Public RangeTnrL As Short
        Public ReadOnlySave As Boolean
        Public SaveFilePath As String
        Public TextID As String
        Public WorkFolder As String
    End Structure

    'Score.IntBoolean1 から作る（保存しない）
    Public Structure ScorePlusData
        Public ChangeKey As Boolean
        ''' <summary>
        ''' When True, an area's chord list is matched on the bass alone, and upper voices may hold
        ''' non-chord tones.
        ''' </summary>
        Public NotHarmony As Boolean
        ''' <summary>
        ''' When True, a gap of more than 12 semitones between tenor and alto or between alto and
        ''' soprano is not reported.
        ''' </summary>
        Public OverInterval As Boolean
    End Structure

    'コードラベル 1 個分のファイルレコード
    Public Structure ChordLabelPropaty
        Public Area As Integer
        Public ChordIndex As Integer
        Public Enabled As Boolean
        Public Locked As Integer
        Public Steps As Integer
        ''' <summary>
        ''' Same meaning as ChordLabel.Tag: the chord box's SelectedIndex, 0 for none.
        ''' </summary>
        Public Tag As Integer
        Public Text As String
        Public HalfCadence As Boolean
    End Structure

    Public Score As ScoreData
    Public User As UserData
    Public ScorePlus As ScorePlusData
    Public cLabelPropaty As ChordLabelPropaty
#End Region

#Region "Forms"
    Public fMessage As New frmMessage
    Public fIndicator As New frmIndicator
    Public fControl As New frmControl
    Public fChord As New frmChord
    Public fPrint As New frmPrint
    ''' <summary>
    ''' Each New here runs once, at the module's first use, so all code shares these single
    ''' instances.
    ''' </summary>
    Public fMain As New frmMain
    Public fIO As New frmIO

    Public ReadOnly Property fBase() As frmBase
        Get
            ' The default instance of My.Forms is recreated on next access if it has been
            ' disposed.
            Return My.Forms.frmBase
        End Get
    End Property
#End Region

#Region "Objects"
    Public Note As New Notes2
    Public Tie As New Ties
    Public cSharpFlat As New SharpFlat
    ''' <summary>
    ''' Its parameterless constructor leaves it with no chord data. It exists to run the instance
    ''' methods Load and LoadMode, which fill colChords.
    ''' </summary>
    Public cCorrect As New Correct
    Public cChord As New Chord
    ''' <summary>
    ''' Declared without New, unlike the objects above, so it is Nothing until assigned.
    ''' </summary>
    Public cNote As clsNotes
#End Region

#Region "Collection"
    Public colNotes As New Collection
    Public colSharpFlat As New Collection
    Public colTies As New Collection
    ''' <summary>
    ''' Keyed by CStr(Index), which is how Chord.Load tests for duplicates.
    ''' </summary>
    Public colChords As New Collection
    Public colChordsPlus As New Collection
    Public colChordLabelTemp As New Collection
    Public colCorrect As New Collection
    Public colLocalEntry As New Collection
    Public colLiEntry As New Collection
#End Region

#Region "State"
    Public MaxNotesIndex As Integer
    Public MaxSharpFlatIndex As Integer
    Public MaxTieIndex As Integer
    Public CurNoteIndex As Integer
    Public CurInsertArea As Integer
    ''' <summary>
    ''' Areas are numbered from 1, so playing starts at the first area by default.
    ''' </summary>
    Public StartPlayArea As Integer = 1
    Public mClickIndex As Integer

    Public IsLicense As Boolean
    Public IsEdit As Boolean
    Public InitialEdit As Boolean
    Public IsfPanel As Boolean

    Public RunWork As Boolean
    Public WorkerFinish As Boolean
#End Region

#Region "Color"
    ''' <summary>
    ''' These are the shared system brushes and must not be disposed.
    ''' </summary>
    Public nColorCurrent As Brush = Brushes.Red
    Public nColorTemp As Brush = Brushes.Blue
    Public clrCurInsert As Color = Color.LightSkyBlue
    Public clrChordDefault As Color = Color.White
    Public clrChordDisable As Color = Color.Silver
    Public clrlblPosInit As Color = Color.WhiteSmoke
    Public clrlblPos As Color = Color.PaleGreen
    Public clrHalfCadence As Color = Color.Pink

    'Notes2/SharpFlat の DrawString で使う（幅 0 の矩形なのでクリップしない）
    Public StringFormat As New System.Drawing.StringFormat With {.Alignment = StringAlignment.Center, _
                        .LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoClip}
#End Region

#Region "String"
    Public DocFolderPath As String
    Public WebMessage As String = ""
    Public DestinationFol As String
    Public SourceFol As String
    Public SplashMessage As String
    'サーバーのフォルダ。この機械では設定（appSettings）で 127.0.0.1 を指す
    Public htpFol As String = ServerFolder("htpFol")
    Public ftpFol As String = ServerFolder("ftpFol")
    Public HelpFile As String
    Public Lang As String
#End Region

#Region "Function"
    'サーバーのフォルダを設定から読む（末尾の / と製品別のフォルダは付けない）
    Public Function ServerFolder(ByVal Key As String) As String
        Dim s As String = System.Configuration.ConfigurationManager.AppSettings(Key)
        ' AppSettings returns Nothing for a missing key, and in Visual Basic Nothing = "" is True.
        ' A missing key and an empty value therefore both take the built-in default.
        If s = "" Then s = "http://127.0.0.1:8765"
        Return s
    End Function

    '*************************************************************************************************
    '　処理概要　：ファイルの保存チェック
    '　引数　　　：なし
    '　戻り値　　：True = 今の楽譜を閉じて良い、False = 取りやめ
    '*************************************************************************************************
    Public Function SaveCheck() As Boolean
        ' There is nothing to lose when the score is unchanged or has no bars.
        If Not IsEdit Or Score.Bars = 0 Then Return True
        Dim res As DialogResult
        ' For these scores the dialog offers only OK and Cancel, with Cancel as the default
        ' button.
        If IsLicense = False Or Score.ID = "LAYLA" Then
            '保存できない楽譜は、保存せずに閉じるかだけを聞く
            res = MessageBox.Show(fMessage.StringWord(821), fMessage.StringWord(62), MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If res = DialogResult.Cancel Then Return False
            SetEdit(False)
            Return True
        End If
        res = MessageBox.Show(fMessage.StringWord(820), fMessage.StringWord(62), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        Select Case res
            Case DialogResult.Yes
                fIO.Replace_Files()
                ' IsEdit is read after the save attempt. An attempt that leaves it set returns
                ' False, so the caller keeps the score open.
                Return Not IsEdit '保存できたら SaveFiles が SetEdit(0) にする
            Case DialogResult.No
                SetEdit(False)
                Return True
            Case Else
                Return False
        End Select
    End Function

    '編集中か演奏中かを記録。未保存の間はタイトルの末尾に * を付ける
    Public Sub SetEdit(ByVal Value As Boolean)
        IsEdit = Value
        With fBase.lblTitle
            If Value Then
                ' The mark is added only if it is absent, so repeated calls with True never stack
                ' asterisks.
                If Right(.Text, 1) <> "*" Then .Text &= "*"
            ElseIf Right(.Text, 1) = "*" Then
                ' Drops the single trailing mark; for example, "Title*" becomes "Title".
                .Text = Left(.Text, Len(.Text) - 1)
            End If
        End With
    End Sub

    '*************************************************************************************************
    '　処理概要　：Folder PassのEntry。製品ごとの登録（設定）を colLiEntry に読む。"" = 未登録
    '*************************************************************************************************
    Public Sub EntryCollection()
        ' Collection.Add throws on a key already present, so the collection is emptied before the
        ' keys are added again.
        colLiEntry.Clear()
        With My.Settings
            colLiEntry.Add(.Vol1STDEntry, "STD1")
            colLiEntry.Add(.Vol1PROEntry, "PRO1")
            colLiEntry.Add(.Vol1EXEntry, "EX1")
            colLiEntry.Add(.Vol2STDEntry, "STD2")
            colLiEntry.Add(.Vol2PROEntry, "PRO2")
            colLiEntry.Add(.Vol2EXEntry, "EX2")
            colLiEntry.Add(.Vol3PROEntry, "PRO3")
            colLiEntry.Add(.CEL01Entry, "CEL1")
            colLiEntry.Add(.CEL02Entry, "CEL2")
        End With
    End Sub

    '登録の確認方法はコードに無いので、どの登録も認めない
    Public Function IsEntry(ByVal Code As String) As Boolean
        Return False
    End Function

    'キーの形式と検査方法はコードに無いので、どのキーも認めない
    Public Function IsLicensekey(ByVal Key As String) As Boolean
        Return False
    End Function

    '作成者本人の練習問題か（ライセンスではない）
    Public Function CreatorsID(ByVal Copyright As String) As Boolean
        Return Copyright <> "" And Copyright = User.Copyright
    End Function

    '*************************************************************************************************
    '　処理概要　：サイトをブラウザで開く
    '*************************************************************************************************
    Public Sub WebSiteOpen(ByVal Url As String)
        Dim pgr As New System.Diagnostics.Process
        pgr.StartInfo.FileName = Url
        pgr.StartInfo.CreateNoWindow = True
        Try
            pgr.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message, fMessage.StringWord(301), _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'サイトの言語別フォルダ（0 = English）
    Public Function LangFolder(ByVal Language As Integer) As String
        ' The folder carries its leading slash, so it can follow a server folder that has none.
        ' Every other language gets no folder.
        If Language = 0 Then Return "/english"
        Return ""
    End Function
#End Region

End Module
