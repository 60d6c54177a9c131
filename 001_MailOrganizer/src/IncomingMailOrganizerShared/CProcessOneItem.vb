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

    Private Sub Class_Terminate_Renamed()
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

        Dim MONode As Integer	'MailOrganizer Setting being examined
        Dim SearchAction As Short
        Dim listOfFolders As Collection     'a list of SSFolder objects
        Dim rtn As Integer
        Dim nextLine As Boolean
        Dim olSSFolder As ElnetoShared.CFolder
        Dim olFolder As Outlook.MAPIFolder
        Dim oApp As Outlook.Application

        ' rtn is a checkpoint shown as a "line" in the error box, not a real line number. Keep
        ' each value distinct so a report points to one step.
        rtn = 2
        rtn = 2
        m_AddItemToList = False
        m_AlreadySetMsgFolder = False

        ' A value that is not numeric makes CInt raise, so no step runs and the error box appears.
        m_order1 = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order1", CStr(-1)))
        m_order2 = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order2", CStr(-1)))
        m_order3 = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order3", CStr(-1)))
        m_order4 = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "Order4", CStr(-1)))

        For SearchAction = 1 To 4
            If SearchAction = 1 Then MONode = CInt(m_order1)
            If SearchAction = 2 Then MONode = CInt(m_order2)
            If SearchAction = 3 Then MONode = CInt(m_order3)
            If SearchAction = 4 Then MONode = CInt(m_order4)

            rtn = 4
            nextLine = False
            Dim item As New ElnetoShared.CExtendedMAPIProperties
            rtn = 6
            If MONode = 1 Then
                If CBool(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "PromptOutlookFolder", CStr(False))) = True Then
                    rtn = 8
                    listOfFolders = New Collection
                    oApp = m_olApp

                    olSSFolder = PickOutlookFolder(oApp, olItem)

                    If olSSFolder IsNot Nothing Then
                        rtn = 15
                        olFolder = GetOutlookFolder(oApp, olSSFolder.EntryId, olSSFolder.StoreId)
                        WriteToLog("ProcessReceivedItem", "Outlook Folder: " & olFolder?.Name)
                    End If

                    olSSFolder = Nothing
                End If
                ' olFolder is cleared at the end of every pass. With the prompt off, or nothing
                ' picked, this block is skipped and the next slot runs.
                If olFolder IsNot Nothing Then
                    rtn = 10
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
            If MONode = 2 Then
                If nextLine = False Then
                    rtn = 28
                    nextLine = ScanForKeywords(olItem)
                End If
            End If
            If MONode = 3 Then
                If nextLine = False Then
                    rtn = 30
                    nextLine = LookForContacts(olItem)
                End If
            End If
            If nextLine = True Then Exit For
        Next
        Return True
PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & rtn & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.ProcessReceivedItem")
    End Function

    Private Function ScanForKeywords(ByRef olItem As Object) As Boolean
        On Error GoTo PROC_ERR
        Dim AllAreaNames As Object
        Dim emailText As String
        Dim i As Integer
        Dim key As String
        Dim valueList As String
        Dim Keywords As ElnetoShared.CKeywords
        Dim MoveItems As Object
        Dim MONode As Short
        Dim match As Boolean
        Dim KWItem As String
        Dim KWnum As Integer
        Dim pmin As Int16

        match = False
        ' GetAllSettings gives a two-column array: column 0 holds the value name, column 1 the
        ' data. When the section has no values it returns Nothing, and UBound then raises into
        ' PROC_ERR.
        AllAreaNames = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
        'Loop for each assoc name in MailOrganizer with Key name value
        For MONode = 0 To CShort(UBound(AllAreaNames, 1))
            'Get the Key value
            valueList = AllAreaNames(MONode, 0) & " = " & AllAreaNames(MONode, 1) & vbNewLine
            ' Every setting whose name contains "Keywords" is a rule, and the text before it is
            ' the rule key. Example: "InvoicesKeywords" gives key "Invoices". The per-key
            ' "KeywordFolder..." entries contain "Keyword" but not "Keywords", so they are not
            ' taken as rules.
            pmin = CShort(InStr(AllAreaNames(MONode, 0), "Keywords"))
            If (pmin > 0) Then
                key = Left(valueList, pmin - 1)
                'Load the Keyword values into a list
                valueList = AllAreaNames(MONode, 1)
                Keywords = New ElnetoShared.CKeywords
                Keywords.KeywordList = valueList
                Keywords.KeywordListDelimiter = ","

                MoveItems = CreateObject("SSOutlook.SSSafeMailItem")
                MoveItems.Item = olItem
                ' The space keeps the last subject word and the first body word apart, so \b does
                ' not see them as one word.
                emailText = MoveItems.Subject & " " & MoveItems.Body
                WriteToLog("ScanForKeywords", "Len(email.body): " & Len(MoveItems.Body))
                'Loop for keywords
                For i = 1 To Keywords.PhraseCount()
                    KWItem = Keywords.PhraseItem(i)
                    KWnum = FindRegularExpressionMatch(emailText, KWItem)
                    WriteToLog("ScanForKeywords", "Looking for '" & KWItem & "'; Result: " & KWnum)
                    'If a match is found then move the email to the appropriate folder
                    If KWnum Then
                        ' One hit is enough to try filing. If filing reports False, the remaining
                        ' phrases are still tested and can call KeywordsMoveToFolder again for the
                        ' same key.
                        match = KeywordsMoveToFolder(key, olItem)
                        If match Then Exit For
                    End If
                Next
                Keywords = Nothing
                MoveItems = Nothing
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
        Dim EmDash As Short     'compare asc to the separator character
        'set loc to same location as the start of Source
        atLoc = Start - 1
        Do
            atLoc = InStr(atLoc + 1, Source, find, compareMethod)
            If atLoc = 0 Then Exit Do

            'check that word appears at start of string or after a space
            If atLoc > 1 Then EmDash = CShort(Asc(UCase(Mid(Source, atLoc - 1, 1)))) Else EmDash = 32
            If IsValidChar(EmDash, separatorType, Separator) Then

                'check that word is at end of string or before a space
                'UCase(mid(source...) is there so XP handles the ellipsis character
                EmDash = CShort(Asc((UCase(Mid(Source, atLoc + Len(find), 1)) & " ")))
                If IsValidChar(EmDash, separatorType, Separator) Then
                    loc = atLoc
                    Exit Do
                End If
            End If
        Loop
        Return loc
    End Function
    Private Function IsValidChar(ByRef char_Renamed As Short, ByRef separatorType As sepType, ByRef Separator As String) As Boolean
        'Return true if char_Renamed is in separatorType.  ControlChars and digits have to be treated
        'specially here because they are not returned as symbols by asc.
        Dim charCode As Short
        If separatorType = sepType.specialSep Then
            ' With specialSep only the first character of Separator counts, compared after UCase.
            ' Separator must not be empty, because Asc raises on an empty string.
            IsValidChar = (char_Renamed = Asc(UCase(Separator)))
        Else
            ' Case order matters: codes above 90 and below 48 are caught as symbols before the
            ' digit test, so "Is < 58" only sees 48-57 and "Is < 65" only sees 58-64. Letters
            ' 65-90 get 0 and are never separators.
            Select Case char_Renamed
                Case Is < 32 'Make sure Control characters arent treated as symbols
                    charCode = 4
                Case Is = 32
                    charCode = 1
                Case Is < 48, Is > 90
                    charCode = 2
                Case Is < 58 'find out if its a digit.
                    charCode = 8
                Case Is < 65 'Make sure symbols after digits arent treated as digits
                    charCode = 2
                Case Else
                    charCode = 0
            End Select
            IsValidChar = ((charCode And separatorType) <> 0)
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
        Dim Value As String
        Dim keyNum As Int16
        Dim Action As Int16
        Dim StoreID As String
        Dim rtn As Integer

        rtn = 2
        KeywordsMoveToFolder = False   'make a good guess that it will not return successfully

        keyNum = CShort(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "KeywordFolderCount", "0"))
        For Action = 1 To keyNum
            Value = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "KeywordFolderName" & Action, "0")
            EntryID = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "KeywordFolderEntryId" & Action, "0")
            StoreID = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "KeywordFolderStoreId" & Action, "0")
            rtn = 4
            If MoveIt(olItem, EntryID, StoreID, "KeywordsMoveToFolder") Then KeywordsMoveToFolder = True
        Next
        Exit Function

PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & rtn & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.KeywordsMoveToFolder")

    End Function
    ''' <summary>
    ''' Tries, in order: the sender's name against AssocContactName entries, then the sender's
    ''' address against AssocContactTag entries, then each recipient by name and by SMTP address. It
    ''' stops at the first entry whose folders take the item.
    ''' </summary>
    Private Function LookForContacts(ByRef olItem As Object) As Boolean
        On Error GoTo PROC_ERR

        Dim AllAreaNames As Object
        Dim cFerr As Short
        Dim cMoveItems As Redemption.SafeMailItem
        Dim cName As String
        Dim cValue As String
        Dim fPt1 As String
        Dim MoveCopyItem As Boolean
        Dim MoveIt As Boolean
        Dim MONode As Short
        Dim Ns As Short
        Dim toAddress As String
        Dim toDisplayName As String
        Dim i As Integer
        Dim rtn As Integer
        Dim sID As String

        Dim colRecips As Redemption.SafeRecipients
        Dim rec As Redemption.SafeRecipient
        Dim ignoreCC As Integer
        Dim processItem As Boolean

        LookForContacts = False 'make a good guess that it will not return successfully
        MoveIt = False


        rtn = 2

        cMoveItems = CreateObject("SSOutlook.SSSafeMailItem")
        cMoveItems.Item = olItem

        rtn = 4
        toAddress = cMoveItems.SenderEmailAddress
        toDisplayName = cMoveItems.SenderName
        WriteToLog("LookForContacts", "Examining From: " & toDisplayName & " [" & toAddress & "]")

        'Some mail systems wrap the display name in '
        rtn = 6
        fPt1 = Left(toDisplayName, 1)
        If fPt1 = "'" Then
            ' The first and last characters are both dropped: "'Sales Desk'" becomes "Sales Desk".
            ' A name that is only "'" gives Mid a length of -1, which raises and ends in PROC_ERR.
            toDisplayName = Mid(toDisplayName, 2, Len(toDisplayName) - 2)
            WriteToLog("LookForContacts", "toDisplayName = " & toDisplayName)
        End If

        'begin loop for each assoc name in MailOrganizer's database
        rtn = 12
        AllAreaNames = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
        For MONode = 0 To CShort(UBound(AllAreaNames, 1))
            'find Name='a string' in whole string
            cValue = AllAreaNames(MONode, 0) & " = " & AllAreaNames(MONode, 1) & vbNewLine
            cFerr = InStr(cValue, "AssocContactName")
            'If name is present in entry then
            If (cFerr > 0) Then
                WriteToLog("LookForContacts", "Reg entry: " & AllAreaNames(MONode, 1) & "; Looking for name: " & toDisplayName)
                cName = AllAreaNames(MONode, 1)
                ' A value containing "*" is compared through YSUtil_Compare. Otherwise the name
                ' must equal the value ignoring case. When it does not, Ns still holds InStr's 0,
                ' which is what makes the entry fall through.
                Ns = InStr(1, cName, "*", CompareMethod.Text)
                If (Ns <> 0) Then
                    Ns = CShort(ElnetoShared.CYSUtil.YSUtil_Compare(toDisplayName, cName))
                ElseIf toDisplayName.Equals(cName, StringComparison.CurrentCultureIgnoreCase) Then
                    Ns = 1
                End If
                WriteToLog("LookForContacts", "Result: " & CStr(Ns))
                If (Ns <> 0) Then
                    'key contains name of OL folder name under Received folder
                    cValue = Left(cValue, cFerr - 1)
                    WriteToLog("LookForContacts", "Key = " & cValue)
                    rtn = 14
                    MoveIt = ContactMoveToFolder(cValue, olItem, MoveCopyItem)
                    If MoveIt Then Exit For
                    'name not found in item so try senders email address
                    MoveCopyItem = False
                End If
            End If
        Next

        If MoveIt = False Then
            rtn = 16
            WriteToLog("LookForContacts", "SMTP Address: " & toAddress)
            AllAreaNames = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
            rtn = 18
            For MONode = 0 To CShort(UBound(AllAreaNames, 1))
                cValue = AllAreaNames(MONode, 0) & " = " & AllAreaNames(MONode, 1) & vbNewLine
                cFerr = InStr(cValue, "AssocContactTag")
                'If email address is present in entry then
                If (cFerr > 0) Then
                    WriteToLog("LookForContacts", "reg entry = " & AllAreaNames(MONode, 1) & "  Address = " & toAddress)
                    cName = AllAreaNames(MONode, 1)
                    Ns = CShort(ElnetoShared.CYSUtil.YSUtil_Compare(toAddress, cName))
                    If (Ns <> 0) Then
                        'key contains name of OL folder name under Received folder
                        cValue = Left(cValue, cFerr - 1)
                        WriteToLog("LookForContacts", "Key = " & cValue)
                        rtn = 20
                        MoveIt = ContactMoveToFolder(cValue, olItem, MoveCopyItem)
                        If MoveIt Then Exit For
                        MoveCopyItem = False
                    End If
                End If
            Next
        End If

        If MoveIt = False Then
            'If no matches to the Sender, then check the CC and BCC recipients
            rtn = 42
            colRecips = cMoveItems.Recipients
            WriteToLog("LookForContacts", "Num of  Recips are = " & CStr(colRecips.Count))
            rtn = 46
            ignoreCC = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "IgnoreCC", CStr(0)))
            MoveCopyItem = True
            For i = 1 To colRecips.Count
                rtn = 48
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
                    rtn = 50
                    toDisplayName = rec.Name
                    WriteToLog("LookForContacts", "toDisplayName = " & toDisplayName)

                    'Some mail systems wrap the display name in '
                    fPt1 = Left(toDisplayName, 1)
                    If fPt1 = "'" Then
                        toDisplayName = Mid(toDisplayName, 2, Len(toDisplayName) - 2)
                        WriteToLog("LookForContacts", "toDisplayName = " & toDisplayName)
                    End If

                    'begin loop for each assoc name in MailOrganizer's database
                    AllAreaNames = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
                    rtn = 52
                    For MONode = 0 To CShort(UBound(AllAreaNames, 1))
                        'find Name='a string' in whole string
                        cValue = AllAreaNames(MONode, 0) & " = " & AllAreaNames(MONode, 1) & vbNewLine
                        cFerr = InStr(cValue, "AssocContactName")
                        'If name is present in entry then
                        If (cFerr > 0) Then
                            WriteToLog("LookForContacts", "Reg entry: " & AllAreaNames(MONode, 1) & "; Looking for name: " & toDisplayName)
                            cName = AllAreaNames(MONode, 1)
                            Ns = InStr(1, cName, "*", CompareMethod.Text)
                            If (Ns <> 0) Then
                                Ns = CShort(ElnetoShared.CYSUtil.YSUtil_Compare(toDisplayName, cName))
                            ElseIf toDisplayName.Equals(cName, StringComparison.CurrentCultureIgnoreCase) Then
                                Ns = 1
                            End If
                            WriteToLog("LookForContacts", "Result: " & CStr(Ns))
                            If (Ns <> 0) Then
                                'key contains name of OL folder name under Received folder
                                cValue = Left(cValue, cFerr - 1)
                                WriteToLog("LookForContacts", "Key = " & cValue)
                                rtn = 54
                                MoveIt = ContactMoveToFolder(cValue, olItem, MoveCopyItem)
                                If MoveIt Then Exit For
                                'name not found in item so try senders email address
                                MoveCopyItem = False
                            End If
                        End If
                    Next

                    If MoveIt = False Then
                        rtn = 56
                        ' Recipients are compared by resolved SMTP address, while the sender check
                        ' uses SenderEmailAddress unchanged.
                        sID = GetRecipientSMTPAddress(rec)
                        WriteToLog("LookForContacts", "SMTP Address: " & sID)
                        AllAreaNames = GetAllSettings(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer")
                        rtn = 58
                        For MONode = 0 To CShort(UBound(AllAreaNames, 1))
                            cValue = AllAreaNames(MONode, 0) & " = " & AllAreaNames(MONode, 1) & vbNewLine
                            cFerr = InStr(cValue, "AssocContactTag")
                            'If email address is present in entry then
                            If (cFerr > 0) Then
                                WriteToLog("LookForContacts", "reg entry = " & AllAreaNames(MONode, 1) & "  Address = " & sID)
                                cName = AllAreaNames(MONode, 1)
                                Ns = CShort(ElnetoShared.CYSUtil.YSUtil_Compare(sID, cName))
                                If (Ns <> 0) Then
                                    'key contains name of OL folder name under Received folder
                                    cValue = Left(cValue, cFerr - 1)
                                    WriteToLog("LookForContacts", "Key = " & cValue)
                                    rtn = 60
                                    MoveIt = ContactMoveToFolder(cValue, olItem, MoveCopyItem)
                                    If MoveIt Then Exit For
                                    'name not found in item so try senders SMTP email address
                                    MoveCopyItem = False
                                End If
                            End If
                        Next
                        ' The first recipient that gets the item filed ends the recipient scan.
                        If MoveIt = True Then
                            rec = Nothing
                            Exit For
                        End If
                    End If
                End If
                rec = Nothing
            Next i
        End If
        colRecips = Nothing
        Return MoveIt
PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & rtn & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.LookForContacts")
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
        Dim Value As String
        Dim keyNum As Int16
        Dim j As Int16
        Dim StoreID As String
        Dim rtn As Short

        rtn = 2
        ContactMoveToFolder = False   'make a good guess that it will not return successfully
        keyNum = CShort(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "AssocFolderCount", "0"))
        For j = 1 To keyNum
            Value = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "AssocFolderName" & j, "0")
            EntryID = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "AssocFolderEntryId" & j, "0")
            StoreID = GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", Key & "AssocFolderStoreId" & j, "0")
            rtn = 4
            If MoveIt(olItem, EntryID, StoreID, "ContactMoveToFolder") Then ContactMoveToFolder = True
        Next
        Exit Function
PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & CStr(rtn) & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.ContactMoveToFolder")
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
        Dim rtn As Integer
        Dim moveWanted As Integer
        Dim mySession As Object
        Dim rdoMyInbox As Redemption.RDOFolder2
        Dim rdoMsg As Redemption.RDOMail 'This is an RDO-specific object representing an email
        Dim objRDOSession As Redemption.RDOSession

        rtn = 2
        mySession = m_olApp.Session

        objRDOSession = CreateObject("SSOutlook.SSRDOSession")
        rtn = 4
        ' Only a version string starting with "9" logs on to the default profile. "16.0..." starts
        ' with "1", so later versions share Outlook's own MAPI session.
        If Left(m_olApp.Version, 1) = "9" Then
            'pass no parameters in order to use the default profile
            objRDOSession.Logon()
        Else
            objRDOSession.MAPIOBJECT = m_olApp.GetNamespace("MAPI").MAPIOBJECT
        End If
        rtn = 6
        rdoMsg = GetRDOMailItem(objRDOSession, olItem.EntryId, olItem.parent.StoreID)
        If rdoMsg IsNot Nothing Then
            rtn = 8
            rdoMyInbox = CType(GetRDOFolder(objRDOSession, olToFolderEntryId, olToFolderStoreId), Redemption.RDOFolder2)
            If rdoMyInbox IsNot Nothing Then
                rtn = 10
                ' MoveWanted defaults to 1, which moves the item. 0 copies it and leaves the
                ' original where it was.
                moveWanted = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle(), "MailOrganizer", "MoveWanted", CStr(1)))
                If moveWanted <> 0 Then
                    rtn = 11
                    rdoMsg.Move(rdoMyInbox)
                    WriteToLog("MoveIt", "Moved Item to " & rdoMyInbox.FolderPath() & " by " & whoMovedIt)
                Else
                    rtn = 13
                    rdoMsg.CopyTo(rdoMyInbox)
                    WriteToLog("MoveIt", "Copied Item to " & rdoMyInbox.FolderPath() & " by " & whoMovedIt)
                End If
                MoveIt = True
            Else
                WriteToLog("MoveIt", "Error occurred: Could not fetch the RDO 'Move To' folder")
            End If
            rdoMyInbox = Nothing
        Else
            WriteToLog("MoveIt", "Error occurred: Could not fetch the RDO Mail Item")
        End If
        rdoMyInbox = Nothing
        mySession = Nothing

Exit Function
        'clean-up
PROC_ERR:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred at line " & rtn & ".  Reason: " & Err.Description, MsgBoxResult.Ok, "MailOrganizer.MoveIt")
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error information: " & whoMovedIt, MsgBoxResult.Ok, "MailOrganizer.MoveIt")

        objRDOSession = Nothing
        rdoMsg = Nothing
        rdoMyInbox = Nothing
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
