' A stand-in for the Independentsoft.Pst reader, written for this program, over libpff:
' an opened PST or OST file and its folders.
Namespace Independentsoft.Pst

    Public Class PstFile

        Friend Handle As IntPtr
        ' libpff keeps no parent ids, so they are noted while folders are walked.
        Friend Parents As New Dictionary(Of Long, Long)
        Private RootFolder, TopFolder As Folder

        Public Sub New(Path As String)
            Dim Er As IntPtr
            Check(libpff_file_initialize(Handle, Er), Er, "Cannot start libpff")
            Try
                Check(libpff_file_open(Handle, Encoding.UTF8.GetBytes(Path & ChrW(0)), 1, Er), Er, "Not a readable PST or OST file")
            Catch
                libpff_file_free(Handle, Er)
                Throw
            End Try
        End Sub

        Public Sub Close()
            Dim Er As IntPtr
            If Handle <> IntPtr.Zero AndAlso libpff_file_free(Handle, Er) = -1 Then libpff_error_free(Er)
            Handle = IntPtr.Zero
        End Sub

        Public ReadOnly Property Root As Folder
            Get
                If RootFolder Is Nothing Then
                    Dim Er, Item As IntPtr
                    Check(libpff_file_get_root_folder(Handle, Item, Er), Er, "Cannot read the root folder")
                    Try
                        RootFolder = New Folder(Me, Item, 0)
                    Finally
                        FreeItem(Item)
                    End Try
                End If
                Return RootFolder
            End Get
        End Property

        ' The message store names the top of the mailbox (0x35E0, its id at offset 20); an OST has none.
        Public ReadOnly Property MailboxRoot As Folder
            Get
                If TopFolder Is Nothing Then
                    Dim Er, Store As IntPtr, Entry As Byte() = {}
                    If Check(libpff_file_get_message_store(Handle, Store, Er), Er, "Cannot read the message store") Then
                        Try
                            Entry = ItemBinary(Store, &H35E0UI)
                        Finally
                            FreeItem(Store)
                        End Try
                    End If
                    TopFolder = If(Entry.Length >= 24, GetFolder(BitConverter.ToUInt32(Entry, 20)), Root)
                End If
                Return TopFolder
            End Get
        End Property

        Public Function GetFolder(Id As Long) As Folder
            Dim Item As IntPtr = OpenItem(Id)
            Try
                Return New Folder(Me, Item, If(Parents.ContainsKey(Id), Parents(Id), 0))
            Finally
                FreeItem(Item)
            End Try
        End Function

        ' Finds a folder or message again by its id; the caller frees it.
        Friend Function OpenItem(Id As Long) As IntPtr
            Dim Er, Item As IntPtr
            If Check(libpff_file_get_item_by_identifier(Handle, CUInt(Id), Item, Er), Er, "Cannot find item " & Id) Then Return Item
            Throw New Exception("No folder or message with id " & Id)
        End Function

    End Class

    Public Class Folder

        Private ReadOnly Pst As PstFile
        Public ReadOnly Property Id As Long
        Public ReadOnly Property ParentId As Long
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property ContainerClass As String
        Public ReadOnly Property ItemCount As Integer

        Friend Sub New(File As PstFile, Item As IntPtr, Parent As Long)
            Dim Er As IntPtr, Count As Integer
            Pst = File
            Id = ItemId(Item)
            ParentId = Parent
            DisplayName = ItemText(Item, &H3001UI)
            ContainerClass = ItemText(Item, &H3613UI)
            Check(libpff_folder_get_number_of_sub_messages(Item, Count, Er), Er, "Cannot read folder " & Id)
            ItemCount = Count
        End Sub

        ' All folders below this one (its own only, when not Deep), each parent before its children.
        Public Function GetFolders(Deep As Boolean) As FolderCollection
            Dim Found As New FolderCollection
            Dim Er As IntPtr, Count As Integer
            Dim Item As IntPtr = Pst.OpenItem(Id)
            Try
                Check(libpff_folder_get_number_of_sub_folders(Item, Count, Er), Er, "Cannot read folder " & Id)
                For Index As Integer = 0 To Count - 1
                    Dim Child As IntPtr, SubFolder As Folder
                    Check(libpff_folder_get_sub_folder(Item, Index, Child, Er), Er, "Cannot read folder " & Id)
                    Try
                        SubFolder = New Folder(Pst, Child, Id)
                    Finally
                        FreeItem(Child)
                    End Try
                    Pst.Parents(SubFolder.Id) = Id
                    Found.Add(SubFolder)
                    If Deep Then Found.AddRange(SubFolder.GetFolders(True))
                Next
            Finally
                FreeItem(Item)
            End Try
            Return Found
        End Function

        ' Its items from StartIndex up to, not including, EndIndex, cut at the count. Full is
        ' taken because the form passes it; every item is read the same way.
        Public Function GetItems(StartIndex As Integer, EndIndex As Integer, Full As Boolean) As ItemCollection
            Dim Found As New ItemCollection
            Dim Item As IntPtr = Pst.OpenItem(Id)
            Try
                For Index As Integer = Math.Max(StartIndex, 0) To Math.Min(EndIndex, ItemCount) - 1
                    Dim Er, Child As IntPtr, Type As Byte
                    Check(libpff_folder_get_sub_message(Item, Index, Child, Er), Er, "Cannot read folder " & Id)
                    Try
                        ' 11 is libpff's e-mail type (IPM.Note and its reports); the rest are plain items.
                        Check(libpff_item_get_type(Child, Type, Er), Er, "Cannot read item " & Index & " of folder " & Id)
                        Found.Add(If(Type = 11, New Message(Pst, Child), New Item(Pst, Child)))
                    Finally
                        FreeItem(Child)
                    End Try
                Next
            Finally
                FreeItem(Item)
            End Try
            Return Found
        End Function

    End Class

    Public Class FolderCollection : Inherits List(Of Folder) : End Class

End Namespace
