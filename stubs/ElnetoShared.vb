' Stand-in for ElnetoShared, the maker's shared library, which can't be had here: the helpers
' (CYSUtil), the log (CLog), the folder record (CFolder), the keyword list (CKeywords) and the
' address resolver (CExtendedMAPIProperties), with only the members the two parts call.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace ElnetoShared

  Public Module CYSUtil

    ''' <summary>The application name that every setting is kept under.</summary>
    Public Function YSUtil_GetAppTitle() As String
      Return "Elneto Software"
    End Function

    ''' <summary>Shows the message box and gives its answer. The callers pass MsgBoxStyle or
    ''' MsgBoxResult values as the buttons; either is taken as a style.</summary>
    Public Function YSUtil_MsgBox(prompt As String, Optional buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional title As String = "") As MsgBoxResult
      Return MsgBox(prompt, buttons, title)
    End Function

    ''' <summary>Case-insensitive wildcard match of a text against a stored pattern, where "*" is
    ''' any run of characters and "?" one character: 1 when it matches, else 0.</summary>
    Public Function YSUtil_Compare(text As String, pattern As String) As Integer
      Dim expression = "^" & Regex.Escape(If(pattern, "")).Replace("\*", ".*").Replace("\?", ".") & "$"
      Return If(Regex.IsMatch(If(text, ""), expression, RegexOptions.IgnoreCase Or RegexOptions.Singleline), 1, 0)
    End Function

    ''' <summary>The Outlook item's type name: "MailItem", "AppointmentItem", ...</summary>
    Public Function OutlookTypeName(item As Object) As String
      Return TypeName(item)
    End Function

    ''' <summary>The per-user data folder, made when missing, with no trailing separator.</summary>
    Public Function YSUtil_GetAppDataFolder(commonFolder As Boolean) As String
      Dim folder = Path.Combine(Environment.GetFolderPath(If(commonFolder, Environment.SpecialFolder.CommonApplicationData, Environment.SpecialFolder.ApplicationData)), YSUtil_GetAppTitle())
      Directory.CreateDirectory(folder)
      Return folder
    End Function

    ''' <summary>Loads the module's language strings, the lines "key=text" of the file
    ''' "&lt;module&gt;.lng" beside the program, into a new collection keyed by key.</summary>
    Public Sub YSUtil_LoadLanguageStrings(ByRef strings As Collection, moduleName As String)
      strings = New Collection
      For Each line In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, moduleName & ".lng"))
        Dim equals = line.IndexOf("="c)
        If equals > 0 AndAlso Not strings.Contains(line.Substring(0, equals).Trim()) Then strings.Add(line.Substring(equals + 1).Trim(), line.Substring(0, equals).Trim())
      Next
    End Sub

    ''' <summary>The text kept under the key, or "" when there is none.</summary>
    Public Function YSUtil_GetHelpForControl(texts As Collection, key As String) As String
      If texts Is Nothing OrElse Not texts.Contains(key) Then Return ""
      Return CStr(texts(key))
    End Function

    ''' <summary>The name with each character that can't stand in a file name replaced.</summary>
    Public Function YSUtil_NormalizePath(name As String, replacement As String) As String
      For Each bad In Path.GetInvalidFileNameChars().Concat({"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c})
        name = name.Replace(bad, replacement)
      Next
      Return name
    End Function
  End Module

  ''' <summary>Appends dated lines to the log file &lt;section&gt;.log in the data folder.</summary>
  Public Class CLog
    Public Sub SaveMessage(section As String, moduleName As String, message As String, showIt As Boolean)
      File.AppendAllText(Path.Combine(YSUtil_GetAppDataFolder(False), section & ".log"), Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & moduleName & ": " & message & vbLf)
    End Sub
  End Class

  Public Class CFolder
    Public Property Name As String
    Public Property EntryId As String
    Public Property StoreId As String
  End Class

  ''' <summary>A delimited list of phrases, trimmed, empty ones skipped, counted from 1.</summary>
  Public Class CKeywords
    Public Property KeywordList As String = ""
    Public Property KeywordListDelimiter As String = ","

    Private Function Phrases() As String()
      Return KeywordList.Split({KeywordListDelimiter}, StringSplitOptions.None).Select(Function(p) p.Trim()).Where(Function(p) p <> "").ToArray()
    End Function

    Public ReadOnly Property PhraseCount As Integer
      Get
        Return Phrases().Length
      End Get
    End Property

    Public ReadOnly Property PhraseItem(index As Integer) As String
      Get
        Return Phrases()(index - 1)
      End Get
    End Property
  End Class

  Public Class CExtendedMAPIProperties
    Public Function GetSMTPAddress(entry As Redemption.AddressEntry) As String
      Return entry.SMTPAddress
    End Function
  End Class

End Namespace
