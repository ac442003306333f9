''' <summary>
''' Holds process-wide settings and helpers. InitSettings reads the local-machine registry settings
''' key, falling back to the 32-bit view, and fills the public fields below. It also builds the
''' database connection strings and base URL, then calls SetTextLabels, which sets built-in labels
''' and may override them from an XML strings file through ReadTextFile, LangTag and HEsc. The
''' fields are shared module state, so InitSettings must run before code reads them, and RootPath,
''' StringFile and Lang must be set before that call to affect the labels. The remaining public
''' functions are standalone string utilities.
''' </summary>
Public Module SharedGlobals
  ''' <summary>
  ''' Each field holds one user-facing text. SetTextLabels gives it a built-in default and may
  ''' replace it from the strings file; quotes are escaped only when that file was loaded.
  ''' </summary>
  Public Structure structTextLabels
    Public PageTitle As String
    Public ResponseAccepted As String
    Public ResponseNotAccepted As String
    Public ButtonAccept As String
    Public ButtonNotAccept As String
    Public TestResponse As String
    Public InputInvalidEmail As String
    Public InputInvalid As String
    Public InputInvalidRange As String
    Public InputInvalidOption As String
  End Structure

  ''' <summary>
  ''' Empty until SetTextLabels runs during InitSettings.
  ''' </summary>
  Public TextLabels As structTextLabels

  ''' <summary>
  ''' Defaults used until InitSettings overwrites them from the registry; Email2DBURL is then
  ''' rebuilt from WebAccessDNS and WebAccessPort.
  ''' </summary>
  Public WebAccessDNS As String = "127.0.0.1"
  Public WebAccessPort As Integer = 8005
  Public Email2DBURL As String = "https://127.0.0.1:8005"

  Public DDFPath As String = ""
  Public AppPath As String = ""
  Public DBType As String = "NONE"
  ''' <summary>
  ''' Derived in InitSettings: 99 when DBType is "NONE", otherwise 0. Only 0 takes connection
  ''' strings from the registry; any other value builds file paths under DDFPath.
  ''' </summary>
  Public DBServerType As Integer = 0
  Public DBConnectionString As String = ""
  Public DBConnectionStringEdge As String = ""
  Public MetaDataConnectionString As String = ""
  Public AppTitle As String = "Email2DB"
  Public Skin As String = ""
  Public RegisteredUser As String = ""
  Public RegisteredSerial As String = ""
  Public RegisteredSerialHash As String = ""
  Public LastError As String = ""
  Public StringFile As String = ""
  Public RootPath As String = ""
  Public Lang As String = "en"
  Public LangXML As String = ""
  Public Hosted As Boolean = False
  Public MessageStoreAzure As Boolean = False
  Public MessageStoreAzureAccount As String = ""
  Public MessageStoreAzureKey As String = ""
  Public WebServiceURL As String = "http://localhost/Email2DB/"
  Public EvaluationVersion As Boolean = False
  Public RemoteAdmin As Boolean = False
  ''' <summary>
  ''' Concatenates a 4-hex-digit random part, a 1-to-3-hex-digit timer part and a 3-hex-digit
  ''' day-of-year part. The timer part is not padded, so keys are 8 to 10 characters long.
  ''' </summary>
  Public Function UniqueKey() As String
    On Error Resume Next
    Dim DayPart, TimerDigits, RandomPart, TimerPart As String
    Dim Number As Int32 = 0
    Randomize()
    ' Rnd is in [0,1), so Number is 1 to 65535, at most four hex digits; 255 gives "FF", padded to
    ' "00FF".
    Number = Int(65535 * Rnd() + 1)
    RandomPart = Right("0000" & Hex(Number), 4)
    ' Example: Timer 45296.1234 gives "452961234", which yields "1234" and then "12340000". 1234
    ' is not above 4095, so TimerPart is "4D2".
    TimerDigits = Val(Right(Replace(CStr(DateAndTime.Timer), ".", ""), 4)) & "0000"
    Number = Val(Mid(TimerDigits, 1, 4))
    ' Four decimal digits can reach 9999, which needs 4 hex digits. Falling back to 3 digits (at
    ' most 999) keeps TimerPart to 3 hex digits.
    If Number > 4095 Then
      Number = Val(Mid(TimerDigits, 1, 3))
    End If
    TimerPart = Hex(Number)
    DayPart = "000"
    ' Days since 1 January run from 0 to 365, at most "16D"; 1 February gives 31, "1F", padded to
    ' "01F".
    DayPart = Right(DayPart & Hex(DateDiff(DateInterval.Day, DateSerial(Year(Now), 1, 1), Now.Date)), 3)
    UniqueKey = RandomPart & TimerPart & DayPart
  End Function
  ''' <summary>
  ''' Hashes the UTF-8 bytes. Encoding is matched case-insensitively against "base64", giving 24
  ''' characters for the 16-byte hash; any other value returns the raw hash bytes URL-encoded.
  ''' </summary>
  Public Function MD5Hash(ByVal strData As String, Optional ByVal Encoding As String = "Base64") As String
    Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
    Dim bytValue(), bytHash() As Byte
    bytValue = System.Text.Encoding.UTF8.GetBytes(strData)
    bytHash = md5.ComputeHash(bytValue)
    md5 = Nothing 'release the handle
    If Encoding.ToLower = "base64" Then
      Return Convert.ToBase64String(bytHash)
    End If
    Return System.Web.HttpUtility.UrlEncode(bytHash)
  End Function
  ''' <summary>
  ''' Removes every "=" and trims both sides before comparing, so "QUI=" equals "QUI" and padding
  ''' differences are ignored. A Nothing argument throws on Replace.
  ''' </summary>
  Public Function Base64Compare(ByVal String1 As String, ByVal String2 As String) As Boolean
    String1 = String1.Replace("=", "")
    String2 = String2.Replace("=", "")
    If String1.Trim = String2.Trim Then Return True
    Return False

  End Function
  ''' <summary>
  ''' Writes two hex characters per byte, then lowercases them, so {&amp;H0A, &amp;HFF} gives
  ''' "0aff".
  ''' </summary>
  Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
    Dim sb As New System.Text.StringBuilder(arrInput.Length)
    For i As Integer = 0 To arrInput.Length - 1
      sb.Append(arrInput(i).ToString("X2"))
    Next
    Return sb.ToString().ToLower
  End Function
  ''' <summary>
  ''' Returns True only when the key exists and both DDFPath and DBConnectionString end up
  ''' non-empty. Every other path sets LastError, and fields assigned before a failure keep their
  ''' new values.
  ''' </summary>
  Public Function InitSettings() As Boolean
    Dim Key As Microsoft.Win32.RegistryKey = Nothing
    Try
      Dim KeyBasePath As String = ""

      Key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\LorlaRo\\Email2DB\\3\\Settings")

      If Key Is Nothing Then
        Key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\Wow6432Node\\LorlaRo\\Email2DB\\3\\Settings")
        ' KeyBasePath records which registry view was found.
        If Not Key Is Nothing Then KeyBasePath = "Wow6432Node\\"
      End If

      If Not Key Is Nothing Then
        DBType = Key.GetValue("DBType", "NONE")

        If DBType = "NONE" Then
          DBServerType = 99
        Else
          DBServerType = 0
        End If
        DDFPath = Key.GetValue("DDFPath", "")
        AppPath = Key.GetValue("RootPath", "")
        ' Both paths get a trailing backslash so file names can be appended directly. An empty
        ' DDFPath stays empty and makes the final check fail.
        If AppPath.Length = 0 Then AppPath = "C:\Program Files\Email2DBV3\"
        If Right(AppPath, 1) <> "\" Then AppPath = AppPath & "\"
        If DDFPath.Length > 0 Then
          If Right(DDFPath, 1) <> "\" Then DDFPath = DDFPath & "\"
        End If

        If DBServerType = 0 Then
          ' The stored value may carry an "{enc:...}" segment that DecodedConnectionString
          ' restores. The Replace calls then drop provider and compatibility keywords; each needs
          ' its exact text and trailing semicolon. The edge string is a plain copy.
          DBConnectionString = Key.GetValue("DBConnection")
          DBConnectionString = DecodedConnectionString(DBConnectionString)
          DBConnectionString = Replace(DBConnectionString, "Provider=SQLNCLI;", "")
          DBConnectionString = Replace(DBConnectionString, "Provider=SQLNCLI10;", "")
          DBConnectionString = Replace(DBConnectionString, "Provider=SQLNCLI11;", "")
          DBConnectionString = Replace(DBConnectionString, "Provider=SQLOLEDB;", "")
          DBConnectionString = Replace(DBConnectionString, "DataTypeCompatibility=80;", "")
          DBConnectionStringEdge = DBConnectionString
          MetaDataConnectionString = Key.GetValue("DBConnectionMetaData")
          MetaDataConnectionString = DecodedConnectionString(MetaDataConnectionString)
          MetaDataConnectionString = Replace(MetaDataConnectionString, "Provider=SQLNCLI;", "")
          MetaDataConnectionString = Replace(MetaDataConnectionString, "Provider=SQLNCLI10;", "")
          MetaDataConnectionString = Replace(MetaDataConnectionString, "Provider=SQLNCLI11;", "")
          MetaDataConnectionString = Replace(MetaDataConnectionString, "Provider=SQLOLEDB;", "")
          MetaDataConnectionString = Replace(MetaDataConnectionString, "DataTypeCompatibility=80;", "")
        Else
          ' Backslashes are doubled, so a DDFPath of "D:\Data\" gives "Data
          ' Source=D:\\Data\\MessageStore.db3".
          DBConnectionString = "Data Source=" & Replace(DDFPath, "\", "\\") & "MessageStore.db3"
          DBConnectionStringEdge = "Data Source=" & Replace(DDFPath, "\", "\\") & "EdgeQueue.db3"
          MetaDataConnectionString = "Data Source=" & Replace(DDFPath, "\", "\\") & "MetaData.db3"
        End If
        RegisteredUser = Key.GetValue("RegisteredUser", "")
        RegisteredSerial = Key.GetValue("SerialNumber", "")
        WebAccessDNS = Key.GetValue("WebAccessDNS", "127.0.0.1")
        ' CInt throws on a non-numeric value, which lands in the Catch block, so the settings
        ' after this line keep their previous values.
        WebAccessPort = CInt(Key.GetValue("WebAccessPort", "8005"))
        Hosted = Key.GetValue("HostedEdition", False)
        RemoteAdmin = Key.GetValue("RemoteAdmin", False)
        MessageStoreAzure = Key.GetValue("MessageStoreAzure", False)
        MessageStoreAzureAccount = Key.GetValue("MessageStoreAzureAccount", "")
        MessageStoreAzureKey = Key.GetValue("MessageStoreAzureKey", "")
        WebServiceURL = Key.GetValue("RemoteWebServicesURL", "http://localhost/Email2DB/")

        If Hosted Then
          AppTitle = "Email2Cloud"
        Else
          ' EvaluationVersion becomes True only when the install is neither hosted nor
          ' remote-admin and the serial does not start with "6". Otherwise it keeps its prior
          ' value, False by default.
          If RemoteAdmin = False Then
            EvaluationVersion = True
            If RegisteredSerial.Length > 0 Then
              If Mid(RegisteredSerial, 1, 1) = "6" Then EvaluationVersion = False

            End If
          End If

        End If
        Email2DBURL = "https://" & WebAccessDNS & ":" & CStr(WebAccessPort)

        ' Runs before the success check, so labels are set even when InitSettings returns False.
        ' AppTitle is already final here, which LangTag relies on.
        SetTextLabels()

        If DDFPath.Length > 0 And DBConnectionString.Length > 0 Then
          Return True
        Else
          LastError = "Connection string not in registry"
          Return False
        End If
      Else
        LastError = AppTitle & " is not configured."
        Return False
      End If
    Catch ex As Exception
      LastError = Err.Description
      Return False
    Finally
      ' Finally closes the key on every path, including the early returns.
      If Not Key Is Nothing Then Key.Close()
    End Try
  End Function
  ''' <summary>
  ''' Defaults are assigned first, so a missing file, missing tag or empty tag leaves the built-in
  ''' text.
  ''' </summary>
  Private Sub SetTextLabels()
    On Error Resume Next
    TextLabels.PageTitle = "Email2DB Validate Message"
    TextLabels.ButtonAccept = "Accept"
    TextLabels.ButtonNotAccept = "Do Not Accept"
    TextLabels.ResponseAccepted = "Validation complete. Thank you for validating the message. You accepted the message."
    TextLabels.ResponseNotAccepted = "Validation complete. Thank you for validating the message. You did not accept the message."
    TextLabels.TestResponse = "Validation Response Page Test Successful."
    TextLabels.InputInvalidEmail = "The Email Address you have entered is not valid."
    TextLabels.InputInvalid = "The data that you have entered is not valid."
    TextLabels.InputInvalidRange = "The data must be in the range {minvalue} to {maxvalue}"
    TextLabels.InputInvalidOption = "Please select a value."

    If RootPath.Length = 0 Then Exit Sub
    If StringFile.Length = 0 Then
      ' With RootPath "C:\App\" and Lang "en", this reads "C:\App\Strings\en.xml". A non-empty
      ' StringFile names the file instead of Lang and is overwritten with the full path.
      StringFile = RootPath & "Strings\" & Lang & ".xml"
    Else
      StringFile = RootPath & "Strings\" & StringFile & ".xml"
    End If
    ' ReadTextFile gives "" for a missing or unreadable file, which skips all overrides.
    LangXML = ReadTextFile(StringFile)
    If LangXML.Length > 0 Then
      TextLabels.PageTitle = LangTag("pagetitle", TextLabels.PageTitle)
      TextLabels.ButtonAccept = LangTag("buttonaccept", TextLabels.ButtonAccept)
      TextLabels.ButtonNotAccept = LangTag("buttonnotaccept", TextLabels.ButtonNotAccept)
      TextLabels.ResponseAccepted = LangTag("responseaccepted", TextLabels.ResponseAccepted)
      TextLabels.ResponseNotAccepted = LangTag("responsenotaccepted", TextLabels.ResponseNotAccepted)
      TextLabels.TestResponse = LangTag("testresponse", TextLabels.TestResponse)
      TextLabels.InputInvalid = LangTag("inputinvalid", TextLabels.InputInvalid)
      TextLabels.InputInvalidEmail = LangTag("inputinvalidemail", TextLabels.InputInvalidEmail)
      TextLabels.InputInvalidOption = LangTag("inputinvalidoption", TextLabels.InputInvalidOption)
      TextLabels.InputInvalidRange = LangTag("inputinvalidrange", TextLabels.InputInvalidRange)

      ' Double and single quotes are escaped so the labels can sit inside HTML attribute values.
      ' The built-in defaults skip this step when no file was loaded.
      TextLabels.ButtonAccept = HEsc(TextLabels.ButtonAccept)
      TextLabels.ButtonNotAccept = HEsc(TextLabels.ButtonNotAccept)
      TextLabels.InputInvalid = HEsc(TextLabels.InputInvalid)
      TextLabels.InputInvalidEmail = HEsc(TextLabels.InputInvalidEmail)
      TextLabels.InputInvalidOption = HEsc(TextLabels.InputInvalidOption)
      TextLabels.InputInvalidRange = HEsc(TextLabels.InputInvalidRange)
      TextLabels.PageTitle = HEsc(TextLabels.PageTitle)
      TextLabels.ResponseAccepted = HEsc(TextLabels.ResponseAccepted)
      TextLabels.ResponseNotAccepted = HEsc(TextLabels.ResponseNotAccepted)
      TextLabels.TestResponse = HEsc(TextLabels.TestResponse)
    End If
  End Sub
  ''' <summary>
  ''' Returns "" both when the file does not exist and when reading it throws.
  ''' </summary>
  Private Function ReadTextFile(ByVal FileName As String) As String
    Dim Data As String = ""
    Try
      If My.Computer.FileSystem.FileExists(FileName) Then
        Data = My.Computer.FileSystem.ReadAllText(FileName)
      End If
      Return Data
    Catch
      Return ""
    End Try
  End Function
  ''' <summary>
  ''' Uses the first match, case-insensitive. Example: "pagetitle" gives OpenTagLength = 11, so text
  ''' starts 11 chars after "&lt;". Empty or whitespace content falls back to DefaultText.
  ''' </summary>
  Private Function LangTag(ByVal TagName As String, ByVal DefaultText As String) As String
    Dim OpenTagLength As Int32 = 0
    Dim StartAt As Int32 = 0
    Dim StopAt As Int32 = 0
    Try
      StartAt = InStr(LangXML, "<" & TagName & ">", vbTextCompare)
      If StartAt > 0 Then
        ' The closing-tag search starts at the opening tag, so a closing tag earlier in the text
        ' is ignored.
        StopAt = InStr(StartAt, LangXML, "</" & TagName & ">", vbTextCompare)
        If StopAt > StartAt Then
          OpenTagLength = TagName.Length + 2
          If StopAt - (StartAt + OpenTagLength) > 0 Then
            LangTag = Mid(LangXML, StartAt + OpenTagLength, StopAt - (StartAt + OpenTagLength)).Trim
          Else
            LangTag = ""
          End If
          If LangTag.Length > 0 Then
            ' Runs after extraction, so encoded brackets in the content cannot be mistaken for
            ' tags during the search. %apptitle% takes AppTitle's value at call time.
            LangTag = Replace(LangTag, "%apptitle%", AppTitle)
            LangTag = Replace(LangTag, "&lt;", "<")
            LangTag = Replace(LangTag, "&gt;", ">")
          End If

          If LangTag.Length = 0 Then LangTag = DefaultText
        Else
          LangTag = DefaultText
        End If
      Else
        LangTag = DefaultText
      End If
    Catch
      LangTag = DefaultText
    End Try
  End Function
  ''' <summary>
  ''' Nothing becomes "", and only quotes are replaced: He said "it's" becomes He said
  ''' &amp;quot;it&amp;#39;s&amp;quot;, while &amp;, &lt; and &gt; pass through.
  ''' </summary>
  Private Function HEsc(ByVal Text As String) As String
    On Error GoTo l0

    If Text Is Nothing Then Text = ""
    HEsc = Text.Replace("""", "&quot;")
    Return HEsc.Replace("'", "&#39;")
l0:
    Return Text
  End Function
  ''' <summary>
  ''' Handles only the first "{enc:" marker, up to the first "}" after it. For "A;{enc:xyz};B",
  ''' "xyz" is passed to EncStr and the whole marker is replaced. Without a closing brace, or on any
  ''' error, the input is returned unchanged.
  ''' </summary>
  Private Function DecodedConnectionString(ByVal CString As String) As String
    On Error GoTo l0
    Dim i, j As Int32
    Dim Str As String
    i = InStr(1, CString, "{enc:")
    If i > 0 Then
      j = InStr(i, CString, "}")
      If j > 0 Then
        Str = Mid(CString, i + 5, j - (i + 5))
        CString = Replace(CString, "{enc:" & Str & "}", EncStr(Str, "connectstringenc"))
      End If
    End If

l0:
    Return CString
  End Function
  ''' <summary>
  ''' XORs each character with the key character at the same position, cycling through the key.
  ''' Applying it twice with the same key restores the text. For a key of length 4, position 4 gives
  ''' 0 - 4*(-1) = 4 because CBool(True) is -1, and position 5 wraps to 1.
  ''' </summary>
  Private Function EncStr(ByVal strS As String, ByVal strP As String) As String
    Dim lP, lC, lS As Long
    Dim kC As Integer
    On Error Resume Next
    lP = Len(strP)
    lS = Len(strS)
    For lC = 1 To lS
      kC = Asc(Mid(strP, lC Mod lP - lP * CBool(lC Mod lP = 0), 1))
      Mid(strS, lC, 1) = Chr(Asc(Mid(strS, lC, 1)) Xor kC)
    Next
    EncStr = strS
  End Function
  ''' <summary>
  ''' Each reserved character becomes a space, then each Replace makes a single pass, so "..."
  ''' becomes ".." and three spaces become two. "a:b?.txt." with "_" becomes "a_b_.txt".
  ''' </summary>
  Public Function PrepareFileName(ByVal FileName As String, Optional ByVal ReplaceWith As String = "") As String
    On Error Resume Next
    Dim Data As String
    Data = Replace(FileName, "<", " ")
    Data = Replace(Data, ">", " ")
    Data = Replace(Data, ":", " ")
    Data = Replace(Data, "/", " ")
    Data = Replace(Data, "\", " ")
    Data = Replace(Data, "|", " ")
    Data = Replace(Data, "?", " ")
    Data = Replace(Data, "*", " ")
    Data = Replace(Data, "..", ".")
    Data = Replace(Data, "  ", " ")
    Data = Trim(Data)
    If Len(ReplaceWith) > 0 Then
      Data = Replace(Data, " ", ReplaceWith)
    End If
    ' Only one trailing dot is removed, after the space replacement.
    If Right(Data, 1) = "." Then Data = Mid(Data, 1, Len(Data) - 1)
    Return Data
  End Function
  ''' <summary>
  ''' Applies only to strings longer than two characters, and strips the first and last brackets
  ''' independently, so "&lt;abc)" becomes "abc", "&lt;x&gt;" becomes "x", and "(x" is returned as
  ''' is.
  ''' </summary>
  Public Function StripBrackets(ByVal Data As String) As String
    On Error GoTo l4
    Dim b, e As String
    If Len(Data) > 2 Then
      b = Mid(Data, 1, 1)
      e = Mid(Data, Len(Data), 1)
      Select Case b
        Case "<"
          Data = Mid(Data, 2)
        Case "["
          Data = Mid(Data, 2)
        Case "("
          Data = Mid(Data, 2)
        Case "{"
          Data = Mid(Data, 2)
      End Select
      Select Case e
        Case ">"
          Data = Mid(Data, 1, Len(Data) - 1)
        Case "]"
          Data = Mid(Data, 1, Len(Data) - 1)
        Case ")"
          Data = Mid(Data, 1, Len(Data) - 1)
        Case "}"
          Data = Mid(Data, 1, Len(Data) - 1)
      End Select
    End If
l4:
    Return Data
  End Function
End Module
