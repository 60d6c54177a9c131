' Runs a modal Windows Forms dialog in which the user picks one or more Outlook folders to file an
' email into, or picks deletion, and hands back a Collection of CFolder entries, each holding a
' name, entry ID and store ID. ShowIt prepares the dialog before showing it. It prunes and
' displays a 15-slot most-recently-used list kept in VB registry settings, loads a searchable list
' of folder paths from a persisted ADO XML file, and fills a tree of message stores whose
' subfolders are fetched through Redemption only when a node is expanded. The buttons and the MRU
' double-clicks set shared mode flags (m_deleted, m_cancelled, m_pickedMRU,
' m_pickedSelectedFolder) and call PrepareFolderlist, which turns those flags into m_folderList
' before HideIt ends ShowDialog. Application must be set first, because each RDO session the form
' creates borrows that namespace's MAPI object. The form is hidden rather than closed, so its
' tree, recordset and image list persist from one ShowIt call to the next.
Imports Microsoft.Office.Interop
Imports ElnetoShared.CYSUtil

Namespace IncomingMailOrganizerShared
Public Class frmChooseOutlookFolders4

    ''' <summary>
    ''' Registry section for the engine-wide switches that ShowIt reads: whether to use Outlook's
    ''' own folder picker, and whether the cached tree must be flushed. The MRU list, last tab,
    ''' refresh and show-rights switches live in the MailOrganizer section instead.
    ''' </summary>
    Const m_engineSection As String = "ElnetoSoftware"
    ''' <summary>
    ''' Text of the placeholder child that GetFolderNames hangs under any folder reported to have
    ''' subfolders, so the tree shows an expand sign before the real children are fetched.
    ''' TreeView1_AfterExpand recognises a node that still needs its fetch by a single child with
    ''' exactly this text, so both places must use this constant.
    ''' </summary>
    Const m_expandingSubfoldersText As String = "Expanding Subfolders..."

    ''' <summary>
    ''' MAPI namespace from the Application property. Each RDO session this form creates is attached
    ''' to it through MAPIOBJECT, so Application must be set before ShowIt or any handler runs.
    ''' </summary>
    Private m_nameSpace As Outlook.NameSpace

    ''' <summary>
    ''' Parent folder for cmdNewFolder. ShowIt points it at the default Inbox node when no
    ''' last-chosen node is found, and TreeView1_AfterExpand points it at each node it fills.
    ''' </summary>
    Private m_node As System.Windows.Forms.TreeNode
    Private m_parent As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Tree node of the default Inbox. It is found either while GetFolderNames adds nodes, by
    ''' matching the two IDs below, or afterwards by path in ShowIt, and once set it is kept until
    ''' Terminate.
    ''' </summary>
    Private m_defaultInboxNode As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Entry ID, store ID and folder path of the default Inbox, read in ShowIt only while the node
    ''' above is still unknown.
    ''' </summary>
    Private m_defaultInboxEntryId As String
    Private m_defaultInboxStoreId As String
    Private m_defaultInboxFullPath As String

    Private m_folderIndex As Integer

    ''' <summary>
    ''' Result of the dialog: a Collection of CFolder entries. Each picking path replaces it with a
    ''' new Collection, and it is also what ShowIt returns and what FoldersChosen passes.
    ''' </summary>
    Dim m_folderList As Collection
    Dim m_singleFolderOnly As Boolean
    Dim m_emailFrom As String
    Dim m_emailSubject As String
    ''' <summary>
    ''' Mode flags shared by the button handlers, SimulateSelectedFolderOKClick and
    ''' PrepareFolderlist. ShowIt clears them before showing. PrepareFolderlist tests them in the
    ''' order deleted, MRU, selected folder, cancelled, and reads the tree only when all of them are
    ''' False.
    ''' </summary>
    Private m_cancelled As Boolean
    Private m_deleted As Boolean
    Private m_pickedMRU As Boolean
    Private m_pickedSelectedFolder As Boolean
    ''' <summary>
    ''' Set by SimulateSelectedFolderOKClick when the chosen folder can't be opened; cmdOk_Click
    ''' then returns without hiding, so the dialog stays up.
    ''' </summary>
    Private m_folderNotOpened As Boolean

    ''' <summary>
    ''' Set only when ShowDialog itself fails inside ShowIt; exposed through ErrorOccurred.
    ''' </summary>
    Private m_errorOccurred As Boolean
    Private m_olVersion As String
    Private m_imageListLoaded As Boolean

    ''' <summary>
    ''' Path, with a leading \\, of the folder last filed into. PrepareFolderlist and
    ''' SimulateSelectedFolderOKClick write it, and the next ShowIt scrolls the tree to that node
    ''' when it is loaded.
    ''' </summary>
    Private m_lastFolderChosen As String

    ''' <summary>
    ''' ADO recordset over the saved folder list MyFolderList.xml, one FolderPath per record,
    ''' feeding the search tab. Nothing means no file was found, and ShowIt then tries to load it
    ''' again on each call.
    ''' </summary>
    Private m_recordset As Object


    ''' <summary>
    ''' Raised only by cmdDeleteTheEmail_Click, with m_folderList holding the Deleted Items folder.
    ''' </summary>
    Public Event FoldersChosen(ByRef foldersSelected As Collection)


    Public WriteOnly Property Application As Outlook.Application
        Set(value As Outlook.Application)
            ' Only the leading two characters of the Outlook version string are kept in
            ' m_olVersion.
            m_olVersion = value.Version
            m_olVersion = Strings.Left(m_olVersion, 2)

            m_nameSpace = Nothing
            m_nameSpace = value.GetNamespace("MAPI")
        End Set
    End Property

    Public ReadOnly Property ErrorOccurred As Boolean
        Get
            ErrorOccurred = m_errorOccurred
        End Get
    End Property

    Public Property folderList() As Collection
        Get
            folderList = m_folderList
        End Get
        Set(ByVal Value As Collection)
            ' A caller may seed the list here; ShowIt returns it unchanged when the native picker
            ' is in use and is cancelled.
            m_folderList = Value
        End Set
    End Property


    Public Property emailFrom() As String
        Get
            emailFrom = m_emailFrom
        End Get
        Set(ByVal value As String)
            m_emailFrom = value
        End Set
    End Property


    Public Property emailSubject() As String
        Get
            emailSubject = m_emailSubject
        End Get
        Set(ByVal value As String)
            m_emailSubject = value
        End Set
    End Property


    Public Property SingleFolderOnly() As Boolean
        Get
            SingleFolderOnly = m_singleFolderOnly
        End Get
        Set(ByVal Value As Boolean)
            ' Chosen before ShowIt. True shows the tree without check boxes and files into the
            ' highlighted node only; False shows check boxes and collects every checked folder.
            m_singleFolderOnly = Value
        End Set
    End Property

    Public Sub HideIt()
        ' Hiding rather than closing ends ShowDialog and keeps the loaded tree, image list and
        ' search recordset for the next ShowIt.
        Me.Hide()
    End Sub


    Public Sub Terminate()

        ' Drops the COM and tree references held between calls, but the tree itself stays filled.
        ' After this, Application must be set again before ShowIt, and the next ShowIt reloads the
        ' search list and looks up the default Inbox afresh.
        m_recordset = Nothing
        m_defaultInboxNode = Nothing
        m_nameSpace = Nothing
        m_node = Nothing
        m_parent = Nothing
        m_folderList = Nothing

    End Sub


    Private Sub SimulateSelectedFolderOKClick()
        ' Resolves a pick made outside the tree into m_folderList. An MRU double-click
        ' (m_pickedMRU) is checked by reopening its stored IDs; a search-tab selection is opened
        ' by path and turned into a one-entry list. A failure sets m_folderNotOpened so that
        ' cmdOk_Click leaves the dialog open, and a successful search pick also goes to the head
        ' of the MRU list.
        Dim compareResult As Integer

        On Error GoTo ErrorHandler

        Dim strAppTitle As String
        Dim myFolder As ElnetoShared.CFolder
        Dim myEntryId As String
        Dim myStoreId As String
        Dim myRDOSession As Redemption.RDOSession
        Dim i As Integer
        Dim selectedFolder As String
        Dim myRDOFolder As Redemption.RDOFolder2
        Dim tEntryId As String
        Dim tStoreId As String
        Dim tMRU As String

        ' After Delete, PrepareFolderlist builds the list from the Deleted Items folder, so
        ' nothing here applies.
        If m_deleted = True Then Exit Sub

        If m_pickedMRU = True Then
            ' Filled by a txtMRUFolderN_DoubleClick handler from the slot's stored path, entry ID
            ' and store ID.
            myFolder = m_folderList(1) 'the only folder that will be in the list
            myRDOSession = CreateObject("SSOutlook.SSRDOSession")
            myRDOSession.MAPIOBJECT = m_nameSpace.MAPIOBJECT
            myEntryId = myFolder.EntryId
            myStoreId = myFolder.StoreId
            myRDOFolder = GetRDOFolder(myRDOSession, myEntryId, myStoreId)

            ' A Nothing result is treated as not found or not permitted. The dialog then stays
            ' open, so the user can choose another folder or Cancel.
            If myRDOFolder Is Nothing Then
                ' Clearing the flag lets a later OK fall through to the search or tree choice
                ' instead of retrying this MRU entry.
                m_pickedMRU = False
                m_folderNotOpened = True
                MsgBox("Folder permission not granted or folder not found.  Please select another folder or choose Cancel and manually file this email.", vbOKOnly, "Incoming Mail Organizer")
                YSUtil_MsgBox("Error occurred.  Could not retrieve folder from MRU List: '" & myFolder.Name & "'", MsgBoxResult.Ok, "MailOrganizer.cmdSelectedFolderOK")

                myRDOFolder = Nothing
                myRDOSession = Nothing
                myFolder = Nothing
                Exit Sub
            Else
                ' The MRU entry opened, so m_folderList is kept as built. PrepareFolderlist sees
                ' m_pickedMRU and leaves the list alone, and the order of the MRU list is not
                ' changed.
                myRDOFolder = Nothing
                myRDOSession = Nothing
            End If
        Else
            If m_cancelled = True Then Exit Sub
            ' SelectedItem is Nothing when no row is highlighted, and Nothing compares equal to an
            ' empty string, so nothing is resolved and PrepareFolderlist later reads the tree
            ' instead.
            selectedFolder = lstSearchResults.SelectedItem
            If selectedFolder <> "" Then
                myRDOSession = CreateObject("SSOutlook.SSRDOSession")
                myRDOSession.MAPIOBJECT = m_nameSpace.MAPIOBJECT
                ' The list holds full paths such as \\Mailbox\Inbox\Projects, as decoded by
                ' LoadFolderList.
                myRDOFolder = myRDOSession.GetFolderFromPath(selectedFolder)
                If Not myRDOFolder Is Nothing Then
                    m_folderList = Nothing
                    m_folderList = New Collection
                    myFolder = New ElnetoShared.CFolder
                    myFolder.Name = myRDOFolder.Name
                    ' The folder's own FolderPath replaces the list text, so the MRU entry uses
                    ' the path as the store spells it.
                    selectedFolder = myRDOFolder.FolderPath

                    WriteToLog("myRDOFolder.FolderPath: " & selectedFolder, _
                                     MsgBoxStyle.OkOnly Or MsgBoxStyle.ApplicationModal, _
                                     "cmdSelectedFolder_Click")

                    ' Normalises the path to the \\-prefixed form used for MRU paths. A path
                    ' already starting with \\ is kept as it is; otherwise the prefix is added, so
                    ' Mailbox\Inbox becomes \\Mailbox\Inbox.
                    If Strings.Left(myRDOFolder.FolderPath, 2) <> "\\" Then selectedFolder = "\\" & myRDOFolder.FolderPath

                    myFolder.EntryId = myRDOFolder.EntryID
                    myFolder.StoreId = myRDOFolder.StoreID
                    m_folderList.Add(myFolder)
                    myFolder = Nothing
                    m_pickedMRU = False 'KLUDGE'
                    ' Tells PrepareFolderlist to keep this one-entry list rather than rebuild it
                    ' from the tree.
                    m_pickedSelectedFolder = True
                Else
                    m_folderNotOpened = True
                    MsgBox("Folder not found or permission not granted.  Please select another folder or choose Cancel and manually file this email.", vbOKOnly, "Incoming Mail Organizer")
                    YSUtil_MsgBox("Error occurred.  Could not retrieve folder from path '" & selectedFolder & "'", MsgBoxResult.Ok, "MailOrganizer.cmdSelectedFolderOK")
                    myRDOFolder = Nothing
                    myRDOSession = Nothing
                    Exit Sub
                End If
                myRDOFolder = Nothing
                myRDOSession = Nothing

                If m_pickedSelectedFolder = True Then
                    'Save the newly added selected folder to the MRU list

                    strAppTitle = YSUtil_GetAppTitle()
                    ' MRU layout: 15 slots in the MailOrganizer section, where slot N holds
                    ' MRUFolderN (the path), MRUEntryIdN and MRUStoreIdN. The scan stops at the
                    ' first empty slot.
                    For i = 1 To 15
                        tMRU = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder" & i, "")
                        If tMRU = "" Then
                            Exit For
                        End If

                        WriteToLog("Comparing " & selectedFolder & " and " & tMRU, _
                              MsgBoxStyle.OkOnly, _
                              "ChooseOutlookFolder")

                        ' A nonzero YSUtil_Compare result is taken as a match and ends the scan
                        ' with compareResult left nonzero.
                        compareResult = YSUtil_Compare(selectedFolder, tMRU)
                        If compareResult <> 0 Then
                            WriteToLog("Found it in the list", _
                            MsgBoxStyle.OkOnly, _
                            "ChooseOutlookFolder")
                            Exit For
                        End If
                    Next i
                    ' compareResult is still 0 when no slot matched or slot 1 was empty, since the
                    ' Integer starts at 0.
                    If compareResult = 0 Then 'was not found in the list
                        WriteToLog("Did not find it in the list...adding it", _
                              MsgBoxStyle.OkOnly, _
                              "ChooseOutlookFolder")
                        ' Shifts every slot down by one from the bottom up, so no entry is
                        ' overwritten before it is copied. With slots A, B and C filled, slot 14
                        ' goes to 15 and so on down to slot 1 going to 2, giving an empty slot 1
                        ' followed by A, B, C; whatever was in slot 15 is overwritten by slot 14
                        ' and drops off.
                        For i = 14 To 1 Step -1
                            tMRU = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder" & i, "")
                            tEntryId = GetSetting(strAppTitle, "MailOrganizer", "MRUEntryId" & i, "")
                            tStoreId = GetSetting(strAppTitle, "MailOrganizer", "MRUStoreId" & i, "")
                            SaveSetting(strAppTitle, "MailOrganizer", "MRUFolder" & i + 1, tMRU)
                            SaveSetting(strAppTitle, "MailOrganizer", "MRUEntryId" & i + 1, tEntryId)
                            SaveSetting(strAppTitle, "MailOrganizer", "MRUStoreId" & i + 1, tStoreId)
                        Next i

                        'Add the past MRU list to the head (position 1) of the MRU list
                        myFolder = m_folderList(1)
                        ' Slot 1 then gets the normalised path plus the IDs of the single folder
                        ' in m_folderList.
                        SaveSetting(strAppTitle, "MailOrganizer", "MRUFolder1", selectedFolder)
                        SaveSetting(strAppTitle, "MailOrganizer", "MRUEntryId1", myFolder.EntryId)
                        SaveSetting(strAppTitle, "MailOrganizer", "MRUStoreId1", myFolder.StoreId)
                        myFolder = Nothing
                    End If

                    m_lastFolderChosen = selectedFolder 'for next time
                End If
            End If
        End If

        Exit Sub

ErrorHandler:
        ' Any runtime error shows a message and returns with the flags as they stood.
        ' m_folderNotOpened is not set here, so cmdOk_Click carries on.
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.SimulateSelectedFolderOkClick")
    End Sub


    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim strAppTitle As String

        ' Search tab or an MRU pick. This resolves the list selection into m_folderList and sets
        ' m_pickedSelectedFolder, so PrepareFolderlist below keeps that list and does not read the
        ' tree; a folder that can't be opened leaves the dialog open.
        m_folderNotOpened = False
        If vsIndexTab1.SelectedIndex = 1 Or m_pickedMRU Then SimulateSelectedFolderOKClick()
        If m_folderNotOpened Then Exit Sub

        ' Clearing both flags leaves PrepareFolderlist with the MRU, selected-folder or tree
        ' branch.
        m_deleted = False
        m_cancelled = False

        'Save the current folder tab shown.
        strAppTitle = YSUtil_GetAppTitle()
        ' The next ShowIt restores this, so the dialog reopens on the tab used last.
        SaveSetting(strAppTitle, "MailOrganizer", "LastFolderTabShown", CStr(vsIndexTab1.SelectedIndex))

        ' Builds m_folderList from the flags. Hiding then ends ShowDialog in ShowIt, which returns
        ' that list.
        PrepareFolderlist()
        HideIt()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Unless a pick flag is still set, the cancelled branch of PrepareFolderlist leaves an
        ' empty Collection, not Nothing, for ShowIt to return.
        m_deleted = False
        m_cancelled = True
        PrepareFolderlist()
        HideIt()
    End Sub


    Private Sub cmdDeleteTheEmail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteTheEmail.Click
        ' m_deleted is tested first in PrepareFolderlist, so the list becomes the default Deleted
        ' Items folder whatever else was picked. The event hands that list to any listener before
        ' the dialog hides.
        m_deleted = True
        m_cancelled = False
        PrepareFolderlist()
        RaiseEvent FoldersChosen(m_folderList)
        HideIt()
    End Sub


    Private Sub cmdNewFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNewFolder.Click
        ' Creates a subfolder under m_node through a small naming dialog and inserts it into the
        ' tree with the node layout GetFolderNames uses: Name is the entry ID, Text the folder
        ' name and Tag the store ID. atLine records the last step reached, for the error message.
        On Error GoTo ErrorHandler

        Dim newFolder As Redemption.RDOFolder
        Dim newFolderForm As frmNewOutlookFolder
        Dim myResponse As System.Windows.Forms.DialogResult
        Dim myEntryIdOfNewFolder As String
        Dim myNodeOfNewFolder As System.Windows.Forms.TreeNode
        Dim myImageKey As String
        Dim myFolder As ElnetoShared.CFolder
        Dim newFolderName As String
        Dim myRDOSession As Redemption.RDOSession
        Dim parentFolder As Redemption.RDOFolder
        Dim atLine As Integer

        atLine = 2
        ' m_node is Nothing until ShowIt finds the default Inbox node or a node has been expanded.
        If m_node Is Nothing Then
            MsgBox("Select a parent folder first.", MsgBoxStyle.OkOnly, "Missing Parent Folder")
            Exit Sub
        End If

        ' Expanding first lets TreeView1_AfterExpand replace a placeholder with the real children.
        ' Added beside a placeholder, the new node would raise the child count above one, and that
        ' fetch would never run.
        m_node.Expand()

        myFolder = New ElnetoShared.CFolder
        ' The node's own fields carry the folder identity: Name is the entry ID and Tag the store
        ' ID.
        myFolder.Name = m_node.Text
        myFolder.EntryId = m_node.Name
        myFolder.StoreId = m_node.Tag

        atLine = 4

        myRDOSession = CreateObject("SSOutlook.SSRDOSession")
        myRDOSession.MAPIOBJECT = m_nameSpace.MAPIOBJECT

        parentFolder = GetRDOFolder(myRDOSession, myFolder.EntryId, myFolder.StoreId)
        If Not parentFolder Is Nothing Then
            'Display the New Folder Dialog

            newFolderForm = New frmNewOutlookFolder
            ' The parent's default item type only picks the label shown in the naming dialog; any
            ' type not listed, distribution lists included, is shown as mail.
            If parentFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
                newFolderForm.FolderTypeName = "Appointment Items"
            ElseIf parentFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then
                newFolderForm.FolderTypeName = "Contact Items"
            ElseIf parentFolder.DefaultItemType = Outlook.OlItemType.olJournalItem Then
                newFolderForm.FolderTypeName = "Journal Items"
            ElseIf parentFolder.DefaultItemType = Outlook.OlItemType.olMailItem Then
                newFolderForm.FolderTypeName = "Mail Items"
            ElseIf parentFolder.DefaultItemType = Outlook.OlItemType.olNoteItem Then
                newFolderForm.FolderTypeName = "Note Items"
            ElseIf parentFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then
                newFolderForm.FolderTypeName = "Post Items"
            ElseIf parentFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
                newFolderForm.FolderTypeName = "Task Items"
            Else
                newFolderForm.FolderTypeName = "Mail Items"
            End If
            newFolderForm.FolderParentName = parentFolder.Name
            myResponse = newFolderForm.ShowDialog

            If myResponse = System.Windows.Forms.DialogResult.OK Then

                newFolderName = newFolderForm.NewOutlookFolderName

                ' An OK with an empty name creates nothing.
                If newFolderName <> "" Then
                    atLine = 6
                    ' Folders.Add creates the folder in the store. The tree is not reloaded, so
                    ' the matching node is added by hand below.
                    newFolder = parentFolder.Folders.Add(newFolderName)
                    myEntryIdOfNewFolder = newFolder.EntryID
                    atLine = 8
                    myImageKey = GetFolderImage(newFolder)
                    ' Keyed by entry ID like the nodes from GetFolderNames, so PrepareFolderlist
                    ' and this handler can read the ID back from Name.
                    myNodeOfNewFolder = m_node.Nodes.Add(myEntryIdOfNewFolder, newFolder.Name, myImageKey)
                    myNodeOfNewFolder.Tag = newFolder.StoreID
                    atLine = 10
                    ' The tree is focused on the new node only when the tree tab is showing.
                    If vsIndexTab1.SelectedIndex = 0 Then 'Explore View
                        TreeView1.SelectedNode = myNodeOfNewFolder
                        myNodeOfNewFolder.EnsureVisible()
                        TreeView1.Focus()
                        TreeView1.Refresh()
                    End If

                    myNodeOfNewFolder = Nothing
                    newFolder = Nothing
                    atLine = 12
                    WriteToLog("New folder created", _
                                MsgBoxStyle.OkOnly, _
                                "NewFolder")

                End If
            End If
            newFolderForm.Dispose()
        End If
        parentFolder = Nothing
        myFolder = Nothing
        myRDOSession = Nothing
        Exit Sub

ErrorHandler:
        ' A failure at any step shows the step marker and the reason; a folder or node already
        ' added stays.
        YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.NewFolder")
    End Sub

    Private Sub lstSearchResults_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstSearchResults.DoubleClick
        ' A double-click in the search results acts as OK; on the search tab, that resolves the
        ' highlighted path.
        cmdOk_Click(lstSearchResults, New System.EventArgs())
    End Sub

    Private Function NativePickFolder() As Boolean
        ' Uses Outlook's own folder picker instead of the tree. A pick replaces m_folderList with
        ' that single folder and returns True. A cancelled picker returns False and leaves
        ' m_folderList as it was, and an error shows a message and returns False.
        On Error GoTo ErrorHandler

        Dim myMAPIFolder As Outlook.MAPIFolder
        Dim myFolder As ElnetoShared.CFolder

        myMAPIFolder = m_nameSpace.PickFolder

        If Not myMAPIFolder Is Nothing Then
            m_folderList = Nothing
            m_folderList = New Collection
            myFolder = New ElnetoShared.CFolder
            myFolder.Name = myMAPIFolder.Name
            myFolder.EntryId = myMAPIFolder.EntryID
            myFolder.StoreId = myMAPIFolder.StoreID
            m_folderList.Add(myFolder)
            myFolder = Nothing
            NativePickFolder = True
            Exit Function
        End If

        Exit Function


ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.NativePickFolder")

        NativePickFolder = False
    End Function

    Private Function TwipsToPixelsX(ByVal Twips As Integer) As Integer
        ' Converts twips (1440 per inch) to pixels at the form's horizontal DPI. For example, 350
        ' twips at 96 DPI is 350 * 96 / 1440 = 23.33, stored as 23 in the Integer. On error it
        ' shows two messages and returns 0.
        On Error GoTo ErrorHandler

        Dim pixels As Integer
        Dim myDC As System.Drawing.Graphics

        pixels = 0
        myDC = Me.CreateGraphics
        pixels = Twips * myDC.DpiX / 1440
        myDC.Dispose()

        TwipsToPixelsX = pixels
        Exit Function

ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.TwipsToPixelsX")
        YSUtil_MsgBox("Twips: " & Twips, MsgBoxResult.Ok, "MailOrganizer.TwipsToPixelsX")
        Exit Function
    End Function

    Public Function ShowIt() As Collection


        ' Prepares and runs the dialog, then returns the chosen folders. The steps run in this
        ' order: reset the mode flags, optionally hand off to Outlook's picker, prune and show the
        ' MRU list, load the search list and images if needed, fill the tree once, bring the last
        ' choice or the default Inbox into view, and show the form modally. The button handlers
        ' fill m_folderList before the form hides.
        On Error GoTo ErrorHandler

        Dim myRDOSession As Redemption.RDOSession

        Dim strAppTitle As String
        Dim myStores As Redemption.RDOStores
        Dim myRDOFolder As Redemption.RDOFolder2
        Dim myShowIt As System.Windows.Forms.DialogResult
        Dim showRightsWanted As Integer
        Dim Counter As Integer
        Dim atLine As Integer
        Dim myRDOStore As Redemption.RDOStore
        Dim useNativeOutlookPickFolders As Integer
        Dim myFoldersList As Collection = Nothing
        Dim foundNode As System.Windows.Forms.TreeNode = Nothing
        Dim flushWanted As Boolean
        Dim loadingRefreshWanted As Integer

        atLine = 2
        m_pickedSelectedFolder = False 'initalize
        m_cancelled = False
        m_deleted = False
        m_pickedMRU = False
        m_errorOccurred = False

        ' This session serves the MRU check, the default Inbox lookup and the listing of stores.
        myRDOSession = CreateObject("SSOutlook.SSRDOSession")
        myRDOSession.MAPIOBJECT = m_nameSpace.MAPIOBJECT

        strAppTitle = YSUtil_GetAppTitle()

        ' A nonzero value bypasses the whole form, MRU list included; the result is whatever
        ' NativePickFolder left in m_folderList.
        useNativeOutlookPickFolders = GetSetting(strAppTitle, m_engineSection, "UseNativeOutlookPickFolders", 0)
        If useNativeOutlookPickFolders <> 0 Then
            m_deleted = False
            NativePickFolder()
            ShowIt = m_folderList
            Exit Function
        End If

        ' Removes MRU slots whose paths no longer open, before they are shown.
        VerifyMRUList(myRDOSession)
        ' Single-folder mode drops the check boxes, so PrepareFolderlist reads the highlighted
        ' node; multi-folder mode shows them and retitles the form. Sorting stays off while the
        ' tree is built and is switched on just before showing.
        If m_singleFolderOnly = True Then
            TreeView1.Indent = TwipsToPixelsX(350)
            TreeView1.CheckBoxes = False
            TreeView1.Sorted = False
            TreeView1.ShowRootLines = True
        Else
            TreeView1.Indent = TwipsToPixelsX(350)
            Me.Text = "Choose Folder(s)"
            TreeView1.CheckBoxes = True
            TreeView1.Sorted = False
            TreeView1.ShowRootLines = True
        End If

        strAppTitle = YSUtil_GetAppTitle()
        ' Each MRU box shows its slot's path, and the tooltip repeats it so that a path wider than
        ' the box can be read in full.
        txtMRUFolder1.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder1", "")
        txtMRUFolder2.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder2", "")
        txtMRUFolder3.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder3", "")
        txtMRUFolder4.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder4", "")
        txtMRUFolder5.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder5", "")
        txtMRUFolder6.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder6", "")
        txtMRUFolder7.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder7", "")
        txtMRUFolder8.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder8", "")
        txtMRUFolder9.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder9", "")
        txtMRUFolder10.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder10", "")
        txtMRUFolder11.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder11", "")
        txtMRUFolder12.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder12", "")
        txtMRUFolder13.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder13", "")
        txtMRUFolder14.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder14", "")
        txtMRUFolder15.Text = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder15", "")

        ToolTip1.SetToolTip(txtMRUFolder1, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder1", ""))
        ToolTip1.SetToolTip(txtMRUFolder2, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder2", ""))
        ToolTip1.SetToolTip(txtMRUFolder3, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder3", ""))
        ToolTip1.SetToolTip(txtMRUFolder4, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder4", ""))
        ToolTip1.SetToolTip(txtMRUFolder5, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder5", ""))
        ToolTip1.SetToolTip(txtMRUFolder6, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder6", ""))
        ToolTip1.SetToolTip(txtMRUFolder7, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder7", ""))
        ToolTip1.SetToolTip(txtMRUFolder8, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder8", ""))
        ToolTip1.SetToolTip(txtMRUFolder9, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder9", ""))
        ToolTip1.SetToolTip(txtMRUFolder10, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder10", ""))
        ToolTip1.SetToolTip(txtMRUFolder11, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder11", ""))
        ToolTip1.SetToolTip(txtMRUFolder12, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder12", ""))
        ToolTip1.SetToolTip(txtMRUFolder13, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder13", ""))
        ToolTip1.SetToolTip(txtMRUFolder14, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder14", ""))
        ToolTip1.SetToolTip(txtMRUFolder15, GetSetting(strAppTitle, "MailOrganizer", "MRUFolder15", ""))

        ' Any nonzero value checks the box and selects the right-hand end of each MRU box; zero
        ' selects from the start. The value is cast straight to CheckState, so 1 means Checked and
        ' 2 Indeterminate.
        showRightsWanted = GetSetting(strAppTitle, "MailOrganizer", "ShowRightsWanted", 0)
        chkShowRights.CheckState = CType(showRightsWanted, System.Windows.Forms.CheckState)
        If showRightsWanted <> 0 Then
            ShowRights()
        Else
            ShowLefts()
        End If

        loadingRefreshWanted = GetSetting(strAppTitle, "MailOrganizer", "LoadRefreshWanted", 0)
        If m_recordset Is Nothing Or loadingRefreshWanted <> 0 Then 'handles user choosing Refresh on load (because of adding new folder) 
            LoadFolderList()
            SaveSetting(strAppTitle, "MailOrganizer", "LoadRefreshWanted", 0) 'changes back to default
        End If

        atLine = 8
        ' Images are read from disk only once per form instance. A missing file raises into the
        ' handler below.
        If Me.m_imageListLoaded = False Then LoadImageList()

        atLine = 12
        If m_defaultInboxNode Is Nothing Then
            ' Looked up only while the node is unknown. GetFolderNames matches these IDs as it
            ' adds nodes, and the path is the fallback search further down.
            myRDOFolder = myRDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderInbox)
            m_defaultInboxEntryId = myRDOFolder.EntryID
            m_defaultInboxStoreId = myRDOFolder.Store.EntryID
            m_defaultInboxFullPath = myRDOFolder.FolderPath
            myRDOFolder = Nothing
        End If

        atLine = 14
        If Me.m_nameSpace Is Nothing = False Then
            If m_nameSpace.Folders Is Nothing = False Then
                ' A one-shot flag: it is read and then reset to False. A requested flush therefore
                ' clears the tree on this call only, and the block below reloads every store.
                flushWanted = GetSetting(YSUtil_GetAppTitle(), m_engineSection, "FlushOutlookFolderCacheSIO", False)
                SaveSetting(YSUtil_GetAppTitle(), m_engineSection, "FlushOutlookFolderCacheSIO", False)

                If flushWanted Then TreeView1.Nodes().Clear()

                If TreeView1.ImageList Is Nothing Then TreeView1.ImageList = ImageList1

                TreeView1.BeginUpdate()
                ' The form is hidden rather than closed between calls, so the tree is built only
                ' when it is empty, which is once per instance unless flushed. Each store adds its
                ' root node; only the default store's subfolders are fetched now, and the rest
                ' wait for expansion.
                If TreeView1.Nodes.Count = 0 Then
                    WriteToLog("Loading folder list...", _
                                   MsgBoxStyle.OkOnly, _
                                   "ShowIt")

                    myStores = myRDOSession.Stores

                    For Counter = 1 To myStores.Count
                        atLine = 146
                        myRDOStore = myStores.Item(Counter)
                        ' A store that comes back as Nothing is skipped.
                        If Not myRDOStore Is Nothing Then
                            atLine = 148
                            LoadFolderNames(myRDOStore)
                        End If
                        myRDOStore = Nothing
                    Next 'counter

                    WriteToLog("...Done loading folder list", _
                                  MsgBoxStyle.OkOnly, _
                                  "ShowIt")

                    myStores = Nothing
                End If

                ' Only nodes already loaded can be found. A last folder inside a store not yet
                ' expanded is reported as not found, and the default Inbox is used instead.
                If m_lastFolderChosen <> "" Then
                    WriteToLog("Last folder chosen: " & m_lastFolderChosen, _
                                MsgBoxStyle.OkCancel, _
                                "ShowIt")

                    foundNode = FindNodeAtPath(m_lastFolderChosen)
                    If foundNode IsNot Nothing Then
                        foundNode.EnsureVisible()
                    Else
                        WriteToLog("Warning: node not found", _
                               MsgBoxStyle.OkOnly, _
                               "ShowIt")
                    End If

                End If

                atLine = 20
                ' With no last-chosen node found, the default Inbox is looked up by path if
                ' GetFolderNames didn't catch it; it is then shown in bold and made the parent for
                ' New Folder. When a last-chosen node is found, m_node keeps its earlier value.
                If foundNode Is Nothing Then
                    If m_defaultInboxNode Is Nothing Then
                        atLine = 210
                        m_defaultInboxNode = FindNodeAtPath(m_defaultInboxFullPath)
                    End If
                    If m_defaultInboxNode Is Nothing Then
                    Else
                        atLine = 220
                        m_defaultInboxNode.EnsureVisible()
                        atLine = 230
                        m_defaultInboxNode.NodeFont = New System.Drawing.Font(TreeView1.Font, System.Drawing.FontStyle.Bold)
                    End If
                    m_node = m_defaultInboxNode
                End If

                ' Ends the BeginUpdate above, so painting resumes with all nodes in place.
                TreeView1.EndUpdate()
                foundNode = Nothing

                atLine = 22
                ' The email being filed is shown for context, and the tooltips hold its full text.
                txtEmailFrom.Text = m_emailFrom
                ToolTip1.SetToolTip(txtEmailFrom, m_emailFrom)
                txtSubject.Text = m_emailSubject
                ToolTip1.SetToolTip(txtSubject, m_emailSubject)

                m_folderIndex = 0

                ' Sorting is switched on only now, after every node is in place, and it orders the
                ' loaded nodes by their text.
                TreeView1.Sorted = True

                vsIndexTab1.SelectedIndex = CShort(GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "LastFolderTabShown", CStr(0))) '0 Explore view, 1 Search View
                Err.Clear()
                ' Resume Next is scoped to the ShowDialog call. A failure to display is therefore
                ' logged and flagged through ErrorOccurred instead of being shown in a message
                ' box.
                On Error Resume Next
                myShowIt = ShowDialog()
                If Err.Number <> 0 Then
                    WriteToLog("Error occurred. Choose Outlook Folder dialog could not be displayed.  Reason: " & Err.Description, _
                    MsgBoxStyle.OkOnly, _
                    "MailOrganizer.ShowIt")
                    Err.Clear()
                    m_errorOccurred = True
                    myFoldersList = m_folderList 'the function return value
                Else
                    ' The handlers set the flags and fill m_folderList before the form hides;
                    ' these branches only record the outcome again. Each listed result returns
                    ' m_folderList, while any other result leaves the return value Nothing.
                    If myShowIt = System.Windows.Forms.DialogResult.Ignore Then
                        m_deleted = True
                        myFoldersList = m_folderList 'the function return value
                    ElseIf myShowIt = System.Windows.Forms.DialogResult.Cancel Then
                        m_cancelled = True
                        myFoldersList = m_folderList 'the function return value
                    ElseIf myShowIt = System.Windows.Forms.DialogResult.OK Then
                        m_cancelled = False
                        myFoldersList = m_folderList 'the function return value
                    End If
                End If

            End If
        End If
        ShowIt = myFoldersList

        Exit Function

ErrorHandler:
        ' The cursor is reset before the message box. The return value is myFoldersList, which is
        ' still Nothing for any error raised before the dialog is shown.
        System.Windows.Forms.Cursor.Current = Cursors.Default

        YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "frmChooseOutlookFolders4.ChooseOutlookFolders")
        Return myFoldersList
    End Function


    Private Function LoadFolderNames(ByVal myRDOStore As Redemption.RDOStore) As Boolean
        ' Adds one store to the tree, starting from its IPM root. Only the default store is
        ' expanded straight away; every other store gets a root node with a placeholder child. An
        ' error shows a message and returns False.
        On Error GoTo ErrorHandler
        Dim myRDOFolder As Redemption.RDOFolder
        Dim atLine As Integer
        Dim expandIt As Boolean
        atLine = 2

        WriteToLog("Store: " & myRDOStore.Name & "; Kind: " & myRDOStore.StoreKind.ToString, _
                   MsgBoxStyle.OkCancel, _
                   "LoadFolderNames")

        atLine = 4
        myRDOFolder = myRDOStore.IPMRootFolder

        If Not myRDOFolder Is Nothing Then
            atLine = 6
            expandIt = myRDOStore.Default
            atLine = 8
            GetFolderNames(myRDOFolder, myRDOStore.Name, , expandIt)
            atLine = 10
            myRDOFolder = Nothing
        End If
        myRDOStore = Nothing

        LoadFolderNames = True
        Exit Function


ErrorHandler:
        YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.LoadFolderNames")
        LoadFolderNames = False
    End Function

    Private Function PrepareFolderlist() As Boolean
        'When OK is clicked from ShowIt(), or if an MRU item was double-clicked
        On Error GoTo ErrorHandler

        ' Turns the mode flags into m_folderList just before the form hides. Deleted gives the
        ' default Deleted Items folder, an MRU or search pick keeps the list already built, and
        ' Cancel gives an empty list. Otherwise the tree is read and the chosen path is pushed
        ' onto the MRU list. Returns True on success.
        Dim myFolder As ElnetoShared.CFolder
        Dim strAppTitle As String
        Dim tempFolder As String = ""
        Dim currentNode As System.Windows.Forms.TreeNode = Nothing
        Dim parentCheckState As String
        Dim counter As Integer
        Dim compareResult As Integer
        Dim myRDOSession As Redemption.RDOSession
        Dim myRDOFolder As Redemption.RDOFolder
        Dim atLine As Integer
        Dim result As Boolean
        Dim myNode As System.Windows.Forms.TreeNode
        Dim tMRU As String
        Dim tEntryId As String
        Dim tStoreId As String

        atLine = 30

        myRDOSession = CreateObject("SSOutlook.SSRDOSession")
        myRDOSession.MAPIOBJECT = m_nameSpace.MAPIOBJECT

        ' m_deleted is tested first, so it wins over any pick made before Delete was pressed.
        If m_deleted = True Then
            atLine = 32

            m_folderList = Nothing
            m_folderList = New Collection

            myRDOFolder = myRDOSession.GetDefaultFolder(Redemption.rdoDefaultFolders.olFolderDeletedItems)
            myFolder = New ElnetoShared.CFolder
            myFolder.Name = myRDOFolder.Name
            myFolder.EntryId = myRDOFolder.EntryID
            myFolder.StoreId = myRDOFolder.StoreID

            m_folderList.Add(myFolder)
            myFolder = Nothing
            myRDOFolder = Nothing
        ElseIf m_pickedMRU = True Then
            ' MRU and search picks were already resolved by SimulateSelectedFolderOKClick, which
            ' also recorded a search pick in the MRU list, so nothing more is done here.
            atLine = 34
        ElseIf m_pickedSelectedFolder = True Then
            atLine = 35
        ElseIf m_cancelled = True Then
            atLine = 36
            m_folderList = Nothing
            m_folderList = New Collection
        Else
            atLine = 38

            m_folderList = Nothing
            m_folderList = New Collection

            ' Single mode uses the highlighted node. The \\-prefixed FullPath kept in tempFolder
            ' is what the MRU list stores; a node Projects under Inbox in store Mailbox gives
            ' \\Mailbox\Inbox\Projects.
            If m_singleFolderOnly = True Then
                currentNode = TreeView1.SelectedNode
                myFolder = New ElnetoShared.CFolder
                myFolder.Name = currentNode.Text
                tempFolder = currentNode.FullPath
                If Strings.Left(tempFolder, 2) <> "\\" Then tempFolder = "\\" & tempFolder

                myFolder.EntryId = currentNode.Name
                myFolder.StoreId = currentNode.Tag
                m_folderList.Add(myFolder)
            Else


                ' Every node of the tree is visited, and each checked folder is taken (a
                ' placeholder child has no entry ID).
                For Each currentNode In AllTreeNodes(TreeView1.Nodes)
                    If currentNode.Checked = True And currentNode.Name <> "" Then
                        myFolder = New ElnetoShared.CFolder
                        myFolder.Name = currentNode.Text
                        tempFolder = currentNode.FullPath
                        If Strings.Left(tempFolder, 2) <> "\\" Then tempFolder = "\\" & tempFolder

                        myFolder.EntryId = currentNode.Name
                        myFolder.StoreId = currentNode.Tag
                        m_folderList.Add(myFolder)

                        If m_singleFolderOnly = False Then
                            'Check to see if any child is unchecked, then jump to the end so the
                            ' search text can be expanded and all will be checked
                            result = AllChildrenChecked(currentNode)
                            If result = True Then 'if all the children are checked, then check if one of the parents is unchecked
                                ' Walking up from the parent, result turns False when a checked
                                ' ancestor lies above an unchecked one. For Store(checked) >
                                ' Inbox(unchecked) > Projects(checked), Inbox sets the state to
                                ' Off and Store then clears result, so the subfolders of Projects
                                ' are not added. If every ancestor is checked, or no checked
                                ' ancestor sits above an unchecked one, result stays True.
                                parentCheckState = "Unknown"
                                myNode = currentNode.Parent
                                Do While myNode Is Nothing = False And result = True
                                    'loop until the last parent or some unchecked parent, result will remain true if all are checked
                                    If myNode.Checked = True Then
                                        If parentCheckState = "Off" Then result = False
                                        parentCheckState = "On"
                                    Else
                                        parentCheckState = "Off"
                                    End If
                                    myNode = myNode.Parent
                                Loop
                            End If
                        Else
                            result = False
                        End If

                        If result = True Then
                            ' For such a node with no child nodes loaded, the store is asked for
                            ' its direct subfolders, which EnumerateAllChildrenIntoList appends to
                            ' m_folderList. A node still holding its placeholder has one child, so
                            ' it is not enumerated here.
                            myRDOFolder = myRDOSession.GetFolderFromID(myFolder.EntryId, myFolder.StoreId)
                            If Not myRDOFolder Is Nothing Then
                                If currentNode.GetNodeCount(False) = 0 Then 'expand current node
                                    EnumerateAllChildrenIntoList(myRDOFolder)
                                End If
                                myRDOFolder = Nothing
                            End If
                        End If
                        myFolder = Nothing
                    End If
                    currentNode = Nothing
                Next currentNode
            End If

            'now for the MRU list
            compareResult = 0 'KLUDGE
            ' Same scan and push as in SimulateSelectedFolderOKClick, applied to tempFolder. In
            ' multi mode, tempFolder is the path of the last checked node visited in tree order.
            strAppTitle = YSUtil_GetAppTitle()

            For counter = 1 To 15
                tMRU = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder" & counter, "")
                If tMRU = "" Then
                    Exit For
                End If

                WriteToLog("Comparing " & tempFolder & " and " & tMRU, _
                          MsgBoxStyle.OkOnly, _
                          "ChooseOutlookFolder")

                compareResult = YSUtil_Compare(tempFolder, tMRU)


                If compareResult <> 0 Then
                    WriteToLog("Found it in the list", _
                    MsgBoxStyle.OkOnly, _
                    "ChooseOutlookFolder")
                    Exit For

                End If
            Next counter
            If compareResult = 0 Then 'was not found in the list
                WriteToLog("Did not find it in the list...adding it", _
                          MsgBoxStyle.OkOnly, _
                          "ChooseOutlookFolder")
                ' Bottom-up shift as before; the old entry in slot 15 drops off.
                For counter = 14 To 1 Step -1
                    tMRU = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder" & counter, "")
                    tEntryId = GetSetting(strAppTitle, "MailOrganizer", "MRUEntryId" & counter, "")
                    tStoreId = GetSetting(strAppTitle, "MailOrganizer", "MRUStoreId" & counter, "")
                    SaveSetting(strAppTitle, "MailOrganizer", "MRUFolder" & counter + 1, tMRU)
                    SaveSetting(strAppTitle, "MailOrganizer", "MRUEntryId" & counter + 1, tEntryId)
                    SaveSetting(strAppTitle, "MailOrganizer", "MRUStoreId" & counter + 1, tStoreId)
                Next counter

                'Add the past MRU list to the head (position 1) of the MRU list
                myFolder = m_folderList(1)
                SaveSetting(strAppTitle, "MailOrganizer", "MRUFolder1", tempFolder)
                SaveSetting(strAppTitle, "MailOrganizer", "MRUEntryId1", myFolder.EntryId)
                SaveSetting(strAppTitle, "MailOrganizer", "MRUStoreId1", myFolder.StoreId)
                myFolder = Nothing
            End If

            m_lastFolderChosen = tempFolder 'for next time
        End If

        myRDOSession = Nothing
        PrepareFolderlist = True
        Exit Function

ErrorHandler:
        ' An error shows a message and returns False, with m_folderList left as far as it was
        ' built.
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.PrepareFolderList")
    End Function


    ''' <summary>
    ''' Adds a store root node when parentNode is Nothing. Otherwise it adds the children of
    ''' myBaseRDOParentFolder under parentNode. An error shows a message and leaves the children
    ''' added so far in place.
    ''' </summary>
    Private Sub GetFolderNames(ByRef myBaseRDOParentFolder As Redemption.RDOFolder, _
                                Optional ByRef storeName As String = "", _
                                Optional ByRef parentNode As System.Windows.Forms.TreeNode = Nothing, _
                                Optional ByVal expandIt As Boolean = False)
        'parentNode should only be nothing for the top folder
        On Error GoTo ErrorHandler
        ' Tree nodes keep a fixed layout that PrepareFolderlist, cmdNewFolder and the path search
        ' rely on: Name is the entry ID, Text the folder name and Tag the store ID. Placeholder
        ' children have an empty Name.
        Dim myEntryId As String
        Dim myStoreId As String
        Dim myDefaultItemType As String
        Dim myHasSubfolders As String
        Dim hasSubfolders As Boolean
        Dim myFoldername As String
        Dim myFullname As String
        Dim atLine As Integer
        Dim myImageKey As String
        Dim mySubNode As System.Windows.Forms.TreeNode
        Dim myExpanderNode As System.Windows.Forms.TreeNode
        Dim myNode As System.Windows.Forms.TreeNode = Nothing
        Dim myRDOFolders As Redemption.RDOFolders
        Dim myRDOFolder As Redemption.RDOFolder
        Dim parentRDOFolder As Redemption.RDOFolder2
        Dim myTable As Redemption.MAPITable
        Dim myrecordSet As Object
        Dim counter As Integer
        Dim mostRecentEntryId As String = ""
        Dim firstChild As System.Windows.Forms.TreeNode = Nothing

        atLine = 2
        parentRDOFolder = myBaseRDOParentFolder

        If parentNode Is Nothing Then
            atLine = 4
            ' Resume Next covers reading the root's entry ID. A store whose root can't be read is
            ' logged and skipped here instead of stopping the store loop in ShowIt.
            On Error Resume Next
            myEntryId = parentRDOFolder.EntryID
            If myEntryId = "" Then
                WriteToLog("Warning: Couldn't get the folder", _
                              MsgBoxStyle.OkOnly, _
                              "GetFolderNames(RDO)")
                Exit Sub
            End If
            On Error GoTo ErrorHandler
            atLine = 5
            ' When a store name is given, it labels the root node instead of the IPM root folder's
            ' own name.
            If storeName <> "" Then
                myFullname = storeName
            Else
                myFullname = parentRDOFolder.Name
            End If
            myImageKey = "PersonalFolders" 'conducive for faster loading 
            myNode = TreeView1.Nodes.Add(myEntryId, myFullname, myImageKey)
            myNode.Tag = parentRDOFolder.StoreID
            ' Only a collapsed root gets a placeholder and returns here. An expanded root falls
            ' through with myNode set, so its children are added below it.
            If expandIt = False Then
                'ensures that the '+' between the root and first subfolder appears in explore view
                myExpanderNode = myNode.Nodes.Add("", m_expandingSubfoldersText, "TopLevelFolders")
                Exit Sub
            End If
        Else
            firstChild = parentNode.FirstNode
            firstChild = Nothing
        End If

        atLine = 10

        myRDOFolders = parentRDOFolder.Folders
        myTable = myRDOFolders.MAPITable
        atLine = 12
        WriteToLog("Fetching folders from MAPI", MsgBoxStyle.OkOnly, "GetFolderNames")
        ' Reads every direct subfolder of the parent in one table query sorted by FullName,
        ' pulling in columns aliased StoreId, HasSubfolders and DefaultItemType; the loop below
        ' reads the fields by those aliases.
        myrecordSet = myTable.ExecSQL("SELECT FullName, EntryID, ""http://schemas.microsoft.com/mapi/proptag/0x0FFB0102"" As StoreId, " & _
                                      """http://schemas.microsoft.com/mapi/proptag/0x360A000B"" As HasSubfolders, " & _
                                        """http://schemas.microsoft.com/mapi/proptag/0x3613001E"" As DefaultItemType " & _
                                      "FROM Folders " & _
                                      "ORDER BY FullName")

        atLine = 14

        WriteToLog("Adding " & myrecordSet.RecordCount & " folders to the treeview", MsgBoxStyle.OkOnly, "GetFolderNames")

        myFoldername = ""
        For counter = 1 To myrecordSet.RecordCount
            atLine = 16
            ' Appending an empty string turns a Null field into an empty string.
            myFullname = myrecordSet.Fields("FullName").Value & ""
            myEntryId = myrecordSet.Fields("EntryID").Value & ""
            myStoreId = myrecordSet.Fields("StoreId").Value & ""
            myDefaultItemType = myrecordSet.Fields("DefaultItemType").Value & ""
            myImageKey = GetContainerFolderImage(myFullname, myDefaultItemType)
            myHasSubfolders = myrecordSet.Fields("HasSubfolders").Value & ""

            hasSubfolders = False
            ' The flag arrives as a Boolean turned into text, so only the string True counts; Null
            ' or False adds no placeholder.
            If myHasSubfolders = "True" Then hasSubfolders = True
            atLine = 18

            ' Rows come sorted by FullName, so a row whose name equals the previous row's is
            ' skipped: rows Archive, Archive, Inbox add two nodes. Only the first row of each run
            ' of equal names is kept.
            If myFullname = myFoldername Then
                myFoldername = myFullname
            Else
                myRDOFolder = Nothing
                ' myNode is set only for a root added in this call, so children go under that new
                ' root; otherwise they go under parentNode.
                If Not myNode Is Nothing Then
                    WriteToLog("Now Adding " & myFullname & " to " & parentRDOFolder.FolderPath, MsgBoxStyle.OkOnly, "GetFolderNames")
                    If myEntryId = mostRecentEntryId Then WriteToLog("ENTRYIds ARE NOT UNIQUE", MsgBoxStyle.OkOnly, "GetFolderNames")
                    mostRecentEntryId = myEntryId
                    mySubNode = myNode.Nodes.Add(myEntryId, myFullname, myImageKey)

                    atLine = 22
                    mySubNode.Tag = myStoreId
                Else
                    atLine = 24
                    WriteToLog("Adding " & myFullname & " to " & parentRDOFolder.FolderPath, MsgBoxStyle.OkOnly, "GetFolderNames")
                    If myEntryId = mostRecentEntryId Then WriteToLog("ENTRYIDS ARE NOT UNIQUE", MsgBoxStyle.OkOnly, "GetFolderNames")
                    mostRecentEntryId = myEntryId
                    mySubNode = parentNode.Nodes.Add(myEntryId, myFullname, myImageKey)
                    mySubNode.Tag = myStoreId
                End If
                atLine = 18
                ' A placeholder marks a folder with subfolders, so it can be expanded and fetched
                ' later.
                If hasSubfolders = True Then
                    myExpanderNode = mySubNode.Nodes.Add("", m_expandingSubfoldersText, "TopLevelFolders")
                End If
                ' The first node whose store and entry IDs match the default Inbox is cached for
                ' ShowIt.
                If m_defaultInboxNode Is Nothing Then
                    If myStoreId = m_defaultInboxStoreId And myEntryId = m_defaultInboxEntryId Then
                        m_defaultInboxNode = mySubNode
                    End If
                End If
            End If
            myFoldername = myFullname
            atLine = 20
            myrecordSet.MoveNext()
            mySubNode = Nothing
            myExpanderNode = Nothing
        Next counter

        WriteToLog("Finished adding " & myrecordSet.RecordCount & " folders to the treeview", _
            MsgBoxStyle.OkOnly, _
            "GetFolderNames")

        If firstChild IsNot Nothing Then
            TreeView1.Nodes.RemoveAt(firstChild.Index)
        End If

        firstChild = Nothing
        parentRDOFolder = Nothing
        myrecordSet = Nothing
        myNode = Nothing
        myTable = Nothing
        myRDOFolders = Nothing
        Exit Sub


ErrorHandler:
        ' An error shows the step marker and ends the call; nodes already added stay in the tree.
        YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, 0, "ChooseOutlookFolders.GetFolderNames(RDO)")
        Err.Clear()
    End Sub


    Private Sub TreeView1_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand

        Dim expandingNode As System.Windows.Forms.TreeNode = eventArgs.Node
        Dim effectuateExpand As Boolean
        Dim myFolder As Redemption.RDOFolder
        Dim myRDOSession As Redemption.RDOSession

        On Error GoTo ErrorHandler

        ' Fetches children on first expansion only, for a node whose only child is the
        ' placeholder. After the fetch the node holds its real children or none, so later
        ' expansions do nothing.
        effectuateExpand = False
        WriteToLog("Checking " & expandingNode.FullPath & " with " & expandingNode.GetNodeCount(False) & " child subfolder(s)", _
                   MsgBoxStyle.OkOnly, _
                            "ChooseOutlookFolders.Expand")


        If expandingNode.GetNodeCount(False) = 1 Then
            If expandingNode.FirstNode.Text = m_expandingSubfoldersText Then
                effectuateExpand = True
            End If
        End If

        If effectuateExpand Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            TreeView1.BeginUpdate()
            ' The placeholder is removed before the fetch, so only real children remain.
            expandingNode.FirstNode.Remove()

            WriteToLog("Full folder text: \\" & expandingNode.FullPath, _
                   MsgBoxStyle.OkOnly, _
                            "ChooseOutlookFolders.Expand")

            myRDOSession = CreateObject("SSOutlook.SSRDOSession")
            myRDOSession.MAPIOBJECT = m_nameSpace.MAPIOBJECT
            ' The folder is found by path. With the tree's default backslash separator, the
            ' FullPath of Projects under Inbox in store Mailbox is Mailbox\Inbox\Projects, and
            ' adding the \\ prefix gives the Outlook-style path.
            myFolder = myRDOSession.GetFolderFromPath("\\" & expandingNode.FullPath)
            If myFolder Is Nothing Then
                WriteToLog("Error occurred: Could not find folder", _
                             MsgBoxStyle.OkOnly, _
                            "ChooseOutlookFolders.Expand")
            Else
                WriteToLog("Expanding " & myFolder.Name, _
                              MsgBoxStyle.OkOnly, _
                            "ChooseOutlookFolders.Expand")
            End If
            ' Called in child mode with expandIt False, so no root node is added.
            GetFolderNames(myFolder, , expandingNode, False)
            myFolder = Nothing
            myRDOSession = Nothing
            m_node = Nothing
            ' The last node expanded becomes the parent for New Folder.
            m_node = expandingNode
            TreeView1.EndUpdate()
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
        Exit Sub


ErrorHandler:
        ' The wait cursor and BeginUpdate are undone on failure as well.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        TreeView1.EndUpdate()
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, 0, "ChooseOutlookFolders.Expand")
        Err.Clear()
    End Sub

    Private Sub TreeView1_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck

        Dim childNode As System.Windows.Forms.TreeNode

        Dim checkedNode As System.Windows.Forms.TreeNode = eventArgs.Node
        Dim i As Integer


        On Error GoTo ErrorHandler

        ' In multi mode, checking a node checks every loaded descendant, the placeholder included,
        ' by walking the children and recursing into each one. Unchecking does not cascade, and
        ' single mode has no check boxes.
        If m_singleFolderOnly = True Then
            'skip everything
        ElseIf checkedNode.Checked = True Then
            If checkedNode.GetNodeCount(False) > 0 Then
                childNode = checkedNode.FirstNode
                For i = 1 To checkedNode.GetNodeCount(False)

                    childNode.Checked = True
                    TreeView1_AfterCheck(TreeView1, New System.Windows.Forms.TreeViewEventArgs(childNode))
                    childNode = childNode.NextNode
                Next i
            End If
        End If
        Exit Sub

ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, 0, "ChooseOutlookFolders.NodeCheck")
        Err.Clear()
    End Sub

    Private Function AllChildrenChecked(ByRef rootNode As System.Windows.Forms.TreeNode) As Boolean

        ' Returns True when every loaded descendant of rootNode is checked, and also for a node
        ' with no children. The first unchecked node found anywhere below returns False at once.
        ' The walk is depth first: each child's subtree is checked before its next sibling. An
        ' error shows a message and returns False.
        On Error GoTo ErrorHandler
        Dim tempNode As System.Windows.Forms.TreeNode
        Dim result As Boolean = True

        tempNode = rootNode.FirstNode
        Do Until tempNode Is Nothing
            If tempNode.Checked = False Then
                AllChildrenChecked = False
                tempNode = Nothing
                Exit Function
            End If

            'Check the children of the current tempnode.
            'Also, result only becomes false when a child further down is also false
            result = AllChildrenChecked(tempNode)
            If result = True Then
                tempNode = tempNode.NextNode
            Else
                tempNode = Nothing
            End If
        Loop
        AllChildrenChecked = result
        Exit Function

ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, 0, "ChooseOutlookFolders.AllChildrenChecked")
        Exit Function
    End Function


    Private Sub EnumerateAllChildrenIntoList(ByRef rootFolder As Redemption.RDOFolder)
        On Error GoTo ErrorHandler

        ' Appends one CFolder for each direct subfolder of rootFolder to m_folderList; deeper
        ' levels are not visited. The handler label is also the normal exit, so an error stops the
        ' loop without a message and keeps the folders added so far.
        Dim counter As Integer
        Dim subRDOFolder As Redemption.RDOFolder
        Dim myFolder As ElnetoShared.CFolder

        For counter = 1 To rootFolder.Folders.Count
            subRDOFolder = rootFolder.Folders.Item(counter)
            myFolder = New ElnetoShared.CFolder
            myFolder.Name = subRDOFolder.Name
            myFolder.EntryId = subRDOFolder.EntryID
            myFolder.StoreId = subRDOFolder.StoreID
            m_folderList.Add(myFolder)
            myFolder = Nothing
            subRDOFolder = Nothing
        Next

ErrorHandler:

    End Sub


    ''' <summary>
    ''' The nodes and all their descendants, each parent before its children.
    ''' </summary>
    Private Iterator Function AllTreeNodes(ByVal nodes As System.Windows.Forms.TreeNodeCollection) As IEnumerable(Of System.Windows.Forms.TreeNode)
        ' Nodes come lazily as the caller's For Each advances, each followed by its subtree
        ' through a nested iterator, for example Store, Inbox, Inbox\Projects, Sent Items.
        For Each node As System.Windows.Forms.TreeNode In nodes
            Yield node
            For Each child As System.Windows.Forms.TreeNode In AllTreeNodes(node.Nodes)
                Yield child
            Next
        Next
    End Function

    Private Function FindRecursive(ByVal givenPath As String, ByVal theNode As System.Windows.Forms.TreeNode) As System.Windows.Forms.TreeNode
        Dim searchNode As System.Windows.Forms.TreeNode

        ' Compares only the direct children of theNode with givenPath, not deeper descendants.
        ' With several matches the last one is returned, and Nothing when none match. givenPath
        ' must be in FullPath form, without the leading \\.
        FindRecursive = Nothing
        For Each searchNode In theNode.Nodes
            If searchNode.FullPath = givenPath Then
                FindRecursive = searchNode
            End If
        Next searchNode
    End Function


    Private Function FindNodeAtPath(ByRef givenPath As String) As System.Windows.Forms.TreeNode
        'returns nothing if not found...
        On Error GoTo ErrorHandler

        Dim foundNode As System.Windows.Forms.TreeNode = Nothing
        Dim myNode As System.Windows.Forms.TreeNode
        Dim searchPath As String

        ' Drops the two leading characters, expecting a \\-prefixed path such as \\Mailbox\Inbox,
        ' and tries the rest against the children of each root node; the first root that gives a
        ' match wins. A path shorter than two characters makes Substring raise, so the message
        ' shows and Nothing is returned.
        searchPath = givenPath.Substring(2) 'removes the '\\'

        For Each myNode In TreeView1.Nodes
            foundNode = FindRecursive(searchPath, myNode)
            If foundNode IsNot Nothing Then
                Return foundNode
            End If
        Next

        Return foundNode

ErrorHandler:
        YSUtil_MsgBox("Error occurred searching for '" & givenPath & "' .  Reason: " & Err.Description, _
                        MsgBoxResult.Ok, "FindNodeAtPath")
        Return foundNode
    End Function

    Private Sub LoadImageList()

        Dim myImageListFileBasepath As String
        Dim myVersionPath As String
        Dim newSize As System.Drawing.Size


        ' Both dimensions are set to 18 pixels before any image is added, so every image is held
        ' at 18 by 18.
        newSize = New System.Drawing.Size(18, ImageList1.ImageSize.Height)
        ImageList1.ImageSize = newSize

        newSize = New System.Drawing.Size(ImageList1.ImageSize.Width, 18)
        ImageList1.ImageSize = newSize

        myVersionPath = "OL2003"

        ' Files are read from images\Toolbars in the program's directory, named with a fixed
        ' prefix; the Inbox image, for example, is images\Toolbars\OL2003-Inbox.bmp. The keys
        ' added here are the image keys used by GetFolderNames, GetContainerFolderImage and
        ' GetFolderImage, and a missing file raises to the caller.
        myImageListFileBasepath = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "images", "Toolbars", myVersionPath)

        ImageList1.Images.Add("MailItems", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Inbox.bmp"))
        ImageList1.Images.Add("PostItems", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Subfolders.bmp"))
        ImageList1.Images.Add("CalendarItems", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Calendar.bmp"))
        ImageList1.Images.Add("ContactItems", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Contacts.bmp"))
        ImageList1.Images.Add("DeletedItems", System.Drawing.Image.FromFile(myImageListFileBasepath & "-DeletedItems.bmp"))
        ImageList1.Images.Add("Inbox", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Inbox.bmp"))
        ImageList1.Images.Add("Drafts", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Drafts.bmp"))
        ImageList1.Images.Add("JournalItems", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Journal.bmp"))
        ImageList1.Images.Add("JunkEmail", System.Drawing.Image.FromFile(myImageListFileBasepath & "-JunkEmail.bmp"))
        ImageList1.Images.Add("NoteItems", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Notes.bmp"))
        ImageList1.Images.Add("Outbox", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Outbox.bmp"))
        ImageList1.Images.Add("PersonalFolders", System.Drawing.Image.FromFile(myImageListFileBasepath & "-PersonalFolders.bmp"))
        ImageList1.Images.Add("SentItems", System.Drawing.Image.FromFile(myImageListFileBasepath & "-SentItems.bmp"))
        ImageList1.Images.Add("Subfolders", System.Drawing.Image.FromFile(myImageListFileBasepath & "-SubFolders.bmp"))
        ImageList1.Images.Add("TaskItems", System.Drawing.Image.FromFile(myImageListFileBasepath & "-Tasks.bmp"))
        ImageList1.Images.Add("TopLevelFolders", System.Drawing.Image.FromFile(myImageListFileBasepath & "-TopLevelFolders.bmp"))

        ' Set only after every image has loaded, so a failed load is tried again by the next
        ' ShowIt.
        m_imageListLoaded = True
    End Sub


    Private Function GetContainerFolderImage(ByRef folderFullname As String, ByRef folderDefaultItemType As String) As String

        ' Chooses an image key for a row of the folder table. A few English folder names are
        ' tested first, then the container class prefix: IPF.Appointment gives CalendarItems,
        ' while IPF.Note or any unknown class gives Subfolders. Because the names come first, a
        ' folder named Inbox gets the Inbox image whatever its class.
        If folderFullname = "Deleted Items" Then
            GetContainerFolderImage = "DeletedItems"
        ElseIf folderFullname = "Inbox" Then
            GetContainerFolderImage = "Inbox"
        ElseIf folderFullname = "Drafts" Then
            GetContainerFolderImage = "Drafts"
        ElseIf folderFullname = "Junk E-mail" Then
            GetContainerFolderImage = "JunkEmail"
        ElseIf folderFullname = "Outbox" Then
            GetContainerFolderImage = "Outbox"
        ElseIf folderFullname = "Sent Items" Then
            GetContainerFolderImage = "SentItems"
        ElseIf folderDefaultItemType.StartsWith("IPF.Appointment") Then
            GetContainerFolderImage = "CalendarItems"
        ElseIf folderDefaultItemType.StartsWith("IPF.Contact") Then
            GetContainerFolderImage = "ContactItems"
        ElseIf folderDefaultItemType.StartsWith("IPF.Note") Then
            GetContainerFolderImage = "Subfolders"
        ElseIf folderDefaultItemType.StartsWith("IPF.Journal") Then
            GetContainerFolderImage = "JournalItems"
        ElseIf folderDefaultItemType.StartsWith("IPF.StickyNote") Then
            GetContainerFolderImage = "NoteItems"
        ElseIf folderDefaultItemType.StartsWith("IPF.Task") Then
            GetContainerFolderImage = "TaskItems"
        Else
            GetContainerFolderImage = "Subfolders"
        End If

    End Function


    Private Function GetFolderImage(ByRef olFolder As Redemption.RDOFolder) As String

        ' Makes the same choice for a live RDO folder, as used for folders made by cmdNewFolder,
        ' but by the DefaultItemType enumeration. Appointments give CalendarItems, contacts and
        ' distribution lists give ContactItems, and mail and posts give Subfolders.
        If olFolder.Name = "Deleted Items" Then
            GetFolderImage = "DeletedItems"
        ElseIf olFolder.Name = "Inbox" Then
            GetFolderImage = "Inbox"
        ElseIf olFolder.Name = "Drafts" Then
            GetFolderImage = "Drafts"
        ElseIf olFolder.Name = "Junk E-mail" Then
            GetFolderImage = "JunkEmail"
        ElseIf olFolder.Name = "Outbox" Then
            GetFolderImage = "Outbox"
        ElseIf olFolder.Name = "Sent Items" Then
            GetFolderImage = "SentItems"
        ElseIf olFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
            GetFolderImage = "CalendarItems"
        ElseIf olFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then
            GetFolderImage = "ContactItems"
        ElseIf olFolder.DefaultItemType = Outlook.OlItemType.olDistributionListItem Then
            GetFolderImage = "ContactItems"
        ElseIf olFolder.DefaultItemType = Outlook.OlItemType.olJournalItem Then
            GetFolderImage = "JournalItems"
        ElseIf olFolder.DefaultItemType = Outlook.OlItemType.olMailItem Then
            GetFolderImage = "Subfolders" 'Generic mail is not saved by user, there are subfolders in it
        ElseIf olFolder.DefaultItemType = Outlook.OlItemType.olNoteItem Then
            GetFolderImage = "NoteItems"
        ElseIf olFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then
            GetFolderImage = "Subfolders" 'Generic mail includes posts, there are subfolders in it
        ElseIf olFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
            GetFolderImage = "TaskItems"
        Else
            GetFolderImage = "Subfolders"
        End If

    End Function

    Private Sub VerifyMRUList(ByRef myRDOSession As Redemption.RDOSession)
        On Error Resume Next

        'Verify for blanks in the MRU list
        Dim strAppTitle As String
        Dim tMRUFullfolder As String
        Dim i As Integer
        Dim myRDOFolder As Redemption.RDOFolder
        Dim prevEntryId As String
        Dim prevStoreId As String
        Dim counter As Integer

        ' Walks the slots from 15 down to 1 and closes the gap left by any path that no longer
        ' opens: for a bad slot i, slots i+1 through 16 are each copied one place toward slot 1,
        ' and slot 16 is read with an empty default. Going from the bottom means the slots that
        ' move have already been checked. Because myRDOFolder is reset to Nothing after each slot,
        ' a lookup that raises under Resume Next also counts as not found, and so does an empty
        ' slot.
        strAppTitle = YSUtil_GetAppTitle()
        For i = 15 To 1 Step -1
            tMRUFullfolder = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder" & i, "")
            myRDOFolder = myRDOSession.GetFolderFromPath(tMRUFullfolder)
            If myRDOFolder Is Nothing Then
                'If folder pathway is bad, then try a replacement from a position below it....
                For counter = i To 15
                    tMRUFullfolder = GetSetting(strAppTitle, "MailOrganizer", "MRUFolder" & counter + 1, "")
                    prevEntryId = GetSetting(strAppTitle, "MailOrganizer", "MRUEntryId" & counter + 1, "")
                    prevStoreId = GetSetting(strAppTitle, "MailOrganizer", "MRUStoreId" & counter + 1, "")
                    SaveSetting(strAppTitle, "MailOrganizer", "MRUFolder" & counter, tMRUFullfolder)
                    SaveSetting(strAppTitle, "MailOrganizer", "MRUEntryId" & counter, prevEntryId)
                    SaveSetting(strAppTitle, "MailOrganizer", "MRUStoreId" & counter, prevStoreId)
                Next
            End If
            myRDOFolder = Nothing
        Next
        Exit Sub

ErrorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.VerifyMRUList")
    End Sub


    Private Sub txtMRUFolder1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder1.DoubleClick
        ' Double-clicking an MRU box files straight into that slot's folder. m_folderList becomes
        ' one CFolder built from the stored path, entry ID and store ID, and the box turns bold.
        ' m_pickedMRU then routes cmdOk_Click through SimulateSelectedFolderOKClick, which checks
        ' that the folder opens before the form hides; if it doesn't, the dialog and the bold box
        ' stay. CFolder.Name receives the stored full path, not the bare folder name.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder1", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId1", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId1", "")

        m_folderList.Add(myFolder)
        txtMRUFolder1.SelectionLength = 0
        txtMRUFolder1.Font = New System.Drawing.Font(txtMRUFolder1.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...
    End Sub

    Private Sub txtMRUFolder2_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder2.DoubleClick

        ' As txtMRUFolder1_DoubleClick, for slot 2.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder2", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId2", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId2", "")

        m_folderList.Add(myFolder)
        txtMRUFolder2.SelectionLength = 0
        txtMRUFolder2.Font = New System.Drawing.Font(txtMRUFolder2.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder3_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder3.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 3.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder3", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId3", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId3", "")

        m_folderList.Add(myFolder)
        txtMRUFolder3.SelectionLength = 0
        txtMRUFolder3.Font = New System.Drawing.Font(txtMRUFolder3.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder4_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder4.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 4.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder4", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId4", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId4", "")

        m_folderList.Add(myFolder)
        txtMRUFolder4.SelectionLength = 0
        txtMRUFolder4.Font = New System.Drawing.Font(txtMRUFolder4.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder5_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder5.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 5.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder5", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId5", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId5", "")

        m_folderList.Add(myFolder)
        txtMRUFolder5.SelectionLength = 0
        txtMRUFolder5.Font = New System.Drawing.Font(txtMRUFolder5.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder6_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder6.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 6.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder6", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId6", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId6", "")

        m_folderList.Add(myFolder)
        txtMRUFolder6.SelectionLength = 0
        txtMRUFolder6.Font = New System.Drawing.Font(txtMRUFolder6.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder7_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder7.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 7.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder7", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId7", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId7", "")

        m_folderList.Add(myFolder)
        txtMRUFolder7.SelectionLength = 0
        txtMRUFolder7.Font = New System.Drawing.Font(txtMRUFolder7.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder8_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder8.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 8.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder8", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId8", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId8", "")

        m_folderList.Add(myFolder)
        txtMRUFolder8.SelectionLength = 0
        txtMRUFolder8.Font = New System.Drawing.Font(txtMRUFolder8.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder9_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder9.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 9.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder9", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId9", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId9", "")

        m_folderList.Add(myFolder)
        txtMRUFolder9.SelectionLength = 0
        txtMRUFolder9.Font = New System.Drawing.Font(txtMRUFolder9.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder10_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder10.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 10.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder10", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId10", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId10", "")

        m_folderList.Add(myFolder)
        txtMRUFolder10.SelectionLength = 0
        txtMRUFolder10.Font = New System.Drawing.Font(txtMRUFolder10.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder11_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder11.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 11.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder11", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId11", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId11", "")

        m_folderList.Add(myFolder)
        txtMRUFolder11.SelectionLength = 0
        txtMRUFolder11.Font = New System.Drawing.Font(txtMRUFolder11.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder12_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder12.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 12.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder12", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId12", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId12", "")

        m_folderList.Add(myFolder)
        txtMRUFolder12.SelectionLength = 0
        txtMRUFolder12.Font = New System.Drawing.Font(txtMRUFolder12.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder13_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder13.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 13.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder13", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId13", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId13", "")

        m_folderList.Add(myFolder)
        txtMRUFolder13.SelectionLength = 0
        txtMRUFolder13.Font = New System.Drawing.Font(txtMRUFolder13.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder14_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder14.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 14.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder14", "")

        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId14", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId14", "")

        m_folderList.Add(myFolder)
        txtMRUFolder14.SelectionLength = 0
        txtMRUFolder14.Font = New System.Drawing.Font(txtMRUFolder14.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub

    Private Sub txtMRUFolder15_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMRUFolder15.DoubleClick
        ' As txtMRUFolder1_DoubleClick, for slot 15, the last slot the MRU list keeps.
        Dim myFolder As ElnetoShared.CFolder

        m_folderList = Nothing
        m_folderList = New Collection

        myFolder = New ElnetoShared.CFolder
        myFolder.Name = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUFolder15", "")
        myFolder.EntryId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUEntryId15", "")
        myFolder.StoreId = GetSetting(YSUtil_GetAppTitle(), "MailOrganizer", "MRUStoreId15", "")

        m_folderList.Add(myFolder)
        txtMRUFolder15.SelectionLength = 0
        txtMRUFolder15.Font = New System.Drawing.Font(txtMRUFolder15.Font, System.Drawing.FontStyle.Bold)
        myFolder = Nothing

        m_pickedMRU = True
        cmdOk_Click(cmdOK, New EventArgs()) 'goes to the new m_folderList now...

    End Sub


    Private Sub txtMRUFolder1_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder1.Validating

    End Sub

    Private Sub txtMRUFolder2_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder2.Validating


    End Sub

    Private Sub txtMRUFolder3_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder3.Validating


    End Sub

    Private Sub txtMRUFolder4_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder4.Validating

    End Sub

    Private Sub txtMRUFolder5_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder5.Validating


    End Sub

    Private Sub txtMRUFolder6_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder6.Validating


    End Sub

    Private Sub txtMRUFolder7_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder7.Validating

    End Sub

    Private Sub txtMRUFolder8_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder8.Validating

    End Sub

    Private Sub txtMRUFolder9_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder9.Validating

    End Sub

    Private Sub txtMRUFolder10_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder10.Validating

    End Sub

    Private Sub txtMRUFolder11_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder11.Validating

    End Sub

    Private Sub txtMRUFolder12_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder12.Validating

    End Sub

    Private Sub txtMRUFolder13_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder13.Validating


    End Sub

    Private Sub txtMRUFolder14_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder14.Validating

    End Sub

    Private Sub txtMRUFolder15_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMRUFolder15.Validating

    End Sub

    Private Sub ShowRights()
        ' Puts a one-character selection at the end of each MRU box's text, lets DoEvents process
        ' the pending messages, then clears the selection length so nothing stays highlighted
        ' while the caret stays at the end. ShowIt chooses this when ShowRightsWanted is nonzero.
        txtMRUFolder1.SelectionLength = 1
        txtMRUFolder1.SelectionStart = Len(txtMRUFolder1.Text)
        txtMRUFolder2.SelectionLength = 1
        txtMRUFolder2.SelectionStart = Len(txtMRUFolder2.Text)
        txtMRUFolder3.SelectionLength = 1
        txtMRUFolder3.SelectionStart = Len(txtMRUFolder3.Text)
        txtMRUFolder4.SelectionLength = 1
        txtMRUFolder4.SelectionStart = Len(txtMRUFolder4.Text)
        txtMRUFolder5.SelectionLength = 1
        txtMRUFolder5.SelectionStart = Len(txtMRUFolder5.Text)
        txtMRUFolder6.SelectionLength = 1
        txtMRUFolder6.SelectionStart = Len(txtMRUFolder6.Text)
        txtMRUFolder7.SelectionLength = 1
        txtMRUFolder7.SelectionStart = Len(txtMRUFolder7.Text)
        txtMRUFolder8.SelectionLength = 1
        txtMRUFolder8.SelectionStart = Len(txtMRUFolder8.Text)
        txtMRUFolder9.SelectionLength = 1
        txtMRUFolder9.SelectionStart = Len(txtMRUFolder9.Text)
        txtMRUFolder10.SelectionLength = 1
        txtMRUFolder10.SelectionStart = Len(txtMRUFolder10.Text)
        txtMRUFolder11.SelectionLength = 1
        txtMRUFolder11.SelectionStart = Len(txtMRUFolder11.Text)
        txtMRUFolder12.SelectionLength = 1
        txtMRUFolder12.SelectionStart = Len(txtMRUFolder12.Text)
        txtMRUFolder13.SelectionLength = 1
        txtMRUFolder13.SelectionStart = Len(txtMRUFolder13.Text)
        txtMRUFolder14.SelectionLength = 1
        txtMRUFolder14.SelectionStart = Len(txtMRUFolder14.Text)
        txtMRUFolder15.SelectionLength = 1
        txtMRUFolder15.SelectionStart = Len(txtMRUFolder15.Text)

        System.Windows.Forms.Application.DoEvents()
        txtMRUFolder1.SelectionLength = 0
        txtMRUFolder2.SelectionLength = 0
        txtMRUFolder3.SelectionLength = 0
        txtMRUFolder4.SelectionLength = 0
        txtMRUFolder5.SelectionLength = 0
        txtMRUFolder6.SelectionLength = 0
        txtMRUFolder7.SelectionLength = 0
        txtMRUFolder8.SelectionLength = 0
        txtMRUFolder9.SelectionLength = 0
        txtMRUFolder10.SelectionLength = 0
        txtMRUFolder11.SelectionLength = 0
        txtMRUFolder12.SelectionLength = 0
        txtMRUFolder13.SelectionLength = 0
        txtMRUFolder14.SelectionLength = 0
        txtMRUFolder15.SelectionLength = 0
    End Sub

    Private Sub ShowLefts()
        ' Same pattern as ShowRights, with the caret at position 1, one character in from the
        ' start.
        txtMRUFolder1.SelectionLength = 1
        txtMRUFolder1.SelectionStart = 1
        txtMRUFolder2.SelectionLength = 1
        txtMRUFolder2.SelectionStart = 1
        txtMRUFolder3.SelectionLength = 1
        txtMRUFolder3.SelectionStart = 1
        txtMRUFolder4.SelectionLength = 1
        txtMRUFolder4.SelectionStart = 1
        txtMRUFolder5.SelectionLength = 1
        txtMRUFolder5.SelectionStart = 1
        txtMRUFolder6.SelectionLength = 1
        txtMRUFolder6.SelectionStart = 1
        txtMRUFolder7.SelectionLength = 1
        txtMRUFolder7.SelectionStart = 1
        txtMRUFolder8.SelectionLength = 1
        txtMRUFolder8.SelectionStart = 1
        txtMRUFolder9.SelectionLength = 1
        txtMRUFolder9.SelectionStart = 1
        txtMRUFolder10.SelectionLength = 1
        txtMRUFolder10.SelectionStart = 1
        txtMRUFolder11.SelectionLength = 1
        txtMRUFolder11.SelectionStart = 1
        txtMRUFolder12.SelectionLength = 1
        txtMRUFolder12.SelectionStart = 1
        txtMRUFolder13.SelectionLength = 1
        txtMRUFolder13.SelectionStart = 1
        txtMRUFolder14.SelectionLength = 1
        txtMRUFolder14.SelectionStart = 1
        txtMRUFolder15.SelectionLength = 1
        txtMRUFolder15.SelectionStart = 1

        System.Windows.Forms.Application.DoEvents()
        txtMRUFolder1.SelectionLength = 0
        txtMRUFolder2.SelectionLength = 0
        txtMRUFolder3.SelectionLength = 0
        txtMRUFolder4.SelectionLength = 0
        txtMRUFolder5.SelectionLength = 0
        txtMRUFolder6.SelectionLength = 0
        txtMRUFolder7.SelectionLength = 0
        txtMRUFolder8.SelectionLength = 0
        txtMRUFolder9.SelectionLength = 0
        txtMRUFolder10.SelectionLength = 0
        txtMRUFolder11.SelectionLength = 0
        txtMRUFolder12.SelectionLength = 0
        txtMRUFolder13.SelectionLength = 0
        txtMRUFolder14.SelectionLength = 0
        txtMRUFolder15.SelectionLength = 0

    End Sub

    Public Function ReloadFolderList() As Boolean
        ' Public way to reread MyFolderList.xml into the search list. It also clears a pending
        ' LoadRefreshWanted so the next ShowIt doesn't reload again, and it returns the result of
        ' LoadFolderList.
        ReloadFolderList = LoadFolderList()
        SaveSetting(YSUtil_GetAppTitle(), "MailOrganizer", "LoadRefreshWanted", 0)

    End Function

    Private Function LoadFolderList() As Boolean
        On Error GoTo ErrorHandler

        Dim folder As String
        Dim counter As Integer
        Dim atLine As Integer

        atLine = 2
        ' Closes any earlier recordset first, so a reload doesn't keep the old one open.
        If Me.m_recordset Is Nothing = False Then
            m_recordset.Close()
        End If
        m_recordset = Nothing
        atLine = 4
        ' With no file, m_recordset stays Nothing and the search list is left as it was; True is
        ' returned either way.
        If My.Computer.FileSystem.FileExists(YSUtil_GetAppDataFolder(False) & "\MyFolderList.xml") Then
            m_recordset = New ADODB.Recordset
            ' MSPersist opens a recordset saved as XML, and the static, read-only cursor allows
            ' the MoveFirst rewinds done by the search box.
            m_recordset.Open(YSUtil_GetAppDataFolder(False) & "\MyFolderList.xml", "Provider=MSPersist;", ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
            atLine = 6
            ' Moving to the last record and back leaves the cursor on the first record before the
            ' fill loop.
            m_recordset.MoveLast()
            m_recordset.MoveFirst()
            ' Populate the list box

            atLine = 8
            lstSearchResults.Items.Clear()

            For counter = 1 To m_recordset.RecordCount
                atLine = 10

                folder = m_recordset.Fields("FolderPath").Value
                'Replace (Chr$(39)) with an apostrophe (')
                folder = Replace(folder, "Chr$(" & 39 & ")", "'")
                'Replace hex-code for an ampersand (&) with an ampersand
                folder = Replace(folder, "&amp;", "&")

                atLine = 12
                lstSearchResults.Items.Add(folder)

                atLine = 14
                m_recordset.MoveNext()
            Next counter
        End If
        ' Return True comes before the handler label, so the label is reached only through an
        ' error, which returns False.
        Return True

ErrorHandler:
        YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.LoadFolderList")
        Exit Function
    End Function

    Private Sub txtSearchFor_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearchFor.TextChanged
        On Error GoTo ErrorHandler

        Dim folder As String
        Dim counter As Integer
        Dim atLine As Integer

        atLine = 2
        ' With no saved folder list there is nothing to narrow.
        If m_recordset Is Nothing Then Exit Sub
        atLine = 4
        lstSearchResults.Items.Clear()
        ' Rewinds to the first record, since the previous fill left the cursor past the end.
        m_recordset.MoveFirst()

        For counter = 1 To m_recordset.RecordCount
            atLine = 6
            folder = m_recordset.Fields("FolderPath").Value
            ' Same decoding as LoadFolderList, so filtered entries match the full list's text and
            ' SimulateSelectedFolderOKClick receives the same paths.
            folder = Replace(folder, "Chr$(" & 39 & ")", "'")
            folder = Replace(folder, "&amp;", "&")

            atLine = 8
            ' Paths holding the typed text, ignoring case; an empty box keeps them all.
            If InStr(1, folder, txtSearchFor.Text, CompareMethod.Text) > 0 Then lstSearchResults.Items.Add(folder)

            m_recordset.MoveNext()
        Next counter
        Exit Sub

ErrorHandler:
        YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.txtSearchFor_TextChanged")
    End Sub

    Private Sub WriteToLog(ByRef msg As String, _
                            ByRef btns As MsgBoxStyle, _
                            ByRef functionName As String)
        ' Each call makes a new CLog and saves the message under MailOrganizer with the calling
        ' routine's name.
        Dim log As ElnetoShared.CLog

        log = New ElnetoShared.CLog
        log.SaveMessage("MailOrganizer", functionName, msg, False)
        log = Nothing
    End Sub

    Private Sub frmChooseOutlookFolders4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
