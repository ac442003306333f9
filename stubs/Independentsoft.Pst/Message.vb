' A stand-in for the Independentsoft.Pst reader, written for this program, over libpff:
' the items of a folder, and e-mails written out as MIME with MimeKit.
Imports MimeKit

Namespace Independentsoft.Pst

    ' Any item of a folder (appointment, contact, meeting ...); e-mails are Message.
    Public Class Item

        Protected ReadOnly Pst As PstFile
        Public ReadOnly Property Id As Long

        Friend Sub New(File As PstFile, Handle As IntPtr)
            Pst = File
            Id = ItemId(Handle)
        End Sub

    End Class

    ' Object-typed, so that the form's late-bound calls on an item compile.
    Public Class ItemCollection : Inherits List(Of Object) : End Class

    Public Class Message
        Inherits Item

        Public ReadOnly Property Subject As String
        Public ReadOnly Property MessageDeliveryTime As Date

        Friend Sub New(File As PstFile, Handle As IntPtr)
            MyBase.New(File, Handle)
            Dim Er As IntPtr, Time As ULong
            Subject = MessageText(Handle, &H37UI)
            ' A subject may start with ChrW(1) and a character giving the prefix length.
            If Subject.Length >= 2 AndAlso Subject(0) = ChrW(1) Then Subject = Subject.Substring(2)
            Check(libpff_message_get_delivery_time(Handle, Time, Er), Er, "Cannot read message " & Id)
            ' FILETIME in UTC, shown as local time; none (0) or out of range gives Date.MinValue.
            MessageDeliveryTime = If(Time = 0 OrElse Time >= Date.MaxValue.ToFileTimeUtc(), Date.MinValue, Date.FromFileTime(CLng(Time)))
        End Sub

        Public Function GetMessageFile() As MessageFile
            Return New MessageFile(Me)
        End Function

        ' Reads the message again, now in full, and builds it as MIME.
        Friend Function ToMime() As MimeFile
            Dim Handle As IntPtr = Pst.OpenItem(Id)
            Try
                Dim Mime As New MimeFile()
                Mime.Headers.Clear()
                Dim Transport As String = MessageText(Handle, &H7DUI).Trim()
                If Transport.Length > 0 Then
                    For Each Field As Header In HeaderList.Load(New MemoryStream(Encoding.UTF8.GetBytes(Transport & vbCrLf & vbCrLf)))
                        ' The body is built anew, so the old body headers go.
                        Select Case Field.Id
                            Case HeaderId.ContentType, HeaderId.ContentTransferEncoding, HeaderId.MimeVersion, HeaderId.ContentDisposition
                            Case Else : Mime.Headers.Add(Field)
                        End Select
                    Next
                Else
                    Mime.From.Add(New MailboxAddress(MessageText(Handle, &HC1AUI), MessageText(Handle, &HC1FUI)))
                    AddRecipients(Handle, Mime)
                    Mime.Subject = Subject
                    If MessageDeliveryTime <> Date.MinValue Then Mime.Date = MessageDeliveryTime
                    Dim MessageId As String = MessageText(Handle, &H1035UI).Trim("<"c, ">"c, " "c)
                    If MessageId.Length > 0 Then Mime.MessageId = MessageId
                End If
                Mime.Body = ReadBody(Handle)
                ' Lines over 998 characters get a transfer encoding; 8-bit text stays as it is.
                Mime.Prepare(EncodingConstraint.EightBit)
                Return Mime
            Finally
                FreeItem(Handle)
            End Try
        End Function

        ' Recipients are record sets: 0x0C15 kind (1 To, 2 Cc), 0x3001 name, 0x39FE or 0x3003 address.
        Private Sub AddRecipients(Handle As IntPtr, Mime As MimeMessage)
            Dim Er, List As IntPtr, Count As Integer
            If Not Check(libpff_message_get_recipients(Handle, List, Er), Er, "Cannot read message " & Id) Then Return
            Try
                Check(libpff_item_get_number_of_record_sets(List, Count, Er), Er, "Cannot read message " & Id)
                For Index As Integer = 0 To Count - 1
                    Dim Email As String = ItemText(List, &H39FEUI, Index)
                    If Email.Length = 0 Then Email = ItemText(List, &H3003UI, Index)
                    Dim Box As New MailboxAddress(ItemText(List, &H3001UI, Index), Email)
                    Select Case ItemNumber(List, &HC15UI, Index)
                        Case 1 : Mime.To.Add(Box)
                        Case 2 : Mime.Cc.Add(Box)
                    End Select
                Next
            Finally
                FreeItem(List)
            End Try
        End Sub

        ' The plain text and HTML bodies (alternative when both) with the data attachments (mixed).
        Private Function ReadBody(Handle As IntPtr) As MimeEntity
            Dim Builder As New BodyBuilder()
            Dim Er As IntPtr, Count As Integer, Fail As String = "Cannot read message " & Id
            ' 0x1000 is the plain text; 0x1013 the HTML, bytes in the code page named by 0x3FDE.
            Dim Text As String = MessageText(Handle, &H1000UI), Html As Byte() = ItemBinary(Handle, &H1013UI)
            If Text.Length > 0 Then Builder.TextBody = Text
            If Html.Length > 0 Then
                Dim CodePage As Encoding = Encoding.UTF8
                Try
                    If ItemNumber(Handle, &H3FDEUI) > 0 Then CodePage = Encoding.GetEncoding(CInt(ItemNumber(Handle, &H3FDEUI)))
                Catch ex As Exception
                    ' An unknown code page: the HTML is read as UTF-8.
                End Try
                Builder.HtmlBody = CodePage.GetString(Html).TrimEnd(ChrW(0))
            End If
            Check(libpff_message_get_number_of_attachments(Handle, Count, Er), Er, Fail)
            For Index As Integer = 0 To Count - 1
                Dim Attachment As IntPtr, Kind As Integer, Length As ULong
                Check(libpff_message_get_attachment(Handle, Index, Attachment, Er), Er, Fail)
                Try
                    Check(libpff_attachment_get_type(Attachment, Kind, Er), Er, Fail)
                    If Kind = AscW("d"c) Then
                        Check(libpff_attachment_get_data_size(Attachment, Length, Er), Er, Fail)
                        Dim Data(CInt(Length) - 1) As Byte
                        If Length > 0 AndAlso libpff_attachment_data_read_buffer(Attachment, Data, New UIntPtr(Length), Er).ToInt64() <> CLng(Length) Then Check(-1, Er, Fail)
                        Dim Name As String = ItemText(Attachment, &H3707UI)
                        If Name.Length = 0 Then Name = ItemText(Attachment, &H3704UI)
                        If Name.Length = 0 Then Name = "attachment" & (Index + 1)
                        Builder.Attachments.Add(Name, Data)
                    End If
                Finally
                    FreeItem(Attachment)
                End Try
            Next
            Return Builder.ToMessageBody()
        End Function

    End Class

    Public Class MessageFile

        Private ReadOnly Source As Message

        Friend Sub New(Message As Message)
            Source = Message
        End Sub

        Public Function ConvertToMimeMessage() As MimeFile
            Return Source.ToMime()
        End Function

    End Class

    ' A MimeKit message that saves itself as an .eml file with CRLF line ends.
    Public Class MimeFile
        Inherits MimeMessage

        Friend Sub New()
            MyBase.New(New Object() {})
        End Sub

        Public Sub Save(FilePath As String, Overwrite As Boolean)
            Dim Options As FormatOptions = FormatOptions.Default.Clone()
            Options.NewLineFormat = NewLineFormat.Dos
            Using Stream As New FileStream(FilePath, If(Overwrite, FileMode.Create, FileMode.CreateNew))
                WriteTo(Options, Stream)
            End Using
        End Sub

    End Class

End Namespace
