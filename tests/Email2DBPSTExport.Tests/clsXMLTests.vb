''' <summary>
''' clsXML: the writer, the forward-only reader, and stored passwords.
''' </summary>
Public Class clsXMLTests

    <Fact>
    Public Sub AppendedValuesReadBackByTheirType()
        Dim Writer As New clsXML
        Writer.XMLAddHeader()
        Writer.XMLSectionStart("Item")
        ' Markup characters become entities, while carriage return, line feed and tab are written
        ' as #xD;, #xA; and #x9; without a leading ampersand; the StartsWith assertion below
        ' checks exactly this form.
        Writer.Append("a<b>&'""" & vbCrLf & vbTab & "z", "Text")
        ' The empty string here, like the zero and the False below, writes no element at all, so
        ' the DoesNotContain checks confirm these values are omitted.
        Writer.Append("", "Empty")
        Writer.Append(42, "Number")
        Writer.Append(0, "Zero")
        Writer.Append(12345678901L, "Big")
        Writer.Append(2.5, "Ratio")
        ' True is written as -1.
        Writer.Append(True, "Flag")
        Writer.Append(False, "Off")
        Writer.Append(#3/5/2024 10:11:12 AM#, "When")
        ' Text outside ASCII is written as Chr(2) followed by a hex form, and the reader turns it
        ' back into the original string.
        Writer.Append("a" & ChrW(&H20AC), "Wide")
        ' The password is stored encoded, so the plain text never appears in the output.
        Writer.AppendPassword("s3cret", "Pwd")
        Writer.XMLSectionEnd("Item")
        Dim XML As String = Writer.GetXML
        Assert.StartsWith("<?xml version=""1.0"" encoding=""UTF-8"" ?>" & vbLf & "<Item>" & vbLf & vbTab & "<Text>a&lt;b&gt;&amp;&apos;&quot;#xD;#xA;#x9;z</Text>" & vbLf, XML)
        Assert.Contains(vbTab & "<Wide>" & Chr(2) & "006120AC</Wide>", XML)
        Assert.Contains("<Flag>-1</Flag>", XML)
        Assert.DoesNotContain("<Empty>", XML)
        Assert.DoesNotContain("<Zero>", XML)
        Assert.DoesNotContain("<Off>", XML)
        Assert.DoesNotContain("s3cret", XML)

        Dim Reader As New clsXML
        Reader.XML = XML
        Dim Text As String = "", Number As Integer = 0, Big As Long = 0, Ratio As Double = 0, Flag As Boolean = False, Delivered As Date, Wide As String = "", Pwd As String = ""
        ' The lookup ignores case, so "text" finds the Text element, and the reader moves forward
        ' only, so values must be read in written order.
        Assert.True(Reader.Extract(Text, "text"))
        Assert.Equal("a<b>&'""" & vbCrLf & vbTab & "z", Text)
        Reader.Extract(Number, "Number")
        Reader.Extract(Big, "Big")
        Reader.Extract(Ratio, "Ratio")
        Reader.Extract(Flag, "Flag")
        Reader.Extract(Delivered, "When")
        Reader.Extract(Wide, "Wide")
        Reader.Extract(Pwd, "Pwd", IsPassword:=True)
        Assert.Equal({42L, 12345678901L}, {CLng(Number), Big})
        Assert.Equal(2.5, Ratio)
        Assert.True(Flag)
        ' DateValue keeps only the date.
        Assert.Equal(#3/5/2024#, Delivered)
        Assert.Equal("a" & ChrW(&H20AC), Wide)
        Assert.Equal("s3cret", Pwd)
        ' Nothing follows: the variable is emptied to its type and False returned.
        Assert.False(Reader.Extract(Number, "Number"))
        Assert.Equal(0, Number)
    End Sub

    <Fact>
    Public Sub AppendXMLReindentsAndTerminatorControlsLayout()
        Dim Writer As New clsXML
        Writer.XMLSectionStart("Outer")
        ' AppendXML wraps the fragment in the given tag, drops blank lines and re-indents each
        ' remaining line one level deeper.
        Writer.AppendXML("<A>1</A>" & vbLf & "   " & vbLf & "    <B>2</B>", "Inner")
        Writer.XMLSectionEnd("Outer")
        ' An end tag with no matching start is still written, at the outermost indent.
        Writer.XMLSectionEnd("Extra")
        Assert.Equal("<Outer>" & vbLf & vbTab & "<Inner>" & vbLf & vbTab & vbTab & "<A>1</A>" & vbLf & vbTab & vbTab & "<B>2</B>" & vbLf & vbTab & "</Inner>" & vbLf & "</Outer>" & vbLf & "</Extra>" & vbLf, Writer.GetXML)
        ' With CRLF as the terminator, nested elements get no tab indent. No header appears
        ' because XMLAddHeader is not called.
        Dim Flat As New clsXML With {.LineTerminator = vbCrLf}
        Flat.XMLSectionStart("S")
        Flat.Append("v", "V")
        Flat.XMLSectionEnd("S")
        Assert.Equal("<S>" & vbCrLf & "<V>v</V>" & vbCrLf & "</S>" & vbCrLf, Flat.GetXML)
    End Sub

    <Fact>
    Public Sub ReaderGivesRawSectionsAndStopsAtExtractUntil()
        Dim Reader As New clsXML
        Reader.XML = "<List>" & vbLf & vbTab & "<Item><A>x&amp;y</A></Item><N>1</N><Stop><N>2</N></Stop></List>"
        Dim Section As String = "", Value As String = ""
        ' The True argument returns the raw inner markup, leaving entities undecoded.
        Reader.Extract(Section, "Item", True)
        Assert.Equal("<A>x&amp;y</A>", Section)
        ' ExtractUntil makes the search stop at the Stop tag, so the N inside Stop is never
        ' reached.
        Reader.ExtractUntil = "Stop"
        Assert.True(Reader.Extract(Value, "N"))
        Assert.Equal("1", Value)
        Assert.False(Reader.Extract(Value, "N"))
        ' A failed extract empties the string variable.
        Assert.Equal("", Value)
        ' A new text is limited by its own stop tag, not by where the old text had it.
        Reader.XML = "<N>3</N><Stop><N>4</N></Stop>"
        Assert.True(Reader.Extract(Value, "N"))
        Assert.Equal("3", Value)
        Assert.False(Reader.Extract(Value, "N"))
    End Sub

    <Fact>
    Public Sub PasswordWithoutMarkerIsPlainAndABadOneRecordsTheError()
        Dim Reader As New clsXML
        Reader.XML = "<Pwd>plain</Pwd><Pwd>enc:%%</Pwd>"
        Dim Pwd As String = ""
        Reader.Extract(Pwd, "Pwd", IsPassword:=True)
        ' A value without the encrypted marker is returned as it stands.
        Assert.Equal("plain", Pwd)
        ' LastError is cleared first so the assertion sees only the error recorded by the
        ' malformed encrypted value.
        LastError = ""
        Reader.Extract(Pwd, "Pwd", IsPassword:=True)
        Assert.StartsWith("XML.Extract: ", LastError)
    End Sub
End Class
