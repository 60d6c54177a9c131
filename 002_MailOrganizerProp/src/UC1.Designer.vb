<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC1
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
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

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UC1))
    Me.vsFlexGridTab = New C1.Win.C1Command.C1DockingTab()
    Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
    Me.frameSettings = New System.Windows.Forms.GroupBox()
    Me.Frame2 = New System.Windows.Forms.GroupBox()
    Me.OrganizeProgressBar = New System.Windows.Forms.ProgressBar()
    Me.cmdRunNow = New C1.Win.C1Input.C1Button()
    Me.lblSubject = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.Label12 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.cboOrder4 = New System.Windows.Forms.ComboBox()
    Me.Label11 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.cboOrder3 = New System.Windows.Forms.ComboBox()
    Me.Label10 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.cboOrder2 = New System.Windows.Forms.ComboBox()
    Me.Label9 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.cboOrder1 = New System.Windows.Forms.ComboBox()
    Me.Label8 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.Label5 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.C1DockingTabPage2 = New C1.Win.C1Command.C1DockingTabPage()
    Me.frameConfirmationModeSettings = New System.Windows.Forms.GroupBox()
    Me.Frame1 = New System.Windows.Forms.GroupBox()
    Me.cmdBuildIndex = New C1.Win.C1Input.C1Button()
    Me.cmdAdvancedSettings = New C1.Win.C1Input.C1Button()
    Me.cmdChooseFolder = New C1.Win.C1Input.C1Button()
    Me.txtSaveToFolder = New C1.Win.C1Input.C1TextBox()
    Me.optAlwaysSave = New System.Windows.Forms.RadioButton()
    Me.optAlwaysPrompt = New System.Windows.Forms.RadioButton()
    Me.Label1 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.C1DockingTabPage3 = New C1.Win.C1Command.C1DockingTabPage()
    Me.frameKeywordModeSettings = New System.Windows.Forms.GroupBox()
    Me.grdKeywords = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
    Me.Label3 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.Label6 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.C1DockingTabPage4 = New C1.Win.C1Command.C1DockingTabPage()
    Me.AssocFrame1 = New System.Windows.Forms.GroupBox()
    Me.grdContacts = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
    Me.chkIgnoreCC = New System.Windows.Forms.CheckBox()
    Me.Label4 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    Me.Label7 = New C1.Win.C1SuperTooltip.C1SuperLabel()
    CType(Me.vsFlexGridTab, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.vsFlexGridTab.SuspendLayout()
    Me.C1DockingTabPage1.SuspendLayout()
    Me.frameSettings.SuspendLayout()
    Me.Frame2.SuspendLayout()
    Me.C1DockingTabPage2.SuspendLayout()
    Me.frameConfirmationModeSettings.SuspendLayout()
    Me.Frame1.SuspendLayout()
    CType(Me.txtSaveToFolder, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.C1DockingTabPage3.SuspendLayout()
    Me.frameKeywordModeSettings.SuspendLayout()
    CType(Me.grdKeywords, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.C1DockingTabPage4.SuspendLayout()
    Me.AssocFrame1.SuspendLayout()
    CType(Me.grdContacts, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'vsFlexGridTab
    '
    Me.vsFlexGridTab.Controls.Add(Me.C1DockingTabPage1)
    Me.vsFlexGridTab.Controls.Add(Me.C1DockingTabPage2)
    Me.vsFlexGridTab.Controls.Add(Me.C1DockingTabPage3)
    Me.vsFlexGridTab.Controls.Add(Me.C1DockingTabPage4)
    Me.vsFlexGridTab.Location = New System.Drawing.Point(4, 3)
    Me.vsFlexGridTab.Name = "vsFlexGridTab"
    Me.vsFlexGridTab.SelectedIndex = 3
    Me.vsFlexGridTab.Size = New System.Drawing.Size(472, 368)
    Me.vsFlexGridTab.TabIndex = 1
    Me.vsFlexGridTab.TabsSpacing = 5
    Me.vsFlexGridTab.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2010
    Me.vsFlexGridTab.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
    Me.vsFlexGridTab.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
    '
    'C1DockingTabPage1
    '
    Me.C1DockingTabPage1.Controls.Add(Me.frameSettings)
    Me.C1DockingTabPage1.Location = New System.Drawing.Point(1, 24)
    Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
    Me.C1DockingTabPage1.Size = New System.Drawing.Size(470, 343)
    Me.C1DockingTabPage1.TabIndex = 0
    Me.C1DockingTabPage1.Text = "&General Settings"
    '
    'frameSettings
    '
    Me.frameSettings.Controls.Add(Me.Frame2)
    Me.frameSettings.Controls.Add(Me.Label12)
    Me.frameSettings.Controls.Add(Me.cboOrder4)
    Me.frameSettings.Controls.Add(Me.Label11)
    Me.frameSettings.Controls.Add(Me.cboOrder3)
    Me.frameSettings.Controls.Add(Me.Label10)
    Me.frameSettings.Controls.Add(Me.cboOrder2)
    Me.frameSettings.Controls.Add(Me.Label9)
    Me.frameSettings.Controls.Add(Me.cboOrder1)
    Me.frameSettings.Controls.Add(Me.Label8)
    Me.frameSettings.Controls.Add(Me.Label5)
    Me.frameSettings.ForeColor = System.Drawing.Color.Black
    Me.frameSettings.Location = New System.Drawing.Point(8, 8)
    Me.frameSettings.Name = "frameSettings"
    Me.frameSettings.Size = New System.Drawing.Size(456, 330)
    Me.frameSettings.TabIndex = 0
    Me.frameSettings.TabStop = False
    Me.frameSettings.Text = "Settings"
    '
    'Frame2
    '
    Me.Frame2.Controls.Add(Me.OrganizeProgressBar)
    Me.Frame2.Controls.Add(Me.cmdRunNow)
    Me.Frame2.Controls.Add(Me.lblSubject)
    Me.Frame2.ForeColor = System.Drawing.Color.Black
    Me.Frame2.Location = New System.Drawing.Point(20, 217)
    Me.Frame2.Name = "Frame2"
    Me.Frame2.Size = New System.Drawing.Size(410, 78)
    Me.Frame2.TabIndex = 11
    Me.Frame2.TabStop = False
    Me.Frame2.Text = "Organize Previously Received Emails"
    '
    'OrganizeProgressBar
    '
    Me.OrganizeProgressBar.Location = New System.Drawing.Point(14, 46)
    Me.OrganizeProgressBar.Name = "OrganizeProgressBar"
    Me.OrganizeProgressBar.Size = New System.Drawing.Size(388, 18)
    Me.OrganizeProgressBar.TabIndex = 2
    '
    'cmdRunNow
    '
    Me.cmdRunNow.Location = New System.Drawing.Point(270, 18)
    Me.cmdRunNow.Name = "cmdRunNow"
    Me.cmdRunNow.Size = New System.Drawing.Size(132, 22)
    Me.cmdRunNow.TabIndex = 0
    Me.cmdRunNow.Text = "&Run Now"
    Me.cmdRunNow.UseVisualStyleBackColor = True
    '
    'lblSubject
    '
    Me.lblSubject.ForeColor = System.Drawing.Color.Black
    Me.lblSubject.Location = New System.Drawing.Point(10, 20)
    Me.lblSubject.Name = "lblSubject"
    Me.lblSubject.Size = New System.Drawing.Size(258, 18)
    Me.lblSubject.TabIndex = 0
    Me.lblSubject.Text = "Email Subject"
    Me.lblSubject.UseMnemonic = True
    '
    'Label12
    '
    Me.Label12.ForeColor = System.Drawing.Color.Black
    Me.Label12.Location = New System.Drawing.Point(19, 156)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(427, 40)
    Me.Label12.TabIndex = 9
    Me.Label12.Text = "Be sure that you have specified how to file the incoming emails on the individual" & _
    " tabs above. "
    Me.Label12.UseMnemonic = True
    '
    'cboOrder4
    '
    Me.cboOrder4.FormattingEnabled = True
    Me.cboOrder4.Location = New System.Drawing.Point(52, 131)
    Me.cboOrder4.Name = "cboOrder4"
    Me.cboOrder4.Size = New System.Drawing.Size(380, 21)
    Me.cboOrder4.TabIndex = 3
    Me.cboOrder4.Text = "Do nothing with the email, keeping it in Inbox"
    '
    'Label11
    '
    Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label11.ForeColor = System.Drawing.Color.Black
    Me.Label11.Location = New System.Drawing.Point(28, 131)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(20, 22)
    Me.Label11.TabIndex = 7
    Me.Label11.Text = "4."
    Me.Label11.UseMnemonic = True
    '
    'cboOrder3
    '
    Me.cboOrder3.FormattingEnabled = True
    Me.cboOrder3.Location = New System.Drawing.Point(52, 102)
    Me.cboOrder3.Name = "cboOrder3"
    Me.cboOrder3.Size = New System.Drawing.Size(380, 21)
    Me.cboOrder3.TabIndex = 2
    Me.cboOrder3.Text = "Process emails according to the Confirmation Mode"
    '
    'Label10
    '
    Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label10.ForeColor = System.Drawing.Color.Black
    Me.Label10.Location = New System.Drawing.Point(28, 102)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(20, 22)
    Me.Label10.TabIndex = 5
    Me.Label10.Text = "3."
    Me.Label10.UseMnemonic = True
    '
    'cboOrder2
    '
    Me.cboOrder2.FormattingEnabled = True
    Me.cboOrder2.Location = New System.Drawing.Point(52, 73)
    Me.cboOrder2.Name = "cboOrder2"
    Me.cboOrder2.Size = New System.Drawing.Size(380, 21)
    Me.cboOrder2.TabIndex = 1
    Me.cboOrder2.Text = "Process emails according to the Keyword Mode"
    '
    'Label9
    '
    Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label9.ForeColor = System.Drawing.Color.Black
    Me.Label9.Location = New System.Drawing.Point(28, 73)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(20, 22)
    Me.Label9.TabIndex = 3
    Me.Label9.Text = "2."
    Me.Label9.UseMnemonic = True
    '
    'cboOrder1
    '
    Me.cboOrder1.FormattingEnabled = True
    Me.cboOrder1.Location = New System.Drawing.Point(52, 44)
    Me.cboOrder1.Name = "cboOrder1"
    Me.cboOrder1.Size = New System.Drawing.Size(380, 21)
    Me.cboOrder1.TabIndex = 0
    Me.cboOrder1.Text = "Process emails according to the Associate Contacts Mode"
    '
    'Label8
    '
    Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label8.ForeColor = System.Drawing.Color.Black
    Me.Label8.Location = New System.Drawing.Point(28, 44)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(20, 22)
    Me.Label8.TabIndex = 1
    Me.Label8.Text = "1."
    Me.Label8.UseMnemonic = True
    '
    'Label5
    '
    Me.Label5.ForeColor = System.Drawing.Color.Black
    Me.Label5.Location = New System.Drawing.Point(16, 22)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(268, 20)
    Me.Label5.TabIndex = 0
    Me.Label5.Text = "Process the incoming emails in the following order:"
    Me.Label5.UseMnemonic = True
    '
    'C1DockingTabPage2
    '
    Me.C1DockingTabPage2.Controls.Add(Me.frameConfirmationModeSettings)
    Me.C1DockingTabPage2.Location = New System.Drawing.Point(1, 24)
    Me.C1DockingTabPage2.Name = "C1DockingTabPage2"
    Me.C1DockingTabPage2.Size = New System.Drawing.Size(470, 343)
    Me.C1DockingTabPage2.TabIndex = 1
    Me.C1DockingTabPage2.Text = "&Confirmation Mode"
    '
    'frameConfirmationModeSettings
    '
    Me.frameConfirmationModeSettings.Controls.Add(Me.Frame1)
    Me.frameConfirmationModeSettings.Controls.Add(Me.cmdChooseFolder)
    Me.frameConfirmationModeSettings.Controls.Add(Me.txtSaveToFolder)
    Me.frameConfirmationModeSettings.Controls.Add(Me.optAlwaysSave)
    Me.frameConfirmationModeSettings.Controls.Add(Me.optAlwaysPrompt)
    Me.frameConfirmationModeSettings.Controls.Add(Me.Label1)
    Me.frameConfirmationModeSettings.ForeColor = System.Drawing.Color.Black
    Me.frameConfirmationModeSettings.Location = New System.Drawing.Point(6, 6)
    Me.frameConfirmationModeSettings.Name = "frameConfirmationModeSettings"
    Me.frameConfirmationModeSettings.Size = New System.Drawing.Size(460, 271)
    Me.frameConfirmationModeSettings.TabIndex = 0
    Me.frameConfirmationModeSettings.TabStop = False
    Me.frameConfirmationModeSettings.Text = "Confirmation Mode Settings"
    '
    'Frame1
    '
    Me.Frame1.Controls.Add(Me.cmdBuildIndex)
    Me.Frame1.Controls.Add(Me.cmdAdvancedSettings)
    Me.Frame1.ForeColor = System.Drawing.Color.Black
    Me.Frame1.Location = New System.Drawing.Point(25, 174)
    Me.Frame1.Name = "Frame1"
    Me.Frame1.Size = New System.Drawing.Size(410, 56)
    Me.Frame1.TabIndex = 11
    Me.Frame1.TabStop = False
    Me.Frame1.Text = "Advanced Options"
    '
    'cmdBuildIndex
    '
    Me.cmdBuildIndex.Location = New System.Drawing.Point(40, 20)
    Me.cmdBuildIndex.Name = "cmdBuildIndex"
    Me.cmdBuildIndex.Size = New System.Drawing.Size(132, 22)
    Me.cmdBuildIndex.TabIndex = 5
    Me.cmdBuildIndex.Text = "Build Index..."
    Me.cmdBuildIndex.UseVisualStyleBackColor = True
    '
    'cmdAdvancedSettings
    '
    Me.cmdAdvancedSettings.Location = New System.Drawing.Point(254, 20)
    Me.cmdAdvancedSettings.Name = "cmdAdvancedSettings"
    Me.cmdAdvancedSettings.Size = New System.Drawing.Size(132, 22)
    Me.cmdAdvancedSettings.TabIndex = 0
    Me.cmdAdvancedSettings.Text = "Advanced &Settings..."
    Me.cmdAdvancedSettings.UseVisualStyleBackColor = True
    '
    'cmdChooseFolder
    '
    Me.cmdChooseFolder.Location = New System.Drawing.Point(262, 122)
    Me.cmdChooseFolder.Name = "cmdChooseFolder"
    Me.cmdChooseFolder.Size = New System.Drawing.Size(164, 22)
    Me.cmdChooseFolder.TabIndex = 3
    Me.cmdChooseFolder.Text = "Choose Outlook Folder..."
    Me.cmdChooseFolder.UseVisualStyleBackColor = True
    '
    'txtSaveToFolder
    '
    Me.txtSaveToFolder.Location = New System.Drawing.Point(52, 122)
    Me.txtSaveToFolder.Name = "txtSaveToFolder"
    Me.txtSaveToFolder.Size = New System.Drawing.Size(196, 20)
    Me.txtSaveToFolder.TabIndex = 2
    Me.txtSaveToFolder.Tag = Nothing
    Me.txtSaveToFolder.TextDetached = True
    Me.txtSaveToFolder.VisualStyle = C1.Win.C1Input.VisualStyle.System
    '
    'optAlwaysSave
    '
    Me.optAlwaysSave.AutoSize = True
    Me.optAlwaysSave.ForeColor = System.Drawing.Color.Black
    Me.optAlwaysSave.Location = New System.Drawing.Point(32, 96)
    Me.optAlwaysSave.Name = "optAlwaysSave"
    Me.optAlwaysSave.Size = New System.Drawing.Size(174, 17)
    Me.optAlwaysSave.TabIndex = 1
    Me.optAlwaysSave.TabStop = True
    Me.optAlwaysSave.Text = "Always save items to this folder:"
    Me.optAlwaysSave.UseVisualStyleBackColor = True
    '
    'optAlwaysPrompt
    '
    Me.optAlwaysPrompt.AutoSize = True
    Me.optAlwaysPrompt.ForeColor = System.Drawing.Color.Black
    Me.optAlwaysPrompt.Location = New System.Drawing.Point(32, 74)
    Me.optAlwaysPrompt.Name = "optAlwaysPrompt"
    Me.optAlwaysPrompt.Size = New System.Drawing.Size(195, 17)
    Me.optAlwaysPrompt.TabIndex = 0
    Me.optAlwaysPrompt.TabStop = True
    Me.optAlwaysPrompt.Text = "Always prompt for the Outlook folder"
    Me.optAlwaysPrompt.UseVisualStyleBackColor = True
    '
    'Label1
    '
    Me.Label1.ForeColor = System.Drawing.Color.Black
    Me.Label1.Location = New System.Drawing.Point(14, 20)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(440, 34)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "When receiving email, one of these two actions may be performed, depending on how " & _
    "you would like to have the add-in operate."
    Me.Label1.UseMnemonic = True
    '
    'C1DockingTabPage3
    '
    Me.C1DockingTabPage3.Controls.Add(Me.frameKeywordModeSettings)
    Me.C1DockingTabPage3.Location = New System.Drawing.Point(1, 24)
    Me.C1DockingTabPage3.Name = "C1DockingTabPage3"
    Me.C1DockingTabPage3.Size = New System.Drawing.Size(470, 343)
    Me.C1DockingTabPage3.TabIndex = 2
    Me.C1DockingTabPage3.Text = "&Keyword Mode"
    '
    'frameKeywordModeSettings
    '
    Me.frameKeywordModeSettings.Controls.Add(Me.grdKeywords)
    Me.frameKeywordModeSettings.Controls.Add(Me.Label3)
    Me.frameKeywordModeSettings.Controls.Add(Me.Label6)
    Me.frameKeywordModeSettings.ForeColor = System.Drawing.Color.Black
    Me.frameKeywordModeSettings.Location = New System.Drawing.Point(6, 6)
    Me.frameKeywordModeSettings.Name = "frameKeywordModeSettings"
    Me.frameKeywordModeSettings.Size = New System.Drawing.Size(460, 332)
    Me.frameKeywordModeSettings.TabIndex = 0
    Me.frameKeywordModeSettings.TabStop = False
    Me.frameKeywordModeSettings.Text = "Keyword Mode Settings"
    '
    'grdKeywords
    '
    Me.grdKeywords.Cols = 3
    Me.grdKeywords.ColumnInfo = resources.GetString("grdKeywords.ColumnInfo")
    Me.grdKeywords.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.SortShow
    Me.grdKeywords.ExtendLastCol = True
    Me.grdKeywords.FixedCols = 0
    Me.grdKeywords.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
    Me.grdKeywords.GridColorFixed = System.Drawing.SystemColors.ControlDark
    Me.grdKeywords.Location = New System.Drawing.Point(9, 69)
    Me.grdKeywords.Name = "grdKeywords"
    Me.grdKeywords.NodeClosedPicture = Nothing
    Me.grdKeywords.NodeOpenPicture = Nothing
    Me.grdKeywords.OutlineCol = -1
    Me.grdKeywords.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ListBox
    Me.grdKeywords.Size = New System.Drawing.Size(443, 232)
    Me.grdKeywords.TabIndex = 7
    Me.grdKeywords.TreeColor = System.Drawing.Color.DarkGray
    '
    'Label3
    '
    Me.Label3.ForeColor = System.Drawing.Color.Black
    Me.Label3.Location = New System.Drawing.Point(4, 308)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(438, 20)
    Me.Label3.TabIndex = 5
    Me.Label3.Text = "Right click anywhere in the grid area to add, and right click on a row to edit or" & _
    " delete"
    Me.Label3.UseMnemonic = True
    '
    'Label6
    '
    Me.Label6.ForeColor = System.Drawing.Color.Black
    Me.Label6.Location = New System.Drawing.Point(8, 14)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(448, 50)
    Me.Label6.TabIndex = 0
    Me.Label6.Text = resources.GetString("Label6.Text")
    Me.Label6.UseMnemonic = True
    '
    'C1DockingTabPage4
    '
    Me.C1DockingTabPage4.Controls.Add(Me.AssocFrame1)
    Me.C1DockingTabPage4.Location = New System.Drawing.Point(1, 24)
    Me.C1DockingTabPage4.Name = "C1DockingTabPage4"
    Me.C1DockingTabPage4.Size = New System.Drawing.Size(470, 343)
    Me.C1DockingTabPage4.TabIndex = 3
    Me.C1DockingTabPage4.Text = "&Associate Contacts Mode"
    '
    'AssocFrame1
    '
    Me.AssocFrame1.Controls.Add(Me.grdContacts)
    Me.AssocFrame1.Controls.Add(Me.chkIgnoreCC)
    Me.AssocFrame1.Controls.Add(Me.Label4)
    Me.AssocFrame1.Controls.Add(Me.Label7)
    Me.AssocFrame1.ForeColor = System.Drawing.Color.Black
    Me.AssocFrame1.Location = New System.Drawing.Point(6, 6)
    Me.AssocFrame1.Name = "AssocFrame1"
    Me.AssocFrame1.Size = New System.Drawing.Size(460, 332)
    Me.AssocFrame1.TabIndex = 0
    Me.AssocFrame1.TabStop = False
    Me.AssocFrame1.Text = "Associate Contacts Mode Settings"
    '
    'grdContacts
    '
    Me.grdContacts.Cols = 3
    Me.grdContacts.ColumnInfo = "3,0,0,0,0,85,Columns:"
    Me.grdContacts.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.SortShow
    Me.grdContacts.ExtendLastCol = True
    Me.grdContacts.FixedCols = 0
    Me.grdContacts.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
    Me.grdContacts.GridColorFixed = System.Drawing.SystemColors.ControlDark
    Me.grdContacts.Location = New System.Drawing.Point(8, 64)
    Me.grdContacts.Name = "grdContacts"
    Me.grdContacts.NodeClosedPicture = Nothing
    Me.grdContacts.NodeOpenPicture = Nothing
    Me.grdContacts.OutlineCol = -1
    Me.grdContacts.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.ListBox
    Me.grdContacts.Size = New System.Drawing.Size(444, 213)
    Me.grdContacts.TabIndex = 8
    Me.grdContacts.TreeColor = System.Drawing.Color.DarkGray
    '
    'chkIgnoreCC
    '
    Me.chkIgnoreCC.AutoSize = True
    Me.chkIgnoreCC.ForeColor = System.Drawing.Color.Black
    Me.chkIgnoreCC.Location = New System.Drawing.Point(6, 306)
    Me.chkIgnoreCC.Name = "chkIgnoreCC"
    Me.chkIgnoreCC.Size = New System.Drawing.Size(259, 17)
    Me.chkIgnoreCC.TabIndex = 5
    Me.chkIgnoreCC.Text = "Ignore CC'ed recipients when examining the email"
    Me.chkIgnoreCC.UseVisualStyleBackColor = True
    '
    'Label4
    '
    Me.Label4.ForeColor = System.Drawing.Color.Black
    Me.Label4.Location = New System.Drawing.Point(4, 283)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(438, 20)
    Me.Label4.TabIndex = 4
    Me.Label4.Text = "Right click anywhere in the grid area to add, and right click on a row to edit or" & _
    " delete"
    Me.Label4.UseMnemonic = True
    '
    'Label7
    '
    Me.Label7.ForeColor = System.Drawing.Color.Black
    Me.Label7.Location = New System.Drawing.Point(7, 14)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(448, 50)
    Me.Label7.TabIndex = 2
    Me.Label7.Text = resources.GetString("Label7.Text")
    Me.Label7.UseMnemonic = True
    '
    'UC1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.Controls.Add(Me.vsFlexGridTab)
    Me.Name = "UC1"
    Me.Size = New System.Drawing.Size(480, 375)
    CType(Me.vsFlexGridTab, System.ComponentModel.ISupportInitialize).EndInit()
    Me.vsFlexGridTab.ResumeLayout(False)
    Me.C1DockingTabPage1.ResumeLayout(False)
    Me.frameSettings.ResumeLayout(False)
    Me.Frame2.ResumeLayout(False)
    Me.C1DockingTabPage2.ResumeLayout(False)
    Me.frameConfirmationModeSettings.ResumeLayout(False)
    Me.frameConfirmationModeSettings.PerformLayout()
    Me.Frame1.ResumeLayout(False)
    CType(Me.txtSaveToFolder, System.ComponentModel.ISupportInitialize).EndInit()
    Me.C1DockingTabPage3.ResumeLayout(False)
    Me.frameKeywordModeSettings.ResumeLayout(False)
    CType(Me.grdKeywords, System.ComponentModel.ISupportInitialize).EndInit()
    Me.C1DockingTabPage4.ResumeLayout(False)
    Me.AssocFrame1.ResumeLayout(False)
    Me.AssocFrame1.PerformLayout()
    CType(Me.grdContacts, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents vsFlexGridTab As C1.Win.C1Command.C1DockingTab
  Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
  Friend WithEvents frameSettings As System.Windows.Forms.GroupBox
  Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
  Friend WithEvents OrganizeProgressBar As System.Windows.Forms.ProgressBar
  Friend WithEvents cmdRunNow As C1.Win.C1Input.C1Button
  Friend WithEvents lblSubject As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents Label12 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents cboOrder4 As System.Windows.Forms.ComboBox
  Friend WithEvents Label11 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents cboOrder3 As System.Windows.Forms.ComboBox
  Friend WithEvents Label10 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents cboOrder2 As System.Windows.Forms.ComboBox
  Friend WithEvents Label9 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents cboOrder1 As System.Windows.Forms.ComboBox
  Friend WithEvents Label8 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents Label5 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
  Friend WithEvents frameConfirmationModeSettings As System.Windows.Forms.GroupBox
  Friend WithEvents cmdChooseFolder As C1.Win.C1Input.C1Button
  Friend WithEvents txtSaveToFolder As C1.Win.C1Input.C1TextBox
  Friend WithEvents optAlwaysSave As System.Windows.Forms.RadioButton
  Friend WithEvents optAlwaysPrompt As System.Windows.Forms.RadioButton
  Friend WithEvents Label1 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents C1DockingTabPage3 As C1.Win.C1Command.C1DockingTabPage
  Friend WithEvents frameKeywordModeSettings As System.Windows.Forms.GroupBox
  Friend WithEvents Label3 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents Label6 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents C1DockingTabPage4 As C1.Win.C1Command.C1DockingTabPage
  Friend WithEvents AssocFrame1 As System.Windows.Forms.GroupBox
  Friend WithEvents chkIgnoreCC As System.Windows.Forms.CheckBox
  Friend WithEvents Label4 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents Label7 As C1.Win.C1SuperTooltip.C1SuperLabel
  Friend WithEvents grdKeywords As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
  Friend WithEvents grdContacts As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
  Friend WithEvents Frame1 As System.Windows.Forms.GroupBox
  Friend WithEvents cmdBuildIndex As C1.Win.C1Input.C1Button
  Friend WithEvents cmdAdvancedSettings As C1.Win.C1Input.C1Button

End Class
