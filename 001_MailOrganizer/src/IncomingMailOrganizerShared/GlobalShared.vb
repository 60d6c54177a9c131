' Asks the user to pick a destination folder for a mail item and moves items whose entry IDs are
' waiting in m_queuedItems. PickOutlookFolder shows a single-folder chooser, and
' m_userChoosingFolder blocks a second dialog while one is open. When an item can't be placed, it
' raises m_queueIt instead of a folder. ProcessQueuedItems drains the queue head-first, calls
' PickOutlookFolder for each item and resolves the CFolder with GetOutlookFolder. It then moves
' the item unless the target is the Inbox. Every step is logged through CLog under m_section.
Option Strict Off
Option Explicit On

Imports ElnetoShared
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Redemption

Namespace IncomingMailOrganizerShared
Public Module GlobalShared

#Region "Module-level variables (private)"
    ''' <summary>
    ''' True only while the chooser dialog is open; a call made during that time returns Nothing at
    ''' once.
    ''' </summary>
    Private m_userChoosingFolder As Boolean
    Private m_queuedItems As Collection
    ''' <summary>
    ''' Set when an item couldn't be assigned: a dialog was already open, nothing was chosen, or the
    ''' chooser reported an error. ProcessQueuedItems reads it after a retry.
    ''' </summary>
    Private m_queueIt As Boolean
#End Region

#Region "PickOutlookFolder"
    ''' <summary>
    ''' Returns the chosen CFolder or Nothing. Callers must check m_queueIt to tell "queue this
    ''' item" apart from a plain cancel.
    ''' </summary>
    Public Function PickOutlookFolder(ByRef olApp As Outlook.Application, ByRef olItem As Object) As CFolder
        'Creating the Folder collection could take awhile, so
        'save off this item and let the global object process the item
        On Error GoTo HandleError

        Dim chosenFolders As Collection
        Dim senderText As String
        Dim subjectText As String
        Dim aFolder As CFolder
        Dim atLine As Integer


        If m_userChoosingFolder Then
            m_queueIt = True
            Exit Function
        End If


        Dim chooser As frmChooseOutlookFolders4

        m_userChoosingFolder = True
        chosenFolders = New Collection

        senderText = olItem.SenderName
        ' For SMTP senders the address is appended in square brackets after the display name, so
        ' the dialog shows both.
        If olItem.SenderEmailType = "SMTP" Then
            senderText = senderText & " [" & olItem.SenderEmailAddress & "]"
        End If
        subjectText = olItem.Subject

        'Figure out if we need to save off this item...
        m_queueIt = False
        ' atLine marks progress and is reported as the "line" in the error message.
        atLine = 2
        chooser = New frmChooseOutlookFolders4
        With chooser
            .Application = olApp
            .SingleFolderOnly = True
            .emailFrom = senderText
            .emailSubject = subjectText
            atLine = 4
            ' ShowIt blocks until the dialog closes and returns the selected folders.
            chosenFolders = .ShowIt
        End With


        m_userChoosingFolder = False


        ' A Nothing result returns Nothing with m_queueIt still False, so the item is not flagged
        ' for queuing.
        If chosenFolders Is Nothing Then
            Exit Function
        End If

        If chosenFolders.Count = 0 Then
            'Nothing selected - go back and queue it
            m_queueIt = True
            PickOutlookFolder = Nothing
        Else
            atLine = 16
            If chooser.ErrorOccurred Then
                ' Need to go back and try to choose again and we've already created a dialog box
                m_queueIt = True
                PickOutlookFolder = Nothing
            Else
                atLine = 18
                ' The user chose one folder
                aFolder = chosenFolders.Item(1)
                WriteToLog("FoldersChosen", "IOFoldersCollection.Count: " & chosenFolders.Count & "; Folder: " & aFolder.Name)
                If Not aFolder Is Nothing Then
                    'Return the folder to the calling routine
                    PickOutlookFolder = aFolder
                End If
            End If
            atLine = 20
        End If
        chosenFolders = Nothing
        m_userChoosingFolder = False
        Exit Function

' The busy flag is cleared here too; without this, every later call would be treated as reentrant
' and turned away.
HandleError:
        m_userChoosingFolder = False
        CYSUtil.YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, , "MailOrganizer.PickOutlookFolders")

    End Function



    Private Sub ProcessQueuedItems(ByRef olApp As Outlook.Application)
        On Error GoTo HandleError
        Dim itm As Object
        Dim aFolder As CFolder
        Dim moduleName As String
        Dim Message As String
        Dim MovedItems As Integer

        Dim olns As Outlook.NameSpace
        Dim aolFolder As Outlook.MAPIFolder
        Dim entryId As String

        Dim atLine As Integer

        atLine = 2
        olns = olApp.GetNamespace("MAPI")

        aolFolder = Nothing

        WriteToLog("ProcessQueuedItems", "Entering with " & m_queuedItems.Count & " queued items")
        atLine = 4

        ' Each entry is removed before it is processed, so an item that fails is dropped rather
        ' than retried forever.
        Do While m_queuedItems.Count > 0
            atLine = 6
            entryId = m_queuedItems.Item(1)
            atLine = 8
            m_queuedItems.Remove(1)
            ' The lookup fails if the item was deleted or moved. Errors are suppressed and itm
            ' stays Nothing, because it is cleared at the end of each pass.
            On Error Resume Next
            itm = olns.GetItemFromID(entryId)
            Err.Clear()
            On Error GoTo HandleError
            If itm Is Nothing Then
                moduleName = "ProcessQueuedItems"
                Message = "Warning: Failed to create item from queue...skipping"
                WriteToLog(moduleName, Message)
            Else
                atLine = 10
                ' olApp is ByRef, so setting it to Nothing on exit also clears the caller's
                ' variable.
                If olApp Is Nothing Then
                    olApp = itm.Application
                End If
                atLine = 11
                aFolder = PickOutlookFolder(olApp, itm)
                atLine = 12
                If Not aFolder Is Nothing Then
                    moduleName = "ProcessQueuedItems"
                    Message = "Folder: " & aFolder.Name
                    WriteToLog(moduleName, Message)
                    atLine = 15
                    aolFolder = GetOutlookFolder(olApp, aFolder.EntryId, aFolder.StoreId)
                    moduleName = "ProcessQueuedItems"
                    Message = "Outlook Folder: " & aolFolder?.Name
                    WriteToLog(moduleName, Message)
                    aFolder = Nothing
                End If
                ' A second failure on the same item is only logged; the item is not put back on
                ' the queue.
                If m_queueIt Then
                    moduleName = "ProcessQueuedItems"
                    Message = "Warning: Failed to queue item a second time...skipping"
                    WriteToLog(moduleName, Message)
                    m_queueIt = False
                End If
            End If

            'itm is now a mailitem
            If Not aolFolder Is Nothing Then
                atLine = 14
                If aolFolder.EntryID <> m_inboxFolderEntryId Then
                    itm.Move(aolFolder)
                End If
                MovedItems = MovedItems + 1
            End If
            itm = Nothing
            aolFolder = Nothing
        Loop
        atLine = 16
        moduleName = "ProcessQueuedItems"
        Message = "Leaving after having moved " & MovedItems & " items"
        WriteToLog(moduleName, Message)
        olns = Nothing
        olApp = Nothing
        Exit Sub

HandleError:

        ' An error ends the loop, so entries not yet removed stay in m_queuedItems.
        Message = "Error occurred at line " & atLine & ".  Reason: " & Err.Description
        CYSUtil.YSUtil_MsgBox(Message, , "MailOrganizer.ProcessQueuedItems")
        Err.Clear()
        olns = Nothing
        olApp = Nothing
    End Sub


    ''' <summary>
    ''' The Outlook object-model counterpart of GetRDOFolder: it tries the entry ID alone, then adds
    ''' the store ID, and returns Nothing on failure.
    ''' </summary>
    Public Function GetOutlookFolder(ByRef olApp As Outlook.Application, ByVal EntryId As String, ByVal StoreId As String) As Outlook.MAPIFolder
        'Do not error trap here as the EntryId could be invalid if the user deletes the folder from the Naviagtion pane
        On Error Resume Next

        Dim returnFolder As Outlook.MAPIFolder
        Dim olns As Outlook.NameSpace

        olns = olApp.GetNamespace("MAPI")
        returnFolder = olns.GetFolderFromID(EntryId)
        If returnFolder Is Nothing Then
            returnFolder = olns.GetFolderFromID(EntryId, StoreId)
        End If
        Err.Clear()
        GetOutlookFolder = returnFolder
        returnFolder = Nothing
        olns = Nothing
    End Function
#End Region

#Region "WriteToLog"
    ''' <summary>
    ''' A new CLog is created for each message, and all entries are filed under m_section.
    ''' </summary>
    Private Sub WriteToLog(ByRef moduleName As String, ByRef message As String)
        Dim myLog As CLog

        myLog = New CLog
        myLog.SaveMessage(m_section, moduleName, message, False)
        myLog = Nothing
    End Sub
#End Region
End Module
End Namespace
