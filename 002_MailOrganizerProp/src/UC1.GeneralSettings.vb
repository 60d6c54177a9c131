' Handles the general-settings side of the property page and the Run Now pass over the Inbox.
' Edits to the step-order combos, the Ignore CC box and the move-to folder only mark the page as
' changed. Run Now reads every option back from the saved settings, so it will not start until
' Apply has written them. It walks the Inbox once and tries up to four ordered steps on each item.
' Matched items are copied into target folders, and the originals are queued in
' m_copiedMailCollection and deleted after the walk. Option Compare Text makes every string = and
' <> in this file case-insensitive, including the item-type tests and the button-caption tests.
Option Compare Text
#Region "Imports"
Imports System.IO
Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook.OlDefaultFolders
Imports C1.Win.C1Command
Imports MailOrganizer.IncomingMailOrganizerShared
#End Region

Partial Public Class UC1
	
	''' <summary>
	''' Every way of changing an order combo (typing, picking from the list, pressing a key) flags
	''' the page as changed. Run Now ignores these combos and reads the Order1 to Order4 settings,
	''' which Apply writes from each combo's SelectedIndex.
	''' </summary>
	Private Sub cboOrder1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOrder1.TextChanged
    SetDirty()
  End Sub

  Private Sub cboOrder2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOrder2.TextChanged
    SetDirty()
  End Sub

  Private Sub cboOrder3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOrder3.TextChanged
    SetDirty()
  End Sub

  Private Sub cboOrder4_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOrder4.TextChanged
    SetDirty()
  End Sub

  Private Sub cboOrder1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOrder1.SelectedIndexChanged
    SetDirty()
  End Sub

  Private Sub cboOrder2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOrder2.SelectedIndexChanged
    SetDirty()
  End Sub

  Private Sub cboOrder3_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOrder3.SelectedIndexChanged
    SetDirty()
  End Sub

  Private Sub cboOrder4_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOrder4.SelectedIndexChanged
    SetDirty()
  End Sub

  ''' <summary>
  ''' KeyDown fires for any key, navigation keys included, so moving through the list with the arrow
  ''' keys also flags the page.
  ''' </summary>
  Private Sub cboOrder1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboOrder1.KeyDown
    SetDirty()

  End Sub

  Private Sub cboOrder2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboOrder2.KeyDown
    SetDirty()

  End Sub

  Private Sub cboOrder3_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboOrder3.KeyDown
    SetDirty()

  End Sub

  Private Sub cboOrder4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboOrder4.KeyDown
    SetDirty()

  End Sub

  ''' <summary>
  ''' Apply stores the CheckState as a number. LookForContacts reads the box itself and skips CC and
  ''' BCC recipients whenever it is not Unchecked.
  ''' </summary>
  Private Sub chkIgnoreCC_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkIgnoreCC.CheckStateChanged
    SetDirty()
  End Sub

	''' <summary>
	''' Stops typing in the folder box, so the folder can only be set through cmdChooseFolder, which
	''' also records the matching entry and store IDs.
	''' </summary>
	Private Sub txtSaveToFolder_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSaveToFolder.KeyPress
		' Any key except Backspace is rewritten to character 0 and marked handled, so it never
		' reaches the box. For example 'a' (97) becomes 0 and is dropped, while Backspace (8)
		' passes through and still deletes text.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii <> System.Windows.Forms.Keys.Back Then
      KeyAscii = 0
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If

    ' Runs for every key press, including the ones just discarded.
    SetDirty()

  End Sub
	
	''' <summary>
	''' Shows Outlook's folder picker through the host's Outlook session. When a folder is chosen,
	''' the box gets the folder's path, and its EntryID and StoreID go into m_entryId and m_storeId
	''' for Apply to save as the move-to target.
	''' </summary>
	Private Sub cmdChooseFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChooseFolder.Click
    On Error GoTo ErrHandler
		Dim appOutlook As Outlook.Application
		Dim [NameSpace] As Outlook.NameSpace
 		Dim OutlookFolder As Outlook.MAPIFolder

    appOutlook = m_host.OutlookApplication
    [NameSpace] = appOutlook.GetNamespace("MAPI")
    OutlookFolder = [NameSpace].PickFolder

    ' PickFolder returns Nothing when the user cancels; the previous folder, IDs and dirty state
    ' are then left as they were.
    If (Not OutlookFolder Is Nothing) Then
      ' Clear the text in the TextBox on the property page to remove any old path
      txtSaveToFolder.Text = ""

      ' Put the name of the chosen folder in the TextBox on the property page
      txtSaveToFolder.Text = FolderPath(OutlookFolder)
      m_entryId = OutlookFolder.EntryID
      m_storeId = OutlookFolder.StoreID
      cmdChooseFolder.Focus()

      SetDirty()

    End If

		' Focus is handed back to the host whether or not a folder was chosen.
		m_host.SetFocus()

		OutlookFolder = Nothing
		[NameSpace] = Nothing
		appOutlook = Nothing
		Exit Sub
		
' Any Outlook failure is shown in a message box, and the error is cleared before returning.
ErrHandler: 
		Dim retValue As MsgBoxResult = CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "MailOrganizer.OrganizeFolder")
		Err.Clear()
		Exit Sub

  End Sub

	''' <summary>
	''' Acts as both Start and Cancel, depending on the caption. A second click during a run is
	''' processed by the DoEvents call inside the item loop. That click re-enters this handler with
	''' the caption 'Cancel', clears m_keepGoing and returns, and the outer run stops at its next
	''' check.
	''' </summary>
	Private Sub cmdRunNow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRunNow.Click
  On Error GoTo Trap
    Dim promptForFolder As Boolean
    Dim copyingAccount2 As Boolean
    Dim appVersion As Integer
    Dim associateContacts As CKeywords
    Dim compOK As Boolean
    Dim copiedItem As Object
    Dim copiedOK As Boolean
    Dim defaultFolder As Outlook.MAPIFolder
		Dim olItem As Object
    Dim emailCount As Integer
    Dim EntryId As String
    Dim exMapi As CExtendedMAPIProperties
    Dim filterFromEmail1 As String
    Dim filterFromEmail2 As String
    Dim filterToAccount1 As Outlook.MAPIFolder
    Dim filterToAccount2 As Outlook.MAPIFolder
    Dim movedCount As Integer
    Dim fromFolder1CollectionOK As Boolean
    Dim fromFolder2CollectionOK As Boolean
    Dim i As Integer
    Dim iCount As Integer
		Dim itemLoop As Integer
		Dim itemCount As Integer
    Dim j As Integer
    Dim keepGoing As Boolean
    Dim orderSlot As Short
    Dim moveToFolder As Outlook.MAPIFolder
    Dim chosenFolder As CFolder
    Dim moveToFolderEntryId As String
    Dim moveToFolderName As String
    Dim moveToFolderStoreId As String
    Dim oApp As Outlook.Application
    Dim oNameSpace As Outlook.NameSpace
    Dim objItems As Outlook.Items
	  Dim safeItem As Object
    Dim stepMode As Integer
    Dim OutlookFolder As Outlook.MAPIFolder
    Dim outlookVersion As String
    Dim messageCount As Integer
    Dim sentCount As Integer
    Dim pickedFolder As Outlook.MAPIFolder
    Dim srcText As String
    Dim storeId As String
    Dim tempCollection As Collection
    Dim temp1 As String
    Dim temp2 As String
    Dim temp3 As String
    Dim temp4 As String
    Dim toFolder As String
    Dim WasNavigated As Boolean

    ' iCount is a step marker, not a source line. The Trap handler shows the last value reached so
    ' a failure can be located.
    iCount = 2

' Unapplied edits block a new run because the run reads all its options from saved settings. The
' check is skipped in Cancel mode so a running pass can always be stopped.
If m_isDirty And Me.cmdRunNow.Text <> "Cancel" Then
  MsgBox("You must click Apply in order to continue, then you can click on Run Now.", , "Incoming Mail Organizer")
Else

WriteToLog("RunNow", "Button clicked: " & Me.cmdRunNow.Text)

If Me.cmdRunNow.Text = "Cancel" Then
  m_keepGoing = False

  System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
  lblSubject.Text = "Cancelling..."
  Me.lblSubject.Refresh()
Else
  m_keepGoing = True

  System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
  Me.cmdRunNow.Text = "Cancel"

  ' Each run starts with a fresh queue. MoveItemToFolder adds each original whose copy it moved,
  ' and the originals are deleted after the walk.
  m_copiedMailCollection = Nothing
  m_copiedMailCollection = New Collection

  oApp = m_host.OutlookApplication
  oNameSpace = oApp.GetNamespace("MAPI")
	defaultFolder = oNameSpace.GetDefaultFolder(olFolderInbox)
  outlookVersion = Microsoft.VisualBasic.Left(oApp.Version, 1)
  If outlookVersion = "1" Then
    outlookVersion = Microsoft.VisualBasic.Left(oApp.Version, 2)
    If IsNumeric(outlookVersion) Then
      appVersion = CInt(outlookVersion)
    End If
  Else
    appVersion = 9
  End If

   iCount = 4
    
  ' The items walked are those of the default Inbox.
  objItems = defaultFolder.Items
  iCount = 6

    WriteToLog("RunNow", "Sent Items count: " & objItems.Count)
  ' An empty Inbox skips straight to the summary. Otherwise the progress bar runs from 1 to the
  ' item count captured here, and the loop uses that same fixed count.
  If objItems.Count > 0 Then
    iCount = 60
    OrganizeProgressBar.Maximum = objItems.Count
    OrganizeProgressBar.Minimum = 1
      iCount = 62
  'Mileage = 1.15
  exMapi = New CExtendedMAPIProperties

    itemCount = objItems.Count

    ' The rule options are read once per run here; only the step order is re-read for every item
    ' and slot.
    promptForFolder = CBool(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "PromptOutlookFolder", CStr(False)))

    iCount = 64

    temp1 = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "FromOutlookFolderEntryId1", "")
    temp2 = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "FromOutlookFolderStoreId1", "")
    ' GetOutlookFolder returns Nothing for IDs that cannot be resolved, empty ones included. The
    ' filter moves below check for Nothing before using these folders.
    filterToAccount1 = GetOutlookFolder(temp1, temp2)

    temp3 = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "FromOutlookFolderEntryId2", "")
    temp4 = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "FromOutlookFolderStoreId2", "")
    filterToAccount2 = GetOutlookFolder(temp3, temp4)

    moveToFolderName = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderName", "")

    moveToFolderEntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderEntryId", "")
    moveToFolderStoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveToFolderStoreId", "")
    iCount = 30
    ' The default move target is resolved only when a name is saved and its IDs differ from the
    ' Inbox's own. If the target is the Inbox, moveToFolder stays Nothing and items are left in
    ' place.
    If moveToFolderName <> "" Then
      If Not (moveToFolderEntryId = defaultFolder.EntryID And moveToFolderStoreId = defaultFolder.StoreID) Then
        moveToFolder = GetOutlookFolder(moveToFolderEntryId, moveToFolderStoreId)
      End If
    End If

    filterFromEmail1 = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "FromAccount1", "")
    filterFromEmail2 = GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "FromAccount2", "")

    movedCount = 0
    ' GetFirst/GetNext walk the Items collection in order. Only copies are moved out inside the
    ' loop and originals are deleted after it, so the collection being walked keeps its contents
    ' until the cleanup pass.
    For itemLoop = 1 To itemCount
      copiedOK = False

      If itemLoop = 1 Then
      iCount = 10
        olItem = objItems.GetFirst()
      Else
      iCount = 12
        olItem = objItems.GetNext()
      End If

      If Not olItem Is Nothing Then
        iCount = 14
				' safeItem wraps olItem for reading properties and is what the keyword and contact
				' scans receive. The raw olItem is what gets copied.
				safeItem = CreateObject("SSOutlook.SSSafeMailItem")
				safeItem.Item = olItem
        iCount = 16
			  WriteToLog("RunNow", "*** Email " & itemLoop & " of " & itemCount)
			  WriteToLog("RunNow", "*** Type: " & CYSUtil.OutlookTypeName(olItem))
				WriteToLog("RunNow", "*** Subject: " & safeItem.Subject)

        iCount = 8

        lblSubject.Text = safeItem.Subject
        iCount = 86
        OrganizeProgressBar.Value = itemLoop

        iCount = 88

        ' Lets the UI repaint and lets a Cancel click run. m_keepGoing is checked right after this
        ' call and again before each slot.
        System.Windows.Forms.Application.DoEvents()

        If m_keepGoing = False Then
          Exit For
        End If


        ' Each item gets up to four steps, in the saved order. The first step that moves the item
        ' counts it and ends the slot loop, so later steps never see it.
        For orderSlot = 1 To 4
          If m_keepGoing = False Then
            Exit For
          End If

          ' Each OrderN holds the SelectedIndex of its combo, which matches the mode constants: 0
          ' does nothing, 1 confirmation, 2 keyword, 3 associate contacts. A missing setting reads
          ' as 0.
          If orderSlot = 1 Then
            stepMode = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order1", CStr(0)))
          End If
          If orderSlot = 2 Then
            stepMode = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order2", CStr(0)))
          End If
          If orderSlot = 3 Then
            stepMode = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order3", CStr(0)))
          End If
          If orderSlot = 4 Then
            stepMode = CInt(GetSetting(CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order4", CStr(0)))
          End If

          iCount = 18

          ' Confirmation mode does one of two things. With prompting on, it asks the user for a
          ' folder for each item. With prompting off, it applies the two sender filters and then
          ' the default move target.
          If stepMode = m_confirmationMode Then
            If promptForFolder Then
              iCount = 20
              ' A picked folder that turns out to be the Inbox is dropped so the item stays put.
              ' Picking nothing also leaves copiedOK False, which lets later slots try.
              chosenFolder = GlobalShared.PickOutlookFolder(oApp, olItem)
              If Not chosenFolder Is Nothing Then

                pickedFolder = GetOutlookFolder(chosenFolder.EntryId, chosenFolder.StoreId)
                If Not pickedFolder Is Nothing AndAlso pickedFolder.EntryID = defaultFolder.EntryID Then
                  pickedFolder = Nothing
                End If

                chosenFolder = Nothing
              End If

              If Not pickedFolder Is Nothing Then
                copiedOK = MoveItemToFolder(olItem, pickedFolder)
              End If

              pickedFolder = Nothing
            Else
            iCount = 280
                ' Filter 1 applies only to mail and meeting items, and only when FromAccount1
                ' holds entries. For each phrase CKeywords yields with ';' as delimiter, compOK
                ' stays True only while YSUtil_Compare returns 0 for the sender address, then the
                ' sender name, then (for mail items) the sent-on-behalf-of name.
                If filterFromEmail1 <> "" AndAlso (CYSUtil.OutlookTypeName(olItem) = "MailItem" Or CYSUtil.OutlookTypeName(olItem) = "MeetingItem") Then
                associateContacts = New CKeywords
                associateContacts.KeywordList = filterFromEmail1
                associateContacts.KeywordListDelimiter = ";"
              For sentCount = 1 To associateContacts.PhraseCount
                  WriteToLog("RunNow", "Comparing " & safeItem.SenderEmailAddress & " vs " & associateContacts.PhraseItem(sentCount))
                  WriteToLog("RunNow", "Comparing " & safeItem.SenderName & " vs " & associateContacts.PhraseItem(sentCount))
                  If CYSUtil.OutlookTypeName(olItem) = "MailItem" Then
                    WriteToLog("RunNow", "Comparing " & safeItem.SentOnBehalfOfName & " vs " & associateContacts.PhraseItem(sentCount))
                  End If

                  temp1 = safeItem.SenderEmailAddress

                  compOK = CYSUtil.YSUtil_Compare(temp1, associateContacts.PhraseItem(sentCount)) = 0
               If compOK Then
                    temp2 = safeItem.SenderName
                    compOK = CYSUtil.YSUtil_Compare(temp2, associateContacts.PhraseItem(sentCount)) = 0

                    'Ok, process we want filtered to match a valid prop:
                    If compOK Then
                      If CYSUtil.OutlookTypeName(olItem) = "MailItem" Then
                        'Then, check to determine if he is sending on behalf of the "FromAccount" ..
                        temp3 = safeItem.SentOnBehalfOfName
                        compOK = CYSUtil.YSUtil_Compare(temp3, associateContacts.PhraseItem(sentCount)) = 0
                      End If
                    End If
                  End If

                  ' The first phrase for which compOK ends False moves the item to
                  ' filterToAccount1 and stops the loop. The loop stops there even when no target
                  ' folder is set, leaving copiedOK False. For example, with 'x;y', if the sender
                  ' address compares unequal to 'x', the item is moved on 'x' and 'y' is never
                  ' tested.
                  If Not compOK Then
                    If Not filterToAccount1 Is Nothing Then
                    iCount = 282
                      copiedOK = MoveItemToFolder(olItem, filterToAccount1)
                      WriteToLog("RunNow", "Match found (1)...moved item to folder " & filterToAccount1.Name)
                    End If
                    Exit For
                  End If


                Next sentCount

                associateContacts = Nothing
              End If

          iCount = 2840

            ' Filter 2 runs the same comparisons against FromAccount2 and filterToAccount2, and
            ' only when filter 1 did not move the item.
            If Not copiedOK Then
              If filterFromEmail2 <> "" AndAlso (CYSUtil.OutlookTypeName(olItem) = "MailItem" Or CYSUtil.OutlookTypeName(olItem) = "MeetingItem") Then
                'Here it is checking the sender's name (rather than the recipient's name)
                associateContacts = New CKeywords
                associateContacts.KeywordList = filterFromEmail2
                associateContacts.KeywordListDelimiter = ";"

                For sentCount = 1 To associateContacts.PhraseCount
                  WriteToLog("RunNow", "Comparing " & safeItem.SenderEmailAddress & " vs " & associateContacts.PhraseItem(sentCount))
                  WriteToLog("RunNow", "Comparing " & safeItem.SenderName & " vs " & associateContacts.PhraseItem(sentCount))
                  If CYSUtil.OutlookTypeName(olItem) = "MailItem" Then
                  WriteToLog("RunNow", "Comparing " & safeItem.SentOnBehalfOfName & " vs " & associateContacts.PhraseItem(sentCount))
                  End If

                iCount = 2860
                temp1 = safeItem.SenderEmailAddress
                compOK = CYSUtil.YSUtil_Compare(temp1, associateContacts.PhraseItem(sentCount)) = 0
                If compOK Then
                    temp2 = safeItem.SenderName
                    compOK = CYSUtil.YSUtil_Compare(temp2, associateContacts.PhraseItem(sentCount)) = 0

                    'Ok, process we want filtered to match a valid prop:
                    If compOK Then
                      If CYSUtil.OutlookTypeName(olItem) = "MailItem" Then
                        'Then, check to determine if he is sending on behalf of the "FromAccount" ..
                        temp3 = safeItem.SentOnBehalfOfName
                        compOK = CYSUtil.YSUtil_Compare(temp3, associateContacts.PhraseItem(sentCount)) = 0
                      End If
                    End If
                  End If

                  If Not compOK Then
                    If Not filterToAccount2 Is Nothing Then
                      iCount = 2880
                      copiedOK = MoveItemToFolder(olItem, filterToAccount2)
                      WriteToLog("RunNow", "Match found (2)...moved item to folder " & filterToAccount2.Name)
                    End If
                    Exit For
                  End If
                Next sentCount

              associateContacts = Nothing
            End If
          End If

          ' Anything neither filter moved falls through to the default move target, when one was
          ' resolved.
          If (Not copiedOK) Then
            If Not moveToFolder Is Nothing Then
                  copiedOK = MoveItemToFolder(olItem, moveToFolder)
                WriteToLog("RunNow", "Moving item to default folder " & moveToFolder.Name)
            End If
          End If
            End If
        End If

          ' ScanForKeywords and LookForContacts get the wrapper for reading fields and the raw
          ' item for copying, with True as the third argument.
          If stepMode = m_keywordMode Then
            If Not copiedOK Then
              iCount = 40
              copiedOK = ScanForKeywords(safeItem, olItem, True)
            End If
          End If

          If stepMode = m_associateContactsMode Then
            If Not copiedOK Then
              iCount = 50
              copiedOK = LookForContacts(safeItem, olItem, True)
            End If
          End If

          ' movedCount is incremented here, but after the loop it is replaced by the size of the
          ' copy queue.
          If copiedOK Then
            movedCount = movedCount + 1
            Exit For
          End If

        Next orderSlot

      End If
      safeItem = Nothing
      olItem = Nothing
    Next itemLoop

    ' The bar is reset after the walk, including after Cancel.
    OrganizeProgressBar.Value = OrganizeProgressBar.Minimum

  End If

  iCount = 70

  System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
  cboOrder1.Focus()

  ' Deletes the originals whose copies were moved, last index first, so each Remove(i) leaves
  ' indexes 1 to i-1 unchanged; with 3 entries it removes 3, 2, 1. This also runs after Cancel, so
  ' moves made before cancelling are completed. movedCount becomes the queue size, one per copy
  ' moved.
  If Not m_copiedMailCollection Is Nothing Then
    movedCount = m_copiedMailCollection.Count()
    For i = m_copiedMailCollection.Count() To 1 Step -1
      iCount = 72
      copiedItem = m_copiedMailCollection.Item(i)
			iCount = 74
      m_copiedMailCollection.Remove(i)
			iCount = 76
			copiedItem.Delete()
			copiedItem = Nothing
 
    Next i
  End If
  ' m_keepGoing is False only when Cancel was clicked, and that picks the summary wording.
  If m_keepGoing Then
    lblSubject.Text = "Done.  Moved " & movedCount & " items."
  Else
    lblSubject.Text = "Cancelled.  Moved " & movedCount & " items."
  End If

  filterToAccount1 = Nothing
  filterToAccount2 = Nothing
  moveToFolder = Nothing
  pickedFolder = Nothing
  defaultFolder = Nothing
  oNameSpace = Nothing

  oApp = Nothing

  ' Restores the Start caption so the next click begins a new run.
  Me.cmdRunNow.Text = "Run Now"
  Me.cmdRunNow.Enabled = True
End If

End If

Exit Sub
' On any error the button and cursor are restored, and iCount is shown as the failing step. The
' label reports the count gathered so far.
Trap:
Me.cmdRunNow.Enabled = True
Me.cmdRunNow.Text = "Run Now"
System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
lblSubject.Text = "Done.  Moved " & movedCount & " items."
Dim retValue As MsgBoxResult = CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(iCount) & ".  Reason: " & Err.Description, , "MailOrganizer.RunNow")
Err.Clear()

End Sub

	
	''' <summary>
	''' DeleteSetting raises when the key or section is missing, so errors are ignored here. Callers
	''' can therefore delete whole numbered ranges and optional keys without checking which ones
	''' exist.
	''' </summary>
	Private Sub MyDeleteSetting(ByRef appName As String, ByRef section As String, ByRef keyName As String)
		On Error Resume Next
		DeleteSetting(appName, section, keyName)
		Err.Clear()
	End Sub
	
  ''' <summary>
  ''' Opens the advanced options form modelessly; dropping the local reference does not close it.
  ''' </summary>
  Private Sub cmdAdvancedSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdvancedSettings.Click
    Dim advancedOptionsForm As New frmAdvancedOptions()
    advancedOptionsForm.Show()
    advancedOptionsForm = Nothing
  End Sub
  
End Class
