' Provides the Add, Edit and Delete actions for the keyword and contact rule grids, reached
' through one shared context menu built by InitializePopupMenus. Each Click handler picks the
' keyword or contact routine by the name of the grid the menu was opened on. Add appends the
' dialog's result as a new row. Edit and Delete change the saved rules and then rebuild the whole
' grid through FillGridKeywords or FillGridContacts. Rules live in settings under the application
' title and section 'MailOrganizer', and each rule's keys are prefixed with the key from column 0.
Option Compare Text
#Region "Imports"
Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook.OlDefaultFolders
Imports C1.Win.C1Command
#End Region

Partial Public Class UC1
	
	''' <summary>
	''' The dialog fills the three strings by reference. The new row takes them in order: key,
	''' keywords, folders.
	''' </summary>
	Private Sub AddKeywords()
		On Error GoTo Trap
		Dim key As String = ""
		Dim folders As String = ""
		Dim keywords As String = ""
		Dim keywordFieldsForm As frmKeyword
		' Rows, captured before AddItem, is the index the new row will get, since row 0 is the
		' header. For example, a header and two rules give Rows = 3, so the new row is 3 and its
		' RowData is set to the key.
		Dim newRow As Integer = grdKeywords.Rows
		Dim added As Boolean
		
    keywordFieldsForm = New frmKeyword
    added = keywordFieldsForm.ShowMe(grdKeywords.Row, "ADD", key, folders, keywords)
    If added Then
      ' The tab-separated fields fill the columns in order (key, keywords, folders), matching
      ' m_KeyCol, m_ContactCol and m_FolderCol.
      grdKeywords.AddItem(key & vbTab & keywords & vbTab & folders)
      grdKeywords.RowData(newRow) = key
    End If

Exit Sub
Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "MailOrganizer.AddKeywords")
End Sub

Private Sub AddAssociate()
	On Error GoTo Trap
	Dim key As String = ""
	Dim folders As String = ""
	Dim contacts As String = ""
	Dim contactForm As frmAssociateContact
	Dim newRow As Integer = grdContacts.Rows
	' Declared as Object, so the result is converted to Boolean by the If test.
	Dim added As Object
	
    contactForm = New frmAssociateContact
  added = contactForm.ShowMe(grdContacts.Row, "ADD", key, folders, contacts)
  If added Then
    grdContacts.AddItem(key & vbTab & contacts & vbTab & folders)
    grdContacts.RowData(newRow) = key
  End If

  Exit Sub
Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "MailOrganizer.AddAssociate")
  End Sub

  Private Sub EditKeywords()
    On Error GoTo Trap
    Dim key As String
    Dim folders As String
    Dim keywords As String
    Dim changeKeywordForm As frmKeyword

    ' Row 0 is the header, so nothing is edited unless a data row is current.
    If grdKeywords.Row > 0 Then
      key = grdKeywords.TextMatrix(grdKeywords.Row, 0)
      folders = grdKeywords.TextMatrix(grdKeywords.Row, 2)
      keywords = grdKeywords.TextMatrix(grdKeywords.Row, 1)
      changeKeywordForm = New frmKeyword
      ' The dialog's return value is not checked. The grid is rebuilt either way from a freshly
      ' initialized rule collection instead of editing this row.
      changeKeywordForm.ShowMe(grdKeywords.Row, "EDIT", key, folders, keywords)
      FillGridKeywords()
    End If

    Exit Sub
Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "MailOrganizer.EditKeywords")
  End Sub

  Private Sub EditAssociate()
    On Error GoTo Trap
    Dim key As String
    Dim folders As String
    Dim contacts As String
    Dim contactForm As frmAssociateContact

    If grdContacts.Row > 0 Then
      key = grdContacts.TextMatrix(grdContacts.Row, 0)
      folders = grdContacts.TextMatrix(grdContacts.Row, 2)
      contacts = grdContacts.TextMatrix(grdContacts.Row, 1)
      contactForm = New frmAssociateContact
      contactForm.ShowMe(grdContacts.Row, "EDIT", key, folders, contacts)
      FillGridContacts()
    End If

    Exit Sub
Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, , "MailOrganizer.EditAssociate")
    End Sub

    Private Sub DeleteKeywords()
      On Error GoTo Trap
      Dim i As Integer
    Dim itemsSelected As Integer
      Dim iCount As Integer
      Dim settingName As String
      Dim sKey As String
      Dim mySubKey As String
      Dim myMainKey As String
      Dim iUBound As Integer
      Dim folderUBound As Integer
      Dim j As Integer

      iCount = 3

      ' A grid with only the header row has nothing to delete.
      If grdKeywords.Rows > 1 Then
        iCount = 4

        itemsSelected = grdKeywords.SelectedRows

        ' The grid is not changed inside the loop, so every SelectedRow index stays valid until
        ' FillGridKeywords rebuilds the grid at the end.
        For i = 1 To itemsSelected
          iCount = 6
          j = grdKeywords.SelectedRow(i - 1)
          iCount = 8
          sKey = grdKeywords.TextMatrix(j, 0)
          ' The stored count is converted implicitly. A missing count reads as 0, and the numbered
          ' loop below then does nothing.
          folderUBound = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", sKey & "KeywordFolderCount", CStr(0))

          iCount = 10
          settingName = sKey & "Keywords"
          MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)

          iCount = 12
          ' Deletes the three numbered keys for each folder, then the count. For example, key '7'
          ' with count 2 removes 7Keywords, 7KeywordFolderName1, 7KeywordFolderEntryId1 and
          ' 7KeywordFolderStoreId1, the same three with suffix 2, and 7KeywordFolderCount.
          For iUBound = 1 To folderUBound
            settingName = sKey & "KeywordFolderName" & iUBound
            MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
            settingName = sKey & "KeywordFolderEntryId" & iUBound
            MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
            settingName = sKey & "KeywordFolderStoreId" & iUBound
            MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
          Next iUBound

          settingName = sKey & "KeywordFolderCount"
          MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
        Next i

        iCount = 14

        FillGridKeywords()
      End If

      Exit Sub

Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, , "MailOrganizer.DeleteKeywords")
    End Sub

    Private Sub DeleteAssociate()
      On Error GoTo Trap
      Dim iKey As Short
      Dim key As String
      Dim iFolder As Short
      Dim FolderName As String
      Dim contacts As String
      Dim iCount As Integer = 2
      Dim i As Short
      Dim settingName As String
      Dim mySubKey As String
      Dim myMainKey As String
      Dim contactUBound As Short


		iCount = 3
    If grdContacts.Rows > 1 Then
      iCount = 4

      ' For each selected row, the key drives deletion of its numbered
      ' AssocContactName/AssocContactTag pairs, its AssocFolderName/EntryId/StoreId triples and
      ' both counts.
      contactUBound = CShort(grdContacts.SelectedRows)

      For iKey = 1 To contactUBound
        iCount = 6
        i = grdContacts.SelectedRow(iKey - 1)

        iCount = 8
        key = grdContacts.TextMatrix(i, 0)
        iCount = 10
        FolderName = grdContacts.TextMatrix(i, 2)
        iCount = 12
        contacts = grdContacts.TextMatrix(i, 1)

        Dim contactCount As Short
        Dim FolderCount As Short

        contactCount = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocContactCount", CStr(0))
        FolderCount = CShort(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", key & "AssocFolderCount", CStr(0)))

        iCount = 14
        For iFolder = 1 To contactCount
          settingName = key & "AssocContactName" & CStr(iFolder)
          iCount = 140

          MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
          settingName = key & "AssocContactTag" & CStr(iFolder)
          iCount = 142
          MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)

        Next iFolder

        ' The contact count key is removed only when a positive count was read, while the folder
        ' count key is always removed.
        If contactCount > 0 Then
          iCount = 144
          settingName = key & "AssocContactCount"
          MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
        End If

        iCount = 16
        For iFolder = 1 To FolderCount
          settingName = key & "AssocFolderName" & CStr(iFolder)
          MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
          settingName = key & "AssocFolderEntryId" & CStr(iFolder)
          MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
          settingName = key & "AssocFolderStoreId" & CStr(iFolder)
          MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
        Next iFolder

        settingName = key & "AssocFolderCount"
        MyDeleteSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", settingName)
      Next iKey

      iCount = 20
      ' The grid is rebuilt only after all selected keys are gone, so SelectedRow indexes stay
      ' valid throughout the loop.
      FillGridContacts()
    End If
    Exit Sub

Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, , "MailOrganizer.DeleteAssociate")
    End Sub


  ''' <summary>
  ''' One context menu serves both grids. The source control's name decides which routine runs, and
  ''' a click from any other control does nothing.
  ''' </summary>
  Private Sub ClickAdd(ByVal sender As Object, ByVal e As ClickEventArgs)
    ' Get the context menu that am being clicked from
    If (e.ContextInfo.Source.Name = "grdKeywords") Then
      Call AddKeywords()
    ElseIf (e.ContextInfo.Source.Name = "grdContacts") Then
      Call AddAssociate()
    End If
  End Sub

  ''' <summary>
  ''' Always enabled, whether or not a row is selected; the Edit and Delete routines make their own
  ''' row checks.
  ''' </summary>
  Private Sub QueryAdd(ByVal sender As Object, _
           ByVal e As CommandStateQueryEventArgs)
    e.Enabled = True
  End Sub

  Private Sub ClickEdit(ByVal sender As Object, ByVal e As ClickEventArgs)
    ' Get the context menu that am being clicked from
    If (e.ContextInfo.Source.Name = "grdKeywords") Then
      Call EditKeywords()
    ElseIf (e.ContextInfo.Source.Name = "grdContacts") Then
      Call EditAssociate()
    End If
  End Sub

  Private Sub QueryEdit(ByVal sender As Object, _
           ByVal e As CommandStateQueryEventArgs)
    e.Enabled = True
  End Sub

  Private Sub ClickDelete(ByVal sender As Object, ByVal e As ClickEventArgs)
    ' Get the context menu that am being clicked from
    If (e.ContextInfo.Source.Name = "grdKeywords") Then
      Call DeleteKeywords()
    ElseIf (e.ContextInfo.Source.Name = "grdContacts") Then
      Call DeleteAssociate()
    End If
  End Sub

  Private Sub QueryDelete(ByVal sender As Object, _
           ByVal e As CommandStateQueryEventArgs)
    e.Enabled = True
  End Sub

  ''' <summary>
  ''' Creates a command holder for this control with three commands (Ctrl+A, Ctrl+E, Ctrl+D). Each
  ''' command is wired to a Click handler and an enable-state query, and all three are linked into
  ''' one context menu.
  ''' </summary>
  Private Sub InitializePopupMenus()
    On Error GoTo Trap

    'use the commandholder to create Commands and ContextMenus
    Dim ch As C1CommandHolder = C1CommandHolder.CreateCommandHolder(Me)
    Dim cmdAdd As C1Command = ch.CreateCommand()
    Dim cmdEdit As C1Command = ch.CreateCommand()
    Dim cmdDelete As C1Command = ch.CreateCommand()
    Dim cm As C1ContextMenu

    'set the caption
    cmdAdd.Text = "&Add"
    'set the shortcut key
    cmdAdd.Shortcut = Shortcut.CtrlA

    'add a click event handler for the Command
    AddHandler cmdAdd.Click, AddressOf Me.ClickAdd
    AddHandler cmdAdd.CommandStateQuery, AddressOf Me.QueryAdd

    'set the caption
    cmdEdit.Text = "&Edit"
    'set the shortcut key
    cmdEdit.Shortcut = Shortcut.CtrlE

    'add a click event handler for the Command
    AddHandler cmdEdit.Click, AddressOf Me.ClickEdit
    AddHandler cmdEdit.CommandStateQuery, AddressOf Me.QueryEdit

    'set the caption
    cmdDelete.Text = "&Delete"
    'set the shortcut key
    cmdDelete.Shortcut = Shortcut.CtrlD

    'add a click event handler for the Command
    AddHandler cmdDelete.Click, AddressOf Me.ClickDelete
    AddHandler cmdDelete.CommandStateQuery, AddressOf Me.QueryDelete
    'create a context menu
    cm = CType(ch.CreateCommand(GetType(C1ContextMenu)), C1ContextMenu)
    'add the commands
    cm.CommandLinks.Add(New C1CommandLink(cmdAdd))
    cm.CommandLinks.Add(New C1CommandLink(cmdEdit))
    cm.CommandLinks.Add(New C1CommandLink(cmdDelete))

    'set the context menu on the grid
    ch.SetC1ContextMenu(grdKeywords, cm)
    ' Both grids share the same menu instance, which is why the Click handlers check the source
    ' name.
    ch.SetC1ContextMenu(grdContacts, cm)

    Exit Sub

Trap:
Dim ret = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "MailOrganizer.InitializePopupMenus")

  End Sub

End Class
