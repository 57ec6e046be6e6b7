<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControl
    Inherits System.Windows.Forms.Form

    'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはデザイナで必要です。
    'デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblTempo = New System.Windows.Forms.Label
        Me.trbTempo = New System.Windows.Forms.TrackBar
        Me.lblProgramChange = New System.Windows.Forms.Label
        Me.nudProgramChange = New System.Windows.Forms.NumericUpDown
        Me.TimerPlay = New System.Windows.Forms.Timer(Me.components)
        CType(Me.trbTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudProgramChange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTempo
        '
        Me.lblTempo.Location = New System.Drawing.Point(8, 6)
        Me.lblTempo.Name = "lblTempo"
        Me.lblTempo.Size = New System.Drawing.Size(70, 14)
        Me.lblTempo.TabIndex = 0
        Me.lblTempo.Text = "BPM=120"
        '
        'trbTempo
        '
        Me.trbTempo.LargeChange = 10
        Me.trbTempo.Location = New System.Drawing.Point(4, 26)
        Me.trbTempo.Maximum = 300
        Me.trbTempo.Minimum = 30
        Me.trbTempo.Name = "trbTempo"
        Me.trbTempo.Size = New System.Drawing.Size(220, 45)
        Me.trbTempo.SmallChange = 2
        Me.trbTempo.TabIndex = 1
        Me.trbTempo.TickFrequency = 10
        Me.trbTempo.Value = 120
        '
        'lblProgramChange
        '
        Me.lblProgramChange.Location = New System.Drawing.Point(80, 6)
        Me.lblProgramChange.Name = "lblProgramChange"
        Me.lblProgramChange.Size = New System.Drawing.Size(80, 15)
        Me.lblProgramChange.TabIndex = 2
        '
        'nudProgramChange
        '
        Me.nudProgramChange.Location = New System.Drawing.Point(164, 3)
        Me.nudProgramChange.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudProgramChange.Name = "nudProgramChange"
        Me.nudProgramChange.Size = New System.Drawing.Size(60, 19)
        Me.nudProgramChange.TabIndex = 3
        '
        'TimerPlay
        '
        Me.TimerPlay.Interval = 500
        '
        'frmControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(228, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.nudProgramChange)
        Me.Controls.Add(Me.lblProgramChange)
        Me.Controls.Add(Me.trbTempo)
        Me.Controls.Add(Me.lblTempo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmControl"
        Me.ShowIcon = False
        CType(Me.trbTempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudProgramChange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTempo As System.Windows.Forms.Label
    Friend WithEvents trbTempo As System.Windows.Forms.TrackBar
    Friend WithEvents lblProgramChange As System.Windows.Forms.Label
    Friend WithEvents nudProgramChange As System.Windows.Forms.NumericUpDown
    Friend WithEvents TimerPlay As System.Windows.Forms.Timer
End Class
