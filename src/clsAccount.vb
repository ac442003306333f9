' Holds accounts read from XML text. COLAccounts takes the whole text and pulls out the inner text
' of each Account element in turn through clsXML. It gives each piece to a new clsAccount, which
' reads its own fields the same way. AccountFromID then looks an account up by its ID. COLTriggers
' and COLValidations are typed lists with no parsing of their own.
Imports Independentsoft.Pst
''' <summary>
''' One account, filled from the inner XML of an Account element.
''' </summary>
Public Class clsAccount
    Public AccountID As String = ""
    Public Name As String = ""
    Public WriteOnly Property XML() As String
        Set(value As String)
            Dim Reader As New clsXML
            ' Setting XML deletes raw tabs and line feeds and restarts the reader's cursor at the
            ' first character.
            Reader.XML = value
            ' Each Extract resumes after the previous match. So AccountID must come before Name in
            ' the text, or Name is not found and is left empty.
            Reader.Extract(AccountID, "AccountID")
            Reader.Extract(Name, "Name")
        End Set
    End Property
End Class
''' <summary>
''' Item type of COLTriggers.
''' </summary>
Public Class clsAccountTrigger
End Class
''' <summary>
''' Item type of COLValidations.
''' </summary>
Public Class clsActionValidation
End Class
Public Class COLAccounts
    Inherits CollectionBase
    ''' <summary>
    ''' Index is zero-based, as in the underlying CollectionBase list.
    ''' </summary>
    Default Public Property Item(ByVal Index As Integer) As clsAccount
        Get
            Item = List.Item(Index)
        End Get
        Set(ByVal Value As clsAccount)
            List.Item(Index) = Value
        End Set
    End Property
    Public Function Add(ByVal Item As clsAccount) As Integer
        Add = List.Add(Item)
    End Function
    Public WriteOnly Property XML() As String
        Set(value As String)
            Dim Reader As New clsXML
            Dim Data As String = ""
            Reader.XML = value
            ' The first read happens before the loop so the test at the bottom checks a value
            ' already read. Each later call starts after the last closing tag found.
            Reader.Extract(Data, "Account", False)
            Do
                ' Data is empty when no Account element was found. An empty element also gives an
                ' empty string and ends the loop at the bottom, so elements after it are not read.
                If Data.Length > 0 Then
                    Add(New clsAccount)
                    ' Right after Add, the new account is the last item, at index Count - 1.
                    Item(Count - 1).XML = Data
                End If
                Reader.Extract(Data, "Account")
            Loop While Data.Length <> 0
        End Set
    End Property
    Public Function AccountFromID(AccountID As String) As clsAccount
        ' The comparison is exact and case-sensitive. The first match in list order is returned,
        ' and Nothing when none matches.
        AccountFromID = Nothing
        For Each Item As clsAccount In List
            If Item.AccountID = AccountID Then
                Return Item
            End If
        Next
    End Function

End Class
Public Class COLTriggers
    Inherits CollectionBase
    Default Public Property Item(ByVal Index As Integer) As clsAccountTrigger
        Get
            Item = List.Item(Index)
        End Get
        Set(ByVal Value As clsAccountTrigger)
            List.Item(Index) = Value
        End Set
    End Property
    Public Function Add(ByVal Item As clsAccountTrigger) As Integer
        Add = List.Add(Item)
    End Function

End Class
Public Class COLValidations
    Inherits CollectionBase
    Default Public Property Item(ByVal Index As Integer) As clsActionValidation
        Get
            Item = List.Item(Index)
        End Get
        Set(ByVal Value As clsActionValidation)
            List.Item(Index) = Value
        End Set
    End Property
    Public Function Add(ByVal Item As clsActionValidation) As Integer
        Add = List.Add(Item)
    End Function
End Class
