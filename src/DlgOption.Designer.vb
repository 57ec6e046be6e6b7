<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgOption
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
        Me.lblLanguage = New System.Windows.Forms.Label
        Me.cmbLanguage = New System.Windows.Forms.ComboBox
        Me.lblLanguageMusical = New System.Windows.Forms.Label
        Me.cmbLanguageMusical = New System.Windows.Forms.ComboBox
        Me.grpRange = New System.Windows.Forms.GroupBox
        Me.lblHigh = New System.Windows.Forms.Label
        Me.lblLow = New System.Windows.Forms.Label
        Me.lblSop = New System.Windows.Forms.Label
        Me.nudSopH = New System.Windows.Forms.NumericUpDown
        Me.nudSopL = New System.Windows.Forms.NumericUpDown
        Me.lblAlt = New System.Windows.Forms.Label
        Me.nudAltH = New System.Windows.Forms.NumericUpDown
        Me.nudAltL = New System.Windows.Forms.NumericUpDown
        Me.lblTnr = New System.Windows.Forms.Label
        Me.nudTnrH = New System.Windows.Forms.NumericUpDown
        Me.nudTnrL = New System.Windows.Forms.NumericUpDown
        Me.lblBas = New System.Windows.Forms.Label
        Me.nudBasH = New System.Windows.Forms.NumericUpDown
        Me.nudBasL = New System.Windows.Forms.NumericUpDown
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.txtCopyright = New System.Windows.Forms.TextBox
        Me.lblCorrectLevel = New System.Windows.Forms.Label
        Me.nudCorrectLevel = New System.Windows.Forms.NumericUpDown
        Me.lblChordAssist = New System.Windows.Forms.Label
        Me.nudChordAssist = New System.Windows.Forms.NumericUpDown
        Me.chkReadOnlySave = New System.Windows.Forms.CheckBox
        Me.chkNoStartUp = New System.Windows.Forms.CheckBox
        Me.chkNoHowToDisplay = New System.Windows.Forms.CheckBox
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.grpRange.SuspendLayout()
        CType(Me.nudSopH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSopL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAltH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAltL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTnrH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTnrL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBasH, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBasL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCorrectLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudChordAssist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLanguage
        '
        Me.lblLanguage.AutoSize = True
        Me.lblLanguage.Location = New System.Drawing.Point(12, 15)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Text = "Language"
        '
        'cmbLanguage
        '
        Me.cmbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguage.ItemHeight = 17
        Me.cmbLanguage.Items.AddRange(New Object() {"English", "日本語"})
        Me.cmbLanguage.Location = New System.Drawing.Point(150, 12)
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.Size = New System.Drawing.Size(160, 20)
        Me.cmbLanguage.TabIndex = 0
        '
        'lblLanguageMusical
        '
        Me.lblLanguageMusical.AutoSize = True
        Me.lblLanguageMusical.Location = New System.Drawing.Point(12, 41)
        Me.lblLanguageMusical.Name = "lblLanguageMusical"
        Me.lblLanguageMusical.Text = "Note names"
        '
        'cmbLanguageMusical
        '
        Me.cmbLanguageMusical.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLanguageMusical.ItemHeight = 17
        Me.cmbLanguageMusical.Location = New System.Drawing.Point(150, 38)
        Me.cmbLanguageMusical.Name = "cmbLanguageMusical"
        Me.cmbLanguageMusical.Size = New System.Drawing.Size(160, 20)
        Me.cmbLanguageMusical.TabIndex = 1
        '
        'grpRange
        '
        Me.grpRange.Controls.Add(Me.lblHigh)
        Me.grpRange.Controls.Add(Me.lblLow)
        Me.grpRange.Controls.Add(Me.lblSop)
        Me.grpRange.Controls.Add(Me.nudSopH)
        Me.grpRange.Controls.Add(Me.nudSopL)
        Me.grpRange.Controls.Add(Me.lblAlt)
        Me.grpRange.Controls.Add(Me.nudAltH)
        Me.grpRange.Controls.Add(Me.nudAltL)
        Me.grpRange.Controls.Add(Me.lblTnr)
        Me.grpRange.Controls.Add(Me.nudTnrH)
        Me.grpRange.Controls.Add(Me.nudTnrL)
        Me.grpRange.Controls.Add(Me.lblBas)
        Me.grpRange.Controls.Add(Me.nudBasH)
        Me.grpRange.Controls.Add(Me.nudBasL)
        Me.grpRange.Location = New System.Drawing.Point(12, 64)
        Me.grpRange.Name = "grpRange"
        Me.grpRange.Size = New System.Drawing.Size(298, 138)
        Me.grpRange.TabIndex = 2
        Me.grpRange.TabStop = False
        Me.grpRange.Text = "Voice ranges"
        '
        'lblHigh
        '
        Me.lblHigh.AutoSize = True
        Me.lblHigh.Location = New System.Drawing.Point(100, 18)
        Me.lblHigh.Name = "lblHigh"
        Me.lblHigh.Text = "Highest"
        '
        'lblLow
        '
        Me.lblLow.AutoSize = True
        Me.lblLow.Location = New System.Drawing.Point(190, 18)
        Me.lblLow.Name = "lblLow"
        Me.lblLow.Text = "Lowest"
        '
        'lblSop
        '
        Me.lblSop.AutoSize = True
        Me.lblSop.Location = New System.Drawing.Point(10, 41)
        Me.lblSop.Name = "lblSop"
        Me.lblSop.Text = "Soprano"
        '
        'nudSopH
        '
        Me.nudSopH.Location = New System.Drawing.Point(100, 38)
        Me.nudSopH.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudSopH.Name = "nudSopH"
        Me.nudSopH.Size = New System.Drawing.Size(60, 19)
        Me.nudSopH.TabIndex = 0
        '
        'nudSopL
        '
        Me.nudSopL.Location = New System.Drawing.Point(190, 38)
        Me.nudSopL.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudSopL.Name = "nudSopL"
        Me.nudSopL.Size = New System.Drawing.Size(60, 19)
        Me.nudSopL.TabIndex = 1
        '
        'lblAlt
        '
        Me.lblAlt.AutoSize = True
        Me.lblAlt.Location = New System.Drawing.Point(10, 67)
        Me.lblAlt.Name = "lblAlt"
        Me.lblAlt.Text = "Alto"
        '
        'nudAltH
        '
        Me.nudAltH.Location = New System.Drawing.Point(100, 64)
        Me.nudAltH.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudAltH.Name = "nudAltH"
        Me.nudAltH.Size = New System.Drawing.Size(60, 19)
        Me.nudAltH.TabIndex = 2
        '
        'nudAltL
        '
        Me.nudAltL.Location = New System.Drawing.Point(190, 64)
        Me.nudAltL.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudAltL.Name = "nudAltL"
        Me.nudAltL.Size = New System.Drawing.Size(60, 19)
        Me.nudAltL.TabIndex = 3
        '
        'lblTnr
        '
        Me.lblTnr.AutoSize = True
        Me.lblTnr.Location = New System.Drawing.Point(10, 93)
        Me.lblTnr.Name = "lblTnr"
        Me.lblTnr.Text = "Tenor"
        '
        'nudTnrH
        '
        Me.nudTnrH.Location = New System.Drawing.Point(100, 90)
        Me.nudTnrH.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudTnrH.Name = "nudTnrH"
        Me.nudTnrH.Size = New System.Drawing.Size(60, 19)
        Me.nudTnrH.TabIndex = 4
        '
        'nudTnrL
        '
        Me.nudTnrL.Location = New System.Drawing.Point(190, 90)
        Me.nudTnrL.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudTnrL.Name = "nudTnrL"
        Me.nudTnrL.Size = New System.Drawing.Size(60, 19)
        Me.nudTnrL.TabIndex = 5
        '
        'lblBas
        '
        Me.lblBas.AutoSize = True
        Me.lblBas.Location = New System.Drawing.Point(10, 119)
        Me.lblBas.Name = "lblBas"
        Me.lblBas.Text = "Bass"
        '
        'nudBasH
        '
        Me.nudBasH.Location = New System.Drawing.Point(100, 116)
        Me.nudBasH.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudBasH.Name = "nudBasH"
        Me.nudBasH.Size = New System.Drawing.Size(60, 19)
        Me.nudBasH.TabIndex = 6
        '
        'nudBasL
        '
        Me.nudBasL.Location = New System.Drawing.Point(190, 116)
        Me.nudBasL.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.nudBasL.Name = "nudBasL"
        Me.nudBasL.Size = New System.Drawing.Size(60, 19)
        Me.nudBasL.TabIndex = 7
        '
        'lblCopyright
        '
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.Location = New System.Drawing.Point(12, 211)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Text = "Copyright"
        '
        'txtCopyright
        '
        Me.txtCopyright.Location = New System.Drawing.Point(150, 208)
        Me.txtCopyright.Name = "txtCopyright"
        Me.txtCopyright.Size = New System.Drawing.Size(160, 19)
        Me.txtCopyright.TabIndex = 3
        '
        'lblCorrectLevel
        '
        Me.lblCorrectLevel.AutoSize = True
        Me.lblCorrectLevel.Location = New System.Drawing.Point(12, 237)
        Me.lblCorrectLevel.Name = "lblCorrectLevel"
        Me.lblCorrectLevel.Text = "Correction level"
        '
        'nudCorrectLevel
        '
        Me.nudCorrectLevel.Location = New System.Drawing.Point(150, 234)
        Me.nudCorrectLevel.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudCorrectLevel.Name = "nudCorrectLevel"
        Me.nudCorrectLevel.Size = New System.Drawing.Size(50, 19)
        Me.nudCorrectLevel.TabIndex = 4
        '
        'lblChordAssist
        '
        Me.lblChordAssist.AutoSize = True
        Me.lblChordAssist.Location = New System.Drawing.Point(12, 263)
        Me.lblChordAssist.Name = "lblChordAssist"
        Me.lblChordAssist.Text = "Chord assistant"
        '
        'nudChordAssist
        '
        Me.nudChordAssist.Location = New System.Drawing.Point(150, 260)
        Me.nudChordAssist.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nudChordAssist.Name = "nudChordAssist"
        Me.nudChordAssist.Size = New System.Drawing.Size(50, 19)
        Me.nudChordAssist.TabIndex = 5
        '
        'chkReadOnlySave
        '
        Me.chkReadOnlySave.AutoSize = True
        Me.chkReadOnlySave.Location = New System.Drawing.Point(14, 288)
        Me.chkReadOnlySave.Name = "chkReadOnlySave"
        Me.chkReadOnlySave.TabIndex = 6
        Me.chkReadOnlySave.Text = "Save exercises read-only"
        '
        'chkNoStartUp
        '
        Me.chkNoStartUp.AutoSize = True
        Me.chkNoStartUp.Location = New System.Drawing.Point(14, 310)
        Me.chkNoStartUp.Name = "chkNoStartUp"
        Me.chkNoStartUp.TabIndex = 7
        Me.chkNoStartUp.Text = "Do not show the start dialog"
        '
        'chkNoHowToDisplay
        '
        Me.chkNoHowToDisplay.AutoSize = True
        Me.chkNoHowToDisplay.Location = New System.Drawing.Point(14, 332)
        Me.chkNoHowToDisplay.Name = "chkNoHowToDisplay"
        Me.chkNoHowToDisplay.TabIndex = 8
        Me.chkNoHowToDisplay.Text = "Hide the how-to button"
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(154, 362)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 9
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(235, 362)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 10
        Me.Cancel_Button.Text = "Cancel"
        '
        'DlgOption
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(322, 396)
        Me.Controls.Add(Me.lblLanguage)
        Me.Controls.Add(Me.cmbLanguage)
        Me.Controls.Add(Me.lblLanguageMusical)
        Me.Controls.Add(Me.cmbLanguageMusical)
        Me.Controls.Add(Me.grpRange)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.txtCopyright)
        Me.Controls.Add(Me.lblCorrectLevel)
        Me.Controls.Add(Me.nudCorrectLevel)
        Me.Controls.Add(Me.lblChordAssist)
        Me.Controls.Add(Me.nudChordAssist)
        Me.Controls.Add(Me.chkReadOnlySave)
        Me.Controls.Add(Me.chkNoStartUp)
        Me.Controls.Add(Me.chkNoHowToDisplay)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgOption"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.grpRange.ResumeLayout(False)
        Me.grpRange.PerformLayout()
        CType(Me.nudSopH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSopL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAltH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAltL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTnrH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTnrL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBasH, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBasL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCorrectLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudChordAssist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLanguage As System.Windows.Forms.Label
    Friend WithEvents cmbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents lblLanguageMusical As System.Windows.Forms.Label
    Friend WithEvents cmbLanguageMusical As System.Windows.Forms.ComboBox
    Friend WithEvents grpRange As System.Windows.Forms.GroupBox
    Friend WithEvents lblHigh As System.Windows.Forms.Label
    Friend WithEvents lblLow As System.Windows.Forms.Label
    Friend WithEvents lblSop As System.Windows.Forms.Label
    Friend WithEvents nudSopH As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSopL As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAlt As System.Windows.Forms.Label
    Friend WithEvents nudAltH As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudAltL As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTnr As System.Windows.Forms.Label
    Friend WithEvents nudTnrH As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudTnrL As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBas As System.Windows.Forms.Label
    Friend WithEvents nudBasH As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudBasL As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents txtCopyright As System.Windows.Forms.TextBox
    Friend WithEvents lblCorrectLevel As System.Windows.Forms.Label
    Friend WithEvents nudCorrectLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblChordAssist As System.Windows.Forms.Label
    Friend WithEvents nudChordAssist As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkReadOnlySave As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoStartUp As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoHowToDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
