''' <summary>
''' Hand-writes a DataSet-style XML document with an inline XML Schema through an XmlTextWriter the
''' caller owns. The calls must come in order. InitWriteXmlHeader opens the root NewDataSet and
''' seven nested schema elements, down to xs:sequence, for one table. InitWriteXmlHeaderLine is then
''' called once per column to declare it. InitWriteXmlHeaderFooter closes those seven elements,
''' leaving only the root open. After that the caller writes each row by opening an element named
''' like the table and filling it with InitWriteXmlLine calls, and finally closes the root and the
''' document itself.
''' </summary>
Friend Class WriteXMLCode
    Shared Function InitWriteXmlHeader(ByVal XmlWriter As System.Xml.XmlTextWriter, ByVal TableName As String)


        XmlWriter.WriteStartDocument()
        ' Set before the first element so the whole tree is indented.
        XmlWriter.Formatting = Xml.Formatting.Indented
        XmlWriter.WriteStartElement("NewDataSet")
        XmlWriter.WriteStartElement("xs:schema")
        XmlWriter.WriteStartAttribute("id", "")
        XmlWriter.WriteString("NewDataSet")
        XmlWriter.WriteEndAttribute()
        XmlWriter.WriteAttributeString("xmlns:xs", "", "http://www.w3.org/2001/XMLSchema")
        XmlWriter.WriteStartAttribute("xmlns:msdata", "")
        XmlWriter.WriteString("urn:schemas-microsoft-com:xml-msdata")
        XmlWriter.WriteEndAttribute()
        XmlWriter.WriteStartElement("xs:element")
        XmlWriter.WriteStartAttribute("name", "")
        XmlWriter.WriteString("NewDataSet")
        XmlWriter.WriteEndAttribute()
        XmlWriter.WriteStartAttribute("msdata:IsDataSet", "")
        XmlWriter.WriteString("true")
        XmlWriter.WriteEndAttribute()

        ' A DataSet that loads this schema takes ja-JP as its Locale.
        XmlWriter.WriteStartAttribute("msdata:Locale", "") '**GRBD-10883↓↓↓↓↓↓↓↓↓↓
        XmlWriter.WriteString("ja-JP")
        XmlWriter.WriteEndAttribute() '**GRBD-10883↑↑↑↑↑↑↑↑↑↑

        XmlWriter.WriteStartElement("xs:complexType")
        XmlWriter.WriteStartElement("xs:choice")
        ' An unbounded choice lets any number of row elements follow the schema.
        XmlWriter.WriteStartAttribute("maxOccurs", "")
        XmlWriter.WriteString("unbounded")
        XmlWriter.WriteEndAttribute()
        XmlWriter.WriteStartElement("xs:element")
        XmlWriter.WriteStartAttribute("name", "")
        ' Each data row must later be written as an element with exactly this name.
        XmlWriter.WriteString(TableName)
        XmlWriter.WriteEndAttribute()
        XmlWriter.WriteStartElement("xs:complexType")
        XmlWriter.WriteStartElement("xs:sequence")
    End Function



    ''' <summary>
    ''' Declares one column: FieldType is a schema type name such as xs:int, and minOccurs 0 lets a
    ''' row leave the column out. It must be called between the header and footer calls.
    ''' </summary>
    Shared Function InitWriteXmlHeaderLine(ByVal XmlWriter As System.Xml.XmlTextWriter, ByVal FieldName As String, ByVal FieldType As String)

        XmlWriter.WriteStartElement("xs:element")
        XmlWriter.WriteStartAttribute("name", "")
        XmlWriter.WriteString("" + FieldName + "")
        XmlWriter.WriteEndAttribute()
        XmlWriter.WriteStartAttribute("type", "")
        XmlWriter.WriteString("" + FieldType + "")
        XmlWriter.WriteEndAttribute()

        XmlWriter.WriteStartAttribute("minOccurs", "")
        XmlWriter.WriteString("0")
        XmlWriter.WriteEndElement()

    End Function

    Shared Function InitWriteXmlHeaderFooter(ByVal XmlWriter As System.Xml.XmlTextWriter)

        '<xs:element name="Table">
        '    <xs:complexType>
        '        <xs:sequence>
        '            <xs:element name="Fld1" type="xs:int" minOccurs="0" />

        XmlWriter.WriteEndElement()
        XmlWriter.WriteEndElement()
        XmlWriter.WriteEndElement()
        '            </xs:element>
        '        </xs:sequence>
        '    </xs:complexType>
        '</xs:element>
        '</xs:choice >
        '</xs:complexType>
        '</xs:element>
        XmlWriter.WriteEndElement()
        XmlWriter.WriteEndElement()
        XmlWriter.WriteEndElement()
        '</xs:schema>
        XmlWriter.WriteEndElement()


    End Function

    ''' <summary>
    ''' Writes one column value as an element named after the column. WriteString escapes markup
    ''' characters in the data, and a Nothing value becomes an empty string through the
    ''' concatenation.
    ''' </summary>
    Shared Function InitWriteXmlLine(ByVal XmlWriter As System.Xml.XmlTextWriter, ByVal FieldName As String, ByVal FieldData As String)

        XmlWriter.WriteStartElement("" + FieldName + "")
        XmlWriter.WriteString("" + FieldData + "")
        XmlWriter.WriteEndElement()


    End Function
End Class
'<?xml version="1.0" encoding="utf-8"?>
'<NewDataSet>
'    <xs:schema id = "NewDataSet" xmlns:xs="http://www.w3.org/2001/XMLSchema" xmlns:msdata="urn:schemas-microsoft-com:xml-msdata">
'      <xs:element name="NewDataSet" msdata:IsDataSet="true" msdata:Locale="ja-JP">
'        <xs:complexType>
'          <xs:choice maxOccurs="unbounded">
'            <xs:element name="Table">
'              <xs:complexType>
'                <xs:sequence>
'                  <xs:element name="Fld1" type="xs:int" minOccurs="0" />
