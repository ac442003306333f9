<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPSTImport
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPSTImport))
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.RadWizard = New Telerik.WinControls.UI.RadWizard()
        Me.WizardCompletionPage1 = New Telerik.WinControls.UI.WizardCompletionPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnCancel = New Telerik.WinControls.UI.RadButton()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel()
        Me.btnStart = New Telerik.WinControls.UI.RadButton()
        Me.ProgressBar = New Telerik.WinControls.UI.RadProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnPST = New Telerik.WinControls.UI.RadButton()
        Me.txtPST = New Telerik.WinControls.UI.RadTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lblOpening = New System.Windows.Forms.Label()
        Me.txtPassword = New Telerik.WinControls.UI.RadTextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.lblFolderRead = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TreeFolders = New System.Windows.Forms.TreeView()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.cmboAccounts = New Telerik.WinControls.UI.RadDropDownList()
        Me.btnConnect = New Telerik.WinControls.UI.RadButton()
        Me.lblAccount = New Telerik.WinControls.UI.RadLabel()
        Me.txtWSPassword = New Telerik.WinControls.UI.RadTextBox()
        Me.txtWSUserName = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel6 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel5 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.btnChoose = New Telerik.WinControls.UI.RadButton()
        Me.txtFilePickup = New Telerik.WinControls.UI.RadTextBox()
        Me.optFilePickup = New Telerik.WinControls.UI.RadRadioButton()
        Me.optWebServices = New Telerik.WinControls.UI.RadRadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.WizardWelcomePage1 = New Telerik.WinControls.UI.WizardWelcomePage()
        Me.WizardPage1 = New Telerik.WinControls.UI.WizardPage()
        Me.WizardPage2 = New Telerik.WinControls.UI.WizardPage()
        Me.WizardPage3 = New Telerik.WinControls.UI.WizardPage()
        Me.WizardPage4 = New Telerik.WinControls.UI.WizardPage()
        Me.lblEvaluation = New System.Windows.Forms.Label()
        CType(Me.RadWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadWizard.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.btnPST, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPST, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        CType(Me.cmboAccounts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnConnect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWSPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWSUserName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnChoose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilePickup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optFilePickup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optWebServices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FolderBrowserDialog
        '
        Me.FolderBrowserDialog.Description = "Select Email2DB File Pickup Folder"
        Me.FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "pst"
        Me.OpenFileDialog.Filter = "Outlook PST Files|*.pst|Outlook OST Files|*.ost|All Files|*.*"
        Me.OpenFileDialog.Title = "Select Outlook PST/OST File"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "InboxSubFolder.ico")
        Me.ImageList1.Images.SetKeyName(1, "Inbox.ico")
        '
        'RadWizard
        '
        Me.RadWizard.CompletionPage = Me.WizardCompletionPage1
        Me.RadWizard.Controls.Add(Me.Panel2)
        Me.RadWizard.Controls.Add(Me.Panel3)
        Me.RadWizard.Controls.Add(Me.Panel4)
        Me.RadWizard.Controls.Add(Me.Panel5)
        Me.RadWizard.Controls.Add(Me.Panel6)
        Me.RadWizard.Controls.Add(Me.Panel7)
        Me.RadWizard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadWizard.HideCompletionImage = True
        Me.RadWizard.Location = New System.Drawing.Point(0, 0)
        Me.RadWizard.Mode = Telerik.WinControls.UI.WizardMode.Aero
        Me.RadWizard.Name = "RadWizard"
        Me.RadWizard.PageHeaderIcon = CType(resources.GetObject("RadWizard.PageHeaderIcon"), System.Drawing.Image)
        Me.RadWizard.Pages.Add(Me.WizardWelcomePage1)
        Me.RadWizard.Pages.Add(Me.WizardPage1)
        Me.RadWizard.Pages.Add(Me.WizardPage2)
        Me.RadWizard.Pages.Add(Me.WizardPage3)
        Me.RadWizard.Pages.Add(Me.WizardPage4)
        Me.RadWizard.Pages.Add(Me.WizardCompletionPage1)
        Me.RadWizard.Size = New System.Drawing.Size(710, 456)
        Me.RadWizard.TabIndex = 28
        Me.RadWizard.Text = "Email2DB Outlook PSL Export Wizard"
        Me.RadWizard.WelcomeImage = CType(resources.GetObject("RadWizard.WelcomeImage"), System.Drawing.Image)
        Me.RadWizard.WelcomePage = Me.WizardWelcomePage1
        '
        'WizardCompletionPage1
        '
        Me.WizardCompletionPage1.ContentArea = Me.Panel4
        Me.WizardCompletionPage1.Header = "Do Export"
        Me.WizardCompletionPage1.Name = "WizardCompletionPage1"
        Me.WizardCompletionPage1.Title = "Do Export"
        Me.WizardCompletionPage1.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.Add(Me.btnCancel)
        Me.Panel4.Controls.Add(Me.RadLabel2)
        Me.Panel4.Controls.Add(Me.btnStart)
        Me.Panel4.Controls.Add(Me.ProgressBar)
        Me.Panel4.Controls.Add(Me.lblProgress)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Location = New System.Drawing.Point(0, 41)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(710, 367)
        Me.Panel4.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(571, 165)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(127, 26)
        Me.btnCancel.TabIndex = 34
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.Visible = False
        '
        'RadLabel2
        '
        Me.RadLabel2.AutoSize = True
        Me.RadLabel2.Location = New System.Drawing.Point(25, 50)
        Me.RadLabel2.Name = "RadLabel2"
        Me.RadLabel2.Size = New System.Drawing.Size(103, 18)
        Me.RadLabel2.TabIndex = 33
        Me.RadLabel2.Text = "Click Start To Begin"
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(25, 74)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(127, 26)
        Me.btnStart.TabIndex = 32
        Me.btnStart.Text = "Start"
        '
        'ProgressBar
        '
        Me.ProgressBar.Location = New System.Drawing.Point(25, 124)
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Size = New System.Drawing.Size(673, 27)
        Me.ProgressBar.TabIndex = 31
        Me.ProgressBar.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress.Location = New System.Drawing.Point(22, 165)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(543, 59)
        Me.lblProgress.TabIndex = 29
        Me.lblProgress.Text = "Exporting Messages"
        Me.lblProgress.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(15, 15)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(106, 13)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Step 5: Start Export"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.lblEvaluation)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(165, 41)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(545, 367)
        Me.Panel2.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(27, 324)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(236, 22)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Click Next to proceed."
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(15, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(530, 22)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Welcome To The Email2DB Outlook PST Export Wizard"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(27, 72)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(506, 22)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Any Outlook 97, 2002, 2003, 2007, 2010, 2013 PST/OST File can be read."
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.email2dbv3logo
        Me.PictureBox1.Location = New System.Drawing.Point(322, 305)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(223, 58)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(27, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(506, 22)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Use this Wizard to read any Outlook PST or OST file to export the messages to Ema" & _
    "il2DB."
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.Controls.Add(Me.btnPST)
        Me.Panel3.Controls.Add(Me.txtPST)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Location = New System.Drawing.Point(0, 41)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(710, 367)
        Me.Panel3.TabIndex = 1
        '
        'btnPST
        '
        Me.btnPST.Location = New System.Drawing.Point(637, 66)
        Me.btnPST.Name = "btnPST"
        Me.btnPST.Size = New System.Drawing.Size(61, 20)
        Me.btnPST.TabIndex = 20
        Me.btnPST.Text = "Choose"
        '
        'txtPST
        '
        Me.txtPST.Location = New System.Drawing.Point(28, 66)
        Me.txtPST.Name = "txtPST"
        Me.txtPST.Size = New System.Drawing.Size(590, 20)
        Me.txtPST.TabIndex = 19
        Me.txtPST.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(25, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "File Path:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(315, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Select Outlook 97, 2002, 2003, 2007, 2010, 2013 PST/OST File"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.lblOpening)
        Me.Panel5.Controls.Add(Me.txtPassword)
        Me.Panel5.Controls.Add(Me.Label5)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Location = New System.Drawing.Point(0, 41)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(710, 367)
        Me.Panel5.TabIndex = 3
        '
        'lblOpening
        '
        Me.lblOpening.AutoSize = True
        Me.lblOpening.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpening.Location = New System.Drawing.Point(562, 336)
        Me.lblOpening.Name = "lblOpening"
        Me.lblOpening.Size = New System.Drawing.Size(136, 13)
        Me.lblOpening.TabIndex = 22
        Me.lblOpening.Text = "Opening File Please Wait"
        Me.lblOpening.Visible = False
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(28, 66)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(241, 20)
        Me.txtPassword.TabIndex = 21
        Me.txtPassword.TabStop = False
        Me.txtPassword.Text = "RadTextBox1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(15, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Enter A Password"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(25, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(125, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Password (If Required):"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.White
        Me.Panel6.Controls.Add(Me.lblFolderRead)
        Me.Panel6.Controls.Add(Me.Label7)
        Me.Panel6.Controls.Add(Me.TreeFolders)
        Me.Panel6.Location = New System.Drawing.Point(0, 41)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(710, 367)
        Me.Panel6.TabIndex = 4
        '
        'lblFolderRead
        '
        Me.lblFolderRead.AutoSize = True
        Me.lblFolderRead.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderRead.Location = New System.Drawing.Point(545, 15)
        Me.lblFolderRead.Name = "lblFolderRead"
        Me.lblFolderRead.Size = New System.Drawing.Size(153, 13)
        Me.lblFolderRead.TabIndex = 30
        Me.lblFolderRead.Text = "Reading Folders Please Wait"
        Me.lblFolderRead.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFolderRead.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(15, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(232, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Select The Folder To Export Messages From"
        '
        'TreeFolders
        '
        Me.TreeFolders.CheckBoxes = True
        Me.TreeFolders.Enabled = False
        Me.TreeFolders.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeFolders.HideSelection = False
        Me.TreeFolders.Location = New System.Drawing.Point(18, 31)
        Me.TreeFolders.Name = "TreeFolders"
        Me.TreeFolders.Size = New System.Drawing.Size(680, 319)
        Me.TreeFolders.TabIndex = 28
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.White
        Me.Panel7.Controls.Add(Me.cmboAccounts)
        Me.Panel7.Controls.Add(Me.btnConnect)
        Me.Panel7.Controls.Add(Me.lblAccount)
        Me.Panel7.Controls.Add(Me.txtWSPassword)
        Me.Panel7.Controls.Add(Me.txtWSUserName)
        Me.Panel7.Controls.Add(Me.RadLabel6)
        Me.Panel7.Controls.Add(Me.RadLabel5)
        Me.Panel7.Controls.Add(Me.RadLabel3)
        Me.Panel7.Controls.Add(Me.RadLabel1)
        Me.Panel7.Controls.Add(Me.btnChoose)
        Me.Panel7.Controls.Add(Me.txtFilePickup)
        Me.Panel7.Controls.Add(Me.optFilePickup)
        Me.Panel7.Controls.Add(Me.optWebServices)
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Location = New System.Drawing.Point(0, 41)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(710, 367)
        Me.Panel7.TabIndex = 5
        '
        'cmboAccounts
        '
        Me.cmboAccounts.Location = New System.Drawing.Point(176, 197)
        Me.cmboAccounts.Name = "cmboAccounts"
        Me.cmboAccounts.Size = New System.Drawing.Size(216, 20)
        Me.cmboAccounts.TabIndex = 36
        Me.cmboAccounts.Visible = False
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(176, 162)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(216, 20)
        Me.btnConnect.TabIndex = 37
        Me.btnConnect.Text = "Connect"
        '
        'lblAccount
        '
        Me.lblAccount.AutoSize = True
        Me.lblAccount.Location = New System.Drawing.Point(39, 197)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(105, 18)
        Me.lblAccount.TabIndex = 35
        Me.lblAccount.Text = "Upload To Account:"
        Me.lblAccount.Visible = False
        '
        'txtWSPassword
        '
        Me.txtWSPassword.Location = New System.Drawing.Point(176, 136)
        Me.txtWSPassword.Name = "txtWSPassword"
        Me.txtWSPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtWSPassword.Size = New System.Drawing.Size(216, 20)
        Me.txtWSPassword.TabIndex = 34
        Me.txtWSPassword.TabStop = False
        '
        'txtWSUserName
        '
        Me.txtWSUserName.Location = New System.Drawing.Point(176, 110)
        Me.txtWSUserName.Name = "txtWSUserName"
        Me.txtWSUserName.Size = New System.Drawing.Size(216, 20)
        Me.txtWSUserName.TabIndex = 33
        Me.txtWSUserName.TabStop = False
        '
        'RadLabel6
        '
        Me.RadLabel6.AutoSize = True
        Me.RadLabel6.Location = New System.Drawing.Point(39, 136)
        Me.RadLabel6.Name = "RadLabel6"
        Me.RadLabel6.Size = New System.Drawing.Size(56, 18)
        Me.RadLabel6.TabIndex = 32
        Me.RadLabel6.Text = "Password:"
        '
        'RadLabel5
        '
        Me.RadLabel5.AutoSize = True
        Me.RadLabel5.Location = New System.Drawing.Point(39, 110)
        Me.RadLabel5.Name = "RadLabel5"
        Me.RadLabel5.Size = New System.Drawing.Size(64, 18)
        Me.RadLabel5.TabIndex = 31
        Me.RadLabel5.Text = "User Name:"
        '
        'RadLabel3
        '
        Me.RadLabel3.AutoSize = True
        Me.RadLabel3.Location = New System.Drawing.Point(25, 50)
        Me.RadLabel3.Name = "RadLabel3"
        Me.RadLabel3.Size = New System.Drawing.Size(316, 18)
        Me.RadLabel3.TabIndex = 30
        Me.RadLabel3.Text = "Select how you want to send exported messages to Email2DB:"
        '
        'RadLabel1
        '
        Me.RadLabel1.AutoSize = True
        Me.RadLabel1.Location = New System.Drawing.Point(39, 272)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(96, 18)
        Me.RadLabel1.TabIndex = 29
        Me.RadLabel1.Text = "File Pickup Folder:"
        '
        'btnChoose
        '
        Me.btnChoose.Location = New System.Drawing.Point(637, 296)
        Me.btnChoose.Name = "btnChoose"
        Me.btnChoose.Size = New System.Drawing.Size(61, 20)
        Me.btnChoose.TabIndex = 28
        Me.btnChoose.Text = "Choose"
        '
        'txtFilePickup
        '
        Me.txtFilePickup.Location = New System.Drawing.Point(39, 296)
        Me.txtFilePickup.Name = "txtFilePickup"
        Me.txtFilePickup.Size = New System.Drawing.Size(592, 20)
        Me.txtFilePickup.TabIndex = 27
        Me.txtFilePickup.TabStop = False
        '
        'optFilePickup
        '
        Me.optFilePickup.AutoSize = True
        Me.optFilePickup.Location = New System.Drawing.Point(25, 248)
        Me.optFilePickup.Name = "optFilePickup"
        Me.optFilePickup.Size = New System.Drawing.Size(274, 18)
        Me.optFilePickup.TabIndex = 26
        Me.optFilePickup.Text = "Save To A File Pickup Folder For Email2DB To Read"
        '
        'optWebServices
        '
        Me.optWebServices.AutoSize = True
        Me.optWebServices.Location = New System.Drawing.Point(25, 86)
        Me.optWebServices.Name = "optWebServices"
        Me.optWebServices.Size = New System.Drawing.Size(196, 18)
        Me.optWebServices.TabIndex = 25
        Me.optWebServices.TabStop = True
        Me.optWebServices.Text = "Post To Email2DB Via Web Services"
        Me.optWebServices.ToggleState = Telerik.WinControls.Enumerations.ToggleState.[On]
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(15, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(257, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Select Email2DB Account Or File Pickup Location"
        '
        'WizardWelcomePage1
        '
        Me.WizardWelcomePage1.ContentArea = Me.Panel2
        Me.WizardWelcomePage1.Header = "Welcome"
        Me.WizardWelcomePage1.Name = "WizardWelcomePage1"
        Me.WizardWelcomePage1.Title = "Email2DB PST Export Wizard"
        Me.WizardWelcomePage1.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'WizardPage1
        '
        Me.WizardPage1.ContentArea = Me.Panel3
        Me.WizardPage1.Header = "Select Outlook File"
        Me.WizardPage1.HeaderVisibility = Telerik.WinControls.ElementVisibility.Hidden
        Me.WizardPage1.Name = "WizardPage1"
        Me.WizardPage1.Title = "Select Outlook File"
        Me.WizardPage1.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'WizardPage2
        '
        Me.WizardPage2.ContentArea = Me.Panel5
        Me.WizardPage2.Header = "Open PST File"
        Me.WizardPage2.Name = "WizardPage2"
        Me.WizardPage2.Title = "Open PST File"
        Me.WizardPage2.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'WizardPage3
        '
        Me.WizardPage3.ContentArea = Me.Panel6
        Me.WizardPage3.Header = "Select Folder"
        Me.WizardPage3.Name = "WizardPage3"
        Me.WizardPage3.Title = "Select Folder"
        Me.WizardPage3.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'WizardPage4
        '
        Me.WizardPage4.ContentArea = Me.Panel7
        Me.WizardPage4.Header = "Select Email2DB Account"
        Me.WizardPage4.Name = "WizardPage4"
        Me.WizardPage4.Title = "Select Email2DB Account"
        Me.WizardPage4.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'lblEvaluation
        '
        Me.lblEvaluation.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvaluation.ForeColor = System.Drawing.Color.Red
        Me.lblEvaluation.Location = New System.Drawing.Point(27, 280)
        Me.lblEvaluation.Name = "lblEvaluation"
        Me.lblEvaluation.Size = New System.Drawing.Size(506, 22)
        Me.lblEvaluation.TabIndex = 10
        Me.lblEvaluation.Text = "Evaluation Version: Only 10 Messages Will Be Exported"
        Me.lblEvaluation.Visible = False
        '
        'frmPSTImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(710, 456)
        Me.Controls.Add(Me.RadWizard)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPSTImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Email2DB Outlook PST Export Wizard"
        CType(Me.RadWizard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadWizard.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProgressBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.btnPST, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPST, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.txtPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        CType(Me.cmboAccounts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnConnect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAccount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWSPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWSUserName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnChoose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilePickup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optFilePickup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optWebServices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents RadWizard As Telerik.WinControls.UI.RadWizard
    Friend WithEvents WizardCompletionPage1 As Telerik.WinControls.UI.WizardCompletionPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents WizardWelcomePage1 As Telerik.WinControls.UI.WizardWelcomePage
    Friend WithEvents WizardPage1 As Telerik.WinControls.UI.WizardPage
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents lblFolderRead As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TreeFolders As System.Windows.Forms.TreeView
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents WizardPage2 As Telerik.WinControls.UI.WizardPage
    Friend WithEvents WizardPage3 As Telerik.WinControls.UI.WizardPage
    Friend WithEvents WizardPage4 As Telerik.WinControls.UI.WizardPage
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents btnStart As Telerik.WinControls.UI.RadButton
    Friend WithEvents ProgressBar As Telerik.WinControls.UI.RadProgressBar
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnPST As Telerik.WinControls.UI.RadButton
    Friend WithEvents txtPST As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtWSUserName As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents txtPassword As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents btnConnect As Telerik.WinControls.UI.RadButton
    Friend WithEvents cmboAccounts As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents lblAccount As Telerik.WinControls.UI.RadLabel
    Friend WithEvents txtWSPassword As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel6 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel5 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents btnChoose As Telerik.WinControls.UI.RadButton
    Friend WithEvents txtFilePickup As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents optFilePickup As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents optWebServices As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As Telerik.WinControls.UI.RadButton
    Friend WithEvents lblOpening As System.Windows.Forms.Label
    Friend WithEvents lblEvaluation As System.Windows.Forms.Label
End Class
