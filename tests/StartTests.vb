<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program's main form once in the test process, the default instance that
''' My.MyApplication shows, with its panels docked by frmBase_Load. Timer1 (the start check and
''' the start dialog) is stopped so that no modal dialog waits for a click.
''' </summary>
Public Module TestProgram
    Public Function Base() As frmBase
        Dim f As frmBase = Global.DeskTopHarmony2._00.My.MyProject.Forms.frmBase
        If Not f.Visible Then
            f.Show()
            f.Timer1.Enabled = False
            Application.DoEvents()
        End If
        Return f
    End Function

    ''' <summary>A fresh application domain, in which the program starts anew, as in another run.</summary>
    Public Function NewRun(ByVal name As String) As AppDomain
        Dim setup As New AppDomainSetup
        setup.ApplicationBase = Path.GetDirectoryName(GetType(TestProgram).Assembly.Location)
        Return AppDomain.CreateDomain(name, Nothing, setup)
    End Function

    ''' <summary>Mono draws no text in a label or list item lower than the text's line, and Japanese text needs more.</summary>
    Public Function JapaneseLine(ByVal f As Font) As Integer
        Return TextRenderer.MeasureText("ハ長調", f).Height
    End Function
End Module

Public Class StartTests
    <Fact>
    Public Sub ProgramStartsToItsMainWindowAndClosingSavesUser2cfg()
        Dim domain As AppDomain = TestProgram.NewRun("start")
        Try
            domain.DoCallBack(AddressOf StartAndClose)
            Assert.True(CBool(domain.GetData("shown")))
            Assert.Equal(6, CInt(domain.GetData("panels")))
            Assert.True(CBool(domain.GetData("saved")))
            Assert.Equal("", CStr(domain.GetData("low")))
            Assert.True(CBool(domain.GetData("help")))
        Finally
            AppDomain.Unload(domain)
        End Try
    End Sub

    Private Shared Sub StartAndClose()
        Dim cfg As String = Path.Combine(Application.UserAppDataPath, "User2.cfg")
        File.Delete(cfg)
        Dim f As frmBase = TestProgram.Base()
        AppDomain.CurrentDomain.SetData("shown", f.Visible)
        AppDomain.CurrentDomain.SetData("panels", {fMain, fMessage, fIndicator, fControl, fIO, fChord}.Count(Function(p) p.Visible AndAlso p.TopLevelControl Is f))
        AppDomain.CurrentDomain.SetData("low", String.Join(" ", fIndicator.pnlIndicator.Controls.OfType(Of Label).Concat({fControl.lblProgramChange}).Where(Function(l) l.Height < JapaneseLine(l.Font)).Select(Function(l) l.Name)))
        AppDomain.CurrentDomain.SetData("help", File.Exists(Path.Combine(Path.GetDirectoryName(GetType(frmBase).Assembly.Location), HelpFile)))
        f.Close()
        AppDomain.CurrentDomain.SetData("saved", File.Exists(cfg))
    End Sub
End Class
