''' <summary>
''' Fills the about box from the assembly information when it loads: the caption and the version
''' line pass the title and version through message texts 743 and 744 of fMessage.StringWord, and OK
''' closes the form.
''' </summary>
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Everything shown comes from the assembly information.
        With My.Application.Info
            Me.Text = String.Format(fMessage.StringWord(743), .Title)
            LabelProductName.Text = .Title
            LabelVersion.Text = String.Format(fMessage.StringWord(744), .Version.ToString)
            LabelCopyright.Text = .Copyright
            TextBoxDescription.Text = .Description
        End With
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
