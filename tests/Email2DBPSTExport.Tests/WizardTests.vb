Imports MimeKit
Imports Independentsoft.Pst
''' <summary>
''' The wizard's jobs, walked through frmPSTImport as a user walks them, with an evaluation
''' install's settings and the PST stand-in reading the test files.
''' </summary>
Public Class WizardTests

    <Fact>
    Public Sub StartShowsWelcomeWithEvaluationLabelAndSettingsURL()
        ' The registry URL gets Email2DBWS.asmx appended to form the client's Url. WS is a private
        ' field, so it is read by reflection.
        Dim Form As frmPSTImport = OpenWizard("http://127.0.0.1:8123/")
        Assert.Equal("Welcome", CurrentPage(Form))
        ' UseInstall writes no serial number, so the evaluation label shows.
        Assert.True(Form.lblEvaluation.Visible)
        Assert.NotNull(Form.PictureBox1.Image)
        Dim WS As email2dbwebservices.Email2DBWS = GetType(frmPSTImport).GetField("WS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Form)
        Assert.Equal("http://127.0.0.1:8123/Email2DBWS.asmx", WS.Url)
        Form.Close()
    End Sub

    <Fact>
    Public Sub SelectFileRefusesEmptyAndMissingPath()
        Dim Form As frmPSTImport = OpenWizard()
        ClickNext(Form)
        ' The second Next, with txtPST still empty, is refused. The path set below does not exist
        ' and gives File Not Found, and the page stays on Select Outlook File.
        ClickNext(Form)
        Form.txtPST.Text = Path.Combine(Scratch, "missing.pst")
        ClickNext(Form)
        Assert.Equal({"Please select an Outlook PST or OST file", "File Not Found"}, Messages)
        Assert.Equal("Select Outlook File", CurrentPage(Form))
        ' A real file moves the wizard on to Open PST File.
        Form.txtPST.Text = EnronPST
        ClickNext(Form)
        Assert.Equal("Open PST File", CurrentPage(Form))
        Form.Close()
    End Sub

    <Fact>
    Public Sub OpenRefusesAFileThatIsNotAPST()
        Dim NotPST As String = Path.Combine(Scratch, "notes.pst")
        ' A file with a .pst name but plain text content fails to open. The message names the
        ' path, and the page stays on Open PST File.
        File.WriteAllText(NotPST, "These are notes, not an Outlook file.")
        Dim Form As frmPSTImport = OpenFile(NotPST)
        Assert.Equal("Open PST File", CurrentPage(Form))
        Assert.StartsWith("Error Opening PST File " & NotPST & ":", Messages.Single)
        ' Opening can be retried from the same page with a real PST.
        Form.txtPST.Text = EnronPST
        ClickNext(Form)
        Assert.Equal("Select Folder", CurrentPage(Form))
        Form.Close()
    End Sub

    <Fact>
    Public Sub FolderTreeOfPSTShowsMailFoldersWithCountsAndRefusesTopNode()
        Dim Form As frmPSTImport = OpenFile(EnronPST)
        Assert.Equal("Select Folder", CurrentPage(Form))
        ' The tree has a single root, and each mail folder shows its item count in parentheses.
        Dim Top As TreeNode = Form.TreeFolders.Nodes.Cast(Of TreeNode).Single
        Assert.Equal("Top of Personal Folders", Top.Text)
        Dim Systems As TreeNode = FindNode(Form, "Systems")
        Assert.Equal("Systems (7)", Systems.Text)
        Assert.StartsWith("MLOKAY (Non-Privileged) (", Systems.Parent.Text)
        ' The names are sorted before the compare, so the tree's own order does not matter.
        Assert.Equal({"Personal (47)", "Sent Items (2)", "Systems (7)", "TW-Commercial Group (14)"}, Systems.Parent.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderBy(Function(t) t))
        ' No Inbox in this file, so nothing is preselected and Next is refused, as for the top node.
        Assert.Null(Form.TreeFolders.SelectedNode)
        ' Next is refused twice, first with no selection and then with the top node, so the page
        ' stays on Select Folder.
        ClickNext(Form)
        Form.TreeFolders.SelectedNode = Top
        ClickNext(Form)
        Assert.Equal("Select Folder", CurrentPage(Form))
        Form.TreeFolders.SelectedNode = Systems
        ClickNext(Form)
        Assert.Equal("Select Email2DB Account", CurrentPage(Form))
        Form.Close()
    End Sub

    <Fact>
    Public Sub FolderTreeOfOSTIsReadFromRootWithInboxPreselected()
        ' An OST's tree starts at the root, so IPM_SUBTREE shows as Inbox's parent, and Inbox is
        ' selected without a click.
        Dim Form As frmPSTImport = OpenFile(TestOST)
        Dim Names As List(Of String) = AllNodes(Form.TreeFolders.Nodes).Select(Function(n) n.Text).ToList
        Assert.Equal("Inbox (10)", Form.TreeFolders.SelectedNode.Text)
        Assert.Contains("IPM_SUBTREE", Form.TreeFolders.SelectedNode.Parent.Text)
        ' Calendar and contact folders have another container class and are left out.
        Assert.DoesNotContain(Names, Function(n) n.StartsWith("Calendar (") Or n.StartsWith("Contacts ("))
        Form.Close()
    End Sub

    <Fact>
    Public Sub DestinationPageRefusesMissingCredentialsAccountAndPickupFolder()
        Dim Form As frmPSTImport = OpenFile(EnronPST)
        PickFolder(Form, "Systems")
        ' Four refusals in turn follow: an empty user name, no account chosen since nothing was
        ' connected, an empty pickup path, and a pickup path that does not exist. Each shows one
        ' message.
        Form.txtWSUserName.Text = ""
        ClickNext(Form)
        Form.txtWSUserName.Text = "demo"
        ClickNext(Form)
        Form.optFilePickup.PerformClick()
        Form.txtFilePickup.Text = ""
        ClickNext(Form)
        Form.txtFilePickup.Text = Path.Combine(Scratch, "no such folder")
        ClickNext(Form)
        Assert.Equal({"You must enter the Email2DB User Name & Password", "You must select an Account", "You must select a File Pickup folder.", "File Pickup folder does not exist."}, Messages)
        Assert.Equal("Select Email2DB Account", CurrentPage(Form))
        ' An existing folder is accepted and leads to Do Export.
        Form.txtFilePickup.Text = NewFolder("pickup")
        ClickNext(Form)
        Assert.Equal("Do Export", CurrentPage(Form))
        Form.Close()
    End Sub

    ''' <summary>
    ''' Walks to the Do Export page of the named enron.pst folder with a new pickup folder.
    ''' </summary>
    Private Function ToPickupExport(FolderName As String, ByRef PickupFolder As String) As frmPSTImport
        ' ByRef hands the new pickup folder back so that the caller can check its files.
        PickupFolder = NewFolder("pickup")
        Dim Form As frmPSTImport = OpenFile(EnronPST)
        PickFolder(Form, FolderName)
        Form.optFilePickup.PerformClick()
        Form.txtFilePickup.Text = PickupFolder
        ClickNext(Form)
        Return Form
    End Function

    <Fact>
    Public Sub ExportToPickupFolderWritesEachMessageAsEml()
        Dim Pickup As String = ""
        Dim Form As frmPSTImport = ToPickupExport("Systems", Pickup)
        Form.btnStart.PerformClick()
        ' The first box asks for confirmation with the count, the folder name and the path
        ' followed by a backslash. The helper answers it Yes.
        Assert.Equal("Save 7 Messages From Systems To " & Pickup & "\?", Messages(0))
        Assert.StartsWith("Saved 7 Messages To " & Pickup & "\.", Messages(1))
        Assert.Equal("Complete. Exported 7 Messages", Form.lblProgress.Text)
        ' Each message of the folder is one file named after its delivery time and Id.
        Dim PST As New PstFile(EnronPST)
        Dim Folder As Folder = PST.MailboxRoot.GetFolders(True).Cast(Of Folder).First(Function(f) f.DisplayName = "Systems")
        ' Reading up to 100 items covers all seven in the folder.
        Dim Items As ItemCollection = Folder.GetItems(0, 100, True)
        Assert.Equal(7, Directory.GetFiles(Pickup, "*.eml").Length)
        For Each Item As Message In Items
            ' Each file is named after its delivery time as 14 digits, yyyyMMddHHmmss, then an
            ' underscore, the item's Id and .eml.
            Dim Name As String = Path.Combine(Pickup, Format(Item.MessageDeliveryTime, "yyyyMMddHHmmss") & "_" & Item.Id & ".eml")
            Dim Mime As MimeMessage = MimeMessage.Load(Name)
            Assert.Equal(Item.Subject, Mime.Subject)
            Assert.NotEmpty(Mime.MessageId)
            Assert.False(String.IsNullOrWhiteSpace(Mime.TextBody))
        Next
        PST.Close()
        Form.Close()
    End Sub

    <Fact>
    Public Sub EvaluationVersionExportsTenMessages()
        Dim Pickup As String = ""
        Dim Form As frmPSTImport = ToPickupExport("Personal", Pickup)
        Form.btnStart.PerformClick()
        ' Personal holds 47 messages, but an evaluation install exports only 10.
        Assert.Equal(10, Directory.GetFiles(Pickup, "*.eml").Length)
        Assert.StartsWith("Saved 10 Messages To ", Messages(1))
        Form.Close()
    End Sub

    <Fact>
    Public Sub CancelStopsTheExportAfterTheCurrentMessage()
        Dim Pickup As String = ""
        Dim Form As frmPSTImport = ToPickupExport("Personal", Pickup)
        ' The timer clicks Cancel once it shows, so its question is the second message box, after
        ' the start confirmation.
        CancelWhenShown(Form)
        Form.btnStart.PerformClick()
        Assert.Equal("Are you sure you want to cancel?", Messages(1))
        Dim Written As Integer = Directory.GetFiles(Pickup, "*.eml").Length
        ' At least one message is written, and fewer than the 10 that the evaluation limit would
        ' allow.
        Assert.InRange(Written, 1, 9)
        Assert.StartsWith("Saved " & Written & " Messages To ", Messages(2))
        Form.Close()
    End Sub

    <Fact>
    Public Sub HelpLeavesTheWizardOnItsPage()
        Dim Form As frmPSTImport = OpenWizard()
        ' Help shows no message box, does not move the wizard off Welcome, and leaves AppPath as
        ' RootPath.
        ClickWizardButton(Form, "Help")
        Assert.Equal("Welcome", CurrentPage(Form))
        Assert.Equal(Path.Combine(Scratch, "root") & "\", AppPath)
        Assert.Empty(Messages)
        Form.Close()
    End Sub

    <Fact>
    Public Sub FinishAndCancelCloseTheWindow()
        Dim Pickup As String = ""
        Dim Form As frmPSTImport = ToPickupExport("Systems", Pickup)
        ' Finish on the Do Export page closes and disposes the form.
        ClickWizardButton(Form, "Finish")
        Assert.True(Form.IsDisposed)
        Form = OpenWizard()
        ' Cancel on the Welcome page closes and disposes the form as well.
        ClickWizardButton(Form, "Cancel")
        Assert.True(Form.IsDisposed)
    End Sub
End Class
