' Handles the base window's voice-entry toggle and what it saves on shutdown. Voice_Select starts
' entry for a voice: it shows the voice's name in the indicator label, tags the label with the
' voice, and opens the next area that fMain returns. FinishKeyPress ends entry: it has fMain check
' the open area's pitches and then clears the indicator. The two methods share CurInsertArea and
' StartPlayArea, where zero means no area is open. On closing, unless SaveCheck refuses, the flags
' are packed into a setting string and the User record is written to a file.
Imports System.ComponentModel
Partial Public Class frmBase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are declared WithEvents so that methods can bind to the toolbar items with Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents ToolStripBtnStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BassToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TenorToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AltoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SopranoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FixToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NaviToolStripBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents NaviToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents HowToToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditNewToolStripBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExeEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExeEditToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FreezeToolStripBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditToolStripBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents CompleteToolStripBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChangekeyToolStripBtn As System.Windows.Forms.ToolStripButton
    Friend WithEvents HowToToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditNewToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FreezToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InitEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Sub FinishKeyPress()

        ' Only an open entry gets its pitches checked, and afterwards playback restarts from area
        ' 1.
        If CurInsertArea > 0 Then
            Dim lblPos As Label
            lblPos = collblPos.Item(CurInsertArea)
            fMain.CheckNotePitch(CurInsertArea)
            CurInsertArea = 0
            StartPlayArea = 1
        End If

        ' This runs even when no area was open, so every call hides the indicator and resets its
        ' Tag to 0.
        fIndicator.lblVoice.Text = ""
        fIndicator.lblVoice.Tag = 0
        fIndicator.lblVoice.Visible = False

    End Sub
    Public Sub Voice_Select(ByVal Voice As Short)
        ' Without a license the call does nothing, and FixVoicesAll must also return 0 before
        ' entry begins.
        If IsLicense Then
            Dim ind As Integer
            ind = FixVoicesAll(Voice)
            If ind = 0 Then
                ' Read before FinishKeyPress clears Tag: selecting the voice in entry ends the entry.
                Dim Active As Boolean = (fIndicator.lblVoice.Tag = Voice)
                FinishKeyPress()
                Dim lblVoice As Label
                lblVoice = fIndicator.lblVoice
                ' Selecting the voice that is already in entry only ends it, so the button works
                ' as a toggle.
                If Active Then Return
                ' The message index is offset from the voice number; for example, voice 2 shows
                ' word 105.
                lblVoice.Text = fMessage.StringWord(Voice + 103)
                lblVoice.Visible = True
                lblVoice.Tag = Voice
                CurInsertArea = 0
                Dim ind2 As Integer
                ind2 = fMain.NextArea(False)
                ' A positive result becomes both the insert point and the play start and is
                ' highlighted. If no area is found, FinishKeyPress hides the indicator that was
                ' just shown.
                If ind2 > 0 Then
                    CurInsertArea = ind2
                    StartPlayArea = ind2
                    Dim blPos As Label
                    blPos = collblPos.Item(ind2)
                    blPos.BackColor = clrCurInsert
                Else
                    FinishKeyPress()
                End If
            End If
        End If
    End Sub
    Sub SaveConfig()
        Dim fn As Integer
        fn = FreeFile()
        Try
            ' FilePut writes the User record into this binary file.
            FileOpen(fn, Application.UserAppDataPath & "\User2.cfg", OpenMode.Binary, OpenAccess.Write, OpenShare.Shared)
            FilePut(fn, User)
        Catch ex As Exception
            ' Errors are shown to the user rather than raised, and Finally closes the handle
            ' either way.
            MessageBox.Show(ex.Message, fMessage.StringWord(301), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            FileClose(fn)
        End Try
    End Sub

    Private Sub frmBase_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When SaveCheck returns False, the form stays open and nothing is saved.
        If SaveCheck() = False Then
            e.Cancel = True
        Else
            Dim sConfig As String
            ' CInt(True) is -1, so each flag times -1 gives "1" or "0". For example, NoStartUp
            ' True, FileOpened False and NoHowToDisplay True give "101".
            sConfig = CStr(CInt(User.NoStartUp) * -1) & CStr(CInt(User.FileOpened) * -1) & CStr(CInt(User.NoHowToDisplay) * -1)
            ' These three digits replace the first three characters of CheckValue and the rest is
            ' kept, so CheckValue must be at least three characters long.
            sConfig = sConfig & My.Settings.CheckValue.Substring(3)
            My.Settings.CheckValue = sConfig
            SaveConfig()
            flagGraphics.Dispose()
        End If
    End Sub

End Class
