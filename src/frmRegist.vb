''' <summary>
''' Licence registration. Tag Nothing: add a product key; "Delete": remove a stored key; "User": the
''' local licence of a "User_" score; "&amp;d1=..." (Update_CheckEntry): renew those registrations.
''' Every registration is asked of the registration server (htpFol &amp; "/regist"); a key is never
''' checked here, and nothing is stored unless the server answers "OK". The lines after "OK" name
''' the product and its entry: "Vol1STD,entry".
''' </summary>
Public Class frmRegist

    Private ReadOnly Products() As String = {"Vol1STD", "Vol1PRO", "Vol1EX", "Vol2STD", "Vol2PRO", "Vol2EX", "Vol3PRO", "CEL01", "CEL02"}

    Private Sub frmRegist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With fMessage
            btnCancel.Text = .StringWord(712)
            lblKey.Text = .StringWord(735)
            Select Case Me.Tag
                Case Nothing
                    Me.Text = .StringWord(731)
                Case "Delete"
                    Me.Text = .StringWord(732)
                    txtKey.Visible = False
                    cmbKeys.Visible = True
                    For Each p As String In Products
                        If My.Settings(p & "License") <> "" Then cmbKeys.Items.Add(p)
                    Next
                    If cmbKeys.Items.Count > 0 Then
                        cmbKeys.SelectedIndex = 0
                    Else
                        lblMessage.Text = .StringWord(740)
                        btnOK.Enabled = False
                    End If
                Case "User"
                    Me.Text = .StringWord(733)
                    lblKey.Text = .StringWord(736)
                    txtKey.Text = Mid(Score.ID, 6)
                    txtKey.ReadOnly = True
                Case Else
                    Me.Text = .StringWord(734)
                    lblKey.Visible = False
                    txtKey.Visible = False
                    lblMessage.Text = .StringWord(742) & Me.Tag.Split("&"c).Length - 1
            End Select
        End With
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim reply() As String
        Select Case Me.Tag
            Case Nothing
                If txtKey.Text.Trim = "" Then Exit Sub
                reply = Request("add", txtKey.Text.Trim)
                If reply Is Nothing Then Exit Sub
                StoreEntries(reply, txtKey.Text.Trim)
            Case "Delete"
                Dim p As String = cmbKeys.Text
                ' Removing grants nothing, so it does not wait for the server's answer.
                Request("delete", My.Settings(p & "License"))
                My.Settings(p & "License") = ""
                My.Settings(p & "Entry") = ""
                lblMessage.Text = fMessage.StringWord(741)
            Case "User"
                reply = Request("user", txtKey.Text)
                If reply Is Nothing Then Exit Sub
                ' LocalLi.txt is read in the system ANSI code page (frmBase_Load).
                Dim sw As New IO.StreamWriter(DocFolderPath & "\LocalLi.txt", True, System.Text.Encoding.Default)
                sw.WriteLine(txtKey.Text)
                sw.Close()
                colLocalEntry.Add(txtKey.Text)
                lblMessage.Text = fMessage.StringWord(739)
            Case Else
                reply = Request("renew", "")
                If reply Is Nothing Then Exit Sub
                StoreEntries(reply, "")
        End Select
        My.Settings.Save()
        EntryCollection()
        btnOK.Enabled = False
        ' IsLicense of the open score is decided again when it is opened.
        If Score.FilePath <> "" AndAlso IO.Path.GetExtension(Score.FilePath) = ".hmn" AndAlso SaveCheck() Then
            fIO.OpenFiles(Score.FilePath)
        End If
    End Sub

    ''' <summary>
    ''' Sends one request to the registration server. Returns the lines after "OK", or Nothing
    ''' when the server refused or could not be reached (the reason is shown on the form).
    ''' </summary>
    Private Function Request(ByVal Mode As String, ByVal Key As String) As String()
        Dim url As String = htpFol & "/regist?mode=" & Mode & "&key=" & Uri.EscapeDataString(Key)
        If Mode = "renew" Then url &= Me.Tag
        lblMessage.Text = fMessage.StringWord(737)
        lblMessage.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim wc As New System.Net.WebClient
            Dim lines() As String = wc.DownloadString(url).Replace(vbCr, "").Split(ControlChars.Lf)
            wc.Dispose()
            If lines(0).Trim = "OK" Then
                Dim res(lines.Length - 2) As String
                Array.Copy(lines, 1, res, 0, res.Length)
                Return res
            End If
            lblMessage.Text = fMessage.StringWord(738)
        Catch ex As Exception
            lblMessage.Text = ex.Message
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores what the server confirmed: for each named product its entry, and the key when one
    ''' was added. Lines naming no known product are skipped.
    ''' </summary>
    Private Sub StoreEntries(ByVal Reply() As String, ByVal Key As String)
        For Each s As String In Reply
            Dim f() As String = s.Split(","c)
            If f.Length = 2 AndAlso Array.IndexOf(Products, f(0)) >= 0 Then
                If Key <> "" Then My.Settings(f(0) & "License") = Key
                My.Settings(f(0) & "Entry") = f(1).Trim
                If f(0).StartsWith("Vol") Then My.Settings(f(0) & "LiDate") = Today
            End If
        Next
        lblMessage.Text = fMessage.StringWord(739)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
