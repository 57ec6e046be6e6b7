' Sets up the main window at startup and runs the follow-up checks that come after it. The Load
' handler reads the binary user settings file or fills in defaults. It then embeds the child forms
' into the split containers, sizes them, localizes the menus and picks folders and help files by
' product name, and starts Timer1. VerCheck compares the downloaded version list with
' User.AppVersion, refreshes the exercise folders through ExercisesCopy, checks the work folder
' and opens a first file. ExercisesCopy hands the Exercises copy to BackgroundWorker1 through the
' shared SourceFol, DestinationFol, RunWork, WorkerFinish and CopyError fields, and polls them
' until the copy ends.
Imports System.ComponentModel
Imports System.IO

Partial Public Class frmBase
    Inherits Form

    Private Sub frmBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form is sized to the primary screen's working area, which excludes the taskbar,
            ' so the embedded forms below size themselves from that client area.
            Dim scr As Rectangle = Screen.PrimaryScreen.WorkingArea
            Width = scr.Width
            Height = scr.Height
            'ユーザーファイル初期設定--------------------------------------------------------
            Dim fnum As Integer
            Dim ufilname As String
            fnum = FreeFile()
            ' User2.cfg lives under the per-user, per-version application data path. FileGet fills
            ' the whole User structure from it in one binary read, so its layout must match the
            ' structure's field order.
            ufilname = Application.UserAppDataPath & "\User2.cfg"
            Try
                If My.Computer.FileSystem.FileExists(ufilname) Then
                    'バイナリファイルをOpen
                    FileOpen(fnum, ufilname, OpenMode.Binary, OpenAccess.Read)
                    FileGet(fnum, User)
                    FileClose(fnum)
                    ' Language 0 forces display language 0 and maps LanguageMusical 2 down to 1.
                    ' Every other language value gives display language 1.
                    If User.Language = 0 Then
                        User.LanguageDisplay = 0
                        If User.LanguageMusical = 2 Then User.LanguageMusical = 1
                    Else
                        User.LanguageDisplay = 1
                    End If
                Else
                    ' When no settings file exists yet, these defaults are used: language 1, a
                    ' high/low pair for each voice range, automatic length, ChordAssist 3 and
                    ' CorrectLevel 2.
                    User.Language = 1
                    User.LanguageDisplay = 1
                    User.RangeAltH = 74
                    User.RangeAltL = 55
                    User.RangeBasH = 62
                    User.RangeBasL = 41
                    User.RangeSopH = 81
                    User.RangeSopL = 60
                    User.RangeTnrH = 69
                    User.RangeTnrL = 48
                    User.FixLength = False
                    User.LicenseString = "NNNNNN"
                    User.ChordAssist = 3
                    User.CorrectLevel = 2
                End If
                ' AppVersion is rebuilt from the running assembly on every load, overwriting any
                ' value read from the file. ReDim (3) gives four slots, Major through Revision,
                ' and VerCheck compares the downloaded numbers against them one slot at a time.
                ReDim User.AppVersion(3)
                Dim vsn As Version = My.Application.Info.Version
                User.AppVersion(0) = vsn.Major
                User.AppVersion(1) = vsn.Minor
                User.AppVersion(2) = vsn.Build
                User.AppVersion(3) = vsn.Revision
                vsn = Nothing
            Catch ex As Exception
                ' The file number is released before the error is shown. Throw then sends the
                ' exception on to the outer handler, which shows it again and stops Load.
                FileClose(fnum)
                MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK)
                Throw
            End Try
            ' The score starts with one key slot, and that slot is marked as not minor.
            ReDim Score.Tonality(0), Score.IsMinor(0)
            Score.IsMinor(0) = False
            ' The splash text follows the language just loaded: English for language 0, Japanese
            ' for any other value.
            If User.Language = 0 Then SplashScreen1.Init("Starting") Else SplashScreen1.Init("起動中")
            'メニュー表示位置を決める
            MaxPosition = 53
            MinPosition = 7
            With fMain
                ' fMain gets 68% of the client width and 78% of the height. For example, a client
                ' 1920 wide gives 1920 / 10 * 6.8 = 1305.6, which is rounded to 1306 when stored
                ' in Width.
                .Width = ClientRectangle.Width / 10 * 6.8
                .Height = ClientRectangle.Height * 0.78
                ' A form must stop being top-level before it can be given a parent control. Each
                ' child form below therefore clears TopLevel before its Parent is set, and only
                ' then is shown.
                .TopLevel = False
                .Parent = SplitContainer3.Panel2
                .Show()
            End With
            'Page setup and menu lang
            Text = My.Application.Info.Title
            With fMessage
                .TopLevel = False
                .Parent = SplitContainer2.Panel2
                .Show()
            End With
            With fIndicator
                .TopLevel = False
                .Parent = SplitContainer3.Panel1
                .Show()
            End With
            With fControl
                .TopLevel = False
                .Parent = SplitContainer1.Panel2
                .Show()
            End With
            With fIO
                .TopLevel = False
                .Parent = SplitContainer1.Panel2
                .Show()
            End With
            With fChord
                .TopLevel = False
                .Parent = SplitContainer3.Panel1
                .Show()
            End With
            'Sizing
            SplitContainer1.SplitterDistance = SplitContainer1.Width - fIndicator.Width
            ' Setting Panel1MinSize to the width minus fIndicator's width keeps the right panel no
            ' wider than the indicator form.
            SplitContainer1.Panel1MinSize = SplitContainer1.Width - fIndicator.Width
            SplitContainer2.SplitterDistance = fMain.Height
            ' Panel2MinSize is set before SplitterDistance, so the left panel fits fChord plus 5
            ' pixels. For example, a container 1000 wide and fChord 200 wide give 795 for both
            ' values.
            SplitContainer3.Panel2MinSize = SplitContainer3.Width - fChord.Width - 5
            SplitContainer3.SplitterDistance = SplitContainer3.Width - fChord.Width - 5
            ' fMain takes what is left of Panel1 once the chord panel's width is taken out, so
            ' this line must follow the splitter settings above.
            fMain.Width = SplitContainer1.Panel1.Width - SplitContainer3.Panel1.Width
            fMessage.Width = SplitContainer2.Panel2.Width
            fChord.Height = SplitContainer2.Panel1.Height - fChord.Top
            ' The splitter and resize handlers are attached only after the layout above has been
            ' set, so the programmatic sizing does not run them.
            AddHandler SplitContainer1.SplitterMoved, AddressOf Me.SplitContainer1_SplitterMoved
            AddHandler SplitContainer2.SplitterMoved, AddressOf Me.SplitContainer2_SplitterMoved
            AddHandler SplitContainer3.SplitterMoved, AddressOf Me.SplitContainer3_SplitterMoved
            AddHandler SplitContainer3.Resize, AddressOf Me.SplitContainer3_Resize
            ' The saved FixLength flag sets both the toolbar button, with its "Fix" or "Auto"
            ' caption, and the menu check, so the two start in step.
            If User.FixLength Then
                FixToolStripButton.Checked = True
                FixToolStripButton.Text = "Fix"
                FixedLengthFToolStripMenuItem.Checked = True
            Else
                FixToolStripButton.Checked = False
                FixToolStripButton.Text = "Auto"
                FixedLengthFToolStripMenuItem.Checked = False
            End If
            ' Every caption and tooltip comes from fMessage by index. This block has to run after
            ' User.Language is known, because the strings depend on it.
            With fMessage
                'グラブボタンのヒント
                ToolTip1.SetToolTip(nudChordAssistant, .StringWord(14))
                ToolTip1.SetToolTip(nudCorrection, .StringWord(15))
                'MenuStrip1Lang------------------------------------------------------
                FileToolStripMenuItem.Text = .StringWord(220)
                ToolStripMenuItemNew.Text = .StringWord(221)
                ToolStripMenuItemOpen.Text = .StringWord(222)
                ToolStripMenuItemSave.Text = .StringWord(223)
                ToolStripMenuItemSaveAs.Text = .StringWord(224)
                DeleteFileToolStripMenuItem.Text = .StringWord(225)
                ToolStripMenuPageSetUp.Text = .StringWord(226)
                ToolStripMenuItemPrint.Text = .StringWord(227)
                ToolStripMenuItemExit.Text = .StringWord(228)
                ExeEditToolStripMenuItem.Text = .StringWord(229)
                EditToolStripMenuItem.Text = .StringWord(230)
                SharpUToolStripMenuItem.Text = .StringWord(231)
                FlatDToolStripMenuItem.Text = .StringWord(232)
                DeleteNoteToolStripMenuItem.Text = .StringWord(233)
                TieTToolStripMenuItem.Text = .StringWord(234)
                SelectSToolStripMenuItem.Text = .StringWord(235)
                FixedLengthFToolStripMenuItem.Text = .StringWord(236)
                CorrectCToolStripMenuItem.Text = .StringWord(240)
                CorrectAllAToolStripMenuItem.Text = .StringWord(241)
                ChordAssistantCToolStripMenuItem.Text = .StringWord(242)
                CorrectionLevelLToolStripMenuItem.Text = .StringWord(243)
                HiLevelAssistHToolStripMenuItem.Text = .StringWord(244)
                MidLevelAssistMToolStripMenuItem.Text = .StringWord(245)
                LowLevelAssistLToolStripMenuItem.Text = .StringWord(246)
                NoAssistNToolStripMenuItem.Text = .StringWord(247)
                RealTimeRToolStripMenuItem.Text = .StringWord(248)
                PackagePToolStripMenuItem.Text = .StringWord(249)
                NoCorrectionNToolStripMenuItem.Text = .StringWord(250)
                PlayPToolStripMenuItem.Text = .StringWord(251)
                PlayTopToolStripMenuItem.Text = .StringWord(252)
                PlayToolStripMenuItem.Text = .StringWord(253)
                PauseToolStripMenuItem.Text = .StringWord(254)
                StopToolStripMenuItem.Text = .StringWord(255)
                ToolTToolStripMenuItem.Text = .StringWord(261)
                OptionOToolStripMenuItem.Text = .StringWord(262)
                HelpHToolStripMenuItem.Text = .StringWord(271)
                ContentsCToolStripMenuItem.Text = .StringWord(272)
                IndexIToolStripMenuItem.Text = .StringWord(273)
                AddLicenseToolStripMenuItem.Text = .StringWord(274)
                RemoveLicenseToolStripMenuItem.Text = .StringWord(275)
                WebToolStripMenuItem.Text = .StringWord(277)
                DeskTopHarmonySiteDToolStripMenuItem.Text = .StringWord(278)
                HarmonySiteHToolStripMenuItem.Text = .StringWord(279)
                AboutAToolStripMenuItem.Text = .StringWord(276)
                BassBToolStripMenuItem.Text = .StringWord(281)
                TenorTToolStripMenuItem.Text = .StringWord(282)
                AltoAToolStripMenuItem.Text = .StringWord(283)
                SopranoSToolStripMenuItem.Text = .StringWord(284)
                ReplaceRToolStripMenuItem.Text = .StringWord(285)
                AddAToolStripMenuItem.Text = .StringWord(286)
                NaviToolStripMenuItem.Text = .StringWord(287)
                'License-------------------------------------------------------------
                lblAddLicense.Text = .StringWord(348)
                FreezToolStripMenuItem.Text = .StringWord(256)
                InitEditToolStripMenuItem.Text = .StringWord(257)
                CompleteToolStripMenuItem.Text = .StringWord(258)
                ToolStripbtnNew.ToolTipText = .StringWord(56)
                ToolStripButtonOpen.ToolTipText = .StringWord(57)
                SaveToolStripSplitButton.ToolTipText = .StringWord(58)
                ToolStripButtonPrintSetUp.ToolTipText = .StringWord(99)
                ToolStripButtonPrint.ToolTipText = .StringWord(88)
                ToolStripbtnCorrect.ToolTipText = .StringWord(20)
                TieToolStripButton.ToolTipText = .StringWord(108)
                SharpToolStripButton.ToolTipText = .StringWord(89)
                FlatToolStripButton.ToolTipText = .StringWord(90)
                ToolStripBtnDelete.ToolTipText = .StringWord(102)
                ToolStripBtnPlayTop.ToolTipText = .StringWord(91)
                ToolStripBtnPlay.ToolTipText = .StringWord(92)
                ToolStripBtnPause.ToolTipText = .StringWord(93)
                ToolStripBtnStop.ToolTipText = .StringWord(94)
                BassToolStripButton.ToolTipText = .StringWord(104)
                TenorToolStripButton.ToolTipText = .StringWord(105)
                AltoToolStripButton.ToolTipText = .StringWord(106)
                SopranoToolStripButton.ToolTipText = .StringWord(107)
                FixToolStripButton.ToolTipText = .StringWord(95)
                ReplaceToolStripMenuItem.Text = .StringWord(96)
                AddToolStripMenuItem.Text = .StringWord(97)
                NaviToolStripBtn.ToolTipText = .StringWord(32)
                'Button
                HowToToolStripButton.Text = .StringDisplay(63)
                HowToToolStripButton.ToolTipText = .StringDisplay(63)
                EditNewToolStripBtn.ToolTipText = .StringDisplay(68)
                EditToolStripBtn.ToolTipText = .StringDisplay(34)
                CompleteToolStripBtn.ToolTipText = .StringDisplay(69)
                ChangekeyToolStripBtn.Text = .StringDisplay(36)
                ChangekeyToolStripBtn.ToolTipText = .StringDisplay(37)
            End With
            '仮掛け-----------------------------------------------
            fIndicator.txtLocalLisence.Text = User.TextID
            fIndicator.txtLocalLisence.Visible = ToolStripbtnNew.Visible
            'Folder名を製品名にしておく
            If My.Application.Info.ProductName = "DeskTopHarmony2" Then
                ' When the product name matches the checked string, the product gets the how-to
                ' button (unless the user turned it off) and the navigation controls, while New is
                ' hidden. Documents go to a subfolder of My Documents, and the server folders gain
                ' the "/dth2" suffix.
                If Not User.NoHowToDisplay Then
                    HowToToolStripButton.Visible = True
                    HowToToolStripSeparator.Visible = True
                End If
                NaviToolStripBtn.Visible = True
                NaviToolStripMenuItem.Visible = True
                NaviToolStripSeparator.Visible = True
                NaviToolStripSeparatorMenu.Visible = True
                ToolStripbtnNew.Visible = False
                ToolStripMenuItemNew.Visible = False
                DocFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DeskTopHarmony2"
                HelpFile = "DTH2_Help.chm"
                ' The &= appends the product suffix to the base server paths. VerCheck later
                ' downloads its version file from htpFol.
                ftpFol &= "/dth2"
                htpFol &= "/dth2"
            Else
                ToolStripbtnNew.Visible = True
                ToolStripMenuItemNew.Visible = True
                ' For any other product name, New stays available, documents go straight into My
                ' Documents, and the server folders gain "/ce".
                DocFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                HelpFile = "dthce_help.chm"
                ftpFol &= "/ce"
                htpFol &= "/ce"
            End If
            If fIndicator.btnMore.Visible Then fIndicator.pnlIndicator.BackColor = Color.PaleGreen
            With My.Settings
                ' When UpdateRequired is set, the settings of the previous installed version are
                ' brought forward with Upgrade and the flag is cleared. UpdateDisplay is reset to
                ' 0 so that VerCheck's next newer-version notice appears as a message box again.
                If .UpdateRequired Then
                    .Upgrade()
                    .UpdateRequired = False
                    .UpdateDisplay = 0
                    ' A nonzero ExercisesVersion means exercises were already installed under an
                    ' earlier version, so FileOpened is set. VerCheck requires that flag before it
                    ' shows a web message.
                    If .ExercisesVersion > 0 Then User.FileOpened = True
                    .Save()
                End If
            End With
            EntryCollection() 'Folder PassのEntry
            'LocalLisenceの読み込み-------------------------------------
            Dim filstr As String = DocFolderPath & "\LocalLi.txt"
            ' Each line of LocalLi.txt in the document folder becomes one entry in colLocalEntry,
            ' read with the system's default ANSI encoding. An empty file adds nothing, and a
            ' missing file is skipped.
            If My.Computer.FileSystem.FileExists(filstr) Then
                Dim sr As New StreamReader(filstr, System.Text.Encoding.Default)
                Dim myline As String
                Do While Not sr.EndOfStream
                    myline = sr.ReadLine
                    colLocalEntry.Add(myline)
                Loop
                sr.Close()
            End If
        Catch ex As Exception
            ' Any startup failure is shown with an error icon and rethrown, so the code after this
            ' block does not run.
            MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw
        End Try
        '言語選択
        Select Case User.Language
            ' Lang becomes the suffix of the version file name in VerCheck. For example, Language
            ' 1 gives "j" and the download "/versionj.txt", while any language other than 0 or 1
            ' gives "/version.txt".
            Case 0
                Lang = "e"
            Case 1
                Lang = "j"
            Case Else
                Lang = ""
        End Select
        ' Timer1 is started with a two-second interval once Load completes.
        Timer1.Interval = 2000
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs the checks that follow startup in a fixed order: the web version check, the exercise
    ''' refresh, work-folder validation, and finally opening a file from the command line or a
    ''' random title. A failure in the first part only writes to lblMessage, so the file-opening
    ''' part still runs.
    ''' </summary>
    Private Sub VerCheck()
        Dim filstr As String
        ' Five numbers are read from the version file, but only the first four are compared with
        ' AppVersion.
        Dim verNum(4) As Integer
        Dim rttxt As String
        With fMessage
            Try
                Me.Cursor = Cursors.WaitCursor
                If My.Computer.Network.IsAvailable Then
                    lblMessage.Text = .StringWord(435) 'Check Latest verson
                    Me.Refresh()
                    Try
                        ' The version file holds five numeric lines followed by a message line.
                        ' Assigning ReadLine to an Integer converts the text. A missing line
                        ' converts to 0, and non-numeric text throws, which the inner Catch shows
                        ' in lblMessage.
                        My.Computer.Network.DownloadFile(htpFol & "/version" & Lang & ".txt", Application.UserAppDataPath & "\version.txt")
                        filstr = Application.UserAppDataPath & "\version.txt"
                        Using sr As New StreamReader(filstr, System.Text.Encoding.Default)
                            For i As Integer = 0 To 4
                                verNum(i) = sr.ReadLine
                            Next
                            WebMessage = sr.ReadLine
                        End Using
                        ' A message equal to the last one saved in settings is dropped, so the
                        ' same web message is shown only once.
                        If WebMessage = My.Settings.WebMessage Then WebMessage = ""
                        My.Computer.FileSystem.DeleteFile(filstr)
                        For i As Integer = 0 To 3
                            If verNum(i) > User.AppVersion(i) Then 'Version is up
                                ' The first newer version found is announced with a message box.
                                ' After that the notice goes into WebMessage, unless a web message
                                ' is already waiting. UpdateDisplay counts how many times the
                                ' notice has been given.
                                If My.Settings.UpdateDisplay = 0 Then
                                    MessageBox.Show(.StringWord(423), .StringDisplay(43), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) 'New version is ready
                                ElseIf WebMessage = "" Then
                                    WebMessage = .StringWord(423)
                                End If
                                My.Settings.UpdateDisplay += 1
                                Exit For
                            ElseIf verNum(i) < User.AppVersion(i) Then 'beta version
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        lblMessage.Text = ex.Message
                    End Try
                End If
                ' Exerver.txt beside the executable holds one integer. When it is larger than the
                ' saved ExercisesVersion, the Exercises folder is copied and, on success, that
                ' version is stored and MovingEX_Folder runs.
                If My.Application.Info.ProductName = "DeskTopHarmony2" Then
                    filstr = Application.StartupPath & "\Exerver.txt"
                    If My.Computer.FileSystem.FileExists(filstr) Then
                        Dim sr As New StreamReader(filstr)
                        Dim Aver As Integer = sr.ReadLine 'Aver
                        sr.Close()
                        If Aver > My.Settings.ExercisesVersion Then 'Version is up
                            rttxt = ExercisesCopy("Exercises")
                            If rttxt = "" Then
                                My.Settings.ExercisesVersion = Aver
                                MovingEX_Folder()
                            Else
                                ' "Not found" is the exact text ExercisesCopy returns when the
                                ' source folder is missing. It is replaced here by a localized
                                ' message, and any other text is shown as it is.
                                If rttxt = "Not found" Then 'Not found
                                    lblMessage.Text = fMessage.StringWord(439) 'Failed
                                Else
                                    lblMessage.Text = rttxt
                                End If
                                System.Threading.Thread.Sleep(2000)
                            End If
                            rttxt = ""
                            ' The Title folder is copied whenever the exercise version is higher,
                            ' whether or not the Exercises copy succeeded.
                            rttxt = ExercisesCopy("Title")
                            If rttxt <> "" Then
                                lblMessage.Text = rttxt
                                System.Threading.Thread.Sleep(2000)
                            End If
                        End If
                    End If
                    Update_CheckEntry()
                End If
                ' A saved work folder that no longer exists is cleared together with GuidePath,
                ' and the folder button goes back to its default tooltip.
                If User.WorkFolder <> "" Then
                    If My.Computer.FileSystem.DirectoryExists(User.WorkFolder) Then
                        fIO.Build_Panel(User.WorkFolder)
                    Else
                        MessageBox.Show(.StringWord(214))
                        User.WorkFolder = ""
                        User.GuidePath = ""
                        fIO.ToolStripbtnFolder.ToolTipText = .StringWord(213)
                    End If
                Else
                    fIO.ToolStripbtnFolder.ToolTipText = .StringWord(213)
                End If
            Catch ex As Exception
                lblMessage.Text = ex.Message
            End Try
        End With
        Try
            ' A file given on the command line is opened in place of the random title, and in that
            ' case the start dialog is not shown.
            If My.Application.CommandLineArgs.Count > 0 Then 'SelectFile
                Dim argstr As String = My.Application.CommandLineArgs.Item(0)
                fIO.OpenFiles(argstr)
            Else
                If My.Application.Info.ProductName = "DeskTopHarmony2" Then
                    Dim clMusic As New Collection
                    Dim flder As String = DocFolderPath & "\Title"
                    If My.Computer.FileSystem.DirectoryExists(flder) Then
                        For Each foundFile As String In My.Computer.FileSystem.GetFiles(flder, FileIO.SearchOption.SearchTopLevelOnly, "*.hmn")
                            clMusic.Add(foundFile)
                        Next
                    End If
                    If clMusic.Count > 0 Then
                        Randomize()
                        ' Rnd returns a value from 0 up to but not including 1, so this picks a
                        ' 1-based index from 1 to Count. For example, Count 3 and Rnd 0.7 give
                        ' Int(3.1) = 3, the last item.
                        filstr = clMusic.Item(Int((clMusic.Count - 1 + 1) * Rnd() + 1))
                        lblMessage.Text = fMessage.StringWord(43)
                        fIO.OpenFiles(filstr)
                    End If
                Else
                    lblMessage.Text = fMessage.StringWord(467)
                End If
                If User.NoStartUp Then
                    fMain.Select()
                Else
                    frmStart.ShowDialog(Me)
                End If
            End If
            If WebMessage <> "" And User.FileOpened Then
                lblMessage.ForeColor = Color.Blue
                lblMessage.Text = WebMessage
                My.Settings.WebMessage = WebMessage
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK)
        Finally
            ' The cursor set to wait at the top is restored here, on both the normal path and the
            ' error path.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" on success, "Not found" when the installed source folder is missing, or an error
    ''' or timeout text otherwise. SourceFol and DestinationFol are fields because
    ''' BackgroundWorker1_DoWork reads them.
    ''' </summary>
    Private Function ExercisesCopy(ByVal Item As String) As String
        SourceFol = Application.StartupPath & "\" & Item
        DestinationFol = DocFolderPath & "\" & Item
        ExercisesCopy = ""
        Try
            Me.Cursor = Cursors.WaitCursor
            If My.Computer.FileSystem.DirectoryExists(SourceFol) Then
                If My.Computer.FileSystem.DirectoryExists(DestinationFol) Then
                    ' The ReadOnly flag is cleared on the .hmn files already in the destination,
                    ' so the overwriting copy can replace them.
                    For Each foundFile As String In My.Computer.FileSystem.GetFiles(DestinationFol, FileIO.SearchOption.SearchAllSubDirectories, "*.hmn")
                        Dim attr As FileAttributes = IO.File.GetAttributes(foundFile)
                        attr = (attr And Not FileAttributes.ReadOnly)
                        IO.File.SetAttributes(foundFile, attr)
                    Next
                End If
                Dim EntryOnly As Boolean
                If My.Computer.FileSystem.DirectoryExists(DocFolderPath & "\Exercises") Then EntryOnly = True Else EntryOnly = False
                SplashMessage = fMessage.StringWord(438 + (EntryOnly + 1) * 2)
                Dim i As Integer = 0
                If Item = "Title" Then
                    Try
                        My.Computer.FileSystem.CopyDirectory(SourceFol, DestinationFol, True)
                    Catch ex As Exception
                        ExercisesCopy = ex.Message
                    End Try
                Else
                    ' The flags are reset before the worker starts. DoWork sets RunWork to True on
                    ' entry and back to False when it ends, and RunWorkerCompleted sets
                    ' WorkerFinish.
                    WorkerFinish = False
                    RunWork = False
                    CopyError = ""
                    BackgroundWorker1.RunWorkerAsync()
                    Dim j As Integer = 0
                    Dim Splashmsg As String = SplashMessage
                    ' Polls every 2 seconds and appends a dot to the status text, starting over
                    ' after six dots. The loop ends when WorkerFinish is set or RunWork is False.
                    ' After six polls, about 12 seconds, it gives up with the message chosen by
                    ' EntryOnly.
                    Do
                        System.Threading.Thread.Sleep(2000)
                        If WorkerFinish Then Exit Do
                        If Not RunWork Then
                            BackgroundWorker1.CancelAsync()
                            Exit Do
                        End If
                        Splashmsg &= "."
                        j += 1
                        i += 1
                        lblMessage.Text = Splashmsg
                        StatusStrip1.Refresh()
                        If j > 5 Then
                            Splashmsg = SplashMessage
                            j = 0
                        End If
                        If i > 5 Then
                            ExercisesCopy = fMessage.StringWord(446 + (EntryOnly + 1) * 2)
                            Exit Do
                        End If
                    Loop
                    ' A copy error recorded by DoWork takes the place of the timeout text as the
                    ' returned value.
                    If CopyError <> "" Then ExercisesCopy = CopyError
                End If
            Else
                ExercisesCopy = "Not found"
            End If
        Catch ex As Exception
            ExercisesCopy = ex.Message
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ' The copy error met by DoWork, which ExercisesCopy returns.
    Private CopyError As String

    ''' <summary>
    ''' Runs the Exercises copy on a worker thread with the folders that ExercisesCopy set. The
    ''' flags and CopyError are the only results it passes back to the waiting loop.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        RunWork = True
        Try
            ' A copy error is kept in CopyError; the waiting loop sees RunWork = False either way.
            My.Computer.FileSystem.CopyDirectory(SourceFol, DestinationFol, True)
        Catch ex As Exception
            CopyError = ex.Message
        End Try
        RunWork = False
    End Sub

    ''' <summary>
    ''' WorkerFinish is the signal the polling loop in ExercisesCopy checks to stop waiting.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        WorkerFinish = True
    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNew.Click, ToolStripbtnNew.Click
        ' The New dialog opens only when SaveCheck returns True. The dialog is shown modally with
        ' Tag "New", disposed once it closes, and focus then returns to fMain.
        If SaveCheck() Then
            Dim w As New dlgNew
            w.Tag = "New"
            w.ShowDialog(Me)
            w.Dispose()
            fMain.Select()
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExit.Click
        ' Closing through Close raises the form's closing events, the same as the window's close
        ' box.
        Me.Close()
    End Sub

End Class
