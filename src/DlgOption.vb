''' <summary>
''' The user settings nothing else sets. OK writes them into User and saves User2.cfg.
''' </summary>
Public Class DlgOption

    Private Sub DlgOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With fMessage
            Me.Text = .StringWord(713)
            lblLanguage.Text = .StringWord(714)
            lblLanguageMusical.Text = .StringWord(715)
            grpRange.Text = .StringWord(716)
            lblHigh.Text = .StringWord(717)
            lblLow.Text = .StringWord(718)
            lblSop.Text = .StringWord(107)
            lblAlt.Text = .StringWord(106)
            lblTnr.Text = .StringWord(105)
            lblBas.Text = .StringWord(104)
            lblCopyright.Text = .StringWord(719)
            lblCorrectLevel.Text = .StringWord(710)
            lblChordAssist.Text = .StringWord(711)
            chkReadOnlySave.Text = .StringWord(720)
            chkNoStartUp.Text = .StringWord(721)
            chkNoHowToDisplay.Text = .StringWord(722)
            Cancel_Button.Text = .StringWord(712)
        End With
        ' Each musical language is shown by its name of C major (the 5-character fields of KeyString).
        For i As Integer = 0 To 2
            cmbLanguageMusical.Items.Add(fIndicator.KeyString(0, False).Substring(i * 5, 5).TrimEnd)
        Next
        With User
            ' Any nonzero Language shows as the second item. Saving then stores that index, so the
            ' stored value becomes 0 or 1.
            cmbLanguage.SelectedIndex = If(.Language = 0, 0, 1)
            ' A stored value outside 0 to 2 makes SelectedIndex throw ArgumentOutOfRangeException.
            cmbLanguageMusical.SelectedIndex = .LanguageMusical
            ' Value throws ArgumentOutOfRangeException when a stored range lies outside the
            ' control's Minimum and Maximum. Each saved range must therefore fit those bounds.
            nudSopH.Value = .RangeSopH
            nudSopL.Value = .RangeSopL
            nudAltH.Value = .RangeAltH
            nudAltL.Value = .RangeAltL
            nudTnrH.Value = .RangeTnrH
            nudTnrL.Value = .RangeTnrL
            nudBasH.Value = .RangeBasH
            nudBasL.Value = .RangeBasL
            txtCopyright.Text = .Copyright
            nudCorrectLevel.Value = .CorrectLevel
            nudChordAssist.Value = .ChordAssist
            chkReadOnlySave.Checked = .ReadOnlySave
            chkNoStartUp.Checked = .NoStartUp
            chkNoHowToDisplay.Checked = .NoHowToDisplay
        End With
    End Sub

    ''' <summary>
    ''' The menus take their texts in frmBase_Load, so a new language shows from the next start.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        With User
            If .Language <> cmbLanguage.SelectedIndex Then
                MessageBox.Show(fMessage.StringWord(724), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            .Language = cmbLanguage.SelectedIndex
            .LanguageMusical = cmbLanguageMusical.SelectedIndex
            ' NumericUpDown.Value is a Decimal. It is narrowed implicitly into the Short fields of
            ' User.
            .RangeSopH = nudSopH.Value
            .RangeSopL = nudSopL.Value
            .RangeAltH = nudAltH.Value
            .RangeAltL = nudAltL.Value
            .RangeTnrH = nudTnrH.Value
            .RangeTnrL = nudTnrL.Value
            .RangeBasH = nudBasH.Value
            .RangeBasL = nudBasL.Value
            .Copyright = txtCopyright.Text
            .CorrectLevel = nudCorrectLevel.Value
            .ChordAssist = nudChordAssist.Value
            .ReadOnlySave = chkReadOnlySave.Checked
            .NoStartUp = chkNoStartUp.Checked
            .NoHowToDisplay = chkNoHowToDisplay.Checked
        End With
        ' The save runs only after every User field has been assigned, so the file receives the
        ' complete new set.
        frmBase.SaveConfig()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel discards whatever was edited in the controls. User and the settings file are left
        ' untouched.
        Me.Close()
    End Sub

End Class
