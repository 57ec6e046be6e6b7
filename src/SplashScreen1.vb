''' <summary>
''' The application's splash screen (My.MyApplication.OnCreateSplashScreen). It reads no program
''' globals, since it may run on its own thread before they exist.
''' </summary>
Public NotInheritable Class SplashScreen1

    Private Delegate Sub InitCallback(ByVal Message As String)

    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            ApplicationTitle.Text = .Title
            Version.Text = .Version.ToString
        End With
    End Sub

    ''' <summary>
    ''' Shows Message while the program starts. The splash may run on the framework's own thread,
    ''' so a call from the main form is passed over to it.
    ''' </summary>
    Public Sub Init(ByVal Message As String)
        If Me.InvokeRequired Then
            Me.Invoke(New InitCallback(AddressOf Init), Message)
        Else
            lblStatus.Text = Message
            lblStatus.Refresh()
        End If
    End Sub

End Class
