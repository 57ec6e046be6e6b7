<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PlayContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PlayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BreakContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TimerCorrect = New System.Windows.Forms.Timer(Me.components)
        Me.picScore = New System.Windows.Forms.PictureBox
        Me.PlayContextMenuStrip.SuspendLayout()
        CType(Me.picScore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PlayContextMenuStrip
        '
        Me.PlayContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlayToolStripMenuItem})
        Me.PlayContextMenuStrip.Name = "PlayContextMenuStrip"
        Me.PlayContextMenuStrip.Size = New System.Drawing.Size(118, 26)
        '
        'PlayToolStripMenuItem
        '
        Me.PlayToolStripMenuItem.Image = My.Resources.Resources.PlayHS
        Me.PlayToolStripMenuItem.Name = "PlayToolStripMenuItem"
        Me.PlayToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.PlayToolStripMenuItem.Text = "Play(&P)"
        '
        'BreakContextMenuStrip
        '
        Me.BreakContextMenuStrip.Name = "BreakContextMenuStrip"
        Me.BreakContextMenuStrip.Size = New System.Drawing.Size(61, 4)
        '
        'TimerCorrect
        '
        Me.TimerCorrect.Interval = 1000
        '
        'picScore
        '
        Me.picScore.BackColor = System.Drawing.Color.Transparent
        Me.picScore.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picScore.Location = New System.Drawing.Point(41, 49)
        Me.picScore.Name = "picScore"
        Me.picScore.Size = New System.Drawing.Size(545, 352)
        Me.picScore.TabIndex = 8
        Me.picScore.TabStop = False
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(606, 442)
        Me.ControlBox = False
        Me.Controls.Add(Me.picScore)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.ShowIcon = False
        Me.PlayContextMenuStrip.ResumeLayout(False)
        CType(Me.picScore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picScore As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PlayContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PlayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BreakContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TimerCorrect As System.Windows.Forms.Timer
    Private WithEvents ChordBox As System.Windows.Forms.ComboBox
    Private WithEvents ChordLabel As System.Windows.Forms.Label
End Class
