''' <summary>
''' Quick menu: the exercise folders under DocFolderPath\Exercises as a tree. The chosen folder
''' becomes the file panel's folder (fIO.SetWorkFolder) and is kept in User.GuidePath.
''' </summary>
Public Class frmNavi

    Private Sub frmNavi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim path As String = DocFolderPath & "\Exercises"
        With fMessage
            Me.Text = .StringWord(729)
            btnCancel.Text = .StringWord(712)
        End With
        If My.Computer.FileSystem.DirectoryExists(path) Then
            AddFolders(tvwFolder.Nodes, path)
        Else
            lblMessage.Text = fMessage.StringWord(730) & path
            btnOK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Answer folders are left out: the file panel lists the answers with their exercise.
    ''' </summary>
    Private Sub AddFolders(ByVal Nodes As TreeNodeCollection, ByVal Folder As String)
        For Each f As String In My.Computer.FileSystem.GetDirectories(Folder)
            Dim name As String = My.Computer.FileSystem.GetName(f)
            If name <> "Answer" Then
                Dim node As TreeNode = Nodes.Add(name)
                node.Tag = f
                AddFolders(node.Nodes, f)
                If f = User.GuidePath Then tvwFolder.SelectedNode = node
            End If
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If tvwFolder.SelectedNode IsNot Nothing Then
            User.GuidePath = tvwFolder.SelectedNode.Tag
            fIO.SetWorkFolder(User.GuidePath)
            Me.Close()
        End If
    End Sub

    Private Sub tvwFolder_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwFolder.NodeMouseDoubleClick
        btnOK.PerformClick()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
