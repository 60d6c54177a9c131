Imports Microsoft.Office.Interop
Imports System.Text.RegularExpressions

Namespace IncomingMailOrganizerShared
''' <summary>
''' Sorts one received item by running up to four steps in the order set in the registry. It stops
''' at the first step that reports the item as handled.
''' </summary>
Public Class CProcessOneItem

    Private m_olApp As Outlook.Application
    Private m_olItem As Object
    Private m_AlreadySetMsgFolder As Boolean
    Private m_AddItemToList As Boolean

    Public WriteOnly Property olApp() As Outlook.Application
        Set(ByVal value As Outlook.Application)
            m_olApp = value
        End Set
    End Property

    Private Sub Class_Terminate()
        m_olItem = Nothing
        m_olApp = Nothing
    End Sub

    ''' <summary>
    ''' Order1..Order4 each name a step: 1 prompts for a folder, 2 scans keywords, 3 matches
    ''' contacts. Any other value, including the default -1, makes that slot do nothing. Returns
    ''' True when the loop finishes, even if nothing matched. On an error it shows a message box and
    ''' returns False.
    ''' </summary>
    Public Function ProcessReceivedItem(ByRef olItem As Object) As Boolean
        On Error GoTo PROC_ERR

        Dim stepMode As Integer	'the mode set in the order slot being examined
        Dim orderSlot As Short
        Dim listOfFolders As Collection     'a list of SSFolder objects
        Dim atLine As Integer
        Dim nextLine As Boolean
        Dim olSSFolder As ElnetoShared.CFolder
        Dim olFolder As Outlook.MAPIFolder
        Dim oApp As Outlook.Application

        ' atLine is a checkpoint shown as a "line" in the error box, not a real line number. Keep
        ' each value distinct so a report points to one step.
        atLine = 2
        m_AddItemToList = False
        m_AlreadySetMsgFolder = False

        ' A value that is not numeric makes CInt raise, so no step runs and the error box appears.
        m_order1 = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order1", CStr(-1)))
        m_order2 = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order2", CStr(-1)))
        m_order3 = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order3", CStr(-1)))
        m_order4 = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order4", CStr(-1)))

        For orderSlot = 1 To 4
            If orderSlot = 1 Then stepMode = CInt(m_order1)
            If orderSlot = 2 Then stepMode = CInt(m_order2)
            If orderSlot = 3 Then stepMode = CInt(m_order3)
            If orderSlot = 4 Then stepMode = CInt(m_order4)

            atLine = 4
            nextLine = False
            Dim item As New ElnetoShared.CExtendedMAPIProperties
            atLine = 6
            If stepMode = m_confirmationMode Then
                If CBool(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "PromptOutlookFolder", CStr(False))) = True Then
                    atLine = 8
                    listOfFolders = New Collection
                    oApp = m_olApp

                    olSSFolder = PickOutlookFolder(oApp, olItem)

                    If olSSFolder IsNot Nothing Then
                        atLine = 15
                        olFolder = GetOutlookFolder(oApp, olSSFolder.EntryId, olSSFolder.StoreId)
                        WriteToLog("ProcessReceivedItem", "Outlook Folder: " & olFolder?.Name)
                    End If

                    olSSFolder = Nothing
                End If
                ' olFolder is cleared at the end of every pass. With the prompt off, or nothing
                ' picked, this block is skipped and the next slot runs.
                If olFolder IsNot Nothing Then
                    atLine = 10
                    ' When the picked folder is the one in m_inboxFolderEntryId, the item stays
                    ' put but still counts as handled, so no later step runs.
                    If olFolder.EntryID <> m_inboxFolderEntryId Then
                        olItem.Move(olFolder)
                    End If
                    nextLine = True
                End If
                olFolder = Nothing
                oApp = Nothing
                listOfFolders = Nothing

            End If
            If stepMode = m_keywordMode Then
                If nextLine = False Then
                    atLine = 28
                    nextLine = ScanForKeywords(olItem)
                End If
            End If
            If stepMode = m_associateContactsMode Then
                If nextLine = False Then
                    atLine = 30
                    nextLine = LookForContacts(olItem)
                End If
            End If
            If nextLine = True Then Exit For
        Next
        Return True
PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.ProcessReceivedItem")
    End Function

    Private Function ScanForKeywords(ByRef olItem As Object) As Boolean
        On Error GoTo PROC_ERR
        Dim allSettings As Object
        Dim emailText As String
        Dim i As Integer
        Dim key As String
        Dim settingLine As String
        Dim Keywords As ElnetoShared.CKeywords
        Dim safeItem As Object
        Dim settingIndex As Short
        Dim match As Boolean
        Dim phrase As String
        Dim matchCount As Integer
        Dim keywordsPos As Int16

        match = False
        ' GetAllSettings gives a two-column array: column 0 holds the value name, column 1 the
        ' data. When the section has no values it returns Nothing, and UBound then raises into
        ' PROC_ERR.
        allSettings = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
        'Loop for each assoc name in MailOrganizer with Key name value
        For settingIndex = 0 To CShort(UBound(allSettings, 1))
            'Get the Key value
            settingLine = allSettings(settingIndex, 0) & " = " & allSettings(settingIndex, 1) & vbNewLine
            ' Every setting whose name contains "Keywords" is a rule, and the text before it is
            ' the rule key. Example: "InvoicesKeywords" gives key "Invoices". The per-key
            ' "KeywordFolder..." entries contain "Keyword" but not "Keywords", so they are not
            ' taken as rules.
            keywordsPos = CShort(InStr(allSettings(settingIndex, 0), "Keywords"))
            If (keywordsPos > 0) Then
                key = Left(settingLine, keywordsPos - 1)
                'Load the Keyword values into a list
                settingLine = allSettings(settingIndex, 1)
                Keywords = New ElnetoShared.CKeywords
                Keywords.KeywordList = settingLine
                Keywords.KeywordListDelimiter = ","

                safeItem = CreateObject("SSOutlook.SSSafeMailItem")
                safeItem.Item = olItem
                ' The space keeps the last subject word and the first body word apart, so \b does
                ' not see them as one word.
                emailText = safeItem.Subject & " " & safeItem.Body
                WriteToLog("ScanForKeywords", "Len(email.body): " & Len(safeItem.Body))
                'Loop for keywords
                For i = 1 To Keywords.PhraseCount()
                    phrase = Keywords.PhraseItem(i)
                    matchCount = FindRegularExpressionMatch(emailText, phrase)
                    WriteToLog("ScanForKeywords", "Looking for '" & phrase & "'; Result: " & matchCount)
                    'If a match is found then move the email to the appropriate folder
                    If matchCount Then
                        ' One hit is enough to try filing. If filing reports False, the remaining
                        ' phrases are still tested and can call KeywordsMoveToFolder again for the
                        ' same key.
                        match = KeywordsMoveToFolder(key, olItem)
                        If match Then Exit For
                    End If
                Next
                Keywords = Nothing
                safeItem = Nothing
            End If
            If match Then Exit For
        Next
        Return match
PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.ScanForKeywords")
    End Function

    'Given an email body search it for a matching item in the Keyword list
    'Return nonzero if successful

    Private Function FindRegularExpressionMatch(ByVal findIn As String, ByVal pattern As String) As Integer
        On Error GoTo PROC_ERR
        Dim searchPattern As String
        Dim myRegularExpression As Regex
        Dim myMatchCollection As MatchCollection

        'Initialize to no match
        FindRegularExpressionMatch = 0

        'Do nothing if there is nothing to search
        If findIn = vbNullString Then
            Exit Function
        End If

        If pattern = vbNullString Then
            ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: No pattern specified.", MsgBoxResult.Ok, "MailOrganizer.FindRegularExpressionMatch")
            Exit Function
        End If

        ' The keyword is used as a regex, not escaped, so metacharacters keep their regex meaning.
        ' \b limits hits to whole words: "bill" finds "bill" but not "billing". Because of
        ' IgnoreCase, "Bill" also matches.
        searchPattern = "\b" & pattern & "\b"
        myRegularExpression = New Regex(searchPattern, RegexOptions.IgnoreCase)

        If myRegularExpression.IsMatch(findIn) Then
            myMatchCollection = Regex.Matches(findIn, searchPattern, RegexOptions.IgnoreCase)
            Return myMatchCollection.Count
        End If

        'If there is no match then return zero, which is not an error but a successful operation.
        Exit Function

PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.FindRegularExpressionMatch")
        Err.Clear()
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Continuing...", MsgBoxResult.Ok, "MailOrganizer.FindRegularExpressionMatch")
        ' Fallback when the pattern is not a valid regex. This returns a position, not a count,
        ' but it is still nonzero on a hit, so callers treat it the same way.
        Return InstrWordEx(1, findIn, pattern, CompareMethod.Text, sepType.spacesSymbolsCtrlAndDigits)
    End Function

    'the separator is searched for in the "Source" as a whole (in the "find" variable)
    'and is not discrete.  That is, the code will look for a substring that includes the separator
    'that is "sort of" like a word.

    Private Function InstrWordEx(ByRef Start As Integer, ByRef Source As String, ByRef find As String, ByRef compareMethod As CompareMethod _
         , Optional ByRef separatorType As sepType = sepType.spacesSymbolsCtrlAndDigits, Optional ByRef Separator As String = vbNullString) As Integer
        Dim loc As Integer      'stores the location of the non-trimmed word...the actual spot
        Dim atLoc As Integer    'stores the location offset from "Start" of the current location
        Dim neighbourCode As Short     'compare asc to the separator character
        'set loc to same location as the start of Source
        atLoc = Start - 1
        Do
            atLoc = InStr(atLoc + 1, Source, find, compareMethod)
            If atLoc = 0 Then Exit Do

            'check that word appears at start of string or after a space
            If atLoc > 1 Then neighbourCode = CShort(Asc(UCase(Mid(Source, atLoc - 1, 1)))) Else neighbourCode = 32
            If IsValidChar(neighbourCode, separatorType, Separator) Then

                'check that word is at end of string or before a space
                'UCase(mid(source...) is there so XP handles the ellipsis character
                neighbourCode = CShort(Asc((UCase(Mid(Source, atLoc + Len(find), 1)) & " ")))
                If IsValidChar(neighbourCode, separatorType, Separator) Then
                    loc = atLoc
                    Exit Do
                End If
            End If
        Loop
        Return loc
    End Function
    Private Function IsValidChar(ByRef charCode As Short, ByRef separatorType As sepType, ByRef Separator As String) As Boolean
        'Return true if charCode is in separatorType.  ControlChars and digits have to be treated
        'specially here because they are not returned as symbols by asc.
        Dim charClass As Short
        If separatorType = sepType.specialSep Then
            ' With specialSep only the first character of Separator counts, compared after UCase.
            ' Separator must not be empty, because Asc raises on an empty string.
            IsValidChar = (charCode = Asc(UCase(Separator)))
        Else
            ' Case order matters: codes above 90 and below 48 are caught as symbols before the
            ' digit test, so "Is < 58" only sees 48-57 and "Is < 65" only sees 58-64. Letters
            ' 65-90 get 0 and are never separators.
            Select Case charCode
                Case Is < 32 'Make sure Control characters arent treated as symbols
                    charClass = 4
                Case Is = 32
                    charClass = 1
                Case Is < 48, Is > 90
                    charClass = 2
                Case Is < 58 'find out if its a digit.
                    charClass = 8
                Case Is < 65 'Make sure symbols after digits arent treated as digits
                    charClass = 2
                Case Else
                    charClass = 0
            End Select
            IsValidChar = ((charClass And separatorType) <> 0)
        End If
    End Function
    ''' <summary>
    ''' Each value is an OR of the charCode bits in IsValidChar: 1 space, 2 symbol, 4 control, 8
    ''' digit. Example: spacesAndSymbols = 1 Or 2 = 3.
    ''' </summary>
    Public Enum sepType
        specialSep = 0
        spacesOnly = 1
        spacesAndSymbols = 3
        spacesSymbolsAndCtrl = 7
        spacesSymbolsCtrlAndDigits = 15
    End Enum

    ''' <summary>
    ''' Files the item into each folder listed under &lt;Key&gt;KeywordFolder1..Count. The result is
    ''' True once any folder took the item, and a count of 0 returns False.
    ''' </summary>
    Private Function KeywordsMoveToFolder(ByRef Key As String, ByRef olItem As Object) As Boolean
        On Error GoTo PROC_ERR
        Dim EntryID As String
        Dim folderCount As Int16
        Dim folderIndex As Int16
        Dim StoreID As String
        Dim atLine As Integer

        atLine = 2
        KeywordsMoveToFolder = False   'make a good guess that it will not return successfully

        folderCount = CShort(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "KeywordFolderCount", "0"))
        For folderIndex = 1 To folderCount
            EntryID = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "KeywordFolderEntryId" & folderIndex, "0")
            StoreID = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "KeywordFolderStoreId" & folderIndex, "0")
            atLine = 4
            If MoveIt(olItem, EntryID, StoreID, "KeywordsMoveToFolder") Then KeywordsMoveToFolder = True
        Next
        Exit Function

PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.KeywordsMoveToFolder")

    End Function
    ''' <summary>
    ''' Tries, in order: the sender's name against AssocContactName entries, then the sender's
    ''' address against AssocContactTag entries, then each recipient by name and by SMTP address. It
    ''' stops at the first entry whose folders take the item.
    ''' </summary>
    Private Function LookForContacts(ByRef olItem As Object) As Boolean
        On Error GoTo PROC_ERR

        Dim allSettings As Object
        Dim keyEnd As Short
        Dim safeItem As Redemption.SafeMailItem
        Dim storedValue As String
        Dim settingLine As String
        Dim firstChar As String
        Dim firstTime As Boolean
        Dim moved As Boolean
        Dim settingIndex As Short
        Dim compareResult As Short
        Dim toAddress As String
        Dim toDisplayName As String
        Dim i As Integer
        Dim atLine As Integer
        Dim smtpAddress As String

        Dim colRecips As Redemption.SafeRecipients
        Dim rec As Redemption.SafeRecipient
        Dim ignoreCC As Integer
        Dim processItem As Boolean

        LookForContacts = False 'make a good guess that it will not return successfully
        moved = False


        atLine = 2

        safeItem = CreateObject("SSOutlook.SSSafeMailItem")
        safeItem.Item = olItem

        atLine = 4
        toAddress = safeItem.SenderEmailAddress
        toDisplayName = safeItem.SenderName
        WriteToLog("LookForContacts", "Examining From: " & toDisplayName & " [" & toAddress & "]")

        'Some mail systems wrap the display name in '
        atLine = 6
        firstChar = Left(toDisplayName, 1)
        If firstChar = "'" Then
            ' The first and last characters are both dropped: "'Sales Desk'" becomes "Sales Desk".
            ' A name that is only "'" gives Mid a length of -1, which raises and ends in PROC_ERR.
            toDisplayName = Mid(toDisplayName, 2, Len(toDisplayName) - 2)
            WriteToLog("LookForContacts", "toDisplayName = " & toDisplayName)
        End If

        'begin loop for each assoc name in MailOrganizer's database
        atLine = 12
        allSettings = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
        For settingIndex = 0 To CShort(UBound(allSettings, 1))
            'find Name='a string' in whole string
            settingLine = allSettings(settingIndex, 0) & " = " & allSettings(settingIndex, 1) & vbNewLine
            keyEnd = InStr(settingLine, "AssocContactName")
            'If name is present in entry then
            If (keyEnd > 0) Then
                WriteToLog("LookForContacts", "Reg entry: " & allSettings(settingIndex, 1) & "; Looking for name: " & toDisplayName)
                storedValue = allSettings(settingIndex, 1)
                ' A value containing "*" is compared through YSUtil_Compare. Otherwise the name
                ' must equal the value ignoring case. When it does not, compareResult still holds
                ' InStr's 0, which is what makes the entry fall through.
                compareResult = InStr(1, storedValue, "*", CompareMethod.Text)
                If (compareResult <> 0) Then
                    compareResult = CShort(ElnetoShared.CYSUtil.YSUtil_Compare(toDisplayName, storedValue))
                ElseIf toDisplayName.Equals(storedValue, StringComparison.CurrentCultureIgnoreCase) Then
                    compareResult = 1
                End If
                WriteToLog("LookForContacts", "Result: " & CStr(compareResult))
                If (compareResult <> 0) Then
                    'key contains name of OL folder name under Received folder
                    settingLine = Left(settingLine, keyEnd - 1)
                    WriteToLog("LookForContacts", "Key = " & settingLine)
                    atLine = 14
                    moved = ContactMoveToFolder(settingLine, olItem, firstTime)
                    If moved Then Exit For
                    'name not found in item so try senders email address
                    firstTime = False
                End If
            End If
        Next

        If moved = False Then
            atLine = 16
            WriteToLog("LookForContacts", "SMTP Address: " & toAddress)
            allSettings = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
            atLine = 18
            For settingIndex = 0 To CShort(UBound(allSettings, 1))
                settingLine = allSettings(settingIndex, 0) & " = " & allSettings(settingIndex, 1) & vbNewLine
                keyEnd = InStr(settingLine, "AssocContactTag")
                'If email address is present in entry then
                If (keyEnd > 0) Then
                    WriteToLog("LookForContacts", "reg entry = " & allSettings(settingIndex, 1) & "  Address = " & toAddress)
                    storedValue = allSettings(settingIndex, 1)
                    compareResult = CShort(ElnetoShared.CYSUtil.YSUtil_Compare(toAddress, storedValue))
                    If (compareResult <> 0) Then
                        'key contains name of OL folder name under Received folder
                        settingLine = Left(settingLine, keyEnd - 1)
                        WriteToLog("LookForContacts", "Key = " & settingLine)
                        atLine = 20
                        moved = ContactMoveToFolder(settingLine, olItem, firstTime)
                        If moved Then Exit For
                        firstTime = False
                    End If
                End If
            Next
        End If

        If moved = False Then
            'If no matches to the Sender, then check the CC and BCC recipients
            atLine = 42
            colRecips = safeItem.Recipients
            WriteToLog("LookForContacts", "Num of  Recips are = " & CStr(colRecips.Count))
            atLine = 46
            ignoreCC = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "IgnoreCC", CStr(0)))
            firstTime = True
            For i = 1 To colRecips.Count
                atLine = 48
                rec = colRecips.Item(i)
                'If rec is matching type then skip it
                processItem = True
                ' Only a nonzero IgnoreCC skips CC and BCC recipients. To recipients are always
                ' checked.
                If ignoreCC Then
                    If rec.Type = Outlook.OlMailRecipientType.olCC Or rec.Type = Outlook.OlMailRecipientType.olBCC Then
                        WriteToLog("LookForContacts", "Ignoring a BCC/CC recipient: " & rec.Name)
                        processItem = False
                    End If
                End If
                If processItem Then
                    atLine = 50
                    toDisplayName = rec.Name
                    WriteToLog("LookForContacts", "toDisplayName = " & toDisplayName)

                    'Some mail systems wrap the display name in '
                    firstChar = Left(toDisplayName, 1)
                    If firstChar = "'" Then
                        toDisplayName = Mid(toDisplayName, 2, Len(toDisplayName) - 2)
                        WriteToLog("LookForContacts", "toDisplayName = " & toDisplayName)
                    End If

                    'begin loop for each assoc name in MailOrganizer's database
                    allSettings = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
                    atLine = 52
                    For settingIndex = 0 To CShort(UBound(allSettings, 1))
                        'find Name='a string' in whole string
                        settingLine = allSettings(settingIndex, 0) & " = " & allSettings(settingIndex, 1) & vbNewLine
                        keyEnd = InStr(settingLine, "AssocContactName")
                        'If name is present in entry then
                        If (keyEnd > 0) Then
                            WriteToLog("LookForContacts", "Reg entry: " & allSettings(settingIndex, 1) & "; Looking for name: " & toDisplayName)
                            storedValue = allSettings(settingIndex, 1)
                            compareResult = InStr(1, storedValue, "*", CompareMethod.Text)
                            If (compareResult <> 0) Then
                                compareResult = CShort(ElnetoShared.CYSUtil.YSUtil_Compare(toDisplayName, storedValue))
                            ElseIf toDisplayName.Equals(storedValue, StringComparison.CurrentCultureIgnoreCase) Then
                                compareResult = 1
                            End If
                            WriteToLog("LookForContacts", "Result: " & CStr(compareResult))
                            If (compareResult <> 0) Then
                                'key contains name of OL folder name under Received folder
                                settingLine = Left(settingLine, keyEnd - 1)
                                WriteToLog("LookForContacts", "Key = " & settingLine)
                                atLine = 54
                                moved = ContactMoveToFolder(settingLine, olItem, firstTime)
                                If moved Then Exit For
                                'name not found in item so try senders email address
                                firstTime = False
                            End If
                        End If
                    Next

                    If moved = False Then
                        atLine = 56
                        ' Recipients are compared by resolved SMTP address, while the sender check
                        ' uses SenderEmailAddress unchanged.
                        smtpAddress = GetRecipientSMTPAddress(rec)
                        WriteToLog("LookForContacts", "SMTP Address: " & smtpAddress)
                        allSettings = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
                        atLine = 58
                        For settingIndex = 0 To CShort(UBound(allSettings, 1))
                            settingLine = allSettings(settingIndex, 0) & " = " & allSettings(settingIndex, 1) & vbNewLine
                            keyEnd = InStr(settingLine, "AssocContactTag")
                            'If email address is present in entry then
                            If (keyEnd > 0) Then
                                WriteToLog("LookForContacts", "reg entry = " & allSettings(settingIndex, 1) & "  Address = " & smtpAddress)
                                storedValue = allSettings(settingIndex, 1)
                                compareResult = CShort(ElnetoShared.CYSUtil.YSUtil_Compare(smtpAddress, storedValue))
                                If (compareResult <> 0) Then
                                    'key contains name of OL folder name under Received folder
                                    settingLine = Left(settingLine, keyEnd - 1)
                                    WriteToLog("LookForContacts", "Key = " & settingLine)
                                    atLine = 60
                                    moved = ContactMoveToFolder(settingLine, olItem, firstTime)
                                    If moved Then Exit For
                                    'name not found in item so try senders SMTP email address
                                    firstTime = False
                                End If
                            End If
                        Next
                        ' The first recipient that gets the item filed ends the recipient scan.
                        If moved = True Then
                            rec = Nothing
                            Exit For
                        End If
                    End If
                End If
                rec = Nothing
            Next i
        End If
        colRecips = Nothing
        Return moved
PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.LookForContacts")
    End Function
    ''' <summary>
    ''' Entries of type "EX" are resolved through CExtendedMAPIProperties. Other types use the
    ''' recipient's Address, falling back to the entry's Address when that is empty. Returns ""
    ''' after an error.
    ''' </summary>
    Private Function GetRecipientSMTPAddress(ByRef safeRecip As Redemption.SafeRecipient) As String
        On Error GoTo PROC_ERR
        Dim item As ElnetoShared.CExtendedMAPIProperties
        Dim anAddressEntry As Redemption.AddressEntry
        Dim SMTPAddress As String

        SMTPAddress = ""

        anAddressEntry = safeRecip.AddressEntry
        If Not anAddressEntry Is Nothing Then
            If anAddressEntry.Type = "EX" Then
                'If email address is in registry under Type,
                'call CExtendedMAPIProps to get the real address.
                item = New ElnetoShared.CExtendedMAPIProperties
                SMTPAddress = item.GetSMTPAddress(anAddressEntry)
                item = Nothing
            Else
                'This should work for SMTP and GroupWise type addresses but may not work
                'for very many other types of addresses. In Outlook, none of the other 
                'messaging systems are supported by default. Other entries are probably
                'userdefined types and you will have to figure out how to extract the SMTP
                'info. 
                SMTPAddress = safeRecip.Address
                If SMTPAddress = vbNullString Then
                    If anAddressEntry.Type = "EX" Then
                        'If email address is in registry under Type,
                        'call CExtendedMAPIProps to get the real address.
                        item = New ElnetoShared.CExtendedMAPIProperties
                        SMTPAddress = item.GetSMTPAddress(anAddressEntry)
                        item = Nothing
                    Else
                        SMTPAddress = anAddressEntry.Address
                    End If
                End If
            End If
        Else
            'This should work for SMTP and GroupWise type addressess. For MAPI addresses
            'this line of code might fail... For this case it's impossible to tell what
            'was the result (unlike if you read the Sender object, which always is an 
            'AddressEntry).
            SMTPAddress = safeRecip.Address
        End If
        anAddressEntry = Nothing
        Return SMTPAddress

PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.GetRecipientSMTPAddress")
    End Function

    ''' <summary>
    ''' Same pattern as KeywordsMoveToFolder, reading Assoc folder entries. True once any folder
    ''' took the item.
    ''' </summary>
    Private Function ContactMoveToFolder(ByRef Key As String, ByRef olItem As Object, ByRef firstTime As Boolean) As Boolean
        On Error GoTo PROC_ERR

        Dim EntryID As String
        Dim folderCount As Int16
        Dim folderIndex As Int16
        Dim StoreID As String
        Dim atLine As Short

        atLine = 2
        ContactMoveToFolder = False   'make a good guess that it will not return successfully
        folderCount = CShort(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "AssocFolderCount", "0"))
        For folderIndex = 1 To folderCount
            EntryID = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "AssocFolderEntryId" & folderIndex, "0")
            StoreID = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "AssocFolderStoreId" & folderIndex, "0")
            atLine = 4
            If MoveIt(olItem, EntryID, StoreID, "ContactMoveToFolder") Then ContactMoveToFolder = True
        Next
        Exit Function
PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(atLine) & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.ContactMoveToFolder")
    End Function
    ''' <summary>
    ''' Files one item through Redemption. Returns True only when both the message and the target
    ''' folder are found. A lookup failure is logged without a message box and returns False.
    ''' </summary>
    Public Function MoveIt(ByRef olItem As Object, _
                            ByVal olToFolderEntryId As String, _
                            ByVal olToFolderStoreId As String, _
                            ByVal whoMovedIt As String) As Boolean

        On Error GoTo PROC_ERR
        Dim atLine As Integer
        Dim moveWanted As Integer
        Dim mySession As Object
        Dim rdoTargetFolder As Redemption.RDOFolder2
        Dim rdoMsg As Redemption.RDOMail 'This is an RDO-specific object representing an email
        Dim objRDOSession As Redemption.RDOSession

        atLine = 2
        mySession = m_olApp.Session

        objRDOSession = CreateObject("SSOutlook.SSRDOSession")
        atLine = 4
        ' Only a version string starting with "9" logs on to the default profile. "16.0..." starts
        ' with "1", so later versions share Outlook's own MAPI session.
        If Left(m_olApp.Version, 1) = "9" Then
            'pass no parameters in order to use the default profile
            objRDOSession.Logon()
        Else
            objRDOSession.MAPIOBJECT = m_olApp.GetNamespace("MAPI").MAPIOBJECT
        End If
        atLine = 6
        rdoMsg = GetRDOMailItem(objRDOSession, olItem.EntryId, olItem.parent.StoreID)
        If rdoMsg IsNot Nothing Then
            atLine = 8
            rdoTargetFolder = CType(GetRDOFolder(objRDOSession, olToFolderEntryId, olToFolderStoreId), Redemption.RDOFolder2)
            If rdoTargetFolder IsNot Nothing Then
                atLine = 10
                ' MoveWanted defaults to 1, which moves the item. 0 copies it and leaves the
                ' original where it was.
                moveWanted = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveWanted", CStr(1)))
                If moveWanted <> 0 Then
                    atLine = 11
                    rdoMsg.Move(rdoTargetFolder)
                    WriteToLog("MoveIt", "Moved Item to " & rdoTargetFolder.FolderPath() & " by " & whoMovedIt)
                Else
                    atLine = 13
                    rdoMsg.CopyTo(rdoTargetFolder)
                    WriteToLog("MoveIt", "Copied Item to " & rdoTargetFolder.FolderPath() & " by " & whoMovedIt)
                End If
                MoveIt = True
            Else
                WriteToLog("MoveIt", "Error occurred: Could not fetch the RDO 'Move To' folder")
            End If
            rdoTargetFolder = Nothing
        Else
            WriteToLog("MoveIt", "Error occurred: Could not fetch the RDO Mail Item")
        End If
        rdoTargetFolder = Nothing
        mySession = Nothing

Exit Function
        'clean-up
PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & atLine & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.MoveIt")
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error information: " & whoMovedIt, MsgBoxResult.Ok, "MailOrganizer.MoveIt")

        objRDOSession = Nothing
        rdoMsg = Nothing
        rdoTargetFolder = Nothing
    End Function

    Private Function GetRDOMailItem(ByRef myRDOSession As Redemption.RDOSession, _
                ByVal EntryId As String, _
                ByVal StoreId As String) As Redemption.RDOMail
        ' A failed lookup leaves returnItem as Nothing, so the second call with the store ID is
        ' tried. Err is cleared so the caller sees Nothing, not an error.
        On Error Resume Next
        Dim returnItem As Redemption.RDOMail = myRDOSession.GetMessageFromID(EntryId)
        If returnItem Is Nothing Then
            returnItem = myRDOSession.GetMessageFromID(EntryId, StoreId)
        End If
        Err.Clear()
        GetRDOMailItem = returnItem
        returnItem = Nothing
    End Function
    ''' <summary>
    ''' A new CLog is made for every message.
    ''' </summary>
    Private Sub WriteToLog(ByRef moduleName As String, ByRef message As String)
        Dim LOG As New ElnetoShared.CLog
        LOG.SaveMessage("MailOrganizer", moduleName, message, False)
        LOG = Nothing
    End Sub
End Class
End Namespace
