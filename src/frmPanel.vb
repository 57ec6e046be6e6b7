''' <summary>
''' Popup for a right-clicked note (frmMain.picScore_MouseDown has made it the current note). Each
''' button clicks the toolbar button of the same command, which acts on CurNoteIndex.
''' </summary>
Public Class frmPanel

    ' True while a button of the panel closes it, so that close is not taken as a click away.
    Private IsCommand As Boolean

    Private Sub frmPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With fMessage
            btnTie.Text = .StringWord(108)
            btnDelete.Text = .StringWord(102)
            btnBass.Text = .StringWord(104)
            btnTenor.Text = .StringWord(105)
            btnAlto.Text = .StringWord(106)
            btnSoprano.Text = .StringWord(107)
            ToolTip1.SetToolTip(btnSharp, .StringWord(89))
            ToolTip1.SetToolTip(btnFlat, .StringWord(90))
            ToolTip1.SetToolTip(btnDelete, .StringWord(102))
        End With
    End Sub

    ''' <summary>
    ''' A click outside closes the panel. When that click was on the score, frmMain.picScore_MouseDown
    ''' sees IsfPanel, ignores the click and clears the flag.
    ''' </summary>
    Private Sub frmPanel_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If Not IsCommand Then
            IsfPanel = True
            Me.Close()
        End If
    End Sub

    Private Sub Command(ByVal Button As ToolStripButton)
        IsCommand = True
        Me.Close()
        Button.PerformClick()
        fMain.Select()
    End Sub

    Private Sub btnSharp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSharp.Click
        Command(My.Forms.frmBase.SharpToolStripButton)
    End Sub

    Private Sub btnFlat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFlat.Click
        Command(My.Forms.frmBase.FlatToolStripButton)
    End Sub

    Private Sub btnTie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTie.Click
        Command(My.Forms.frmBase.TieToolStripButton)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Command(My.Forms.frmBase.ToolStripBtnDelete)
    End Sub

    Private Sub btnBass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBass.Click
        Command(My.Forms.frmBase.BassToolStripButton)
    End Sub

    Private Sub btnTenor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTenor.Click
        Command(My.Forms.frmBase.TenorToolStripButton)
    End Sub

    Private Sub btnAlto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlto.Click
        Command(My.Forms.frmBase.AltoToolStripButton)
    End Sub

    Private Sub btnSoprano_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoprano.Click
        Command(My.Forms.frmBase.SopranoToolStripButton)
    End Sub

End Class
