<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssociateContact
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ContactName As System.Windows.Forms.TextBox
    Public WithEvents ContactLabel As System.Windows.Forms.Label
    Public WithEvents FolderLabel1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAssociateContact))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtFolderNames = New System.Windows.Forms.TextBox()
        Me.ChooseFolderButton = New C1.Win.C1Input.C1Button()
        Me.ContactButton = New C1.Win.C1Input.C1Button()
        Me.cmdCancel = New C1.Win.C1Input.C1Button()
        Me.cmdOk = New C1.Win.C1Input.C1Button()
        Me.ContactName = New System.Windows.Forms.TextBox()
        Me.ContactLabel = New System.Windows.Forms.Label()
        Me.FolderLabel1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.AutoSize = True
        Me.Frame1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Frame1.Controls.Add(Me.txtFolderNames)
        Me.Frame1.Controls.Add(Me.ChooseFolderButton)
        Me.Frame1.Controls.Add(Me.ContactButton)
        Me.Frame1.Controls.Add(Me.cmdCancel)
        Me.Frame1.Controls.Add(Me.cmdOk)
        Me.Frame1.Controls.Add(Me.ContactName)
        Me.Frame1.Controls.Add(Me.ContactLabel)
        Me.Frame1.Controls.Add(Me.FolderLabel1)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.Color.Black
        Me.Frame1.Location = New System.Drawing.Point(6, 5)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(560, 251)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Associate Contact"
        '
        'txtFolderNames
        '
        Me.txtFolderNames.Location = New System.Drawing.Point(29, 128)
        Me.txtFolderNames.Name = "txtFolderNames"
        Me.txtFolderNames.Size = New System.Drawing.Size(517, 20)
        Me.txtFolderNames.TabIndex = 9
        '
        'ChooseFolderButton
        '
        Me.ChooseFolderButton.AutoSize = True
        Me.ChooseFolderButton.Location = New System.Drawing.Point(369, 158)
        Me.ChooseFolderButton.Name = "ChooseFolderButton"
        Me.ChooseFolderButton.Size = New System.Drawing.Size(178, 27)
        Me.ChooseFolderButton.TabIndex = 3
        Me.ChooseFolderButton.Text = "Choose &Outlook Folder..."
        Me.ChooseFolderButton.UseVisualStyleBackColor = True
        Me.ChooseFolderButton.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'ContactButton
        '
        Me.ContactButton.AutoSize = True
        Me.ContactButton.Location = New System.Drawing.Point(369, 78)
        Me.ContactButton.Name = "ContactButton"
        Me.ContactButton.Size = New System.Drawing.Size(178, 27)
        Me.ContactButton.TabIndex = 1
        Me.ContactButton.Text = "Choose &Contacts..."
        Me.ContactButton.UseVisualStyleBackColor = True
        Me.ContactButton.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'cmdCancel
        '
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(290, 205)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(90, 27)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'cmdOk
        '
        Me.cmdOk.AutoSize = True
        Me.cmdOk.Location = New System.Drawing.Point(178, 205)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(90, 27)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "&Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        Me.cmdOk.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2010Blue
        '
        'ContactName
        '
        Me.ContactName.AcceptsReturn = True
        Me.ContactName.BackColor = System.Drawing.SystemColors.Window
        Me.ContactName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ContactName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ContactName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ContactName.Location = New System.Drawing.Point(29, 50)
        Me.ContactName.MaxLength = 0
        Me.ContactName.Name = "ContactName"
        Me.ContactName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ContactName.Size = New System.Drawing.Size(517, 20)
        Me.ContactName.TabIndex = 0
        '
        'ContactLabel
        '
        Me.ContactLabel.AutoSize = True
        Me.ContactLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ContactLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.ContactLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ContactLabel.ForeColor = System.Drawing.Color.Black
        Me.ContactLabel.Location = New System.Drawing.Point(29, 28)
        Me.ContactLabel.Name = "ContactLabel"
        Me.ContactLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ContactLabel.Size = New System.Drawing.Size(47, 13)
        Me.ContactLabel.TabIndex = 8
        Me.ContactLabel.Text = "Contact:"
        '
        'FolderLabel1
        '
        Me.FolderLabel1.AutoSize = True
        Me.FolderLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.FolderLabel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.FolderLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.FolderLabel1.ForeColor = System.Drawing.Color.Black
        Me.FolderLabel1.Location = New System.Drawing.Point(29, 100)
        Me.FolderLabel1.Name = "FolderLabel1"
        Me.FolderLabel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FolderLabel1.Size = New System.Drawing.Size(39, 13)
        Me.FolderLabel1.TabIndex = 7
        Me.FolderLabel1.Text = "Folder:"
        '
        'frmAssociateContact
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(574, 258)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmAssociateContact"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Associate Contact"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As C1.Win.C1Input.C1Button
    Friend WithEvents cmdOk As C1.Win.C1Input.C1Button
    Friend WithEvents ChooseFolderButton As C1.Win.C1Input.C1Button
    Friend WithEvents ContactButton As C1.Win.C1Input.C1Button
    Friend WithEvents txtFolderNames As System.Windows.Forms.TextBox
End Class
