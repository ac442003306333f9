Imports Microsoft.Win32
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>
''' Test helpers: an install's settings in a registry store of the tests' own, message boxes
''' answered from a timer, and the wizard walked page by page as a user walks it.
''' </summary>
Public Module Wizard
    Public Const SettingsKey As String = "SOFTWARE\\LorlaRo\\Email2DB\\3\\Settings"
    Public ReadOnly Scratch As String = Path.Combine(Path.GetTempPath(), "e2dbtests-" & Process.GetCurrentProcess.Id)
    Public ReadOnly TestData As String
    ''' <summary>
    ''' The text of each message box shown, in order. Each box is answered Yes, or OK when it has
    ''' no Yes button.
    ''' </summary>
    Public Messages As New List(Of String)
    Private Answerer As Timer

    Sub New()
        Directory.CreateDirectory(Scratch)
        ' Mono reads these at first use, so the tests' store and settings stay their own.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Scratch, "registry"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Scratch, "data"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Scratch, "config"))
        Dim Dir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(Dir, "Email2DBPSTExport.sln"))
            Dir = Path.GetDirectoryName(Dir.TrimEnd("/"c))
        Loop
        TestData = Path.Combine(Dir, "tests", "testdata", "package", "example", "testdata")
    End Sub

    Public ReadOnly Property EnronPST As String
        Get
            Return Path.Combine(TestData, "enron.pst")
        End Get
    End Property

    Public ReadOnly Property TestOST As String
        Get
            Return Path.Combine(TestData, "pstextractortest@outlook.com.ost")
        End Get
    End Property

    ''' <summary>
    ''' Writes an unregistered file-based install: no serial number, so an evaluation version.
    ''' </summary>
    Public Sub UseInstall(Optional WebServicesURL As String = "http://127.0.0.1:9/")
        Dim Key As RegistryKey = Registry.LocalMachine.CreateSubKey(SettingsKey)
        Key.SetValue("DBType", "NONE")
        Key.SetValue("DDFPath", Path.Combine(Scratch, "ddf"))
        Key.SetValue("RootPath", Path.Combine(Scratch, "root"))
        Key.SetValue("RemoteWebServicesURL", WebServicesURL)
        Key.Close()
    End Sub

    Public Function OpenWizard(Optional WebServicesURL As String = "http://127.0.0.1:9/") As frmPSTImport
        UseInstall(WebServicesURL)
        Messages.Clear()
        If Answerer Is Nothing Then
            Answerer = New Timer With {.Interval = 20}
            AddHandler Answerer.Tick, AddressOf AnswerMessageBox
        End If
        Answerer.Start()
        Dim Form As New frmPSTImport
        Form.Show()
        Application.DoEvents()
        Return Form
    End Function

    Private Sub AnswerMessageBox(sender As Object, e As EventArgs)
        For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList
            If Box.GetType.Name = "MessageBoxForm" AndAlso Box.Visible Then
                Messages.Add(Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box))
                If Box.Controls.Cast(Of Control).Any(Function(c) c.Text = "Yes") Then
                    Box.DialogResult = DialogResult.Yes
                Else
                    Box.DialogResult = DialogResult.OK
                End If
            End If
        Next
    End Sub

    Public Sub ClickNext(Form As frmPSTImport)
        Form.RadWizard.NextButton.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicks one of the wizard's own buttons (Back, Next, Finish, Cancel, Help), not a page's.
    ''' </summary>
    Public Sub ClickWizardButton(Form As frmPSTImport, Text As String)
        Dim Pages As Control() = {Form.Panel2, Form.Panel3, Form.Panel4, Form.Panel5, Form.Panel6, Form.Panel7}
        Dim Find As Func(Of Control, Button) = Function(Parent As Control)
                                                   For Each c As Control In Parent.Controls
                                                       If Pages.Contains(c) Then Continue For
                                                       If TypeOf c Is Button AndAlso c.Text = Text Then Return c
                                                       Dim Found As Button = Find(c)
                                                       If Found IsNot Nothing Then Return Found
                                                   Next
                                                   Return Nothing
                                               End Function
        Find(Form.RadWizard).PerformClick()
        Application.DoEvents()
    End Sub

    Public Function CurrentPage(Form As frmPSTImport) As String
        Return Form.RadWizard.SelectedPage.Header
    End Function

    ''' <summary>
    ''' Walks from Welcome to the Select Folder page with the given file, as a user does.
    ''' </summary>
    Public Function OpenFile(FileName As String, Optional WebServicesURL As String = "http://127.0.0.1:9/") As frmPSTImport
        Dim Form As frmPSTImport = OpenWizard(WebServicesURL)
        ClickNext(Form)
        Form.txtPST.Text = FileName
        ClickNext(Form)
        ClickNext(Form)
        Return Form
    End Function

    Public Function FindNode(Form As frmPSTImport, Name As String) As TreeNode
        Return AllNodes(Form.TreeFolders.Nodes).First(Function(n) n.Text.StartsWith(Name & " ("))
    End Function

    Public Function AllNodes(Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return Nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>
    ''' Selects the named folder and moves on to the destination page.
    ''' </summary>
    Public Sub PickFolder(Form As frmPSTImport, Name As String)
        Form.TreeFolders.SelectedNode = FindNode(Form, Name)
        ClickNext(Form)
    End Sub

    ''' <summary>
    ''' Clicks the export's Cancel button as soon as it shows; its question is answered Yes.
    ''' </summary>
    Public Sub CancelWhenShown(Form As frmPSTImport)
        Dim Canceller As New Timer With {.Interval = 1}
        AddHandler Canceller.Tick, Sub()
                                       If Form.btnCancel.Visible Then
                                           Canceller.Stop()
                                           Form.btnCancel.PerformClick()
                                       End If
                                   End Sub
        Canceller.Start()
    End Sub

    Public Function NewFolder(Name As String) As String
        Dim Folder As String = Path.Combine(Scratch, Name & "-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function
End Module
