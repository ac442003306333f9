Imports Microsoft.Win32
''' <summary>
''' SharedGlobals: the install's settings read from the tests' own registry store, and the helpers.
''' </summary>
Public Class SharedGlobalsTests

    <Fact>
    Public Sub InitSettingsReadsAFileBasedInstall()
        ' UseInstall writes DBType NONE, which InitSettings reports as server type 99. It turns
        ' that into three Data Source strings naming .db3 files in DDFPath.
        UseInstall("http://127.0.0.1:9/")
        Assert.True(InitSettings())
        ' The expected folder gets a backslash appended, and then every backslash is doubled, as
        ' the connection strings hold it. For example, /tmp/x/ddf becomes /tmp/x/ddf\\.
        Dim DDF As String = Replace(Path.Combine(Scratch, "ddf") & "\", "\", "\\")
        Assert.Equal(99, DBServerType)
        Assert.Equal("Data Source=" & DDF & "MessageStore.db3", DBConnectionString)
        Assert.Equal("Data Source=" & DDF & "EdgeQueue.db3", DBConnectionStringEdge)
        Assert.Equal("Data Source=" & DDF & "MetaData.db3", MetaDataConnectionString)
        ' AppPath is RootPath with a single backslash appended, not doubled.
        Assert.Equal(Path.Combine(Scratch, "root") & "\", AppPath)
        Assert.Equal("http://127.0.0.1:9/", WebServiceURL)
        ' UseInstall writes no value for these two, so InitSettings fills them in itself.
        Assert.Equal("https://127.0.0.1:8005", Email2DBURL)
        Assert.Equal("Email2DB", AppTitle)
    End Sub

    <Fact>
    Public Sub InitSettingsDecodesSQLConnectionStringsAndDropsTheProvider()
        ' The registry holds the server name encoded; the program's own routine encodes it here.
        Dim EncStr As Reflection.MethodInfo = GetType(SharedGlobals).GetMethod("EncStr", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim Encoded As String = EncStr.Invoke(Nothing, {"SQL01\\DB", "connectstringenc"})
        UseInstall()
        Dim Key As RegistryKey = Registry.LocalMachine.CreateSubKey(SettingsKey)
        Key.SetValue("DBType", "MSSQL")
        ' The encoded server name sits inside {enc:...} in Data Source, and InitSettings must
        ' decode it back to SQL01\\DB.
        Key.SetValue("DBConnection", "Provider=SQLOLEDB;Data Source={enc:" & Encoded & "};Initial Catalog=Mail;")
        Key.SetValue("DBConnectionMetaData", "Provider=SQLNCLI11;Initial Catalog=Meta;DataTypeCompatibility=80;provider=SQLNCLI;")
        Try
            Assert.True(InitSettings())
            Assert.Equal(0, DBServerType)
            ' Provider=SQLOLEDB is taken out. For MSSQL the edge connection string is the same as
            ' the main one.
            Assert.Equal("Data Source=SQL01\\DB;Initial Catalog=Mail;", DBConnectionString)
            Assert.Equal(DBConnectionString, DBConnectionStringEdge)
            ' Removal is case-sensitive: the lower-case provider stays.
            Assert.Equal("Initial Catalog=Meta;provider=SQLNCLI;", MetaDataConnectionString)
        Finally
            ' DBType goes back to NONE so that later tests, which run one at a time, see a
            ' file-based install again.
            Key.SetValue("DBType", "NONE")
            Key.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InitSettingsFailsWithoutKeyConnectionOrValidPort()
        Registry.LocalMachine.DeleteSubKeyTree(SettingsKey, False)
        ' With no settings key at all, InitSettings returns False and sets LastError to the
        ' not-configured message.
        Assert.False(InitSettings())
        Assert.Equal("Email2DB is not configured.", LastError)
        UseInstall()
        ' A key without DDFPath leaves a file-based install with no connection string.
        Registry.LocalMachine.CreateSubKey(SettingsKey).DeleteValue("DDFPath")
        Assert.False(InitSettings())
        Assert.Equal("Connection string not in registry", LastError)
        UseInstall()
        ' A WebAccessPort that is not a number makes InitSettings fail. Only the presence of an
        ' error text is checked.
        Registry.LocalMachine.CreateSubKey(SettingsKey).SetValue("WebAccessPort", "none")
        Try
            Assert.False(InitSettings())
            Assert.NotEmpty(LastError)
        Finally
            ' UseInstall never touches WebAccessPort, so the bad value must be removed here or it
            ' would break later tests.
            Registry.LocalMachine.CreateSubKey(SettingsKey).DeleteValue("WebAccessPort")
        End Try
    End Sub

    <Fact>
    Public Sub InstallWithoutASerialStartingWith6IsAnEvaluationVersion()
        UseInstall()
        ' The flag is cleared first so that the assertion shows InitSettings set it.
        EvaluationVersion = False
        Assert.True(InitSettings())
        Assert.True(EvaluationVersion)
        Dim Key As RegistryKey = Registry.LocalMachine.CreateSubKey(SettingsKey)
        ' A serial number that is present but does not start with 6 still counts as evaluation.
        Key.SetValue("SerialNumber", "1234-5678")
        Try
            EvaluationVersion = False
            InitSettings()
            Assert.True(EvaluationVersion)
        Finally
            Key.DeleteValue("SerialNumber")
            Key.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UniqueKeyIsHexEndingWithTheDayOfYear()
        Dim Key As String = UniqueKey()
        Assert.Matches("^[0-9A-F]{8,10}$", Key)
        ' The last three hex digits are the zero-based day of the year, zero-padded. For example,
        ' DayOfYear 32 gives 31, which is hex 1F, written as "01F".
        Assert.Equal(Right("000" & Hex(Now.DayOfYear - 1), 3), Right(Key, 3))
    End Sub

    <Fact>
    Public Sub MD5HashGivesBase64OrURLEncodedBytes()
        ' With no format, or with "BASE64", the 16 MD5 bytes come back as Base64. The "url" form
        ' percent-encodes with lower-case hex and leaves some printable bytes, such as P, O, ( and
        ' r, as they are.
        Assert.Equal("kAFQmDzST7DWlj99KOF/cg==", MD5Hash("abc"))
        Assert.Equal("kAFQmDzST7DWlj99KOF/cg==", MD5Hash("abc", "BASE64"))
        Assert.Equal("%90%01P%98%3c%d2O%b0%d6%96%3f%7d(%e1%7fr", MD5Hash("abc", "url"))
    End Sub

    <Fact>
    Public Sub Base64CompareIgnoresPaddingButNotCase()
        ' Trailing = padding is ignored, but letters compare by case, so "yq" differs from "YQ".
        Assert.True(Base64Compare("YQ==", "YQ"))
        Assert.False(Base64Compare("YQ==", "yq"))
    End Sub

    <Fact>
    Public Sub PrepareFileNameReplacesUnsafeCharactersInOnePass()
        ' Each of < > : / \ | ? becomes a space. Runs are only partly shortened: four dots give
        ' two, and three spaces give two.
        Assert.Equal("a b c d e f g h", PrepareFileName("a<b>c:d/e\f|g?h"))
        Assert.Equal("x..y", PrepareFileName("x....y"))
        Assert.Equal("x  y", PrepareFileName("x   y"))
        Assert.Equal("name.", PrepareFileName("name..."))
        ' The second argument replaces the space as the substitute character, and the outer spaces
        ' are trimmed.
        Assert.Equal("my_file", PrepareFileName(" my*file ", "_"))
    End Sub

    <Fact>
    Public Sub StripBracketsChecksStartAndEndApart()
        ' The first and last characters are each dropped when they are any bracket, and the two
        ' need not match.
        Assert.Equal("abc", StripBrackets("<abc]"))
        Assert.Equal("x", StripBrackets("{x)"))
        ' A string of only two brackets is left whole.
        Assert.Equal("[]", StripBrackets("[]"))
        ' Only one character is removed from the end, and a start that is not a bracket stays.
        Assert.Equal("abc)", StripBrackets("abc))"))
    End Sub
End Class
