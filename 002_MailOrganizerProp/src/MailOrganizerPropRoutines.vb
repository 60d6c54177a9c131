' Helper routines and shared state for the MailOrganizer property pages: a dirty flag reported to
' a host object, rewriting an Outlook message's received and sent times, building a folder's
' backslash path, counting regex matches, splitting strings on delimiter characters, listing rule
' keys from saved settings, and logging. The public fields are module-wide state shared by every
' caller. m_initializing must be True while settings are loaded, so that loading does not count as
' a user change. FindRegularExpressionMatch falls back to InstrWordEx, which uses IsValidChar and
' the sepType masks to decide where a word starts and ends.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports ElnetoInterfaceEngine.IEngineAPI
Imports ElnetoShared.CFolder
Imports ElnetoShared.CMRU
Imports ElnetoShared.EnumMRUEnvironment
Imports ElnetoShared.EnumListOfWhat
Imports ElnetoShared.CShortcutDef
Imports ElnetoShared.CAutoCorrectDef
Imports ElnetoShared.CMimeType
Imports ElnetoShared.CYSUtil

Module MailOrganizerPropRoutines

    ''' <summary>
    ''' Late-bound host; SetDirty calls its OnStatusChange, and a Nothing host just skips the
    ''' notification.
    ''' </summary>
    Public m_host As Object
    Public m_engine As ElnetoInterfaceEngine.IEngineAPI
    ''' <summary>
    ''' Settings section name read by RuleKeys and passed to the logger by WriteToLog.
    ''' </summary>
    Public Const m_section As String = "MailOrganizer"
    Public Const m_friendlyName As String = "Incoming Mail Organizer"
    Public m_langStrings As Collection
    ''' <summary>
    ''' While True, SetDirty does nothing, so loading values into the page does not mark it changed.
    ''' </summary>
    Public m_initializing As Boolean
    Public m_isDirty As Boolean
    Private m_queueIt As Boolean
    Private m_folder As ElnetoShared.CFolder
    Private m_userChoosingFolder As Boolean

    ' Paths stored as strings...
    Public Const m_prefFolderMods As String = "FolderMods" ' ...a list of prefs
    Public Const m_prefFolderValue As String = "FolderValue" ' ...of a folder
    Public Const m_prefFolderCount As String = "FolderCount" ' ...total available
    Public Const m_prefFolderAvailable As String = "FolderAvailable" ' ...available
    ' Pathnames are stored as multi-part strings...
    Public Const m_prefFolderName As String = "FolderName" ' ...for each
    Public Const m_prefFolderEntryId As String = "FolderEntryId" ' lowest level item
    Public Const m_prefFolderStoreId As String = "FolderStoreId" ' lowest level item
    Public Const m_prefAssocFolderCount As String = "AssocFolderCount"
    Public Const m_prefAssocContactCount As String = "AssocContactCount"
    Public Const m_prefKeywordFolderCount As String = "KeywordFolderCount"

    ' Holds the base row collection for the FlexGrid...
    Public m_AssociateRowGridCollection As CAssocRowCollection

    ' Keywords filter
    Public m_KeywordRowGridCollection As CKeywordRowCollection

    Public Sub SetDirty()
        On Error GoTo errorHandler

        'This sub merely flags the module as having changes not yet saved
        'to be effective, it ALSO has to let the host know about it
        If Not m_initializing Then
            m_isDirty = True
            If m_host IsNot Nothing Then
                m_host.OnStatusChange()
            End If
        End If

        Exit Sub
errorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, vbOKOnly, "MailOrganizer.SetDirty")
    End Sub

    ''' <summary>
    ''' Each member is a cumulative bit mask: 1 = space, 2 = symbols, 4 = control characters, 8 =
    ''' digits; specialSep (0) means the explicit Separator character is used instead.
    ''' </summary>
    Public Enum sepType
        specialSep = 0
        spacesOnly = &H1
        spacesAndSymbols = &H3
        spacesSymbolsAndCtrl = &H7
        spacesSymbolsCtrlAndDigits = &HF
    End Enum

    Public Sub AdjustReceivedTime(ByRef olApp As Object, ByRef myFolder As Outlook.MAPIFolder, ByRef myEntryId As String, ByRef myNewTime As String, Optional ByRef adjustSentOnAlso As Boolean = True)
        On Error GoTo errorHandler

        ' errorLine records the last step reached, so the error message names where the failure
        ' happened.
        Dim errorLine As Integer = 2

        Dim olItem As Object = Nothing
        ' A second session object is created through COM by ProgID and given the Outlook session's
        ' MAPI object, so it works on the same data as olApp.
        Dim objSession As Object = CreateObject("SSOutlook.SSRDOSession")
        errorLine = 4
        objSession.MAPIOBJECT = olApp.Session.MAPIOBJECT

        errorLine = 6
        Dim myItems As Outlook.Items = myFolder.Items
        errorLine = 8
        ' The target is the first item whose Mileage field equals myEntryId, so that value must
        ' already be written on the item; if none matches, the routine ends without changes.
        Dim myMail As Object = myItems.Find("[Mileage] = '" & myEntryId & "'")

        errorLine = 10
        If Not myMail Is Nothing Then
            ' Lookup failures are swallowed here so olItem stays Nothing; the second attempt
            ' passes the folder's StoreID for messages outside the default store.
            On Error Resume Next
            olItem = objSession.GetMessageFromID(myMail.EntryId)
            If olItem Is Nothing Then
                Err.Clear()
                olItem = objSession.GetMessageFromID(myMail.EntryId, myFolder.StoreID)
            End If
            Err.Clear()
            On Error GoTo errorHandler
        End If

        errorLine = 12
        If Not olItem Is Nothing Then

            errorLine = 14
            ' The times are written on the message from the second session rather than on myMail;
            ' the same string goes into SentOn unless adjustSentOnAlso is False.
            olItem.ReceivedTime = myNewTime
            If adjustSentOnAlso Then olItem.SentOn = myNewTime
            ' Clearing Mileage means a later Find with the same value will not match this item
            ' again.
            olItem.Mileage = ""
            errorLine = 16
            olItem.Save()

        End If

        myMail = Nothing
        myItems = Nothing
        olItem = Nothing
        objSession = Nothing
        Exit Sub
errorHandler:
        YSUtil_MsgBox("Error occurred at line " & errorLine & ".  Reason: " & Err.Description, vbOKOnly, "MailOrganizer.AdjustReceivedTime")
    End Sub

    Public Function GetFullOutlookPath(ByRef olAppVersion As String, ByRef olFolderItem As Object) As String
        On Error GoTo errorHandler

        ' This function returns the full pathname of an Outlook mail folder
        Dim errorLine As Integer = 2

        Dim returnValue As String = ""

        errorLine = 4
        ' Anything that is not a folder yields "".
        If olFolderItem.Class = Outlook.OlObjectClass.olFolder Then
            Dim pathHold As String

            ' A version string starting with "1" (such as "16.0") uses FolderPath with leading
            ' backslashes stripped, e.g. "\\Mailbox\Inbox" becomes "Mailbox\Inbox"; other versions
            ' build the path from folder names.
            If Left$(olAppVersion, 1) = "1" Then
                ' NOTE: doesn't handle network folders
                errorLine = 6
                pathHold = olFolderItem.FolderPath

                Do While Left$(pathHold, 1) = "\"
                    pathHold = Right$(pathHold, Len(pathHold) - 1)
                Loop

            Else
                errorLine = 8
                If olFolderItem.parent.Class = Outlook.OlObjectClass.olFolder Then
                    errorLine = 10

                    With olFolderItem
                        ' Recurses up the parent chain, so Inbox under "Personal Folders" gives
                        ' "Personal Folders\Inbox", each name passed through YSUtil_NormalizePath
                        ' with "-".
                        pathHold = GetFullOutlookPath(olAppVersion, .parent) & "\" & YSUtil_NormalizePath(.Name, "-")
                    End With
                Else
                    ' The top folder, whose parent is not a folder, contributes its name alone and
                    ' ends the recursion.
                    errorLine = 12
                    With olFolderItem
                        pathHold = YSUtil_NormalizePath(.Name, "-")
                    End With
                End If

            End If

            errorLine = 14
            returnValue = pathHold

        End If

        Return returnValue

errorHandler:
        YSUtil_MsgBox("Error occurred at line " & errorLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.GetFullOutlookPath")
        Return ""
    End Function

    Public Function FindRegularExpressionMatch(ByRef findIn As String, ByRef pattern As String) As Integer
        On Error GoTo errorHandler

        Dim regexp As Regex
        Dim returnValue As Integer = 0
        Dim matches As MatchCollection

        ' Empty input returns 0 with no message; an empty pattern shows a message and also returns
        ' 0.
        If findIn = "" Then
        ElseIf pattern <> "" Then
            regexp = New Regex(pattern, RegexOptions.IgnoreCase)
            If regexp.IsMatch(findIn) Then
                ' Returns the number of case-insensitive matches, e.g. "re" in "Re: re" gives 2.
                matches = Regex.Matches(findIn, pattern, RegexOptions.IgnoreCase)
                Return matches.Count
            End If
        Else
            YSUtil_MsgBox("Error occurred.  Reason: No pattern specified.", MsgBoxResult.Ok, "MailOrganizer.FindRegularExpressionMatch")
        End If

        Return returnValue
errorHandler:
        YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.FindRegularExpressionMatch")
        Err.Clear()
        YSUtil_MsgBox("Continuing...", MsgBoxResult.Ok, "MailOrganizer.FindRegularExpressionMatch")
        ' When the regex fails, for example on an invalid pattern, the result is the position of
        ' the first whole-word, case-insensitive occurrence of the pattern text, not a count.
        Return InstrWordEx(Start:=1, Source:=findIn, Find:=pattern, compareMethod:=CompareMethod.Text)
    End Function

    Private Function InstrWordEx(ByRef Start As Integer, ByRef Source As String, ByRef Find As String, ByRef compareMethod As CompareMethod, Optional ByRef separatorType As sepType = sepType.spacesSymbolsCtrlAndDigits, Optional ByRef Separator As String = Nothing) As Integer

        Dim charCode As Short
        Dim Pos As Integer

        InstrWordEx = 0

        ' Each pass searches one character past the previous hit, so rejected hits inside longer
        ' words are skipped.
        Pos = Start - 1

        Do
            'Find the  Find Text
            Pos = InStr(Pos + 1, Source, Find, compareMethod)

            If Pos = 0 Then Exit Do

            'Ckeck the characters before  the  Find  Text
            If Pos > 1 Then
                ' The start of the string counts as a space, so a match at position 1 passes the
                ' left-side check.
                charCode = Asc(UCase$(Mid$(Source, Pos - 1, 1)))
            Else
                charCode = 32
            End If

            If IsValidChar(charCode, separatorType, Separator) Then

                ' Ckeck the characters after the  Find  Text
                charCode = Asc(UCase$(Mid$(Source, Pos + Len(Find), 1)) & " ")

                If IsValidChar(charCode, separatorType, Separator) Then
                    InstrWordEx = Pos
                    Exit Do
                End If
            End If
        Loop

    End Function

    Private Function IsValidChar(ByRef charCode As Short, ByRef separatorType As sepType, ByRef Separator As String) As Object

        Dim charClass As Short

        ' With specialSep, only the first character of Separator, uppercased, counts as a
        ' boundary.
        If separatorType = sepType.specialSep Then
            IsValidChar = (charCode = Asc(UCase$(Separator)))
        Else
            ' Characters are already uppercased: control gives 4, space 1, other symbols and
            ' anything above "Z" give 2, digits 8, and "A" to "Z" give 0, so letters never count
            ' as boundaries.
            Select Case charCode
                Case Is < 32
                    charClass = sepType.spacesSymbolsAndCtrl Xor sepType.spacesAndSymbols
                Case 32
                    charClass = sepType.spacesOnly
                Case Is < 48, Is > 90
                    charClass = sepType.spacesAndSymbols Xor sepType.spacesOnly
                Case Is < 58
                    charClass = sepType.spacesSymbolsCtrlAndDigits Xor sepType.spacesSymbolsAndCtrl
                Case Is < 65
                    charClass = sepType.spacesAndSymbols Xor sepType.spacesOnly
                Case Else
                    charClass = 0
            End Select
            ' A character is a boundary when its class bit is in the mask; the default &HF accepts
            ' everything except letters.
            IsValidChar = ((charClass And separatorType) <> 0)
        End If

    End Function

    Public Function Parse(ByVal inString As Object, Optional ByVal delimiters As Object = Nothing) As Object

        ' This function chops a string into component extracted from the
        ' string based on the delimiters specified in the second parameter.
        ' Returns the extracted strings in an array of strings.
        ' inString: input string
        ' delimiters: string containing characters to
        '             be used as text delimiters
        '             Space, comma, /, !, | are used
        '             as delimiters when the parameter
        '             is omitted

        Dim stringArray(0) As Object
        Dim token As String = ""
        Dim count As Integer
        Dim delim As String

        If IsNothing(delimiters) Then
            delim = " ,/!|"
        Else
            delim = CStr(delimiters)
        End If

        Dim i, charPos As Object
        Dim character As String

        For i = 1 To Len(inString)
            character = Mid(CStr(inString), i, 1)
            charPos = InStr(delim, character)

            ' Delimiter characters are dropped, and the flush at the last character keeps a
            ' trailing token without a closing delimiter.
            If charPos = 0 Then
                token = token & character
            End If

            If charPos <> 0 Or i = Len(inString) Then
                ' Empty tokens are not stored, so "a,,b" gives just "a" and "b".
                If token > "" Then
                    count = count + 1
                    ReDim Preserve stringArray(count)
                    stringArray(count) = token
                    token = ""
                End If
            End If
        Next
        ' Tokens start at index 1; index 0 is left unset, so "a, b/c" gives Nothing, "a", "b",
        ' "c", and "" gives only the unset index 0.
        Parse = stringArray.Clone

    End Function

    ''' <summary>
    ''' The keys of the rules kept in the MailOrganizer settings: the start of each setting name that
    ''' ends with the suffix, in key order. For "12Keywords" and suffix "Keywords" the key is "12".
    ''' </summary>
    Public Function RuleKeys(ByVal suffix As String) As List(Of String)
        ' Returns Nothing when the section holds no settings; otherwise a two-dimensional array
        ' whose column 0 holds setting names.
        Dim settings As Object = GetAllSettings(YSUtil_GetAppTitle(), m_section)
        Dim keys As New List(Of String)
        Dim i As Integer

        ' No settings gives an empty list rather than an error.
        If settings Is Nothing Then Return keys
        For i = 0 To UBound(settings, 1)
            If CStr(settings(i, 0)).EndsWith(suffix) Then keys.Add(Left(settings(i, 0), Len(settings(i, 0)) - Len(suffix)))
        Next
        ' Ordinal sorting compares text, so key "12" sorts before "2".
        keys.Sort(StringComparer.Ordinal)
        Return keys
    End Function

    Public Sub WriteToLog(ByRef moduleName As String, ByRef message As String)
        ' A new logger is made on each call; the message is filed under the m_section name
        ' together with moduleName.
        Dim logger As ElnetoShared.CLog = New ElnetoShared.CLog

        With logger
            .SaveMessage(m_section, moduleName, message, False)
        End With

        logger = Nothing
    End Sub

End Module
