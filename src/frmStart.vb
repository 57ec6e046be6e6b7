''' <summary>
''' Start dialog (default instance): shown at start unless User.NoStartUp, and by the how-to
''' button. Between shows it is only hidden, so its state is read again from User on each show.
''' </summary>
Public Class frmStart

    Private Sub frmStart_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            With fMessage
                Me.Text = .StringWord(725)
                btnOpen.Text = .StringWord(726)
                btnFolder.Text = .StringWord(727)
                chkNoStartUp.Text = .StringWord(721)
                btnClose.Text = .StringWord(728)
            End With
            chkNoStartUp.Checked = User.NoStartUp
        End If
    End Sub

    Private Sub chkNoStartUp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoStartUp.CheckedChanged
        User.NoStartUp = chkNoStartUp.Checked
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Me.Close()
        fIO.OpenFiles()
    End Sub

    ''' <summary>
    ''' The exercises are installed in DocFolderPath\Exercises, so the choice starts there.
    ''' </summary>
    Private Sub btnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolder.Click
        Dim path As String = DocFolderPath & "\Exercises"
        If User.WorkFolder <> "" Then
            path = User.WorkFolder
        ElseIf Not My.Computer.FileSystem.DirectoryExists(path) Then
            path = DocFolderPath
        End If
        FolderBrowserDialog1.SelectedPath = path
        If FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.Close()
            fIO.SetWorkFolder(FolderBrowserDialog1.SelectedPath)
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
