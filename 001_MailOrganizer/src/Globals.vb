' Shared constants, Outlook folder IDs and order settings for the organizer, plus a helper that
' resolves a Redemption folder from an entry ID and returns Nothing rather than raising when the
' folder can't be found.
Option Strict Off
Option Explicit On

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Redemption

Module Globals

    Public Const m_section As String = "MailOrganizer"
    Public Const m_friendlyName As String = "Incoming Mail Organizer"

    ''' <summary>
    ''' These mode constants are distinct integers, with 0 meaning no action.
    ''' </summary>
    Public Const m_confirmationMode As Integer = 1
    Public Const m_keywordMode As Integer = 2
    Public Const m_associateContactsMode As Integer = 3
    Public Const m_doNothingMode As Integer = 0
    Public m_outboxFolderEntryId As String
    Public m_inboxFolderEntryId As String
    Public m_inboxFolderStoreId As String

    Public m_order1 As Integer
    Public m_order2 As Integer
    Public m_order3 As Integer
    Public m_order4 As Integer

    ''' <summary>
    ''' Tries the entry ID alone first and only adds the store ID if that finds nothing. With On
    ''' Error Resume Next, a failure in either lookup leaves the result Nothing, and Err.Clear keeps
    ''' a stale error from reaching the caller.
    ''' </summary>
    Function GetRDOFolder(ByRef myRDOSession As RDOSession, ByRef EntryId As String, ByRef StoreId As String) As RDOFolder
        ' Do not error trap here as the EntryId could be invalid if the user deletes the folder from the Naviagtion pane
        On Error Resume Next
        Dim returnFolder As RDOFolder
        Dim foundFolder As RDOFolder
        foundFolder = myRDOSession.GetFolderFromID(EntryId)
        If foundFolder Is Nothing Then
            foundFolder = myRDOSession.GetFolderFromID(EntryId, StoreId)
        End If
        Err.Clear()
        returnFolder = foundFolder
        foundFolder = Nothing
        GetRDOFolder = returnFolder
    End Function
End Module
