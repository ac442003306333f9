' Drives a wizard that opens an Outlook PST or OST file, shows its mail folders in a tree, and
' exports the chosen folder's messages as .eml files, either into a pickup folder or to a selected
' account through a web service. RadWizard_Next checks each page as the user leaves it and cancels
' the move on bad input. RadWizard_SelectedPageChanged builds the folder tree the first time the
' folder page is entered. OpenPSTFile must succeed first, because FillFolderTree, AddNode and
' btnStart_Click all read the shared PST field. The export runs on the UI thread and calls
' Application.DoEvents, which lets the Cancel button set the Cancelled flag that the loops poll.
Imports Telerik.WinControls.UI
Imports Independentsoft.Pst


Public Class frmPSTImport

    ''' <summary>
    ''' The open PST/OST file used by the tree-building and export methods; OpenPSTFile replaces it
    ''' and ClosePSTFile releases it.
    ''' </summary>
    Dim PST As PstFile
    ''' <summary>
    ''' btnCancel_Click sets this and the export and upload loops poll it. The loops only see the
    ''' click because they call Application.DoEvents.
    ''' </summary>
    Dim Cancelled As Boolean
    ''' <summary>
    ''' Web service proxy that serves both the account list and the message uploads.
    ''' </summary>
    Dim WS As New email2dbwebservices.Email2DBWS
    ''' <summary>
    ''' Accounts from the last btnConnect_Click; each connect replaces the collection.
    ''' </summary>
    Dim DBAccounts As New COLAccounts

    ''' <summary>
    ''' The proxy is pointed at the configured server only when InitSettings returns True. Saved
    ''' credentials are filled in so Connect can be pressed straight away.
    ''' </summary>
    Private Sub frmPSTImport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        If InitSettings() Then
            WS.Url = WebServiceURL + "Email2DBWS.asmx"
        End If

        If EvaluationVersion Then
            lblEvaluation.Visible = True
        End If

        Me.txtWSUserName.Text = My.Settings.WSUserName
        Me.txtWSPassword.Text = My.Settings.WSPassword

    End Sub

    Private Sub RadWizard_Cancel(sender As Object, e As System.EventArgs) Handles RadWizard.Cancel
        ' Errors while closing are ignored so closing the form does not raise.
        On Error Resume Next

        Me.Close()

    End Sub

    Private Sub RadWizard_Finish(sender As System.Object, e As System.EventArgs) Handles RadWizard.Finish
        On Error Resume Next

        Me.Close()

    End Sub

    Private Sub RadWizard_Help(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadWizard.Help

        Help.ShowHelp(Me, AppPath + "Email2DB.chm", HelpNavigator.Topic, "PST_Export_Wizard.htm")

    End Sub

    ''' <summary>
    ''' Checks the page being left, chosen by its header text; setting e.Cancel keeps the wizard on
    ''' the current page. The header strings must match the page headers exactly, or no check runs.
    ''' </summary>
    Private Sub RadWizard_Next(sender As Object, e As WizardCancelEventArgs) Handles RadWizard.Next

        Select Case RadWizard.SelectedPage.Header

            Case Is = "Welcome"
                '*********** WELCOME
            Case Is = "Select Outlook File"
                '*********** SELECT OUTLOOK FILE
                If Me.txtPST.Text.Length = 0 Then
                    MsgBox("Please select an Outlook PST or OST file", MsgBoxStyle.Information, "Email2DB")
                    Me.txtPST.Focus()
                    e.Cancel = True
                    Exit Sub

                End If
                If Not My.Computer.FileSystem.FileExists(Me.txtPST.Text) Then
                    MsgBox("File Not Found", MsgBoxStyle.Exclamation, "Email2DB")
                    Me.txtPST.Focus()
                    e.Cancel = True
                    Exit Sub

                End If
            ' The file is opened when the user leaves this page, so a failed open keeps them here
            ' to pick another file.
            Case Is = "Open PST File"
                '*********** OPEN PST FILE
                If OpenPSTFile() = False Then
                    e.Cancel = True
                End If
            Case Is = "Select Folder"
                '*********** GET FOLDER
                If Me.TreeFolders.SelectedNode Is Nothing Then
                    e.Cancel = True
                    Exit Sub
                End If
                ' A node without a parent is the root mailbox node, which has no Tag holding a
                ' folder Id. Only folders beneath it can be chosen.
                If Me.TreeFolders.SelectedNode.Parent Is Nothing Then
                    e.Cancel = True
                    Exit Sub
                End If

            ' btnStart_Click runs the same checks again, because it reads these controls directly
            ' when exporting.
            Case Is = "Select Email2DB Account"
                '*********** ACCOUNT
                If Me.optFilePickup.IsChecked Then
                    '****************** PICKUP FOLDER
                    If Me.txtFilePickup.Text.Length = 0 Then
                        MsgBox("You must select a File Pickup folder.", MsgBoxStyle.Exclamation, "Email2DB")
                        e.Cancel = True
                        Exit Sub
                    End If
                    If Not My.Computer.FileSystem.DirectoryExists(Me.txtFilePickup.Text) Then
                        MsgBox("File Pickup folder does not exist.", MsgBoxStyle.Exclamation, "Email2DB")
                        e.Cancel = True
                        Exit Sub
                    End If
                Else
                    '****************** EMAIL2DB WEB SERVICES
                    If Me.txtWSUserName.Text.Length = 0 Then
                        MsgBox("You must enter the Email2DB User Name & Password", MsgBoxStyle.Exclamation, "Email2DB")
                        e.Cancel = True
                        Exit Sub

                    End If
                    If Me.cmboAccounts.SelectedItem Is Nothing Then
                        MsgBox("You must select an Account", MsgBoxStyle.Exclamation, "Email2DB")
                        e.Cancel = True
                        Exit Sub
                    End If

                End If
            ' Nothing is checked here; btnStart_Click validates its own inputs.
            Case Is = "Do Export"

        End Select

    End Sub

    Private Sub RadWizard_SelectedPageChanged(sender As System.Object, e As Telerik.WinControls.UI.SelectedPageChangedEventArgs) Handles RadWizard.SelectedPageChanged

        Select Case RadWizard.SelectedPage.Header

            Case Is = "Select Outlook File"
                Me.txtPST.Focus()
            Case Is = "Open PST File"


            Case Is = "Select Folder"
                ' The tree is built only when it is empty. OpenPSTFile clears it, so opening
                ' another file forces a rebuild, while moving back and forth keeps the current
                ' selection.
                If Me.TreeFolders.Nodes.Count = 0 Then
                    FillFolderTree()
                End If

            Case Is = "Select Email2DB Account"
                Me.optWebServices.Focus()

        End Select

    End Sub

    Private Sub btnPST_Click(sender As System.Object, e As System.EventArgs) Handles btnPST.Click

        '************* CHOOSE PST FILE

        If Me.OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtPST.Text = Me.OpenFileDialog.FileName
        End If

    End Sub

    Private Sub btnChoose_Click(sender As System.Object, e As System.EventArgs) Handles btnChoose.Click

        '******************* CHOOSE PICKUP FOLDER

        If Me.FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            Me.txtFilePickup.Text = Me.FolderBrowserDialog.SelectedPath
        End If

    End Sub


    ''' <summary>
    ''' Fetches the account list for the entered credentials and fills the combo. Each item's Tag
    ''' holds the AccountID that btnStart_Click sends with every upload. Both the success path and
    ''' the Catch path restore the button and the cursor.
    ''' </summary>
    Private Sub btnConnect_Click(sender As System.Object, e As System.EventArgs) Handles btnConnect.Click

        Try

            If Me.txtWSUserName.Text.Length = 0 Then
                MsgBox("You must enter the Email2DB User Name & Password", MsgBoxStyle.Exclamation, "Email2DB")

                Exit Sub

            End If
            Me.btnConnect.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Repaints the disabled button and the wait cursor before the blocking web call.
            Application.DoEvents()

            Me.cmboAccounts.Items.Clear()

            DBAccounts = New COLAccounts

            ' The returned XML is handed to the collection, which is then enumerated as clsAccount
            ' items.
            DBAccounts.XML = WS.GetAccountsXML(Me.txtWSUserName.Text, Me.txtWSPassword.Text)

            For Each oAcc As clsAccount In DBAccounts

                Dim oitem As New RadListDataItem
                oitem.Tag = oAcc.AccountID
                oitem.Text = oAcc.Name
                ' Accounts with an empty name are left out of the list.
                If oAcc.Name.Length > 0 Then
                    Me.cmboAccounts.Items.Add(oitem)
                End If

            Next

            ' Selects the first account so the account page check passes without a manual choice.
            If Me.cmboAccounts.Items.Count > 0 Then
                Me.cmboAccounts.Items(0).Selected = True

            End If

            Me.btnConnect.Enabled = True
            Me.Cursor = Cursors.Arrow

            Me.cmboAccounts.Visible = True

        Catch ex As Exception
            Me.btnConnect.Enabled = True
            Me.Cursor = Cursors.Arrow
            MsgBox("Error Connecting: " + Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "Email2DB")
        End Try

    End Sub


    ''' <summary>
    ''' Exports each message item in the selected folder, 100 items per batch, and writes each one
    ''' as an .eml file named by delivery time and item Id. In pickup mode the files stay in the
    ''' chosen folder. In web service mode they go to a scratch folder, are uploaded one by one in
    ''' file name order, and are deleted. The progress bar's Value1 starts at 1 and counts handled
    ''' messages, so Value1 - 1 is the number reported at the end.
    ''' </summary>
    Private Sub btnStart_Click(sender As System.Object, e As System.EventArgs) Handles btnStart.Click

        Dim Filename As String
        Dim PickupFolder As String
        Dim AccountID As String

        Dim FolderMessages As String

        Try


            If Me.TreeFolders.SelectedNode Is Nothing Then
                Exit Sub

            End If

            lblProgress.Text = "Opening Folder..."
            Me.btnStart.Enabled = False
            Application.DoEvents()

            ' The node's Tag holds the folder Id that AddNode stored.
            Dim objFolder As Independentsoft.Pst.Folder = PST.GetFolder(Me.TreeFolders.SelectedNode.Tag)

            PickupFolder = txtFilePickup.Text
            AccountID = ""
            FolderMessages = ""

            If Me.optFilePickup.IsChecked = True Then

                If PickupFolder.Length = 0 Then
                    MsgBox("You must select a File Pickup folder.", MsgBoxStyle.Exclamation, "Email2DB")
                    Me.btnStart.Enabled = True
                    Exit Sub
                End If
                If Not My.Computer.FileSystem.DirectoryExists(PickupFolder) Then
                    MsgBox("File Pickup folder does not exist.", MsgBoxStyle.Exclamation, "Email2DB")
                    Me.btnStart.Enabled = True
                    Exit Sub
                End If
                ' Adds a trailing backslash because file names are joined by plain string
                ' concatenation; for example, C:\Mail becomes C:\Mail\.
                If Mid(PickupFolder, PickupFolder.Length, 1) <> "\" Then
                    PickupFolder = PickupFolder + "\"
                End If
                If MsgBox("Save " + objFolder.ItemCount.ToString + " Messages From " + objFolder.DisplayName + " To " + PickupFolder + "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Email2DB") <> MsgBoxResult.Yes Then
                    Me.btnStart.Enabled = True
                    Exit Sub

                End If

                FolderMessages = PickupFolder

            Else

                '*************** WEB SERVICES
                If Me.txtWSUserName.Text.Length = 0 Then
                    MsgBox("You must enter the Email2DB User Name & Password", MsgBoxStyle.Exclamation, "Email2DB")
                    Me.btnStart.Enabled = True
                    Exit Sub

                End If
                If Me.cmboAccounts.SelectedItem Is Nothing Then
                    MsgBox("You must select an Account", MsgBoxStyle.Exclamation, "Email2DB")
                    Me.btnStart.Enabled = True
                    Exit Sub

                End If

                Dim Item As RadListDataItem = Me.cmboAccounts.SelectedItem
                AccountID = Item.Tag

                ' An account with an empty Id is refused without a message.
                If AccountID.Length = 0 Then

                    Me.btnStart.Enabled = True
                    Exit Sub
                End If

                ' Scratch folder for web service mode. Old .eml files are deleted first so files
                ' from earlier runs do not build up.
                FolderMessages = Application.UserAppDataPath + "\Email2DBPstImportWizard\"
                If Not My.Computer.FileSystem.DirectoryExists(FolderMessages) Then
                    My.Computer.FileSystem.CreateDirectory(FolderMessages)

                Else
                    '*************** KILL OLD EML FILES
                    For Each File As String In My.Computer.FileSystem.GetFiles(FolderMessages, FileIO.SearchOption.SearchTopLevelOnly, "*.eml")
                        My.Computer.FileSystem.DeleteFile(File)
                    Next

                End If

            End If

            ' Credentials are saved on every start, in either mode, and are filled in again on the
            ' next load.
            My.Settings.WSUserName = Me.txtWSUserName.Text
            My.Settings.WSPassword = Me.txtWSPassword.Text
            My.Settings.Save()

            Cancelled = False

            Me.btnCancel.Visible = True

            Me.lblProgress.Visible = True
            Me.ProgressBar.Visible = True

            Me.ProgressBar.Minimum = 0
            ' Maximum is ItemCount + 1 because Value1 starts at 1; for example, 250 items give a
            ' range of 1 to 251. The guards below keep Value1 inside that range.
            Me.ProgressBar.Maximum = objFolder.ItemCount + 1
            Me.ProgressBar.Value1 = 1

            Me.btnStart.Enabled = False
            Me.lblProgress.Text = "Saving Items..."

            Application.DoEvents()


            ' SortedList keeps the file names in order, and each name starts with yyyyMMddHHmmss,
            ' so uploads go oldest first.
            Dim Store As New SortedList

            ' Reads the folder in passes of 100; for example, 250 items give passes starting at 0,
            ' 100 and 200.
            For MainCount As Integer = 0 To objFolder.ItemCount - 1 Step 100

                Me.lblProgress.Text = "Reading Folder Items..."
                Application.DoEvents()

                Dim ItemCollection As ItemCollection = objFolder.GetItems(MainCount, MainCount + 100, True)

                For count As Integer = 0 To ItemCollection.Count - 1

                    ' Only Message items are exported and counted; other item types are skipped.
                    If TypeOf ItemCollection(count) Is Message Then

                        Dim ReceivedDate As Date = ItemCollection(count).MessageDeliveryTime
                        Me.lblProgress.Text = "Exporting Message " + Me.ProgressBar.Value1.ToString + ": " + Format(ReceivedDate, "Long Date") + " " + Format(ReceivedDate, "HH:mm:ss") + vbCrLf + ItemCollection(count).Subject
                        Application.DoEvents()

                        ' The 14-digit timestamp prefix makes the names sort by time, and the item
                        ' Id follows it.
                        Dim MsgFileName As String = Format(ReceivedDate, "yyyyMMddHHmmss") & "_" & ItemCollection(count).Id & ".eml"

                        ItemCollection(count).GetMessageFile.ConvertToMimeMessage.Save(FolderMessages + MsgFileName, True)

                        ' Only web service mode collects names for the upload pass; in pickup mode
                        ' the files stay where they are for the pickup account.
                        If Me.optWebServices.IsChecked = True Then
                            '********** ADD MESSAGE TO POST COLLECTION
                            Store.Add(MsgFileName, MsgFileName)

                        End If

                        If Me.ProgressBar.Value1 < Me.ProgressBar.Maximum Then
                            Me.ProgressBar.Value1 += 1
                        End If

                    End If

                    If Cancelled Then
                        Exit For
                    End If

                    ' Evaluation mode stops after 10 messages: Value1 becomes 11 after the tenth
                    ' message, which exceeds 10.
                    If EvaluationVersion Then
                        If Me.ProgressBar.Value1 > 10 Then
                            Exit For
                        End If

                    End If

                Next

                ' Cancel and the evaluation cap must also end the batch loop, because Exit For
                ' above leaves only the inner loop.
                If Cancelled Then Exit For

                If EvaluationVersion Then
                    If Me.ProgressBar.Value1 > 10 Then
                        Exit For

                    End If

                End If

            Next

            If Me.optWebServices.IsChecked = True Then
                '************ WEB SERVICES SAVE
                Dim EMLContents As String = ""
                Dim EMLData As String = ""
                Dim EMLHeaders As String = ""
                Dim pos As Integer = 0
                Dim WSUser As String = Me.txtWSUserName.Text
                Dim WSPassword As String = Me.txtWSPassword.Text

                ' Progress restarts at 1 so this pass counts processed uploads.
                Me.ProgressBar.Value1 = 1

                For count As Integer = 0 To Store.Count - 1
                    Filename = Store.GetKey(count)
                    Me.lblProgress.Text = "Uploading Message " + Me.ProgressBar.Value1.ToString + ": " + Filename
                    Application.DoEvents()


                    '*************** READ FILE DATA
                    EMLData = My.Computer.FileSystem.ReadAllText(FolderMessages + Filename)

                    '*************** PARSE WHERE HEADERS END AND THE DATA STARTS
                    pos = InStr(EMLData, vbCrLf + vbCrLf)
                    EMLHeaders = ""
                    ' If there is no blank line, the headers stay empty and the whole file is sent
                    ' as data.
                    If pos > 0 Then
                        '************** IF WE FIND HEADERS & DATA THEN SPLIT THEM
                        EMLHeaders = Mid(EMLData, 1, pos - 1)
                        ' Example: "A: b" + CRLF CRLF + "Body" gives pos 5, headers "A: b"
                        ' (characters 1 to 4), and data from character 9, "Body", skipping the
                        ' four separator characters.
                        EMLData = Mid(EMLData, pos + 4)

                    End If

                    ' A message whose data is empty after the split is not sent, but its file is
                    ' still deleted and it is still counted.
                    If EMLData.Length > 0 Then
                        EMLContents = WS.AddMessageAndHeaders(WSUser, WSPassword, AccountID, "", EMLData, EMLHeaders)
                        EMLData = ""

                    End If

                    ' Each file is removed after its upload. If the service throws, the remaining
                    ' files stay until the next run's cleanup.
                    My.Computer.FileSystem.DeleteFile(FolderMessages + Filename)

                    If Me.ProgressBar.Value1 < Me.ProgressBar.Maximum Then
                        Me.ProgressBar.Value1 += 1
                    End If

                    ' Cancelling stops further uploads, and files not yet sent stay in the scratch
                    ' folder.
                    If Cancelled Then Exit For

                Next

            End If

            ' Value1 - 1 is the number of exported messages in pickup mode, or of processed
            ' uploads in web service mode.
            Me.lblProgress.Text = "Complete. Exported " + (Me.ProgressBar.Value1 - 1).ToString + " Messages"
            Me.btnCancel.Visible = False
            Me.btnStart.Enabled = False
            ' Back is disabled along with Start, so a finished export cannot be run again from
            ' earlier pages.
            Me.RadWizard.BackButton.Enabled = False

            If Me.optFilePickup.IsChecked = True Then
                MsgBox("Saved " + (Me.ProgressBar.Value1 - 1).ToString + " Messages To " + PickupFolder + ". You can now use the Email2DB File Pickup Account type to read and process these messages.", MsgBoxStyle.Information, "Email2DB")

            Else
                MsgBox("Uploaded " + (Me.ProgressBar.Value1 - 1).ToString + " Messages To Email2DB Web Services For Account " + Me.cmboAccounts.SelectedItem.Text, MsgBoxStyle.Information, "Email2DB")

            End If

        Catch ex As Exception
            ' Start is enabled again so the export can be retried; files already written are left
            ' in place.
            Me.btnCancel.Visible = False
            Me.btnStart.Enabled = True
            MsgBox("System Error: " + Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "Email2DB")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the file named in txtPST into PST and returns True on success. Next is disabled during
    ''' the open so the wizard cannot move on meanwhile. A successful open clears the tree so the
    ''' folder page rebuilds it from the new file.
    ''' </summary>
    Private Function OpenPSTFile() As Boolean
        Try

            lblOpening.Visible = True
            Application.DoEvents()

            RadWizard.NextButton.Enabled = False

            Me.Cursor = Cursors.WaitCursor

            ' Releases any previously opened file before the field is replaced.
            ClosePSTFile()

            PST = New PstFile(Me.txtPST.Text)
            OpenPSTFile = True

            Me.Cursor = Cursors.Arrow
            RadWizard.NextButton.Enabled = True
            lblOpening.Visible = False
            Me.TreeFolders.Nodes.Clear()


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("Error Opening PST File " + Me.txtPST.Text + ":" + Err.Description, MsgBoxStyle.Exclamation, "Email2DB")
            OpenPSTFile = False
            RadWizard.NextButton.Enabled = True
            lblOpening.Visible = False
        End Try

    End Function

    Private Sub ClosePSTFile()
        ' Errors are ignored, so the call does no harm when PST is still Nothing at the first
        ' open.
        On Error Resume Next

        PST.Close()
        PST = Nothing

    End Sub

    ''' <summary>
    ''' Builds the tree from the open file. It adds a root node keyed by the root folder Id, then
    ''' places each folder from GetFolders(True) through AddFolder and AddNode. Next is disabled
    ''' while reading and enabled again in both the success and error paths.
    ''' </summary>
    Private Sub FillFolderTree()
        Try


            Me.TreeFolders.Nodes.Clear()
            Me.TreeFolders.ImageList = Me.ImageList1
            Me.TreeFolders.CheckBoxes = False
            Me.TreeFolders.Enabled = False
            Me.lblFolderRead.Visible = True
            Me.Cursor = Cursors.WaitCursor
            RadWizard.NextButton.Enabled = False
            Application.DoEvents()

            Dim Folders As FolderCollection
            Dim Title As String

            ' A path containing .ost, compared without regard to case, is read from Root; any
            ' other path is read from MailboxRoot.
            If InStr(Me.txtPST.Text, ".ost", CompareMethod.Text) = 0 Then
                '************ PROCURE FOLDERS FOR PSTS
                Folders = PST.MailboxRoot.GetFolders(True)
                ' Uses the file path as the title when the root has no display name.
                If String.IsNullOrEmpty(PST.MailboxRoot.DisplayName) Then
                    Title = Me.txtPST.Text
                Else
                    Title = PST.MailboxRoot.DisplayName
                End If
                ' The root node gets a key but no Tag, which is why RadWizard_Next refuses it as a
                ' selection.
                Me.TreeFolders.Nodes.Add(PST.MailboxRoot.Id, Title)
            Else
                '************** PROCURE OST FOLDERS
                Folders = PST.Root.GetFolders(True)
                If String.IsNullOrEmpty(PST.Root.DisplayName) Then
                    Title = Me.txtPST.Text
                Else
                    Title = PST.Root.DisplayName
                End If
                Me.TreeFolders.Nodes.Add(PST.Root.Id, Title)
            End If

            For f As Integer = 0 To Folders.Count - 1
                AddFolder(Folders(f))
            Next

            If Me.TreeFolders.Nodes.Count > 0 Then Me.TreeFolders.Enabled = True

            Me.lblFolderRead.Visible = False
            Me.Cursor = Cursors.Arrow
            RadWizard.NextButton.Enabled = True

        Catch ex As Exception
            If Me.TreeFolders.Nodes.Count > 0 Then Me.TreeFolders.Enabled = True
            Me.lblFolderRead.Visible = False
            Me.Cursor = Cursors.Arrow
            RadWizard.NextButton.Enabled = True
            MsgBox("Error Filling Folder Tree: " + Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "Email2DB")
        End Try


    End Sub

    ''' <summary>
    ''' Lists only folders whose container class is empty or IPF.Note, and shows the item count in
    ''' the node text, for example "Inbox (42)".
    ''' </summary>
    Private Sub AddFolder(ByVal Folder As Independentsoft.Pst.Folder)
        On Error Resume Next

        If Folder.ContainerClass.Length = 0 Or Folder.ContainerClass = "IPF.Note" Then
            AddNode(Folder.Id, Folder.ParentId, Folder.DisplayName + " (" + Folder.ItemCount.ToString + ")")
        End If

    End Sub

    ''' <summary>
    ''' Adds a node keyed by folder ID under the node keyed by ParentID, or renames it if it already
    ''' exists. Each lookup searches the whole tree by key.
    ''' </summary>
    Private Sub AddNode(ByVal ID As String, ByVal ParentID As String, ByVal Text As String)
        Try
            Dim ChildNode As System.Windows.Forms.TreeNode
            Dim ParentNode As System.Windows.Forms.TreeNode

            Dim SelectedNode As System.Windows.Forms.TreeNode = Nothing
            Dim NodeMatches() As System.Windows.Forms.TreeNode = Me.TreeFolders.Nodes.Find(ID, True)


            ' GetUpperBound(0) is -1 for an empty match array, so this branch runs when a node
            ' with this key already exists.
            If NodeMatches.GetUpperBound(0) <> -1 Then

                '********** ALREADY EXISTS SIMPLY RENAME
                ParentNode = NodeMatches(0)
                ParentNode.Text = Text
                '**********
            Else

                NodeMatches = Me.TreeFolders.Nodes.Find(ParentID, True)

                ' If the parent is not in the tree yet, a top-level node keyed by ParentID is
                ' created with the mailbox root's name and image 2; a parent that is found gets
                ' image 1.
                If NodeMatches.GetUpperBound(0) = -1 Then
                    '********** ADD RECORD
                    ParentNode = Me.TreeFolders.Nodes.Add(ParentID, PST.MailboxRoot.DisplayName)
                    ParentNode.ImageIndex = 2

                Else
                    ParentNode = NodeMatches(0)
                    ParentNode.ImageIndex = 1


                End If

                ChildNode = ParentNode.Nodes.Add(ID, Text)
                ' The Tag holds the folder Id that btnStart_Click passes to GetFolder.
                ChildNode.Tag = ID
                ' A folder whose text starts with "inbox", in any case, becomes the default
                ' selection.
                If Mid(ChildNode.Text.ToLower, 1, 5) = "inbox" Then
                    SelectedNode = ChildNode
                End If

            End If

            ' The first matching inbox is selected only if nothing is selected yet, so an existing
            ' selection is kept.
            If Me.TreeFolders.SelectedNode Is Nothing And SelectedNode IsNot Nothing Then
                Me.TreeFolders.SelectedNode = SelectedNode

            End If

            ' Keeps the form responsive while many folders are added.
            Application.DoEvents()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only sets the flag; the running loops stop at their next check, after the current message.
    ''' </summary>
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click

        If MsgBox("Are you sure you want to cancel?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Email2DB") = MsgBoxResult.Yes Then
            Cancelled = True
        End If

    End Sub


End Class
