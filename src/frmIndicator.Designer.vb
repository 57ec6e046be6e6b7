<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIndicator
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
        Me.pnlIndicator = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblKeyCaption = New System.Windows.Forms.Label
        Me.lblKeySignature = New System.Windows.Forms.Label
        Me.lblBarsCaption = New System.Windows.Forms.Label
        Me.lblBars = New System.Windows.Forms.Label
        Me.lblExercises = New System.Windows.Forms.Label
        Me.lblSample = New System.Windows.Forms.Label
        Me.lblCKey = New System.Windows.Forms.Label
        Me.LFName = New System.Windows.Forms.Label
        Me.LFPath = New System.Windows.Forms.Label
        Me.lblFilePath = New System.Windows.Forms.Label
        Me.txtCopyright = New System.Windows.Forms.TextBox
        Me.UserCopyright = New System.Windows.Forms.TextBox
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.txtLocalLisence = New System.Windows.Forms.TextBox
        Me.lblVoice = New System.Windows.Forms.Label
        Me.btnMore = New System.Windows.Forms.Button
        Me.lblNote = New System.Windows.Forms.Label
        Me.pnlIndicator.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlIndicator
        '
        Me.pnlIndicator.Controls.Add(Me.lblTitle)
        Me.pnlIndicator.Controls.Add(Me.lblKeyCaption)
        Me.pnlIndicator.Controls.Add(Me.lblKeySignature)
        Me.pnlIndicator.Controls.Add(Me.lblBarsCaption)
        Me.pnlIndicator.Controls.Add(Me.lblBars)
        Me.pnlIndicator.Controls.Add(Me.lblExercises)
        Me.pnlIndicator.Controls.Add(Me.lblSample)
        Me.pnlIndicator.Controls.Add(Me.lblCKey)
        Me.pnlIndicator.Controls.Add(Me.LFName)
        Me.pnlIndicator.Controls.Add(Me.LFPath)
        Me.pnlIndicator.Controls.Add(Me.lblFilePath)
        Me.pnlIndicator.Controls.Add(Me.txtCopyright)
        Me.pnlIndicator.Controls.Add(Me.UserCopyright)
        Me.pnlIndicator.Controls.Add(Me.txtLicense)
        Me.pnlIndicator.Controls.Add(Me.txtLocalLisence)
        Me.pnlIndicator.Controls.Add(Me.lblVoice)
        Me.pnlIndicator.Controls.Add(Me.btnMore)
        Me.pnlIndicator.Controls.Add(Me.lblNote)
        Me.pnlIndicator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlIndicator.Location = New System.Drawing.Point(0, 0)
        Me.pnlIndicator.Name = "pnlIndicator"
        Me.pnlIndicator.Size = New System.Drawing.Size(234, 196)
        Me.pnlIndicator.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(4, 4)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(226, 17)
        Me.lblTitle.TabIndex = 0
        '
        'lblKeyCaption
        '
        Me.lblKeyCaption.Location = New System.Drawing.Point(4, 24)
        Me.lblKeyCaption.Name = "lblKeyCaption"
        Me.lblKeyCaption.Size = New System.Drawing.Size(44, 15)
        Me.lblKeyCaption.TabIndex = 1
        '
        'lblKeySignature
        '
        Me.lblKeySignature.Location = New System.Drawing.Point(50, 24)
        Me.lblKeySignature.Name = "lblKeySignature"
        Me.lblKeySignature.Size = New System.Drawing.Size(66, 15)
        Me.lblKeySignature.TabIndex = 2
        Me.lblKeySignature.Visible = False
        '
        'lblBarsCaption
        '
        Me.lblBarsCaption.Location = New System.Drawing.Point(120, 24)
        Me.lblBarsCaption.Name = "lblBarsCaption"
        Me.lblBarsCaption.Size = New System.Drawing.Size(64, 15)
        Me.lblBarsCaption.TabIndex = 3
        '
        'lblBars
        '
        Me.lblBars.Location = New System.Drawing.Point(186, 24)
        Me.lblBars.Name = "lblBars"
        Me.lblBars.Size = New System.Drawing.Size(44, 15)
        Me.lblBars.TabIndex = 4
        '
        'lblExercises
        '
        Me.lblExercises.Location = New System.Drawing.Point(4, 42)
        Me.lblExercises.Name = "lblExercises"
        Me.lblExercises.Size = New System.Drawing.Size(96, 15)
        Me.lblExercises.TabIndex = 5
        '
        'lblSample
        '
        Me.lblSample.ForeColor = System.Drawing.Color.Red
        Me.lblSample.Location = New System.Drawing.Point(104, 42)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Size = New System.Drawing.Size(60, 15)
        Me.lblSample.TabIndex = 6
        Me.lblSample.Visible = False
        '
        'lblCKey
        '
        Me.lblCKey.ForeColor = System.Drawing.Color.Blue
        Me.lblCKey.Location = New System.Drawing.Point(168, 42)
        Me.lblCKey.Name = "lblCKey"
        Me.lblCKey.Size = New System.Drawing.Size(62, 15)
        Me.lblCKey.TabIndex = 7
        Me.lblCKey.Visible = False
        '
        'LFName
        '
        Me.LFName.Location = New System.Drawing.Point(4, 60)
        Me.LFName.Name = "LFName"
        Me.LFName.Size = New System.Drawing.Size(110, 15)
        Me.LFName.TabIndex = 8
        '
        'LFPath
        '
        Me.LFPath.Location = New System.Drawing.Point(120, 60)
        Me.LFPath.Name = "LFPath"
        Me.LFPath.Size = New System.Drawing.Size(110, 15)
        Me.LFPath.TabIndex = 9
        '
        'lblFilePath
        '
        Me.lblFilePath.ForeColor = System.Drawing.Color.DimGray
        Me.lblFilePath.Location = New System.Drawing.Point(4, 76)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(226, 26)
        Me.lblFilePath.TabIndex = 10
        '
        'txtCopyright
        '
        Me.txtCopyright.Location = New System.Drawing.Point(4, 106)
        Me.txtCopyright.Name = "txtCopyright"
        Me.txtCopyright.ReadOnly = True
        Me.txtCopyright.Size = New System.Drawing.Size(110, 19)
        Me.txtCopyright.TabIndex = 11
        Me.txtCopyright.TabStop = False
        '
        'UserCopyright
        '
        Me.UserCopyright.Location = New System.Drawing.Point(120, 106)
        Me.UserCopyright.Name = "UserCopyright"
        Me.UserCopyright.ReadOnly = True
        Me.UserCopyright.Size = New System.Drawing.Size(110, 19)
        Me.UserCopyright.TabIndex = 12
        Me.UserCopyright.TabStop = False
        '
        'txtLicense
        '
        Me.txtLicense.Location = New System.Drawing.Point(4, 130)
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.ReadOnly = True
        Me.txtLicense.Size = New System.Drawing.Size(110, 19)
        Me.txtLicense.TabIndex = 13
        Me.txtLicense.TabStop = False
        '
        'txtLocalLisence
        '
        Me.txtLocalLisence.Location = New System.Drawing.Point(120, 130)
        Me.txtLocalLisence.Name = "txtLocalLisence"
        Me.txtLocalLisence.ReadOnly = True
        Me.txtLocalLisence.Size = New System.Drawing.Size(110, 19)
        Me.txtLocalLisence.TabIndex = 14
        Me.txtLocalLisence.TabStop = False
        Me.txtLocalLisence.Visible = False
        '
        'lblVoice
        '
        Me.lblVoice.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVoice.ForeColor = System.Drawing.Color.Blue
        Me.lblVoice.Location = New System.Drawing.Point(4, 156)
        Me.lblVoice.Name = "lblVoice"
        Me.lblVoice.Size = New System.Drawing.Size(70, 18)
        Me.lblVoice.TabIndex = 15
        Me.lblVoice.Visible = False
        '
        'btnMore
        '
        Me.btnMore.Location = New System.Drawing.Point(170, 174)
        Me.btnMore.Name = "btnMore"
        Me.btnMore.Size = New System.Drawing.Size(60, 20)
        Me.btnMore.TabIndex = 16
        Me.btnMore.Text = "More"
        Me.btnMore.UseVisualStyleBackColor = True
        Me.btnMore.Visible = False
        '
        'lblNote
        '
        Me.lblNote.Location = New System.Drawing.Point(78, 158)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(152, 15)
        Me.lblNote.TabIndex = 17
        '
        'frmIndicator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(234, 196)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlIndicator)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmIndicator"
        Me.ShowIcon = False
        Me.pnlIndicator.ResumeLayout(False)
        Me.pnlIndicator.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlIndicator As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblKeyCaption As System.Windows.Forms.Label
    Friend WithEvents lblKeySignature As System.Windows.Forms.Label
    Friend WithEvents lblBarsCaption As System.Windows.Forms.Label
    Friend WithEvents lblBars As System.Windows.Forms.Label
    Friend WithEvents lblExercises As System.Windows.Forms.Label
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents lblCKey As System.Windows.Forms.Label
    Friend WithEvents LFName As System.Windows.Forms.Label
    Friend WithEvents LFPath As System.Windows.Forms.Label
    Friend WithEvents lblFilePath As System.Windows.Forms.Label
    Friend WithEvents txtCopyright As System.Windows.Forms.TextBox
    Friend WithEvents UserCopyright As System.Windows.Forms.TextBox
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents txtLocalLisence As System.Windows.Forms.TextBox
    Friend WithEvents lblVoice As System.Windows.Forms.Label
    Friend WithEvents btnMore As System.Windows.Forms.Button
    Friend WithEvents lblNote As System.Windows.Forms.Label
End Class
