''' <summary>
''' The collections filled from XML and their look-ups.
''' </summary>
Public Class CollectionsTests

    <Fact>
    Public Sub AccountsFromXMLAndAccountFromID()
        Dim Accounts As New COLAccounts
        ' The &amp; entity comes back decoded as "Sales & Co", and the vbLf between the two
        ' elements does not stop the parse. AccountFromID matches case-sensitively, so "a2" finds
        ' nothing.
        Accounts.XML = "<Accounts><Account><AccountID>A1</AccountID><Name>Sales &amp; Co</Name></Account>" & vbLf & "<Account><AccountID>A2</AccountID><Name>Support</Name></Account></Accounts>"
        Assert.Equal(2, Accounts.Count)
        Assert.Equal("Sales & Co", Accounts(0).Name)
        Assert.Equal("Support", Accounts.AccountFromID("A2").Name)
        Assert.Null(Accounts.AccountFromID("a2"))
    End Sub

    <Fact>
    Public Sub AnEmptyElementEndsTheList()
        Dim Accounts As New COLAccounts
        ' Parsing stops at the second, empty Account element, so A3 after it is never read and the
        ' count is 1.
        Accounts.XML = "<Account><AccountID>A1</AccountID></Account><Account></Account><Account><AccountID>A3</AccountID></Account>"
        Assert.Equal(1, Accounts.Count)
    End Sub

    <Fact>
    Public Sub UserFromUserNameIgnoresCase()
        Dim Users As New COLUsers
        Users.XML = "<User><UserName>alice</UserName></User><User><UserName>Bob</UserName></User>"
        Assert.Equal("Bob", Users.UserFromUserName("BOB").UserName)
        Assert.Null(Users.UserFromUserName("carol"))
    End Sub

    <Fact>
    Public Sub FolderFromIDMatchesOnlyALowerCaseArgument()
        Dim Folders As New COLFolders
        Folders.XML = "<Folder><ID>F1</ID></Folder><Folder><ID>F2</ID></Folder>"
        ' A lower-case "f2" finds the folder whose ID is F2, while the exact "F2" finds nothing.
        Assert.Equal("F2", Folders.FolderFromID("f2").ID)
        Assert.Null(Folders.FolderFromID("F2"))
    End Sub
End Class
