<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgNew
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.grpTitle = New System.Windows.Forms.GroupBox
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.grpTonality = New System.Windows.Forms.GroupBox
        Me.cmbKey = New System.Windows.Forms.ComboBox
        Me.rbtMajor = New System.Windows.Forms.RadioButton
        Me.rbtMinor = New System.Windows.Forms.RadioButton
        Me.grpTimeSignature = New System.Windows.Forms.GroupBox
        Me.nudUpper = New System.Windows.Forms.NumericUpDown
        Me.lblSlash = New System.Windows.Forms.Label
        Me.cmbLower = New System.Windows.Forms.ComboBox
        Me.grpBars = New System.Windows.Forms.GroupBox
        Me.nudBars = New System.Windows.Forms.NumericUpDown
        Me.grpResolution = New System.Windows.Forms.GroupBox
        Me.nudResolution = New System.Windows.Forms.NumericUpDown
        Me.grpExercise = New System.Windows.Forms.GroupBox
        Me.rbtBass = New System.Windows.Forms.RadioButton
        Me.rbtSoprano = New System.Windows.Forms.RadioButton
        Me.pnlOldFile = New System.Windows.Forms.Panel
        Me.lblCorrection = New System.Windows.Forms.Label
        Me.nudCorrection = New System.Windows.Forms.NumericUpDown
        Me.lblChordAssistant = New System.Windows.Forms.Label
        Me.nudChordAssistant = New System.Windows.Forms.NumericUpDown
        Me.btnOK = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpTitle.SuspendLayout()
        Me.grpTonality.SuspendLayout()
        Me.grpTimeSignature.SuspendLayout()
        CType(Me.nudUpper, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBars.SuspendLayout()
        CType(Me.nudBars, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResolution.SuspendLayout()
        CType(Me.nudResolution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpExercise.SuspendLayout()
        Me.pnlOldFile.SuspendLayout()
        CType(Me.nudCorrection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudChordAssistant, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(180, 274)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(162, 29)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(84, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'grpTitle
        '
        Me.grpTitle.Controls.Add(Me.txtTitle)
        Me.grpTitle.Location = New System.Drawing.Point(12, 8)
        Me.grpTitle.Name = "grpTitle"
        Me.grpTitle.Size = New System.Drawing.Size(330, 46)
        Me.grpTitle.TabIndex = 0
        Me.grpTitle.TabStop = False
        Me.grpTitle.Text = "Title"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(8, 18)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(314, 19)
        Me.txtTitle.TabIndex = 0
        '
        'grpTonality
        '
        Me.grpTonality.Controls.Add(Me.cmbKey)
        Me.grpTonality.Controls.Add(Me.rbtMajor)
        Me.grpTonality.Controls.Add(Me.rbtMinor)
        Me.grpTonality.Location = New System.Drawing.Point(12, 60)
        Me.grpTonality.Name = "grpTonality"
        Me.grpTonality.Size = New System.Drawing.Size(330, 46)
        Me.grpTonality.TabIndex = 1
        Me.grpTonality.TabStop = False
        Me.grpTonality.Text = "Key"
        '
        'cmbKey
        '
        Me.cmbKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKey.ItemHeight = 17
        Me.cmbKey.Location = New System.Drawing.Point(8, 18)
        Me.cmbKey.Name = "cmbKey"
        Me.cmbKey.Size = New System.Drawing.Size(120, 20)
        Me.cmbKey.TabIndex = 0
        '
        'rbtMajor
        '
        Me.rbtMajor.Checked = True
        Me.rbtMajor.Location = New System.Drawing.Point(144, 19)
        Me.rbtMajor.Name = "rbtMajor"
        Me.rbtMajor.Size = New System.Drawing.Size(84, 20)
        Me.rbtMajor.TabIndex = 1
        Me.rbtMajor.TabStop = True
        Me.rbtMajor.Text = "Major"
        '
        'rbtMinor
        '
        Me.rbtMinor.Location = New System.Drawing.Point(234, 19)
        Me.rbtMinor.Name = "rbtMinor"
        Me.rbtMinor.Size = New System.Drawing.Size(84, 20)
        Me.rbtMinor.TabIndex = 2
        Me.rbtMinor.Text = "Minor"
        '
        'grpTimeSignature
        '
        Me.grpTimeSignature.Controls.Add(Me.nudUpper)
        Me.grpTimeSignature.Controls.Add(Me.lblSlash)
        Me.grpTimeSignature.Controls.Add(Me.cmbLower)
        Me.grpTimeSignature.Location = New System.Drawing.Point(12, 112)
        Me.grpTimeSignature.Name = "grpTimeSignature"
        Me.grpTimeSignature.Size = New System.Drawing.Size(160, 46)
        Me.grpTimeSignature.TabIndex = 2
        Me.grpTimeSignature.TabStop = False
        Me.grpTimeSignature.Text = "Time"
        '
        'nudUpper
        '
        Me.nudUpper.Location = New System.Drawing.Point(8, 18)
        Me.nudUpper.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.nudUpper.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudUpper.Name = "nudUpper"
        Me.nudUpper.Size = New System.Drawing.Size(50, 19)
        Me.nudUpper.TabIndex = 0
        Me.nudUpper.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'lblSlash
        '
        Me.lblSlash.AutoSize = True
        Me.lblSlash.Location = New System.Drawing.Point(64, 21)
        Me.lblSlash.Name = "lblSlash"
        Me.lblSlash.Text = "/"
        '
        'cmbLower
        '
        Me.cmbLower.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLower.Items.AddRange(New Object() {"1", "2", "4", "8", "16"})
        Me.cmbLower.Location = New System.Drawing.Point(80, 18)
        Me.cmbLower.Name = "cmbLower"
        Me.cmbLower.Size = New System.Drawing.Size(50, 20)
        Me.cmbLower.TabIndex = 1
        '
        'grpBars
        '
        Me.grpBars.Controls.Add(Me.nudBars)
        Me.grpBars.Location = New System.Drawing.Point(182, 112)
        Me.grpBars.Name = "grpBars"
        Me.grpBars.Size = New System.Drawing.Size(160, 46)
        Me.grpBars.TabIndex = 3
        Me.grpBars.TabStop = False
        Me.grpBars.Text = "Bars"
        '
        'nudBars
        '
        Me.nudBars.Location = New System.Drawing.Point(8, 18)
        Me.nudBars.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudBars.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBars.Name = "nudBars"
        Me.nudBars.Size = New System.Drawing.Size(60, 19)
        Me.nudBars.TabIndex = 0
        Me.nudBars.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'grpResolution
        '
        Me.grpResolution.Controls.Add(Me.nudResolution)
        Me.grpResolution.Location = New System.Drawing.Point(12, 164)
        Me.grpResolution.Name = "grpResolution"
        Me.grpResolution.Size = New System.Drawing.Size(160, 46)
        Me.grpResolution.TabIndex = 4
        Me.grpResolution.TabStop = False
        Me.grpResolution.Text = "Resolution"
        '
        'nudResolution
        '
        Me.nudResolution.Location = New System.Drawing.Point(8, 18)
        Me.nudResolution.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nudResolution.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudResolution.Name = "nudResolution"
        Me.nudResolution.Size = New System.Drawing.Size(50, 19)
        Me.nudResolution.TabIndex = 0
        Me.nudResolution.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'grpExercise
        '
        Me.grpExercise.Controls.Add(Me.rbtBass)
        Me.grpExercise.Controls.Add(Me.rbtSoprano)
        Me.grpExercise.Location = New System.Drawing.Point(182, 164)
        Me.grpExercise.Name = "grpExercise"
        Me.grpExercise.Size = New System.Drawing.Size(160, 46)
        Me.grpExercise.TabIndex = 5
        Me.grpExercise.TabStop = False
        Me.grpExercise.Text = "Exercise"
        '
        'rbtBass
        '
        Me.rbtBass.Checked = True
        Me.rbtBass.Location = New System.Drawing.Point(8, 19)
        Me.rbtBass.Name = "rbtBass"
        Me.rbtBass.Size = New System.Drawing.Size(70, 20)
        Me.rbtBass.TabIndex = 0
        Me.rbtBass.TabStop = True
        Me.rbtBass.Text = "Bass"
        '
        'rbtSoprano
        '
        Me.rbtSoprano.Location = New System.Drawing.Point(80, 19)
        Me.rbtSoprano.Name = "rbtSoprano"
        Me.rbtSoprano.Size = New System.Drawing.Size(76, 20)
        Me.rbtSoprano.TabIndex = 1
        Me.rbtSoprano.Text = "Soprano"
        '
        'pnlOldFile
        '
        Me.pnlOldFile.Controls.Add(Me.lblCorrection)
        Me.pnlOldFile.Controls.Add(Me.nudCorrection)
        Me.pnlOldFile.Controls.Add(Me.lblChordAssistant)
        Me.pnlOldFile.Controls.Add(Me.nudChordAssistant)
        Me.pnlOldFile.Controls.Add(Me.btnOK)
        Me.pnlOldFile.Location = New System.Drawing.Point(12, 216)
        Me.pnlOldFile.Name = "pnlOldFile"
        Me.pnlOldFile.Size = New System.Drawing.Size(330, 52)
        Me.pnlOldFile.TabIndex = 6
        Me.pnlOldFile.Visible = False
        '
        'lblCorrection
        '
        Me.lblCorrection.AutoSize = True
        Me.lblCorrection.Location = New System.Drawing.Point(4, 6)
        Me.lblCorrection.Name = "lblCorrection"
        Me.lblCorrection.Text = "Correction"
        '
        'nudCorrection
        '
        Me.nudCorrection.Location = New System.Drawing.Point(6, 24)
        Me.nudCorrection.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudCorrection.Name = "nudCorrection"
        Me.nudCorrection.Size = New System.Drawing.Size(50, 19)
        Me.nudCorrection.TabIndex = 0
        '
        'lblChordAssistant
        '
        Me.lblChordAssistant.AutoSize = True
        Me.lblChordAssistant.Location = New System.Drawing.Point(120, 6)
        Me.lblChordAssistant.Name = "lblChordAssistant"
        Me.lblChordAssistant.Text = "Chord Assistant"
        '
        'nudChordAssistant
        '
        Me.nudChordAssistant.Location = New System.Drawing.Point(122, 24)
        Me.nudChordAssistant.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nudChordAssistant.Name = "nudChordAssistant"
        Me.nudChordAssistant.Size = New System.Drawing.Size(50, 19)
        Me.nudChordAssistant.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(256, 22)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(67, 21)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.Visible = False
        '
        'dlgNew
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(354, 312)
        Me.Controls.Add(Me.grpTitle)
        Me.Controls.Add(Me.grpTonality)
        Me.Controls.Add(Me.grpTimeSignature)
        Me.Controls.Add(Me.grpBars)
        Me.Controls.Add(Me.grpResolution)
        Me.Controls.Add(Me.grpExercise)
        Me.Controls.Add(Me.pnlOldFile)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgNew"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpTitle.ResumeLayout(False)
        Me.grpTitle.PerformLayout()
        Me.grpTonality.ResumeLayout(False)
        Me.grpTonality.PerformLayout()
        Me.grpTimeSignature.ResumeLayout(False)
        Me.grpTimeSignature.PerformLayout()
        CType(Me.nudUpper, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBars.ResumeLayout(False)
        CType(Me.nudBars, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResolution.ResumeLayout(False)
        CType(Me.nudResolution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpExercise.ResumeLayout(False)
        Me.grpExercise.PerformLayout()
        Me.pnlOldFile.ResumeLayout(False)
        Me.pnlOldFile.PerformLayout()
        CType(Me.nudCorrection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudChordAssistant, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents grpTitle As System.Windows.Forms.GroupBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents grpTonality As System.Windows.Forms.GroupBox
    Friend WithEvents cmbKey As System.Windows.Forms.ComboBox
    Friend WithEvents rbtMajor As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMinor As System.Windows.Forms.RadioButton
    Friend WithEvents grpTimeSignature As System.Windows.Forms.GroupBox
    Friend WithEvents nudUpper As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSlash As System.Windows.Forms.Label
    Friend WithEvents cmbLower As System.Windows.Forms.ComboBox
    Friend WithEvents grpBars As System.Windows.Forms.GroupBox
    Friend WithEvents nudBars As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpResolution As System.Windows.Forms.GroupBox
    Friend WithEvents nudResolution As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpExercise As System.Windows.Forms.GroupBox
    Friend WithEvents rbtBass As System.Windows.Forms.RadioButton
    Friend WithEvents rbtSoprano As System.Windows.Forms.RadioButton
    Friend WithEvents pnlOldFile As System.Windows.Forms.Panel
    Friend WithEvents lblCorrection As System.Windows.Forms.Label
    Friend WithEvents nudCorrection As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblChordAssistant As System.Windows.Forms.Label
    Friend WithEvents nudChordAssistant As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
