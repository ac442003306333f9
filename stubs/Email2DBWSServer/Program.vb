' Stand-in for the Email2DB web service's server (Email2DBWS.asmx), for trying and testing the wizard.
' Answers the SOAP operations GetAccountsXML and AddMessageAndHeaders (document/literal, namespace
' http://tempuri.org/) from users.xml beside the exe, and stores uploaded messages as .eml files.
' Start: mono Email2DBWSServer.exe [PORT] [DATADIR]. Runs until killed.
Module Program

    Const DefaultPort As Integer = 8765
    Dim Users As New XmlDocument
    Dim DataPath As String = ""

    Sub Main(ByVal Args() As String)
        Dim Port As Integer = DefaultPort
        If Args.Length > 0 Then Port = CInt(Args(0))
        DataPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")
        If Args.Length > 1 Then DataPath = Path.GetFullPath(Args(1))
        Users.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "users.xml"))

        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Listener.Start()
        Console.WriteLine("Email2DBWS stand-in listening on http://127.0.0.1:" & Port & "/ data " & DataPath)

        ' One request at a time.
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Dim Status As Integer = 200
            Dim Body As String
            Try
                Body = Answer(Context.Request.InputStream)
            Catch ex As Exception
                ' The client throws a SoapException whose Message is the faultstring.
                Status = 500
                Body = "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & Escape(ex.Message) & "</faultstring><detail /></soap:Fault>"
            End Try
            Try
                Dim Data() As Byte = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" &
                    "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & Body & "</soap:Body></soap:Envelope>")
                Context.Response.StatusCode = Status
                Context.Response.ContentType = "text/xml; charset=utf-8"
                Context.Response.ContentLength64 = Data.Length
                Context.Response.OutputStream.Write(Data, 0, Data.Length)
                Context.Response.Close()
            Catch ex As Exception
                Console.WriteLine("Error answering: " & ex.Message)
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Reads the operation element under soap:Body and its child elements, and returns the
    ''' response element. Throws with the fault's message on a bad user, account or operation.
    ''' </summary>
    Private Function Answer(ByVal Request As Stream) As String
        Dim Method As String = ""
        Dim Values As New Dictionary(Of String, String)
        Dim Result As String = ""

        ' Normalization off keeps the CR of each CR LF, which the client sends raw.
        Dim Reader As New XmlTextReader(Request)
        Reader.Normalization = False
        Reader.Read()
        Do Until Reader.EOF
            If Reader.NodeType = XmlNodeType.Element AndAlso Reader.Depth = 2 Then
                Method = Reader.LocalName
                Reader.Read()
            ElseIf Reader.NodeType = XmlNodeType.Element AndAlso Reader.Depth = 3 Then
                ' ReadElementString moves past the element, so no extra Read here.
                Values(Reader.LocalName) = Reader.ReadElementString()
            Else
                Reader.Read()
            End If
        Loop

        Dim User As XmlElement = FindUser(Arg(Values, "UserName"), Arg(Values, "Password"))
        If User Is Nothing Then Throw New Exception("Invalid user name or password")

        Select Case Method
            Case "GetAccountsXML"
                Dim Xml As New StringBuilder("<Accounts>")
                For Each Account As XmlElement In User.SelectNodes("Account")
                    Xml.Append("<Account><AccountID>" & Escape(Account.GetAttribute("ID")) & "</AccountID><Name>" &
                               Escape(Account.GetAttribute("Name")) & "</Name></Account>")
                Next
                Result = Xml.Append("</Accounts>").ToString

            Case "AddMessageAndHeaders"
                Dim AccountID As String = Arg(Values, "AccountID")
                Dim Found As Boolean = False
                For Each Account As XmlElement In User.SelectNodes("Account")
                    If Account.GetAttribute("ID") = AccountID Then Found = True
                Next
                If Not Found Or AccountID.Length = 0 Then Throw New Exception("Invalid account: " & AccountID)

                ' The next free number in the account's folder: 000001.eml, 000002.eml, ...
                Dim Folder As String = Path.Combine(DataPath, AccountID)
                Directory.CreateDirectory(Folder)
                Dim Number As Integer = 1
                Do While File.Exists(Path.Combine(Folder, Number.ToString("000000") & ".eml"))
                    Number += 1
                Loop
                Result = Number.ToString("000000") & ".eml"
                File.WriteAllText(Path.Combine(Folder, Result), Arg(Values, "MessageHeaders") & vbCrLf & vbCrLf & Arg(Values, "MessageData"), New UTF8Encoding(False))

            Case Else
                Throw New Exception("Unknown operation: " & Method)
        End Select

        Return "<" & Method & "Response xmlns=""http://tempuri.org/""><" & Method & "Result>" & Escape(Result) &
               "</" & Method & "Result></" & Method & "Response>"
    End Function

    Private Function FindUser(ByVal UserName As String, ByVal Password As String) As XmlElement
        For Each User As XmlElement In Users.DocumentElement.SelectNodes("User")
            If User.GetAttribute("Name") = UserName AndAlso User.GetAttribute("Password") = Password Then Return User
        Next
        Return Nothing
    End Function

    Private Function Arg(ByVal Values As Dictionary(Of String, String), ByVal Name As String) As String
        If Values.ContainsKey(Name) Then Return Values(Name)
        Return ""
    End Function

    ''' <summary>
    ''' XML text escaping; a CR goes as &amp;#xD; because the client would read a raw CR as LF.
    ''' </summary>
    Private Function Escape(ByVal Text As String) As String
        Return Security.SecurityElement.Escape(Text).Replace(vbCr, "&#xD;")
    End Function

End Module
