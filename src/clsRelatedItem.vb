''' <summary>
''' A value type grouping a name, content type and byte content.
''' </summary>
Public Structure clsRelatedItem
    Public Name As String
    Public ContentType As String
    Public Content As Byte()

End Structure
