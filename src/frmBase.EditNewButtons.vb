' Switches the form's toolbar and menus between an edit-new mode and a normal mode through one
' Boolean switch. Showing the mode reveals the freeze, edit and complete controls, disables
' printing and adding, and enables replacing, including items on fIO. Hiding it reverses the
' visibility and print changes and restores the edit-new button.
Partial Public Class frmBase
    Inherits System.Windows.Forms.Form

    Friend WithEvents ToolStripMenuItemPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReplaceRToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReplaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonPrint As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Hiding the mode leaves the add and replace items untouched, so they keep the states set when
    ''' the mode was shown.
    ''' </summary>
    Public Sub EditNewToolStripButtons(Visible As Boolean)
        If Visible = True Then
            Me.FreezeToolStripBtn.Visible = True
            Me.EditToolStripBtn.Visible = True
            Me.CompleteToolStripBtn.Visible = True

            AddAToolStripMenuItem.Enabled = False
            AddToolStripMenuItem.Enabled = False
            ReplaceRToolStripMenuItem.Enabled = True
            ReplaceToolStripMenuItem.Enabled = True
            ' These items belong to fIO rather than this form, so fIO must already exist when this
            ' runs.
            fIO.ReplaceToolStripMenuItem.Enabled = True
            fIO.AddAnswerAToolStripMenuItem.Enabled = False

            ToolStripButtonPrint.Enabled = False
            ToolStripMenuItemPrint.Enabled = False

            EditNewToolStripSeparator.Visible = True
            ' The entry button hides itself while the mode is shown, so the mode cannot be entered
            ' twice.
            EditNewToolStripBtn.Visible = False

            FreezToolStripMenuItem.Visible = True
            InitEditToolStripMenuItem.Visible = True
            CompleteToolStripMenuItem.Visible = True
            NewToolStripSeparator.Visible = True
        Else
            Me.FreezeToolStripBtn.Visible = False
            Me.EditToolStripBtn.Visible = False
            Me.CompleteToolStripBtn.Visible = False

            ToolStripButtonPrint.Enabled = True
            ToolStripMenuItemPrint.Enabled = True

            EditNewToolStripSeparator.Visible = False
            EditNewToolStripBtn.Visible = True

            FreezToolStripMenuItem.Visible = False
            InitEditToolStripMenuItem.Visible = False
            CompleteToolStripMenuItem.Visible = False
            NewToolStripSeparator.Visible = False
        End If
    End Sub
End Class
