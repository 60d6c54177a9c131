<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewOutlookFolder
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
End Class

Namespace IncomingMailOrganizerShared
Partial Class frmNewOutlookFolder
    Friend WithEvents cmdCancel As C1.Win.C1Input.C1Button
    Friend WithEvents cmdOk As C1.Win.C1Input.C1Button
    Friend WithEvents lblNewOutlookFolderHolds As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frameNewOutlookFolder As System.Windows.Forms.GroupBox
    Friend WithEvents lblTitleFolderHolds As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents lblNewOutlookFolderParent As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents lblTitleParent As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents txtNewOutlookFolderName As C1.Win.C1Input.C1TextBox
    Friend WithEvents lblTitleFolderName As C1.Win.C1SuperTooltip.C1SuperLabel

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewOutlookFolder))
        Me.cmdCancel = New C1.Win.C1Input.C1Button
        Me.cmdOk = New C1.Win.C1Input.C1Button
        Me.lblNewOutlookFolderHolds = New C1.Win.C1SuperTooltip.C1SuperLabel
        Me.frameNewOutlookFolder = New System.Windows.Forms.GroupBox
        Me.lblTitleFolderHolds = New C1.Win.C1SuperTooltip.C1SuperLabel
        Me.lblNewOutlookFolderParent = New C1.Win.C1SuperTooltip.C1SuperLabel
        Me.lblTitleParent = New C1.Win.C1SuperTooltip.C1SuperLabel
        Me.txtNewOutlookFolderName = New C1.Win.C1Input.C1TextBox
        Me.lblTitleFolderName = New C1.Win.C1SuperTooltip.C1SuperLabel
        Me.frameNewOutlookFolder.SuspendLayout()
        CType(Me.txtNewOutlookFolderName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(206, 166)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(82, 22)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(108, 166)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(82, 22)
        Me.cmdOk.TabIndex = 6
        Me.cmdOk.Text = "&Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        Me.cmdOk.VisualStyleBaseStyle = C1.Win.C1Input.VisualStyle.Office2007Blue
        '
        'lblNewOutlookFolderHolds
        '
        Me.lblNewOutlookFolderHolds.ForeColor = System.Drawing.Color.Black
        Me.lblNewOutlookFolderHolds.Location = New System.Drawing.Point(129, 126)
        Me.lblNewOutlookFolderHolds.Name = "lblNewOutlookFolderHolds"
        Me.lblNewOutlookFolderHolds.Size = New System.Drawing.Size(164, 22)
        Me.lblNewOutlookFolderHolds.TabIndex = 5
        Me.lblNewOutlookFolderHolds.Text = "Mail Items"
        Me.lblNewOutlookFolderHolds.UseMnemonic = True
        '
        'frameNewOutlookFolder
        '
        Me.frameNewOutlookFolder.Controls.Add(Me.cmdCancel)
        Me.frameNewOutlookFolder.Controls.Add(Me.cmdOk)
        Me.frameNewOutlookFolder.Controls.Add(Me.lblNewOutlookFolderHolds)
        Me.frameNewOutlookFolder.Controls.Add(Me.lblTitleFolderHolds)
        Me.frameNewOutlookFolder.Controls.Add(Me.lblNewOutlookFolderParent)
        Me.frameNewOutlookFolder.Controls.Add(Me.lblTitleParent)
        Me.frameNewOutlookFolder.Controls.Add(Me.txtNewOutlookFolderName)
        Me.frameNewOutlookFolder.Controls.Add(Me.lblTitleFolderName)
        Me.frameNewOutlookFolder.ForeColor = System.Drawing.Color.Black
        Me.frameNewOutlookFolder.Location = New System.Drawing.Point(6, 6)
        Me.frameNewOutlookFolder.Name = "frameNewOutlookFolder"
        Me.frameNewOutlookFolder.Size = New System.Drawing.Size(312, 212)
        Me.frameNewOutlookFolder.TabIndex = 1
        Me.frameNewOutlookFolder.TabStop = False
        Me.frameNewOutlookFolder.Text = "New Outlook Folder"
        '
        'lblTitleFolderHolds
        '
        Me.lblTitleFolderHolds.AutoSize = True
        Me.lblTitleFolderHolds.ForeColor = System.Drawing.Color.Black
        Me.lblTitleFolderHolds.Location = New System.Drawing.Point(21, 126)
        Me.lblTitleFolderHolds.Name = "lblTitleFolderHolds"
        Me.lblTitleFolderHolds.Size = New System.Drawing.Size(66, 19)
        Me.lblTitleFolderHolds.TabIndex = 4
        Me.lblTitleFolderHolds.Text = "Folder holds:"
        Me.lblTitleFolderHolds.UseMnemonic = True
        '
        'lblNewOutlookFolderParent
        '
        Me.lblNewOutlookFolderParent.ForeColor = System.Drawing.Color.Black
        Me.lblNewOutlookFolderParent.Location = New System.Drawing.Point(129, 98)
        Me.lblNewOutlookFolderParent.Name = "lblNewOutlookFolderParent"
        Me.lblNewOutlookFolderParent.Size = New System.Drawing.Size(164, 20)
        Me.lblNewOutlookFolderParent.TabIndex = 3
        Me.lblNewOutlookFolderParent.Text = "Personal Folders"
        Me.lblNewOutlookFolderParent.UseMnemonic = True
        '
        'lblTitleParent
        '
        Me.lblTitleParent.AutoSize = True
        Me.lblTitleParent.ForeColor = System.Drawing.Color.Black
        Me.lblTitleParent.Location = New System.Drawing.Point(21, 98)
        Me.lblTitleParent.Name = "lblTitleParent"
        Me.lblTitleParent.Size = New System.Drawing.Size(78, 19)
        Me.lblTitleParent.TabIndex = 2
        Me.lblTitleParent.Text = "Folder's parent:"
        Me.lblTitleParent.UseMnemonic = True
        '
        'txtNewOutlookFolderName
        '
        Me.txtNewOutlookFolderName.Location = New System.Drawing.Point(22, 58)
        Me.txtNewOutlookFolderName.Name = "txtNewOutlookFolderName"
        Me.txtNewOutlookFolderName.Size = New System.Drawing.Size(272, 20)
        Me.txtNewOutlookFolderName.TabIndex = 1
        Me.txtNewOutlookFolderName.Tag = Nothing
        Me.txtNewOutlookFolderName.TextDetached = True
        '
        'lblTitleFolderName
        '
        Me.lblTitleFolderName.AutoSize = True
        Me.lblTitleFolderName.ForeColor = System.Drawing.Color.Black
        Me.lblTitleFolderName.Location = New System.Drawing.Point(20, 36)
        Me.lblTitleFolderName.Name = "lblTitleFolderName"
        Me.lblTitleFolderName.Size = New System.Drawing.Size(178, 19)
        Me.lblTitleFolderName.TabIndex = 0
        Me.lblTitleFolderName.Text = "What is the name of this new folder?"
        Me.lblTitleFolderName.UseMnemonic = True
        '
        'frmNewOutlookFolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(326, 224)
        Me.Controls.Add(Me.frameNewOutlookFolder)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewOutlookFolder"
        Me.Text = "New Outlook Folder"
        Me.frameNewOutlookFolder.ResumeLayout(False)
        Me.frameNewOutlookFolder.PerformLayout()
        CType(Me.txtNewOutlookFolderName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
