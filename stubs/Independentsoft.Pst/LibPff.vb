' A stand-in for the Independentsoft.Pst reader, written for this program, over libpff:
' the calls into Debian's libpff (package libpff1) and small helpers around them.
Namespace Independentsoft.Pst

    Friend Module LibPff

        ' Calls are cdecl, the platform default here; libpff_file_free also closes the file.
        Private Const L As String = "libpff.so.1"

        <DllImport(L)> Function libpff_file_initialize(ByRef File As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_file_open(File As IntPtr, Name As Byte(), Access As Integer, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_file_free(ByRef File As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_file_get_root_folder(File As IntPtr, ByRef Item As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_file_get_message_store(File As IntPtr, ByRef Item As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_file_get_item_by_identifier(File As IntPtr, Id As UInteger, ByRef Item As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_item_free(ByRef Item As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_item_get_identifier(Item As IntPtr, ByRef Id As UInteger, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_item_get_type(Item As IntPtr, ByRef Type As Byte, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_item_get_number_of_record_sets(Item As IntPtr, ByRef Count As Integer, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_item_get_entry_value_32bit(Item As IntPtr, RecordSet As Integer, Entry As UInteger, ByRef Value As UInteger, Flags As Byte, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_item_get_entry_value_utf8_string_size(Item As IntPtr, RecordSet As Integer, Entry As UInteger, ByRef Size As UIntPtr, Flags As Byte, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_item_get_entry_value_utf8_string(Item As IntPtr, RecordSet As Integer, Entry As UInteger, Buffer As Byte(), Size As UIntPtr, Flags As Byte, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_item_get_entry_value_binary_data_size(Item As IntPtr, RecordSet As Integer, Entry As UInteger, ByRef Size As UIntPtr, Flags As Byte, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_item_get_entry_value_binary_data(Item As IntPtr, RecordSet As Integer, Entry As UInteger, Buffer As Byte(), Size As UIntPtr, Flags As Byte, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_folder_get_number_of_sub_folders(Folder As IntPtr, ByRef Count As Integer, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_folder_get_sub_folder(Folder As IntPtr, Index As Integer, ByRef Item As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_folder_get_number_of_sub_messages(Folder As IntPtr, ByRef Count As Integer, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_folder_get_sub_message(Folder As IntPtr, Index As Integer, ByRef Item As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_message_get_entry_value_utf8_string_size(Message As IntPtr, Entry As UInteger, ByRef Size As UIntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_message_get_entry_value_utf8_string(Message As IntPtr, Entry As UInteger, Buffer As Byte(), Size As UIntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_message_get_delivery_time(Message As IntPtr, ByRef FileTime As ULong, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_message_get_recipients(Message As IntPtr, ByRef Item As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_message_get_number_of_attachments(Message As IntPtr, ByRef Count As Integer, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_message_get_attachment(Message As IntPtr, Index As Integer, ByRef Item As IntPtr, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_attachment_get_type(Attachment As IntPtr, ByRef Type As Integer, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_attachment_get_data_size(Attachment As IntPtr, ByRef Size As ULong, ByRef Er As IntPtr) As Integer : End Function
        <DllImport(L)> Function libpff_attachment_data_read_buffer(Attachment As IntPtr, Buffer As Byte(), Size As UIntPtr, ByRef Er As IntPtr) As IntPtr : End Function
        <DllImport(L)> Function libpff_error_sprint(Er As IntPtr, Text As Byte(), Size As UIntPtr) As Integer : End Function
        <DllImport(L)> Sub libpff_error_free(ByRef Er As IntPtr) : End Sub

        ' True for 1 (found), False for 0 (not there); -1 throws with libpff's own text.
        Friend Function Check(Result As Integer, ByRef Er As IntPtr, What As String) As Boolean
            If Result >= 0 Then Return Result = 1
            If Er <> IntPtr.Zero Then
                Dim Text(1023) As Byte
                libpff_error_sprint(Er, Text, New UIntPtr(1024UI))
                libpff_error_free(Er)
                What &= " (" & Encoding.UTF8.GetString(Text).TrimEnd(ChrW(0)).Trim().Replace(vbLf, " ") & ")"
            End If
            Throw New Exception(What)
        End Function

        Friend Sub FreeItem(ByRef Item As IntPtr)
            Dim Er As IntPtr
            If Item <> IntPtr.Zero AndAlso libpff_item_free(Item, Er) = -1 Then libpff_error_free(Er)
            Item = IntPtr.Zero
        End Sub

        Friend Function ItemId(Item As IntPtr) As Long
            Dim Er As IntPtr, Id As UInteger
            Check(libpff_item_get_identifier(Item, Id, Er), Er, "Cannot read an item id")
            Return Id
        End Function

        ' A string property of an item (record set 0 unless given); "" when it has none.
        Friend Function ItemText(Item As IntPtr, Entry As UInteger, Optional RecordSet As Integer = 0) As String
            Dim Er As IntPtr, Size As UIntPtr
            Dim What As String = "Cannot read property " & Hex(Entry)
            If Not Check(libpff_item_get_entry_value_utf8_string_size(Item, RecordSet, Entry, Size, 0, Er), Er, What) OrElse Size.ToUInt64() = 0 Then Return ""
            Dim Buffer(CInt(Size.ToUInt64()) - 1) As Byte
            Check(libpff_item_get_entry_value_utf8_string(Item, RecordSet, Entry, Buffer, Size, 0, Er), Er, What)
            Return Encoding.UTF8.GetString(Buffer).TrimEnd(ChrW(0))
        End Function

        ' A string property of a message, read in the message's own code page (ANSI files); "" when none.
        Friend Function MessageText(Message As IntPtr, Entry As UInteger) As String
            Dim Er As IntPtr, Size As UIntPtr
            Dim What As String = "Cannot read property " & Hex(Entry)
            If Not Check(libpff_message_get_entry_value_utf8_string_size(Message, Entry, Size, Er), Er, What) OrElse Size.ToUInt64() = 0 Then Return ""
            Dim Buffer(CInt(Size.ToUInt64()) - 1) As Byte
            Check(libpff_message_get_entry_value_utf8_string(Message, Entry, Buffer, Size, Er), Er, What)
            Return Encoding.UTF8.GetString(Buffer).TrimEnd(ChrW(0))
        End Function

        ' A 32-bit property; 0 when it has none.
        Friend Function ItemNumber(Item As IntPtr, Entry As UInteger, Optional RecordSet As Integer = 0) As UInteger
            Dim Er As IntPtr, Value As UInteger
            Check(libpff_item_get_entry_value_32bit(Item, RecordSet, Entry, Value, 0, Er), Er, "Cannot read property " & Hex(Entry))
            Return Value
        End Function

        ' A binary property; empty when it has none.
        Friend Function ItemBinary(Item As IntPtr, Entry As UInteger) As Byte()
            Dim Er As IntPtr, Size As UIntPtr
            Dim What As String = "Cannot read property " & Hex(Entry)
            If Not Check(libpff_item_get_entry_value_binary_data_size(Item, 0, Entry, Size, 0, Er), Er, What) OrElse Size.ToUInt64() = 0 Then Return New Byte() {}
            Dim Buffer(CInt(Size.ToUInt64()) - 1) As Byte
            Check(libpff_item_get_entry_value_binary_data(Item, 0, Entry, Buffer, Size, 0, Er), Er, What)
            Return Buffer
        End Function

    End Module

End Namespace
