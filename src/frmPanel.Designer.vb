<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPanel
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
        Me.btnSharp = New System.Windows.Forms.Button
        Me.btnFlat = New System.Windows.Forms.Button
        Me.btnTie = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnBass = New System.Windows.Forms.Button
        Me.btnTenor = New System.Windows.Forms.Button
        Me.btnAlto = New System.Windows.Forms.Button
        Me.btnSoprano = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'btnSharp
        '
        Me.btnSharp.Location = New System.Drawing.Point(2, 2)
        Me.btnSharp.Name = "btnSharp"
        Me.btnSharp.Size = New System.Drawing.Size(33, 22)
        Me.btnSharp.TabIndex = 0
        Me.btnSharp.Text = "#"
        '
        'btnFlat
        '
        Me.btnFlat.Location = New System.Drawing.Point(37, 2)
        Me.btnFlat.Name = "btnFlat"
        Me.btnFlat.Size = New System.Drawing.Size(33, 22)
        Me.btnFlat.TabIndex = 1
        Me.btnFlat.Text = "b"
        '
        'btnTie
        '
        Me.btnTie.Location = New System.Drawing.Point(2, 26)
        Me.btnTie.Name = "btnTie"
        Me.btnTie.Size = New System.Drawing.Size(68, 22)
        Me.btnTie.TabIndex = 2
        Me.btnTie.Text = "Tie"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(2, 50)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(68, 22)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        '
        'btnBass
        '
        Me.btnBass.Location = New System.Drawing.Point(2, 74)
        Me.btnBass.Name = "btnBass"
        Me.btnBass.Size = New System.Drawing.Size(68, 22)
        Me.btnBass.TabIndex = 4
        Me.btnBass.Text = "Bass"
        '
        'btnTenor
        '
        Me.btnTenor.Location = New System.Drawing.Point(2, 98)
        Me.btnTenor.Name = "btnTenor"
        Me.btnTenor.Size = New System.Drawing.Size(68, 22)
        Me.btnTenor.TabIndex = 5
        Me.btnTenor.Text = "Tenor"
        '
        'btnAlto
        '
        Me.btnAlto.Location = New System.Drawing.Point(2, 122)
        Me.btnAlto.Name = "btnAlto"
        Me.btnAlto.Size = New System.Drawing.Size(68, 22)
        Me.btnAlto.TabIndex = 6
        Me.btnAlto.Text = "Alto"
        '
        'btnSoprano
        '
        Me.btnSoprano.Location = New System.Drawing.Point(2, 146)
        Me.btnSoprano.Name = "btnSoprano"
        Me.btnSoprano.Size = New System.Drawing.Size(68, 22)
        Me.btnSoprano.TabIndex = 7
        Me.btnSoprano.Text = "Soprano"
        '
        'frmPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(72, 170)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSharp)
        Me.Controls.Add(Me.btnFlat)
        Me.Controls.Add(Me.btnTie)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnBass)
        Me.Controls.Add(Me.btnTenor)
        Me.Controls.Add(Me.btnAlto)
        Me.Controls.Add(Me.btnSoprano)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPanel"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSharp As System.Windows.Forms.Button
    Friend WithEvents btnFlat As System.Windows.Forms.Button
    Friend WithEvents btnTie As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnBass As System.Windows.Forms.Button
    Friend WithEvents btnTenor As System.Windows.Forms.Button
    Friend WithEvents btnAlto As System.Windows.Forms.Button
    Friend WithEvents btnSoprano As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
