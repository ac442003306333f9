' Reads values out of simple XML text and builds XML text; the reading side and the writing side
' share one object but no state. Setting XML cleans the text and resets a forward-only cursor.
' Each Extract searches from the cursor, ignoring case, for one element, converts its content to
' the type the caller's variable already holds, and moves the cursor past it. Extract calls must
' therefore follow document order. Append, AppendPassword, AppendXML and the section calls add
' escaped, indented lines to a StringBuilder that GetXML returns. Errors are recorded through
' SystemError rather than thrown.
Imports System.Text
Public Class clsXML
    ''' <summary>
    ''' One-based InStr position where the next Extract search begins.
    ''' </summary>
    Private XMLPointer As Integer = 1
    ''' <summary>
    ''' Lowercased copy of the text, built on the first Extract after XML is set. Tags are matched
    ''' in this copy, and content is cut from the original text at the same positions.
    ''' </summary>
    Private XMLLower As String = ""
    Private XMLLoweredLength As Integer = 0
    Private XMLLowered As Boolean = False
    Private XMLRM As New System.Text.StringBuilder
    Private XMLRMInited As Boolean = False
    ''' <summary>
    ''' Nesting depth of open sections. It sets how many tabs XMLIndent writes.
    ''' </summary>
    Private XMLLevel As Integer = 0
    Private XMLString As String = ""
    Private XMLExtractUntil As String = ""
    ''' <summary>
    ''' Position of the stop tag in the lowercased text. Zero means it has not been looked up yet.
    ''' </summary>
    Private XMLExtractUntilPOS As Integer = 0
    Private XMLTerminator As String = vbLf
    Public Property LineTerminator As String
        Get
            LineTerminator = XMLTerminator
        End Get
        Set(ByVal value As String)
            XMLTerminator = value
        End Set
    End Property
    Public Property XML() As String
        Get
            XML = XMLString
        End Get
        Set(ByVal value As String)
            ' Any non-zero length counts as True here. Raw tabs and line feeds are deleted, but
            ' carriage returns are kept.
            If value.Length Then
                XMLString = value
                XMLString = Replace(XMLString, vbTab, "")
                XMLString = Replace(XMLString, vbLf, "")
                XMLString = Trim(XMLString)
            Else
                XMLString = ""
            End If
            ' Forces the lowercased copy to be rebuilt and restarts reading at the first
            ' character. The stop tag is looked up again in the new text.
            XMLLowered = False
            XMLLower = Nothing
            XMLLevel = 0
            XMLPointer = 1
            XMLExtractUntilPOS = 0
        End Set
    End Property
    Public Function GetXML() As String
        On Error Resume Next
        GetXML = XMLRM.ToString
    End Function
    Public Property ExtractUntil As String
        Get
            ExtractUntil = XMLExtractUntil
        End Get
        Set(ByVal value As String)
            If value.Length > 0 Then
                ' Stored as a lowercase opening tag; for example, "Users" becomes "<users>".
                XMLExtractUntil = "<" & LCase(value) & ">"
            Else
                XMLExtractUntil = ""
            End If
            XMLExtractUntilPOS = 0
        End Set
    End Property
    ''' <summary>
    ''' Returns True and fills Var when the element is found. Otherwise Var gets the empty value of
    ''' its current type and the result is False.
    ''' </summary>
    Public Function Extract(ByRef Var As Object, ByVal Element As String, Optional IsXML As Boolean = False, Optional IsPassword As Boolean = False) As Boolean
        On Error GoTo L0
        Dim Content As String
        Dim St As Integer
        Dim En As Integer
        '-- Lower XML
        If XMLLowered = False Then
            XMLLower = XMLString.ToLower
            XMLLoweredLength = XMLLower.Length
            XMLLowered = True
        End If
        '-- Find Terminator
        If XMLExtractUntil.Length > 0 And XMLExtractUntilPOS = 0 Then
            ' The stop tag is looked up once. If it is not in the text, it is cleared so no limit
            ' applies.
            XMLExtractUntilPOS = InStr(1, XMLLower, XMLExtractUntil)
            If XMLExtractUntilPOS = 0 Then XMLExtractUntil = ""
        End If
        '-- End of XML
        If XMLPointer >= XMLLoweredLength Then
            Var = NullVar(Var)
            Return False
        End If
        Element = LCase(Element)
        ' Only a bare opening tag matches. Attributes or spaces inside the tag keep the element
        ' from being found.
        St = InStr(XMLPointer, XMLLower, "<" & Element & ">")
        '---- Where start is after stopper,skip
        If XMLExtractUntilPOS > 0 And St > XMLExtractUntilPOS Then St = 0
        If St > 0 Then
            ' The first closing tag after the opening one ends the content, so a nested element of
            ' the same name cuts the content short.
            En = InStr(St + 1, XMLLower, "</" & Element & ">")
            If En > 0 Then
                ' Worked example: for "<Name>Bob</Name>" and "name", St is 1 and En is 10. Content
                ' starts at 1+4+2 = 7 and runs 10-7 = 3 characters, giving "Bob".
                Content = Mid(XMLString, St + Len(Element) + 2, En - (St + Len(Element) + 2))
                ' In that example the cursor becomes 10+4+3 = 17, past the 16-character text, so
                ' the next Extract returns False at once.
                XMLPointer = En + Len(Element) + 3
                Extract = True
            Else
                Var = NullVar(Var)
                Return False
            End If
        Else
            Var = NullVar(Var)
            Return False
        End If
        If IsPassword Then
            ' A value without the "enc:" prefix is read like an ordinary value, so an unencrypted
            ' password still comes back.
            If Mid(Content, 1, 4) = "enc:" Then
                Var = DecryptString(Mid(Content, 5))
                Exit Function
            Else
                Var = XPVar(Var, Content)
                Exit Function
            End If
        Else
            If IsXML = False Then
                Var = XPVar(Var, Content)
            Else
                ' The raw inner text is returned with no decoding, so it can be handed to another
                ' reader.
                Var = Content
            End If
            Exit Function
        End If
Leave:
        Exit Function
L0:
        SystemError("XML.Extract")
    End Function
    Private Function XPVar(ByRef Var As Object, ByVal Data As String) As Object
        On Error GoTo L0
        ' The conversion is chosen from what the caller's variable holds now. A String "" gets
        ' text decoding; an Integer 0 gets CInt.
        Select Case VarType(Var)
            Case Is = vbString
                XPVar = UDecode(Data)
                ' Entities are decoded only when an ampersand is present.
                If InStr(1, XPVar, "&") > 0 Then
                    XPVar = Replace(XPVar, "&apos;", "'")
                    XPVar = Replace(XPVar, "&quot;", Chr(34))
                    XPVar = Replace(XPVar, "&lt;", "<")
                    XPVar = Replace(XPVar, "&gt;", ">")
                    ' Last, so that an escaped "&lt;" is not decoded twice into "<".
                    XPVar = Replace(XPVar, "&amp;", "&")
                End If
                ' These codes restore the tab, CR, LF and Chr(26) that Append wrote as codes.
                If InStr(1, XPVar, "#") > 0 Then
                    XPVar = Replace(XPVar, "#xD;", vbCr)
                    XPVar = Replace(XPVar, "#xA;", vbLf)
                    XPVar = Replace(XPVar, "#x9;", vbTab)
                    XPVar = Replace(XPVar, "#1A;", Chr(26))
                End If
                Exit Function
            Case Is = vbInteger
                ' A conversion that fails jumps to L0, and the function returns Nothing.
                XPVar = CInt(Data)
                Exit Function
            Case Is = vbLong
                XPVar = CLng(Data)
                Exit Function
            Case Is = vbSingle
                XPVar = CSng(Data)
                Exit Function
            Case Is = vbDouble
                XPVar = CDbl(Data)
                Exit Function
            Case Is = vbDate
                ' DateValue keeps only the date part, so the time written by Append is dropped on
                ' reading.
                XPVar = DateValue(Data)
                Exit Function
            Case Is = vbBoolean
                XPVar = CBool(Data)
                Exit Function
        End Select
        ' This path serves any other type, such as a variable holding Nothing. It decodes entities
        ' but skips UDecode and the Chr(26) code.
        XPVar = Data
        XPVar = Replace(XPVar, "&apos;", "'")
        XPVar = Replace(XPVar, "&quot;", Chr(34))
        XPVar = Replace(XPVar, "&lt;", "<")
        XPVar = Replace(XPVar, "&gt;", ">")
        XPVar = Replace(XPVar, "&amp;", "&")
        XPVar = Replace(XPVar, "#xD;", vbCr)
        XPVar = Replace(XPVar, "#xA;", vbLf)
        XPVar = Replace(XPVar, "#x9;", vbTab)
Leave:
        Exit Function
L0:
    End Function
    Private Function NullVar(ByRef Var As Object) As Object
        ' The empty values returned here match what Append leaves unwritten. A missing element
        ' therefore reads back as "", 0, False or midnight.
        Select Case VarType(Var)
            Case Is = vbString
                Return ""
            Case Is = vbInteger, vbSingle, vbDouble, vbCurrency, vbLong
                Return 0
            Case Is = vbDate
                Return #12:00:00 AM#
            Case Is = vbBoolean
                Return False
        End Select
        Return ""
    End Function
    Public Sub Append(ByVal Data As Object, ByVal Name As String)
        On Error GoTo L0
        Select Case VarType(Data)
            Case Is = vbString
                If CStr(Data).Length Then
                    ' The ampersand is escaped first so the entities added next are not escaped
                    ' again; "<" becomes "&lt;", not "&amp;lt;".
                    Data = Replace(Data, "&", "&amp;")
                    Data = Replace(Data, "'", "&apos;")
                    Data = Replace(Data, Chr(34), "&quot;")
                    Data = Replace(Data, "<", "&lt;")
                    Data = Replace(Data, ">", "&gt;")
                    ' Control characters are written as codes because the XML setter deletes raw
                    ' tabs and line feeds, which would otherwise be lost on reading.
                    Data = Replace(Data, vbTab, "#x9;")
                    Data = Replace(Data, vbCr, "#xD;")
                    Data = Replace(Data, vbLf, "#xA;")
                    Data = Replace(Data, Chr(26), "#1A;")
                    Data = UEncode(Data)
                Else
                    ' Empty strings are not written at all.
                    Exit Sub
                End If
            Case Is = vbDate
                Data = Format(Data, "yyyy-MM-dd HH:mm:ss")
            Case Is = vbInteger, vbLong, vbCurrency
                ' Zero is not written. Reading the missing element gives 0 through NullVar.
                If Data = 0 Then Exit Sub
            Case Is = vbBoolean
                If Data = True Then
                    ' True is written as -1, which CBool reads back as True. False is not written.
                    Data = -1
                Else
                    Exit Sub
                End If
        End Select
        ' Name is not escaped. Other types, such as Single or Double, are written with CStr even
        ' when zero.
        XMLRM.Append(XMLIndent() & "<" & Name & ">" & CStr(Data) & "</" & Name & ">" & XMLTerminator)
Leave:
        Exit Sub
L0:
        SystemError("XML.Append")
    End Sub
    Public Sub AppendPassword(ByVal Data As String, ByVal Name As String)
        On Error GoTo L0
        ' Base64 uses only letters, digits, "+", "/" and "=", so the value needs no escaping.
        ' Empty passwords are not written.
        If Len(Data) > 0 Then
            XMLRM.Append(XMLIndent() & "<" & Name & ">enc:" & EncryptString(Data) & "</" & Name & ">" & XMLTerminator)
        End If
Leave:
        Exit Sub
L0:
        SystemError("XML.AppendPassword")
    End Sub
    Public Sub AppendXML(ByRef XML As String, Optional ByVal SectionName As String = "")
        On Error GoTo L0
        If Len(XML) > 0 Then
            If Len(SectionName) > 0 Then XMLSectionStart(SectionName)
            ' Each non-blank line is trimmed and re-indented at the current level. When
            ' SectionName is given, the lines are wrapped in that section.
            Dim Arr() As String = Split(XML, vbLf)
            Dim i As Long
            Dim Line As String
            For i = 0 To UBound(Arr)
                Line = Arr(i).Trim(" "c, ControlChars.Tab)
                If Len(Line) > 0 Then
                    XMLRM.Append(XMLIndent() & Line & XMLTerminator)
                End If
            Next
            If Len(SectionName) > 0 Then XMLSectionEnd(SectionName)
        End If
Leave:
        Exit Sub
L0:
        SystemError("XML.AppendXML")
    End Sub
    Public Sub XMLAddHeader()
        ' The header is written wherever this is called, so it must be called before any other
        ' Append to come first.
        XMLRM.Append("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & " ?>" & XMLTerminator)
    End Sub
    Private Sub XMLInit()
        On Error GoTo L0
        If XMLRMInited = False Then
            XMLRM = New System.Text.StringBuilder
            XMLRMInited = True
        End If
Leave:
        Exit Sub
L0:
        SystemError("XMLInit")
    End Sub
    Private Function XMLIndent() As String
        ' At level 2 this returns two tabs. With any other terminator no indent is added.
        If XMLLevel > 0 And XMLTerminator = vbLf Then
            XMLIndent = New String(vbTab, XMLLevel)
        Else
            XMLIndent = ""
        End If
    End Function
    Public Sub XMLSectionStart(ByVal Name As String)
        On Error GoTo L0
        XMLRM.Append(XMLIndent() & "<" & Name & ">" & XMLTerminator)
        XMLLevel += 1
Leave:
        Exit Sub
L0:
        SystemError("XMLSectionStart")
    End Sub
    Public Sub XMLSectionEnd(ByVal Name As String)
        On Error GoTo L0
        ' The level is lowered before writing so the closing tag lines up with its opening tag. It
        ' never goes below zero.
        If XMLLevel > 0 Then XMLLevel -= 1
        XMLRM.Append(XMLIndent() & "</" & Name & ">" & XMLTerminator)
Leave:
        Exit Sub
L0:
        SystemError("XMLSectionEnd")
    End Sub
    Private Function UEncode(ByVal Text As String) As String
        On Error Resume Next
        Dim i As Integer
        Dim U As Integer
        Dim Txt As String
        Dim RC As String
        Dim Special As Boolean
        Dim SB As StringBuilder
        ' A first pass checks for any character above 255. If there is none, the text is returned
        ' unchanged.
        For i = 1 To Len(Text)
            U = AscW(Mid(Text, i, 1))
            If U > 255 Or U < 0 Then
                Special = True
                Exit For
            End If
        Next
        If Special Then
            SB = New StringBuilder
            For i = 1 To Len(Text)
                U = AscW(Mid(Text, i, 1))
                ' Each character becomes four hex digits; for example, "A€" becomes Chr(2)
                ' followed by "0041" and "20AC".
                Txt = "0000" & Hex(U)
                Txt = Right(Txt, 4)
                SB.Append(Txt)
            Next
            RC = Chr(2) & SB.ToString
        Else
            RC = Text
        End If
        UEncode = RC
Leave:
        Exit Function
    End Function
    Private Function UDecode(ByVal Text As String) As String
        On Error Resume Next
        Dim Txt As String
        Dim i, c As Integer
        Dim RC As String
        If Len(Text) > 0 Then
            ' A leading Chr(2) marks text written by UEncode. Groups of four hex digits are read
            ' from position 2.
            If Asc(Mid(Text, 1, 1)) = 2 Then
                Dim SB As New StringBuilder
                For i = 2 To Len(Text) Step 4
                    Txt = Mid(Text, i, 4)
                    c = Val("&h" & Txt)
                    ' A group that decodes to zero is skipped.
                    If c <> 0 Then SB.Append(ChrW(c))
                Next
                RC = SB.ToString
            Else
                RC = Text
            End If
            UDecode = RC
        Else
            UDecode = Text
        End If
Leave:
        Exit Function
    End Function
    ''' <summary>
    ''' AES with the key below, so a password written by AppendPassword reads back with Extract.
    ''' </summary>
    Private Function PasswordCipher() As System.Security.Cryptography.Aes
        PasswordCipher = System.Security.Cryptography.Aes.Create()
        PasswordCipher.Key = New System.Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(Encoding.UTF8.GetBytes("clsXML.PasswordKey"))
        PasswordCipher.IV = New Byte(15) {}
    End Function
    Private Function DecryptString(ByVal value As String) As String
        ' Reverses EncryptString: Base64 to bytes, AES decryption, then UTF-8 text. A bad value
        ' throws to the caller.
        Dim Data() As Byte = Convert.FromBase64String(value)
        Return Encoding.UTF8.GetString(PasswordCipher.CreateDecryptor.TransformFinalBlock(Data, 0, Data.Length))
    End Function
    Private Function EncryptString(ByVal value As String) As String
        Dim Data() As Byte = Encoding.UTF8.GetBytes(value)
        Return Convert.ToBase64String(PasswordCipher.CreateEncryptor.TransformFinalBlock(Data, 0, Data.Length))
    End Function
    Private Sub SystemError(ByVal FromProc As String)
        ' Stores the procedure name and error message in LastError. The caller goes on without an
        ' exception.
        LastError = FromProc & ": " & Err.Description
    End Sub
End Class
