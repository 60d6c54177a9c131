<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyword
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.KeywordsLabel = New System.Windows.Forms.Label()
        Me.txtKeywords = New System.Windows.Forms.TextBox()
        Me.FolderLabel1 = New System.Windows.Forms.Label()
        Me.txtFolderNames = New System.Windows.Forms.TextBox()
        Me.ChooseFolderButton = New C1.Win.C1Input.C1Button()
        Me.cmdOk = New C1.Win.C1Input.C1Button()
        Me.cmdCancel = New C1.Win.C1Input.C1Button()
        Me.SuspendLayout()
        '
        'KeywordsLabel
        '
        Me.KeywordsLabel.AutoSize = True
        Me.KeywordsLabel.Location = New System.Drawing.Point(12, 12)
        Me.KeywordsLabel.Name = "KeywordsLabel"
        Me.KeywordsLabel.Text = "Keywords (separate them with commas):"
        '
        'txtKeywords
        '
        Me.txtKeywords.Location = New System.Drawing.Point(12, 32)
        Me.txtKeywords.Name = "txtKeywords"
        Me.txtKeywords.Size = New System.Drawing.Size(517, 20)
        Me.txtKeywords.TabIndex = 0
        '
        'FolderLabel1
        '
        Me.FolderLabel1.AutoSize = True
        Me.FolderLabel1.Location = New System.Drawing.Point(12, 66)
        Me.FolderLabel1.Name = "FolderLabel1"
        Me.FolderLabel1.Text = "Folder:"
        '
        'txtFolderNames
        '
        Me.txtFolderNames.Location = New System.Drawing.Point(12, 86)
        Me.txtFolderNames.Name = "txtFolderNames"
        Me.txtFolderNames.ReadOnly = True
        Me.txtFolderNames.Size = New System.Drawing.Size(517, 20)
        Me.txtFolderNames.TabIndex = 1
        '
        'ChooseFolderButton
        '
        Me.ChooseFolderButton.Location = New System.Drawing.Point(351, 114)
        Me.ChooseFolderButton.Name = "ChooseFolderButton"
        Me.ChooseFolderButton.Size = New System.Drawing.Size(178, 27)
        Me.ChooseFolderButton.TabIndex = 2
        Me.ChooseFolderButton.Text = "Choose &Outlook Folder..."
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(351, 156)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(86, 27)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(443, 156)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(86, 27)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        '
        'frmKeyword
        '
        Me.ClientSize = New System.Drawing.Size(541, 195)
        Me.Controls.Add(Me.KeywordsLabel)
        Me.Controls.Add(Me.txtKeywords)
        Me.Controls.Add(Me.FolderLabel1)
        Me.Controls.Add(Me.txtFolderNames)
        Me.Controls.Add(Me.ChooseFolderButton)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Name = "frmKeyword"
        Me.Text = "Keyword"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents KeywordsLabel As System.Windows.Forms.Label
    Friend WithEvents txtKeywords As System.Windows.Forms.TextBox
    Friend WithEvents FolderLabel1 As System.Windows.Forms.Label
    Friend WithEvents txtFolderNames As System.Windows.Forms.TextBox
    Friend WithEvents ChooseFolderButton As C1.Win.C1Input.C1Button
    Friend WithEvents cmdOk As C1.Win.C1Input.C1Button
    Friend WithEvents cmdCancel As C1.Win.C1Input.C1Button
End Class
