''' <summary>
''' Connect and upload through the web-service client, against the server stand-in.
''' </summary>
Public Class WebServiceTests
    Implements IClassFixture(Of ServerFixture)
    ''' <summary>
    ''' As an xUnit class fixture, one server and its DataFolder serve every test in this class, so
    ''' stored files from earlier tests remain.
    ''' </summary>
    Private ReadOnly Server As ServerFixture

    Public Sub New(Server As ServerFixture)
        Me.Server = Server
    End Sub

    ''' <summary>
    ''' Walks to the destination page with the Systems folder of enron.pst selected. URL defaults to
    ''' the running server.
    ''' </summary>
    Private Function ToAccountPage(Optional URL As String = Nothing) As frmPSTImport
        Dim Form As frmPSTImport = OpenFile(EnronPST, If(URL, Server.URL))
        PickFolder(Form, "Systems")
        Return Form
    End Function

    ''' <summary>
    ''' demo and demo123 are the credentials this server accepts, as the successful connect below
    ''' shows.
    ''' </summary>
    Private Function ConnectedAccountPage() As frmPSTImport
        Dim Form As frmPSTImport = ToAccountPage()
        Form.txtWSUserName.Text = "demo"
        Form.txtWSPassword.Text = "demo123"
        Form.btnConnect.PerformClick()
        Return Form
    End Function

    <Fact>
    Public Sub ConnectListsTheUsersNamedAccounts()
        Dim Form As frmPSTImport = ConnectedAccountPage()
        Assert.Empty(Messages)
        ' Accounts are listed by Name with their AccountID in Tag, and the first one, Sales, is
        ' selected.
        Assert.Equal({"Sales", "Support"}, Enumerable.Range(0, Form.cmboAccounts.Items.Count).Select(Function(i) Form.cmboAccounts.Items(i).Text))
        Assert.Equal("A1", Form.cmboAccounts.SelectedItem.Tag)
        Form.Close()
    End Sub

    <Fact>
    Public Sub ConnectReportsEmptyUserWrongPasswordAndNoServer()
        Dim Form As frmPSTImport = ToAccountPage()
        Form.txtWSUserName.Text = ""
        ' An empty user name is refused with its own message. A wrong password gives "Error
        ' Connecting: " followed by the reason, and no accounts are listed.
        Form.btnConnect.PerformClick()
        Form.txtWSUserName.Text = "demo"
        Form.txtWSPassword.Text = "wrong"
        Form.btnConnect.PerformClick()
        Assert.Equal({"You must enter the Email2DB User Name & Password", "Error Connecting: Invalid user name or password"}, Messages)
        Assert.Equal(0, Form.cmboAccounts.Items.Count)
        Form.Close()
        ' Nothing listens on loopback port 9, so the connect fails, and btnConnect must be enabled
        ' again afterwards.
        Form = ToAccountPage("http://127.0.0.1:9/")
        Form.txtWSUserName.Text = "demo"
        Form.btnConnect.PerformClick()
        Assert.StartsWith("Error Connecting: ", Messages.Single)
        Assert.True(Form.btnConnect.Enabled)
        Form.Close()
    End Sub

    <Fact>
    Public Sub UploadSendsEachMessageOldestFirstAndKeepsTheCredentials()
        ' The same folder saved to a pickup folder gives the files that the upload sends.
        Dim Pickup As String = NewFolder("pickup")
        Dim Form As frmPSTImport = ToAccountPage()
        ' This first pass writes the same seven Systems messages to a pickup folder, so they can
        ' be compared with what the server stores.
        Form.optFilePickup.PerformClick()
        Form.txtFilePickup.Text = Pickup
        ClickNext(Form)
        Form.btnStart.PerformClick()
        Form.Close()

        Dim WorkFolder As String = Path.Combine(Application.UserAppDataPath, "Email2DBPstImportWizard")
        Directory.CreateDirectory(WorkFolder)
        ' A stray .eml left in the work folder must not be sent: the count stays at 7 and the
        ' folder ends up empty.
        File.WriteAllText(Path.Combine(WorkFolder, "left-over.eml"), "Subject: old")
        Form = ConnectedAccountPage()
        ClickNext(Form)
        Form.btnStart.PerformClick()
        Assert.Equal("Uploaded 7 Messages To Email2DB Web Services For Account Sales", Messages.Single)
        Assert.Empty(Directory.GetFiles(WorkFolder, "*.eml"))
        Form.Close()

        ' Each export draws new MIME boundaries; the rest is the same.
        Dim Read As Func(Of String, String) = Function(f) Text.RegularExpressions.Regex.Replace(File.ReadAllText(f), "=-[A-Za-z0-9+/]{22}==", "boundary")
        ' Pickup file names start with the delivery time, so an ordinal sort puts them oldest
        ' first. The server's files must sort into the same order to match.
        Dim Sent As IEnumerable(Of String) = Directory.GetFiles(Pickup).OrderBy(Function(f) Path.GetFileName(f), StringComparer.Ordinal).Select(Read)
        Dim Stored As IEnumerable(Of String) = Directory.GetFiles(Path.Combine(Server.DataFolder, "A1")).OrderBy(Function(f) f, StringComparer.Ordinal).Select(Read)
        Assert.Equal(Sent, Stored)

        ' A new wizard shows the user name and password of the last upload, which shows that they
        ' were kept.
        Form = OpenWizard()
        Assert.Equal("demo", Form.txtWSUserName.Text)
        Assert.Equal("demo123", Form.txtWSPassword.Text)
        Form.Close()
    End Sub

    <Fact>
    Public Sub CancelledUploadReportsWhatTheServerStored()
        Dim Form As frmPSTImport = ConnectedAccountPage()
        ' Selects the second account, Support, whose ID is A2.
        Form.cmboAccounts.Items(1).Selected = True
        ClickNext(Form)
        CancelWhenShown(Form)
        Form.btnStart.PerformClick()
        Dim Stored As Integer = Directory.GetFiles(Path.Combine(Server.DataFolder, "A2")).Length
        ' Cancel lands part way, so between 1 and 6 of the 7 messages are stored, and the last
        ' message box must report that same count.
        Assert.InRange(Stored, 1, 6)
        Assert.Equal("Uploaded " & Stored & " Messages To Email2DB Web Services For Account Support", Messages.Last)
        Form.Close()
    End Sub
End Class
