' Holds users and folders read from XML text. COLUsers and COLFolders each take the whole text and
' pull out the inner text of every User or Folder element in turn through clsXML. They hand each
' piece to a new clsUser or clsUserFolder, which reads its single field the same way.
' UserFromUserName and FolderFromID search the filled lists and return the first matching item, or
' Nothing.
Imports Independentsoft.Pst
''' <summary>
''' One user, filled from the inner XML of a User element.
''' </summary>
Public Class clsUser
    Public UserName As String = ""
    Public WriteOnly Property XML() As String
        Set(value As String)
            Dim Reader As New clsXML
            Reader.XML = value
            ' Only the first UserName element is read. Anything else inside the User element is
            ' ignored.
            Reader.Extract(UserName, "UserName")
        End Set
    End Property
End Class
''' <summary>
''' One folder, filled from the inner XML of a Folder element.
''' </summary>
Public Class clsUserFolder
    Public ID As String = ""
    Public WriteOnly Property XML() As String
        Set(value As String)
            Dim Reader As New clsXML
            Reader.XML = value
            ' Only the first ID element is read. If it is missing, ID becomes an empty string.
            Reader.Extract(ID, "ID")
        End Set
    End Property
End Class
Public Class COLUsers
    Inherits CollectionBase
    ''' <summary>
    ''' Index is zero-based, as in the underlying CollectionBase list.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As clsUser
        Get
            Item = List.Item(Index)
        End Get
        Set(ByVal Value As clsUser)
            List.Item(Index) = Value
        End Set
    End Property
    Public Function Add(ByVal Item As clsUser) As Integer
        Add = List.Add(Item)
    End Function
    Public WriteOnly Property XML() As String
        Set(value As String)
            Dim Reader As New clsXML
            Dim Data As String = ""
            Reader.XML = value
            ' Reading once before the loop lets the bottom test check a value already read. Each
            ' later call continues after the previous closing tag.
            Reader.Extract(Data, "User", False)
            Do
                ' An empty User element yields an empty string. That ends the loop, so User
                ' elements after it are skipped.
                If Data.Length > 0 Then
                    Add(New clsUser)
                    ' The user just added is the last item, at Count - 1, and parses its own inner
                    ' text.
                    Item(Count - 1).XML = Data
                End If
                Reader.Extract(Data, "User")
            Loop While Data.Length <> 0
        End Set
    End Property
    Public Function UserFromUserName(UserName As String) As clsUser
        UserFromUserName = Nothing
        For Each Item As clsUser In List
            ' Both sides are lowercased, so "Admin" matches "admin". The first such user in list
            ' order wins.
            If Item.UserName.ToLower = UserName.ToLower Then
                Return Item
            End If
        Next
    End Function
End Class
Public Class COLFolders
    Inherits CollectionBase
    Default Public Property Item(ByVal Index As Integer) As clsUserFolder
        Get
            Item = List.Item(Index)
        End Get
        Set(ByVal Value As clsUserFolder)
            List.Item(Index) = Value
        End Set
    End Property
    Public Function Add(ByVal Item As clsUserFolder) As Integer
        Add = List.Add(Item)
    End Function
    Public WriteOnly Property XML() As String
        Set(value As String)
            Dim Reader As New clsXML
            Dim Data As String = ""
            Reader.XML = value
            ' Reading once before the loop lets the bottom test check a value already read. Each
            ' later call continues after the previous closing tag.
            Reader.Extract(Data, "Folder", False)
            Do
                ' An empty Folder element yields an empty string, which ends the loop.
                If Data.Length > 0 Then
                    Add(New clsUserFolder)
                    Item(Count - 1).XML = Data
                End If
                Reader.Extract(Data, "Folder")
            Loop While Data.Length <> 0
        End Set
    End Property
    Public Function FolderFromID(ID As String) As clsUserFolder
        ' Nothing is returned when no folder matches.
        FolderFromID = Nothing
        For Each Item As clsUserFolder In List
            If Item.ID.ToLower = ID Then
                Return Item
            End If
        Next
    End Function

End Class
